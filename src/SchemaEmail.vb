''' <summary>
''' Value type of an ID, a string array (Nothing by default), two strings and an InoltroAllegati.
''' </summary>
Public Structure SchemaEmail
    Public IDDocumento As Integer
    Public Indirizzi() As String
    Public Oggetto As String
    Public Corpo As String
    Public Allegati As InoltroAllegati
End Structure
