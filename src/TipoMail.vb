''' <summary>
''' Implicit values: Classica is 0 and the default, PEC is 1.
''' </summary>
Public Enum TipoMail
    Classica
    PEC
End Enum
