''' <summary>
''' Implicit values: Normale is 0 and therefore the default; HTML is 1.
''' </summary>
Public Enum MailFormat
    Normale
    HTML
End Enum
