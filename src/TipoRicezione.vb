''' <summary>
''' Implicit values: POP3 is 0 and the default, IMAP is 1.
''' </summary>
Public Enum TipoRicezione
    POP3
    IMAP
End Enum
