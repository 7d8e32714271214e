''' <summary>
''' Loads forwarding settings and sends an email for a document identified by id, optionally with
''' its XML file and PDF attached. Connessione must run first. It detects the native program, reads
''' that program's SQL connection string, and fills the private SMTP and archive fields. These come
''' from the ini file or, otherwise, from numbered database parameters. InvioMail then reads the
''' Email array and may override the SMTP settings from Parametri_Veloci. It looks up the document
''' row in FAT_EL to build attachment paths and passes everything to Classe_Email.SendEmail. Both
''' methods log errors through Debug and return False instead of throwing.
''' </summary>
Public Class Classe_Inoltro
    Private ProgrammaNativo As Modulo_Generale.NomeProgramma
    Private GiorniLimiteLogs As Integer = 0
    Private PathArchivioInvio As String = ""
    Private GestioneSottoCartelle As Boolean = True
    Private ZipFile As Boolean = False
    Private ZipUnico As Boolean = False
    Private UseSSL As Boolean = False
    Private CustConf As Boolean = False
    Private SmtpHost As String = ""
    Private SmtpPort As Integer = 25
    Private Username As String = ""
    Private Password As String = ""
    Private EmailFrom As String = ""
    ''' <summary>
    ''' Rebuilt on each InvioMail call so it holds only the single recipient taken from Email(1).
    ''' </summary>
    Private EmailTo As New List(Of String)
    Private Subject As String = ""
    Private Body As String = ""
    Private ReadOnly MailFormat As MailFormat = MailFormat.Normale

    Public Property Azione As InoltroEmail = Nothing

    ''' <summary>
    ''' InvioMail reads this as: 0 document id, 1 recipient, 2 subject, 3 body, optional 4
    ''' attachment mode.
    ''' </summary>
    Public Property Email As String()

    Public Sub New()
    End Sub
    Public Sub New(ByVal Azione As InoltroEmail, ByVal Email As String())
        Me.Azione = Azione
        Me.Email = Email
    End Sub

    ''' <summary>
    ''' Returns False if reading the connection string fails or any step throws; a program not
    ''' listed in the Select reads no connection string here.
    ''' </summary>
    Public Function Connessione() As Boolean
        Try
            Debug.LOG("Caricamento delle impostazioni del programma")

            ProgrammaNativo = RicercaConfigurazione()
            Debug.LOG("Controllo del programma nativo: " & ProgrammaNativo.ToString.ToUpper)
            Select Case ProgrammaNativo
                Case NomeProgramma.Windistri
                    If Not LeggiSQLConnString_Windistri() Then Return False
                Case NomeProgramma.Oligest
                    If Not LeggiSQLConnString_Oligest() Then Return False
                Case NomeProgramma.Oliged
                    If Not LeggiSQLConnString_Oliged() Then Return False
            End Select

            ' Parametri is shared outside this class; its count decides below which source the
            ' settings come from.
            Parametri = CaricaParametri()
            ControlloPassword()

            ' The ini file is used only when no parameters were loaded and the file exists; in
            ' every other case the database branch runs, even with Parametri empty.
            If Parametri.Count = 0 AndAlso IniFile.CheckIniExists() Then
                Debug.LOG("Caricamento delle impostazioni del programma dal file di configurazione")

                ' CARICAMENTO DAL FILE EXE.INI

                GiorniLimiteLogs = CInt(IniFile.IniRead("Configurazione generale", "Limite cancellazione log", "100", False))

                ' In both branches Oligest takes its archive path from LeggiPercorsoXMLOligest
                ' instead of the configured value.
                Select Case ProgrammaNativo
                    Case NomeProgramma.Oligest
                        PathArchivioInvio = LeggiPercorsoXMLOligest()
                    Case Else
                        PathArchivioInvio = IniFile.IniRead("Generazione file XML", "Percorso alternativo di archiviazione", "", False)
                End Select
                GestioneSottoCartelle = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Organizzazione in cartelle", "True", False))
                ZipFile = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare ogni file XML separatamente", "", False))
                ZipUnico = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare più file XML assieme", "", False))

                ' Custom SMTP settings are read only for the FatEl action; other actions keep the
                ' field defaults or what InvioMail sets later.
                If Azione = InoltroEmail.FatEl Then
                    CustConf = Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Configurazione personalizzata", "False", False))
                    If CustConf Then
                        SmtpHost = IniFile.IniRead("Protocollo di trasmissione", "Server host", "True", False)
                        SmtpPort = CInt(IniFile.IniRead("Protocollo di trasmissione", "Server port", "25", False))
                        EmailFrom = IniFile.IniRead("Protocollo di trasmissione", "Email del mittente", "", False)
                        Username = IniFile.IniRead("Parametri Email", "Username", "", False)
                        ' The literal marker text is removed from the decrypted password before it
                        ' is stored.
                        Password = DecryptPassword(IniFile.IniRead("Parametri Email", "Password", "", False)).Replace("!oli!oli!", "")
                        Subject = IniFile.IniRead("Parametri Email", "Nome visualizzato", "", False)
                    End If
                End If

                UseSSL = CBool(IniFile.IniRead("Parametri Email", "Autenticazione password", "True", False))

            Else
                Debug.LOG("Caricamento delle impostazioni del programma dalla tabella FAT_ELPARAP del database")

                ' CARICAMENTO DALLA TABELLA DEL DATABASE

                GiorniLimiteLogs = CInt(LeggiParametro(7, False))

                Select Case ProgrammaNativo
                    Case NomeProgramma.Oligest
                        PathArchivioInvio = LeggiPercorsoXMLOligest()
                    Case Else
                        PathArchivioInvio = CStr(LeggiParametro(5, False))
                End Select
                GestioneSottoCartelle = Convert.ToBoolean(LeggiParametro(19, False))
                ZipFile = Convert.ToBoolean(LeggiParametro(12, False))
                ZipUnico = Convert.ToBoolean(LeggiParametro(13, False))

                If Azione = InoltroEmail.FatEl Then
                    CustConf = Convert.ToBoolean(LeggiParametro(3, False))
                    If CustConf Then
                        SmtpHost = CStr(LeggiParametro(30, False))
                        SmtpPort = CInt(LeggiParametro(31, False))
                        EmailFrom = CStr(LeggiParametro(32, False))
                        Username = CStr(LeggiParametro(34, False))
                        Password = DecryptPassword(CStr(LeggiParametro(35, False))).Replace("!oli!oli!", "")
                        Subject = CStr(LeggiParametro(20, False))
                    End If
                End If

                UseSSL = Convert.ToBoolean(LeggiParametro(33, False))
            End If

            ' Runs after either branch, so old logs are pruned with whichever day limit was
            ' loaded.
            Debug.CleanFiles(Convert.ToInt32(GiorniLimiteLogs))

            Debug.LOG("Esecuzione di FatEl per inoltrare una email")

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE Connessione - " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Depends on Connessione having filled the archive path, subfolder flag and SMTP fields.
    ''' </summary>
    Public Function InvioMail() As Boolean

        Dim DB As New Classe_DataReader
        Dim Parametri As New Hashtable
        Dim Colonne As Integer
        Dim Sql As String
        Dim Allegati As New List(Of Object)

        ' Only 4 or 5 elements are accepted; the fifth carries the attachment mode.
        If Email.Length < 4 Or Email.Length > 5 Then Return False

        Try
            ' Windistri keeps its configured SMTP data. Other programs take host, sender, username
            ' and password from the rows with ids 1, 2, 4 and 5. The row with id 3 is ignored.
            If Azione = InoltroEmail.AltroProgramma AndAlso ProgrammaNativo <> NomeProgramma.Windistri Then
                Sql = "SELECT * FROM Parametri_Veloci WHERE NomeForm = 'Frm_ConfiguraSMTP'"
                DB.Esegui(Sql, ConnDB.CreaConnessioneDB)
                While DB.Read
                    Select Case DB("id")
                        Case 1 : SmtpHost = DB("Parametro")
                        Case 2 : EmailFrom = DB("Parametro")
                        Case 3
                        Case 4 : Username = DB("Parametro")
                        Case 5 : Password = DB("Parametro")
                    End Select
                End While
                DB.Close()
            End If

            EmailTo.Clear()
            EmailTo.Add(Email(1))
            Subject = Email(2)
            Body = Email(3)

            ' Val turns the id text into a number, so input like "42abc" becomes 42 in the query.
            Sql = "SELECT annoriferimento, nomefilexlm, IDDocumentoOligest FROM FAT_EL WHERE IDDocumentoOligest = " & Val(Email(0)).ToString
            DB.Esegui(Sql, ConnDB.CreaConnessioneDB)

            DB.Read()

            ' Mode from Email(4): 1 attaches the XML only, 2 the PDF only, and 3 both, since 3
            ' passes both checks below. 0 or non-numeric text attaches nothing.
            If Email.Length > 4 AndAlso Val(Email(4)) > 0 Then
                If Val(Email(4)) = 1 Or Val(Email(4)) = 3 Then
                    ' With subfolders on, the path is the shipping folder, then the trimmed year
                    ' plus "\", then the file name; with them off, the year folder is skipped.
                    Allegati.Add(New System.Net.Mail.Attachment(SetPercorso(PathArchivioInvio, Cartella.Spedizione) & IIf(GestioneSottoCartelle, DB("annoriferimento").Trim & "\", "") & DB("nomefilexlm")))
                End If
                If Val(Email(4)) > 1 Then
                    ' PDFs are searched in the PDF folder next to the executable, in a subfolder
                    ' named after the reference year.
                    Dim Documenti As String() = IO.Directory.GetFiles(Application.StartupPath & "\PDF\" & DB("annoriferimento") & "\")
                    Dim DocPdf As String = ""
                    For i As Integer = 0 To Documenti.Length - 1
                        ' Takes the first file whose name contains the id, not preceded by a digit, followed by " -".
                        If FileDelDocumento(Documenti(i), DB("IDDocumentoOligest")) Then
                            DocPdf = Documenti(i)
                            Exit For
                        End If
                    Next

                    ' A missing PDF aborts through the Catch, so the mail is not sent without it
                    ' and the function returns False.
                    If DocPdf <> "" Then
                        Allegati.Add(New System.Net.Mail.Attachment(DocPdf))
                    Else
                        Throw New Exception("File not found exception")
                    End If
                End If
            End If

            DB.Close()

            Dim Res As String = "False"
            Dim Mail As New Classe_Email
            ' FatEl sends as PEC and any other action as a classic mail; both use HTML with
            ' trimmed subject and body.
            If Azione = InoltroEmail.FatEl Then
                Res = Mail.SendEmail(TipoMail.PEC, SmtpHost, SmtpPort, Username, Password, UseSSL, MailFormat.HTML, EmailFrom, EmailTo, Subject.Trim, Body.Trim, Allegati)
            Else
                Res = Mail.SendEmail(TipoMail.Classica, SmtpHost, SmtpPort, Username, Password, UseSSL, MailFormat.HTML, EmailFrom, EmailTo, Subject.Trim, Body.Trim, Allegati)
            End If

            ' SendEmail reports its outcome as text, and only the exact string "True" counts as
            ' success.
            If Res = "True" Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Debug.LOG("ERRORE InvioMail - " & ex.Message)
            Return False
        End Try
    End Function

End Class
