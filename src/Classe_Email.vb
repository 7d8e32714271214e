' Sends and receives mail through MailKit, reporting progress through the NewLOG and EditLOG
' events and writing errors to a Classe_LOG instance. SendEmail builds one MIME message, with the
' first recipient in To and the rest in Cc, and sends it over SMTP. ReceiveEmail passes the call
' to ReceiveEmail_POP3 or ReceiveEmail_IMAP. Each of those keeps messages whose sender matches the
' FilterFrom fragments and, if a date filter is given, the date range, and turns them through
' DownloadMessage into EmailReceived entries appended to MailingList. Position is kept in a
' caller-owned list passed by reference: POP3 keeps every seen UID, which ReadUIDs and WriteUIDs
' load and save one per line, while IMAP keeps only the next UID to fetch in its first element.
Imports System.Net.Mail
Imports System.IO
Imports MailKit.Net.Smtp
Imports MimeKit
Imports MailKit.Net.Imap
Imports MimeKit.Text
Imports MailKit
Imports MailKit.Search
Imports System.Globalization
Imports MailKit.Net.Pop3
Imports Ionic.Zip
Public Class Classe_Email
    ''' <summary>
    ''' Error sink for every method here; the caught exception text is written to it rather than
    ''' rethrown.
    ''' </summary>
    Private Debug As New Classe_LOG
    ''' <summary>
    ''' The methods in this class take all connection and message data as parameters that shadow
    ''' these properties, so only MailingList is read or changed by the code here.
    ''' </summary>
    Public Property SmtpHost As String = ""
    Public Property SmtpPort As Integer = 25
    Public Property ReceiveHost As String = ""
    Public Property ReceivePort As Integer = 110
    Public Property Username As String = ""
    Public Property Password As String = ""
    Public Property UseSSL As Boolean = False
    Public Property EmailFrom As String = ""
    Public Property EmailTo As List(Of String)
    Public Property Subject As String = ""
    Public Property Body As String = ""
    Public Property MailFormat As MailFormat = MailFormat.Normale
    ''' <summary>
    ''' Grows with every receive call and is never cleared here, so the caller must empty it between
    ''' runs if it wants only new results.
    ''' </summary>
    Public Property MailingList As New List(Of EmailReceived)

#Region "GESTIONE DEI LOG"
    ''' <summary>
    ''' NewLOG adds a progress line; EditLOG carries a "." that marks progress during the long POP3
    ''' date scan.
    ''' </summary>
    Public Event NewLOG(ByVal sender As Object, ByVal e As LogEventArgs)
    Public Event EditLOG(ByVal sender As Object, ByVal e As LogEventArgs)
#End Region

    ' Funzione che consente di inviare una e-mail
    Public Function SendEmail(ByVal TipoMail As TipoMail, ByVal SmtpHost As String, ByVal SmtpPort As Integer, ByVal Username As String, ByVal Password As String, ByVal UseSSL As Boolean, ByVal MailFormat As MailFormat, ByVal EmailFrom As String, ByVal EmailTo As List(Of String), ByVal Subject As String, ByVal Body As String, ByVal MailAttachments As List(Of Object)) As String
        ' Returns a string rather than a Boolean: "True" on success, or "False - Errore: "
        ' followed by the exception message, so callers must compare the text.
        Try
            ' Controllo se i dati sono stati inseriti
            If SmtpHost = "" Or Username = "" Or Password = "" Or EmailFrom = "" Or EmailTo.Count = 0 Then
                If SmtpHost = "" Then Throw New Exception("Inserire l'host del provider per inviare la mail")
                If Username = "" Then Throw New Exception("Inserire l'username del provider per inviare la mail")
                If Password = "" Then Throw New Exception("Inserire la password del provider per inviare la mail")
                If EmailFrom = "" Then Throw New Exception("Inserire il mittente della mail")
                If EmailTo.Count = 0 Then Throw New Exception("Inserire almeno un destinatario per inviare la mail")
            End If
            ' Ci connettiamo all'SMTP della posta certificata
            Using SmtpMail As New MailKit.Net.Smtp.SmtpClient
                ' Timeout in milliseconds for each SMTP operation, which is 15 seconds.
                SmtpMail.Timeout = 15000
                ' Disabilitiamo il controllo di revoca del certificato SSL
                SmtpMail.CheckCertificateRevocation = False
                ' Ci connettiamo al server
                SmtpMail.Connect(SmtpHost, SmtpPort, MailKit.Security.SecureSocketOptions.Auto)
                ' Configuriamo la connessione al server
                SmtpMail.Authenticate(Username, Password)
                If SmtpMail.IsAuthenticated = True Then
                    ' Procediamo ad inviare la mail
                    Dim EnumFormat As TextFormat = IIf(MailFormat = MailFormat.Normale, TextFormat.Plain, TextFormat.Html)
                    Dim NewMessage As New MimeMessage()
                    Dim NewTextPart As New TextPart(EnumFormat)
                    NewMessage.From.Add(MailboxAddress.Parse(EmailFrom))
                    NewMessage.To.Add(MailboxAddress.Parse(EmailTo(0).Trim))
                    If EmailTo.Count > 1 Then
                        For f As Byte = 1 To EmailTo.Count - 1
                            If EmailTo(f).Trim = "" Then Continue For
                            NewMessage.Cc.Add(MailboxAddress.Parse(EmailTo(f).Trim))
                        Next
                    End If
                    NewMessage.Subject = Subject
                    Dim bodyBuilder As New BodyBuilder()
                    If EnumFormat = TextFormat.Plain Then bodyBuilder.TextBody = Body Else bodyBuilder.HtmlBody = Body
                    ' Aggiungiamo gli allegati al messaggio
                    If MailAttachments IsNot Nothing Then
                        If MailAttachments.Count > 0 Then
                            ' Each item must be a System.Net.Mail.Attachment; its name and content
                            ' stream are copied into the MIME body, and an item of any other type
                            ' raises a cast exception, which makes the whole send fail.
                            For Each ClsMailAttachment As Attachment In MailAttachments
                                bodyBuilder.Attachments.Add(ClsMailAttachment.Name, ClsMailAttachment.ContentStream)
                            Next
                        End If
                    End If
                    ' The body and attachments are assembled only here, so any change to
                    ' bodyBuilder after this line would not reach the message.
                    NewMessage.Body = bodyBuilder.ToMessageBody
                    RaiseEvent NewLOG(Me, New LogEventArgs("Spedizione della mail all'indirizzo " & EmailTo(0).Trim))
                    SmtpMail.Send(NewMessage)
                End If
                SmtpMail.Disconnect(True)
            End Using
            Return "True"
        Catch ex As Exception
            RaiseEvent NewLOG(Me, New LogEventArgs(ex.Message))
            ' When the error text contains that code, a hint about wrong credentials is added to
            ' the log line.
            Debug.LOG("ERRORE SendEmail - " & ex.Message & IIf(ex.Message.IndexOf("0x80040217") >= 0, ". E' possibile che username o password siano errate!", ""))
            Return "False - Errore: " & ex.Message
        End Try
    End Function

    ' Funzione che consente di ricevere le e-mail
    Public Function ReceiveEmail(ByVal Protocol As TipoRicezione, ByVal ReceiveHost As String, ByVal ReceivePort As Integer, ByVal Username As String, ByVal Password As String, ByVal UseSSL As Boolean, ByRef SeenUIDs As List(Of String), Optional ByVal FilterFrom As String = "", Optional ByVal MailFrom As String = "", Optional ByVal Filters As List(Of Object) = Nothing) As Boolean
        Try
            ' Any value other than POP3 selects IMAP.
            If Protocol = TipoRicezione.POP3 Then
                ' Ricezione tramite protocollo POP3
                Return ReceiveEmail_POP3(ReceiveHost, ReceivePort, Username, Password, UseSSL, SeenUIDs, FilterFrom, MailFrom, Filters)
            Else
                ' Ricezione tramite protocollo IMAP
                Return ReceiveEmail_IMAP(ReceiveHost, ReceivePort, Username, Password, UseSSL, SeenUIDs, FilterFrom, MailFrom, Filters)
            End If
        Catch ex As Exception
            ' The protocol methods catch their own exceptions, so this handler only sees errors
            ' thrown before or outside them.
            Debug.LOG("ERRORE ReceiveEmail - " & ex.Message)
            Return False
        End Try
    End Function
    Public Function ReceiveEmail_POP3(ByVal ReceiveHost As String, ByVal ReceivePort As Integer, ByVal Username As String, ByVal Password As String, ByVal UseSSL As Boolean, ByRef SeenUIDs As List(Of String), Optional ByVal FilterFrom As String = "", Optional ByVal MailFrom As String = "", Optional ByVal Filter As List(Of Object) = Nothing) As Boolean
        Try
            ' No date filter sets DataMin and DataMax, which stay at Date's default value.
            Dim LOGFile As String = Application.StartupPath & "\LOG\" & Now.Date.ToShortDateString.Replace("/", "-") & "_pop3.log"
            Dim DataMin As Date, DataMax As Date
            ' No Filter, or zero items, means no date range, one item means a single day, and two
            ' items mean from the first date to the second.
            If Filter Is Nothing Then Filter = New List(Of Object)
            If Filter.Count > 0 Then
                ' Filter items are converted to Date here, so they must hold values that convert
                ' to a date.
                DataMin = Filter(0)
                DataMax = If(Filter.Count = 1, Filter(0), Filter(1))
            End If
            Using PopClient As New Pop3Client
                PopClient.Timeout = 15000
                ' Disabilitiamo il controllo di revoca del certificato SSL
                PopClient.CheckCertificateRevocation = False
                ' UseSSL goes to MailKit's Boolean overload of Connect.
                PopClient.Connect(ReceiveHost, ReceivePort, UseSSL)
                If PopClient.IsConnected Then
                    RaiseEvent NewLOG(Me, New LogEventArgs("Connessione al server di posta tramite POP3"))
                    Try
                        PopClient.Authenticate(Username, Password)
                        If PopClient.IsAuthenticated = True Then
                            RaiseEvent NewLOG(Me, New LogEventArgs("Connessione alla casella di posta effettuata"))
                            If PopClient.GetMessageCount = 0 Then
                                RaiseEvent NewLOG(Me, New LogEventArgs("Non ci sono email"))
                            Else
                                RaiseEvent NewLOG(Me, New LogEventArgs("Rilevate in totale " & PopClient.GetMessageCount.ToString & " email"))
                            End If
                            ' The server's UID list is in message-index order, so list position i
                            ' matches message index i used by GetMessage below.
                            Dim Uids As List(Of String) = PopClient.GetMessageUids
                            ' An empty FilterFrom splits into one empty fragment, and since every
                            ' address contains the empty string, every message passes the sender
                            ' check.
                            Dim FilterFroms As String() = FilterFrom.Split(";")
                            Dim Result As Boolean = False, ResultReply As Boolean = False
                            Dim LastSeenUID As String = "", ListUID As New List(Of String)
                            ' Controlliamo se abbiamo usato il filtro per rileggere le email vecchie
                            If SeenUIDs IsNot Nothing AndAlso Filter.Count > 0 Then
                                RaiseEvent NewLOG(Me, New LogEventArgs("Controllo delle email già scaricate filtrando " & If(Filter.Count = 1, "la data del " & DataMin.ToShortDateString, "il periodo " & DataMin.ToShortDateString & " - " & DataMax.ToShortDateString)))
                                Dim StatusBar As String = "Ricerca in corso ..."
                                Dim MagicOnce As Boolean = False
                                Dim LoopI As Integer = Uids.Count
                                ' Scans from the highest message index down, and in this mode
                                ' SeenUIDs is neither read nor changed.
                                For f As Integer = LoopI - 1 To 0 Step -1
                                    ' Se l'indice del ciclo è diverso da 0 ed è divisibile per 100 modifichiamo lo stato del LOG
                                    If f > 0 And f Mod 100 = 0 Then
                                        RaiseEvent EditLOG(Me, New LogEventArgs("."))
                                    End If
                                    ' Se l'indice del ciclo è divisibile per 10000, oppure è il primo indice del ciclo, allora aggiorniamo la status bar
                                    If (f Mod 10000 = 0) Or (f = LoopI - 1) Then RaiseEvent NewLOG(Me, New LogEventArgs(StatusBar))
                                    ' Each message is fully downloaded before its date is checked,
                                    ' so a long scan costs one download per message visited.
                                    Dim NewMessage As MimeMessage = PopClient.GetMessage(f)
                                    ' Controlliamo se le email ottenute hanno un mittente (From) corrispondente a quelli impostati dall'utente nella proprietà FilterFrom
                                    If (DateDiff(DateInterval.Day, DataMin, NewMessage.Date.Date) >= 0) And
                                       (DateDiff(DateInterval.Day, DataMax, NewMessage.Date.Date) <= 0) Then
                                        Result = Array.TrueForAll(FilterFroms, Function(Address As String) NewMessage.From.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                        ResultReply = False
                                        ' Reply-To gives a second chance: a message also matches
                                        ' when its first Reply-To address contains every fragment.
                                        If NewMessage.ReplyTo IsNot Nothing AndAlso NewMessage.ReplyTo.Count > 0 Then ResultReply = Array.TrueForAll(FilterFroms, Function(Address As String) NewMessage.ReplyTo.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                        If Result OrElse ResultReply Then
                                            MailingList.Add(DownloadMessage(NewMessage))
                                            RaiseEvent NewLOG(Me, New LogEventArgs("Lettura del vecchio messaggio n." & f.ToString & " dallo SDI"))
                                        End If
                                        ' Lets the Windows Forms message loop run during the scan,
                                        ' so the UI stays responsive to the events raised above.
                                        Application.DoEvents()
                                        MagicOnce = True
                                    Else
                                        ' Once any in-range message has been met, the first
                                        ' message outside the range ends the scan; out-of-range
                                        ' messages met before that are skipped and scanning goes
                                        ' on.
                                        If MagicOnce Then Exit For
                                    End If
                                Next
                                Select Case LoopI
                                    Case 0
                                        RaiseEvent NewLOG(Me, New LogEventArgs("Nessuna email rilevata con il filtro impostato"))
                                    Case 1
                                        RaiseEvent NewLOG(Me, New LogEventArgs("E' stata scaricata una email precedente"))
                                    Case Else
                                        RaiseEvent NewLOG(Me, New LogEventArgs("Sono state scaricate " & LoopI.ToString & " email precedenti"))
                                End Select
                                ' Leaves the inner Try, skipping the new-mail pass and the
                                ' SeenUIDs update, and goes on to the disconnect.
                                Exit Try
                            End If
                            RaiseEvent NewLOG(Me, New LogEventArgs("Ricerca delle nuove email in corso ..."))
                            ListUID.AddRange(Uids)
                            ' Se le UID sono già presenti c'è bisogno di rimuoverle
                            If SeenUIDs IsNot Nothing AndAlso SeenUIDs.Count > 0 Then
                                ' Only the last stored UID serves as the marker; everything up to
                                ' and including its position on the server is treated as already
                                ' read.
                                LastSeenUID = SeenUIDs(SeenUIDs.Count - 1)
                                ' Rimuoviamo i messaggi già letti
                                Dim IndexEmail As Integer = ListUID.IndexOf(LastSeenUID)
                                ' A marker deleted from the server gives way to the last seen UID
                                ' still there.
                                If IndexEmail < 0 Then IndexEmail = ListUID.FindLastIndex(AddressOf SeenUIDs.Contains)
                                ' With no stored UID found at all, nothing is removed and every
                                ' message on the server is processed as new.
                                If IndexEmail >= 0 Then ListUID.RemoveRange(0, IndexEmail + 1)
                            End If
                            ' Definiamo se ci sono nuovi messaggi e se sono presenti elaboriamoli
                            Dim LenMessages As Integer = ListUID.Count
                            For f As Integer = 0 To ListUID.Count - 1
                                ' The remaining UIDs are the tail of the server list, so the
                                ' offset maps back to message indexes; with 10 UIDs and the marker
                                ' at index 6, seven are removed, LenMessages is 3 and indexes 7, 8
                                ' and 9 are fetched.
                                Dim NewMessage As MimeMessage = PopClient.GetMessage(f + (Uids.Count - LenMessages))
                                ' Controlliamo se le email ottenute hanno un mittente (From) corrispondente a quelli impostati dall'utente nella proprietà FilterFrom
                                Result = Array.TrueForAll(FilterFroms, Function(Address As String) NewMessage.From.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                ResultReply = False
                                If NewMessage.ReplyTo IsNot Nothing AndAlso NewMessage.ReplyTo.Count > 0 Then ResultReply = Array.TrueForAll(FilterFroms, Function(Address As String) NewMessage.ReplyTo.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                If Result OrElse ResultReply Then
                                    If Result OrElse ResultReply Then
                                        MailingList.Add(DownloadMessage(NewMessage))
                                        RaiseEvent NewLOG(Me, New LogEventArgs("Lettura della email n." & Convert.ToString(f + (Uids.Count - LenMessages)) & " dallo SDI"))
                                    End If
                                End If
                            Next
                            ' The count reported is of UIDs newer than the marker, counted before
                            ' the sender filter.
                            Select Case LenMessages
                                Case 0
                                    RaiseEvent NewLOG(Me, New LogEventArgs("Nessuna nuova email rilevata"))
                                Case 1
                                    RaiseEvent NewLOG(Me, New LogEventArgs("E' stata scaricata una nuova email"))
                                Case Else
                                    RaiseEvent NewLOG(Me, New LogEventArgs("Sono state scaricate " & LenMessages.ToString & " nuove email"))
                            End Select
                            ' Attesa is called with 50 before SeenUIDs is updated.
                            Attesa(50)
                            ' SeenUIDs is ByRef, so a Nothing from the caller is replaced by a new
                            ' list that the caller receives.
                            If SeenUIDs Is Nothing Then SeenUIDs = New List(Of String)
                            ' All new UIDs are appended, including those whose messages failed the
                            ' sender filter, so they are not fetched again next time; the last one
                            ' becomes the next marker.
                            If LenMessages > 0 Then SeenUIDs.AddRange(ListUID)
                        End If
                    Catch ex As Exception
                        ' Errors after connecting are logged here, and the method still
                        ' disconnects and returns True.
                        RaiseEvent NewLOG(Me, New LogEventArgs("Problemi in fase di lettura delle email della casella di posta POP3. Vedere i LOG del programma"))
                        Debug.LOG("ERRORE ReceiveEmail_POP3 - " & String.Format("POP3 Error: {0}", ex.Message))
                    End Try
                    RaiseEvent NewLOG(Me, New LogEventArgs("Disconnessione dalla casella di posta"))
                    ' Disconnect(True) sends QUIT so the server ends the session.
                    PopClient.Disconnect(True)
                End If
            End Using
            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE ReceiveEmail_POP3 - " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty list when the file is absent but Nothing when reading fails, so callers
    ''' must tell those two cases apart.
    ''' </summary>
    Public Function ReadUIDs(ByVal FileUIDs As String) As List(Of String)
        If Not File.Exists(FileUIDs) Then Return New List(Of String)
        Dim UID As String, LastUID As New List(Of String)
        Try
            ' One UID per line, kept in file order; the last line becomes the marker
            ' ReceiveEmail_POP3 looks for.
            Using ReadUID As New StreamReader(FileUIDs)
                UID = ReadUID.ReadLine
                While UID IsNot Nothing
                    LastUID.Add(UID)
                    UID = ReadUID.ReadLine
                End While
                ReadUID.Close()
            End Using
            Return LastUID
        Catch ex As Exception
            Debug.LOG("ERRORE ReadUIDs - " & ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the file with the full list, one UID per line; a Nothing list returns False and
    ''' leaves the file unchanged.
    ''' </summary>
    Public Function WriteUIDs(ByVal FileUIDs As String, ByVal SeenUIDs As List(Of String)) As Boolean
        If SeenUIDs Is Nothing Then Return False
        Dim ScriviFile() As String
        ' For an empty list this gives a zero-length array, so an empty file is written.
        ReDim ScriviFile(SeenUIDs.Count - 1)
        Try
            For cont As Integer = 0 To SeenUIDs.Count - 1
                ScriviFile(cont) = SeenUIDs(cont)
            Next
            File.WriteAllLines(FileUIDs, ScriviFile)
            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE WriteUIDs - " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' LastUID must already hold at least one element: its first entry is the UID where the next
    ''' search begins, and a blank entry means starting from the mailbox's UidNext, so only mail
    ''' that arrives later is fetched.
    ''' </summary>
    Public Function ReceiveEmail_IMAP(ByVal ReceiveHost As String, ByVal ReceivePort As Integer, ByVal Username As String, ByVal Password As String, ByVal UseSSL As Boolean, ByRef LastUID As List(Of String), Optional ByVal FilterFrom As String = "", Optional ByVal MailFrom As String = "", Optional ByVal Filter As List(Of Object) = Nothing) As Boolean
        Try
            ' The file name carries today's short date with "/" replaced by "-", and the True
            ' argument makes ProtocolLogger append the IMAP transcript to it.
            Dim LOGFile As String = Application.StartupPath & "\LOG\" & Now.Date.ToShortDateString.Replace("/", "-") & "_imap.log"
            ' True selects TLS from the moment of connection, and False a connection with no TLS
            ' at all.
            Dim EnumUseSSL As MailKit.Security.SecureSocketOptions = IIf(UseSSL = True, MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.None)
            Using ImapClient As New ImapClient(New ProtocolLogger(LOGFile, True))
                ImapClient.Timeout = 15000
                ' Disabilitiamo il controllo di revoca del certificato SSL
                ImapClient.CheckCertificateRevocation = False
                ImapClient.Connect(ReceiveHost, ReceivePort, EnumUseSSL)
                If ImapClient.IsConnected = True Then
                    RaiseEvent NewLOG(Me, New LogEventArgs("Connessione al server di posta tramite IMAP"))
                    Try
                        ImapClient.Authenticate(Username, Password)
                        If ImapClient.IsAuthenticated = True Then
                            RaiseEvent NewLOG(Me, New LogEventArgs("Connessione alla casella di posta effettuata"))
                            ' Apriamo la cartella Inbox
                            ImapClient.Inbox.Open(FolderAccess.ReadOnly)
                            If LastUID(0).Trim = "" Then LastUID(0) = ImapClient.Inbox.UidNext.ToString
                            ' Effettuiamo la ricerca delle email in base alle preferenze impostate dall'utente
                            If Filter Is Nothing Then Filter = New List(Of Object)
                            ' Without a date filter the search starts at the stored UID, and with
                            ' a filter it starts at UID 1 so older mail can be searched again.
                            Dim StartUniqueID As New UniqueId(IIf(Filter.Count = 0, Val(LastUID(0)), 1))
                            ' The range always ends at this fixed upper UID, so the search covers
                            ' every UID from the start onward.
                            Dim EndUniqueID As New UniqueId(4294967294)
                            Dim QueryBox As SearchQuery = SearchQuery.All
                            Dim UniqueIdRange As New UniqueIdRange(StartUniqueID, EndUniqueID)
                            ' Filter items are used as dates through late binding here, so they
                            ' must be Date values.
                            If Filter.Count > 0 Then RaiseEvent NewLOG(Me, New LogEventArgs("Controllo delle email precedenti filtrando " & If(Filter.Count = 1, "la data del " & Filter(0).ToShortDateString, "il periodo " & Filter(0).ToShortDateString & " - " & Filter(1).ToShortDateString)))
                            ' One date selects messages whose sent date falls on that day.
                            If Filter.Count = 1 Then QueryBox = SearchQuery.All.And(SearchQuery.SentOn(CDate(Filter(0))))
                            If Filter.Count = 2 Then
                                Dim DataMin As Date = CDate(Filter(0)), DataMax As Date = CDate(Filter(1))
                                ' IMAP SENTBEFORE excludes its date, so the day after DataMax ends the period.
                                QueryBox = SearchQuery.All.And(SearchQuery.SentSince(DataMin)).And(SearchQuery.SentBefore(DataMax.AddDays(1)))
                            End If
                            ' The server applies both the UID range and the date query, returning
                            ' matching UIDs in ascending order.
                            Dim imapUIDs As IList(Of UniqueId) = ImapClient.Inbox.Search(UniqueIdRange, QueryBox)
                            Dim FilterFroms As String() = FilterFrom.Split(";")
                            ' Controlliamo se ci sono nuovi messaggi e se sono presenti elaboriamoli
                            Select Case imapUIDs.Count
                                Case 0
                                    RaiseEvent NewLOG(Me, New LogEventArgs("Nessuna" & IIf(Filter.Count = 0, " nuova", "") & " email rilevata"))
                                Case 1
                                    RaiseEvent NewLOG(Me, New LogEventArgs("E' stata scaricata una" & IIf(Filter.Count = 0, " nuova", "") & " email"))
                                Case Else
                                    RaiseEvent NewLOG(Me, New LogEventArgs("Sono state scaricate " & imapUIDs.Count.ToString & IIf(Filter.Count = 0, " nuove", "") & " email"))
                            End Select
                            For Each MailUID As UniqueId In imapUIDs
                                Dim CurrentMessage = ImapClient.Inbox.GetMessage(MailUID)
                                ' Controlliamo se le email ottenute hanno un mittente (From) corrispondente a quelli impostati dall'utente nella proprietà FilterFrom
                                Dim ResultReply As Boolean = False
                                ' Same rule as POP3: every FilterFrom fragment must appear in the
                                ' first From address, or else in the first Reply-To address.
                                Dim Result As Boolean = Array.TrueForAll(FilterFroms, Function(Address As String) CurrentMessage.From.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                If CurrentMessage.ReplyTo.Mailboxes.Count > 0 Then ResultReply = Array.TrueForAll(FilterFroms, Function(Address As String) CurrentMessage.ReplyTo.Mailboxes(0).Address.ToLowerInvariant.Contains(Address.ToLowerInvariant))
                                If Result OrElse ResultReply Then
                                    MailingList.Add(DownloadMessage(CurrentMessage))
                                    RaiseEvent NewLOG(Me, New LogEventArgs("Lettura della email n." & MailUID.ToString & " dallo SDI"))
                                End If
                            Next
                            ' Settiamo l'ID dell'ultima email ricevuta
                            If imapUIDs.Count > 0 And Filter.Count = 0 Then LastUID(0) = Convert.ToString(Val(imapUIDs.Max.Id) + 1)
                        End If
                    Catch ex As Exception
                        RaiseEvent NewLOG(Me, New LogEventArgs("Problemi in fase di lettura delle email della casella di posta IMAP. Vedere i LOG del programma"))
                        Debug.LOG("ERRORE ReceiveEmail_IMAP - " & String.Format("Imap4 Error: {0}", ex.Message))
                    End Try
                    ' Eseguiamo la disconnessione e concludiamo la conessione all'IMAP 
                    If ImapClient.IsConnected Then ImapClient.Disconnect(True)
                    RaiseEvent NewLOG(Me, New LogEventArgs("Disconnessione dalla casella di posta"))
                End If
            End Using
            Return True
        Catch ex As Exception
            ' Connection failures land here and return False, while reading failures after
            ' connecting are caught by the inner handler and still return True.
            RaiseEvent NewLOG(Me, New LogEventArgs("Problemi di connessione alla casella di posta. Vedere i LOG del programma"))
            Debug.LOG("ERRORE ReceiveEmail_IMAP - " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing on any failure, and the callers add that result to MailingList as it is, so
    ''' consumers of the list must allow null entries.
    ''' </summary>
    Private Function DownloadMessage(ByVal Message As MimeMessage) As EmailReceived
        Dim EmailReceiving As New EmailReceived
        Dim AttachmentList As New List(Of Attachment)
        Try
            ' The UID field holds the Message-ID header, not the server's POP3 or IMAP UID.
            EmailReceiving.UID = Message.MessageId
            EmailReceiving.DataOra = Message.Date.DateTime
            ' The first Reply-To address is preferred over the first From address.
            EmailReceiving.EmailFrom = If(Message.ReplyTo.Mailboxes.Count > 0, Message.ReplyTo.Mailboxes(0).Address, Message.From.Mailboxes(0).Address)
            EmailReceiving.FormatEmail = IIf(If(Message.HtmlBody, "").Trim = "", MailFormat.Normale, MailFormat.HTML)
            ' The HTML body is used when it is present and not blank, otherwise the plain-text
            ' body; FormatEmail on the line above follows the same test.
            EmailReceiving.Body = IIf(If(Message.HtmlBody, "").Trim = "", Message.TextBody, Message.HtmlBody)
            EmailReceiving.Subject = Message.Subject
            EmailReceiving.Attachments = New List(Of Attachment)
            Using MemoryMail As New System.IO.MemoryStream
                ' The whole message is serialized to bytes, so the raw copy keeps all parts,
                ' including ones not turned into attachments below.
                Message.WriteTo(MemoryMail)
                EmailReceiving.Message = MemoryMail.ToArray
            End Using
            Dim MessagePart As IEnumerable(Of MimeEntity) = Message.BodyParts
            ' Only body parts that are embedded messages are opened, and only the attachments
            ' inside those messages are collected.
            For Each entity As MimeEntity In MessagePart
                If TypeOf entity Is MessagePart Then
                    Dim rfc = CType(entity, MessagePart)
                    For Each MultipartEntity As MimeEntity In rfc.Message.Attachments
                        Dim AttachmentContent() As Byte
                        Using MemoryAttachment As New System.IO.MemoryStream
                            ' Each inner attachment is cast to MimePart and decoded into memory;
                            ' an entry of another kind throws, and DownloadMessage returns
                            ' Nothing.
                            CType(MultipartEntity, MimePart).Content.DecodeTo(MemoryAttachment)
                            AttachmentContent = MemoryAttachment.ToArray()
                        End Using
                        ' The name comes from the Content-Type name parameter and may be Nothing
                        ' when that parameter is absent.
                        AttachmentList.Add(New Attachment(New System.IO.MemoryStream(AttachmentContent), MultipartEntity.ContentType?.Name))
                    Next
                End If
            Next
            EmailReceiving.Attachments = AttachmentList
            Return EmailReceiving
        Catch ex As Exception
            Debug.LOG("ERRORE DownloadMessage - " & ex.Message)
            Return Nothing
        End Try
    End Function
End Class
