''' <summary>
''' Provides an event-args wrapper that carries a log text, a holder for a received email's fields
''' and raw message bytes, and a logger. The logger appends timestamped lines to a per-day file in a
''' LOG folder beside the executable, and its CleanFiles method deletes that folder's files by age.
''' Both logger methods swallow every exception, so failures are silent.
''' </summary>
Public Class LogEventArgs
    Inherits EventArgs
    Property LOG As String
    Public Sub New(LOG As String)
        Me.LOG = LOG
    End Sub
End Class


Public Class EmailReceived
    Public Property UID As String
    Public Property DataOra As Date
    Public Property FormatEmail As MailFormat
    Public Property EmailFrom As String
    Public Property Subject As String
    Public Property Body As String
    Public Property Attachments As List(Of Net.Mail.Attachment)
    Public Property Message As Byte()
    ''' <summary>
    ''' Leaves every property at its default, so Attachments and Message stay Nothing until they are
    ''' set.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(UID As String, DataOra As Date, FormatEmail As MailFormat, EmailFrom As String, Subject As String, Body As String, Attachments As List(Of Net.Mail.Attachment), Message() As Byte)
        Me.UID = UID
        Me.DataOra = DataOra
        Me.FormatEmail = FormatEmail
        Me.EmailFrom = EmailFrom
        Me.Subject = Subject
        Me.Body = Body
        Me.Attachments = Attachments
        Me.Message = Message
    End Sub
End Class

Public Class Classe_LOG

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes one entry as soon as the object is built.
    ''' </summary>
    Public Sub New(ByVal Testo As String)
        LOG(Testo)
    End Sub
    Public Sub LOG(ByVal Testo As String)
        Try
            If Not IO.Directory.Exists(Application.StartupPath & "\LOG\") Then
                IO.Directory.CreateDirectory(Application.StartupPath & "\LOG\")
            End If
            ' The short date's slashes become hyphens so the name is a valid file name, and all
            ' calls on one day share one file.
            Dim FileName As String = (CDate(Now).Date).ToShortDateString.Replace("/", "-") & "_fatel.log"
            Using sw As IO.StreamWriter = IO.File.AppendText(Application.StartupPath & "\LOG\" & FileName)
                sw.WriteLine(Now.ToString & "  " & Testo)
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Public Sub CleanFiles(Limite As Integer)
        ' A limit of zero turns cleanup off.
        If Limite = 0 Then Exit Sub

        Try
            If Not IO.Directory.Exists(Application.StartupPath & "\LOG\") Then Exit Sub
            Dim Files As String() = IO.Directory.GetFiles(Application.StartupPath & "\LOG\")
            ' Every file in the folder is checked, not only the log files.
            For Each FilePath In Files
                Dim ff As New IO.FileInfo(FilePath)
                If DateDiff(DateInterval.Day, ff.LastWriteTime, Now) >= Limite Then ff.Delete()
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
