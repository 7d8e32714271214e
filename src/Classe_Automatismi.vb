''' <summary>
''' Automates electronic-invoice XML work for one company, chosen by Azione: generating the files,
''' sending them by PEC email, or opening a viewer form. Connessione must run first. It resolves the
''' database connection, then fills the private settings fields from either the parameter table or
''' the INI file. Automatismo then loads company data and dispatches to GeneraFileXML, InviaFileXML
''' or Frm_Visualizza. Both workers read and write FAT_EL rows and append FAT_ELLOG history rows for
''' the ids in Documenti, where a single id "0" selects every pending document for the company.
''' </summary>
Public Class Classe_Automatismi
    ''' <summary>
    ''' Azione defaults to 0, which matches no member, so Automatismo then only loads company data
    ''' and returns True.
    ''' </summary>
    Public Enum Automatismi
        ''' <summary>
        ''' L'automatismo è usato per la generazione dei file XML.
        ''' </summary>
        Genera = 1
        ''' <summary>
        ''' L'automatismo è usato per l'invio dei file XML.
        ''' </summary>
        Invia = 2
        ''' <summary>
        ''' L'automatismo è usato per la modalità visualizza.
        ''' </summary>
        Visualizza = 3
    End Enum

    ''' <summary>
    ''' One entry per document to process; the array order is the order of work and of attachments.
    ''' </summary>
    Public Structure InfoDocs
        ''' <summary>
        ''' Set True in InviaFileXML when the document's file joins the outgoing attachments, and
        ''' back to False if its individual zip fails; the results loop only updates checked
        ''' entries.
        ''' </summary>
        Dim Check As Boolean
        ''' <summary>
        ''' Document id as text; "0" alone in the array is the sentinel for all pending documents of
        ''' the company.
        ''' </summary>
        Dim Doc As String
    End Structure

#Region "Variabili"
    ''' <summary>
    ''' Log retention limit passed to Debug.CleanFiles at the end of Connessione; read from the INI
    ''' default "100" or from parameter 7.
    ''' </summary>
    Private GiorniLimiteLogs As Integer = 0
    Private PathArchivioInvio As String = ""
    Private ConnessioneWinDistri As String = ""
    ''' <summary>
    ''' When True, files are kept in a subfolder named after each invoice's annoriferimento value,
    ''' both when writing and when locating them to send.
    ''' </summary>
    Private GestioneSottoCartelle As Boolean = True
    Private ZipFile As Boolean = False
    Private ZipUnico As Boolean = False
    ''' <summary>
    ''' 1, 2 or 3 for the INI keys PEC, SFTP and other channel, or for parameter 10 values 0, 1 and
    ''' 2; stays 0 when none applies.
    ''' </summary>
    Private TipoSpedizione As Integer = 0
    Private UseSSL As Boolean = False
    ''' <summary>
    ''' Ids joined with ";" by the array constructor, e.g. {"12"," 7"} gives "12;7".
    ''' </summary>
    Private IDs As String = ""
    ''' <summary>
    ''' When True, SMTP settings come from configuration in Connessione; when False, InviaFileXML
    ''' takes them from the company's pec_ fields.
    ''' </summary>
    Private CustConf As Boolean = False
    Private SmtpHost As String = ""
    Private SmtpPort As Integer = 25
    Private Username As String = ""
    Private Password As String = ""
    Private EmailFrom As String = ""
    ''' <summary>
    ''' Recipients accumulate with Add in Connessione and InviaFileXML; the sender is appended too
    ''' when the "send to sender" flag is set.
    ''' </summary>
    Private EmailTo As New List(Of String)
    Private Subject As String = ""
    Private ReadOnly MailFormat As MailFormat = MailFormat.Normale
#End Region

#Region "Proprietà"
    Public Property Azione As Automatismi = 0
    Public Property IDAzienda As Integer = 0
    ''' <summary>
    ''' Replaced wholesale by the worker methods when the "0" sentinel is expanded into real ids.
    ''' </summary>
    Public Property Documenti As InfoDocs()
#End Region

    ''' <summary>
    ''' Leaves Documenti as Nothing; the properties must be set before Automatismo is called.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Wraps a single numeric id into a one-element Documenti array, so passing 0 asks the workers
    ''' for every pending document.
    ''' </summary>
    Public Sub New(ByVal Azione As Automatismi, ByVal IDAzienda As Integer, ByVal IDDocumento As Integer)
        ReDim Documenti(0)
        Me.Azione = Azione
        Me.IDAzienda = IDAzienda
        Documenti(0) = New InfoDocs With {.Check = False, .Doc = IDDocumento.ToString}
        IDs = IDDocumento.ToString
    End Sub

    ''' <summary>
    ''' An empty input array gives a zero-length Documenti, because ReDim to -1 yields no elements.
    ''' </summary>
    Public Sub New(ByVal Azione As Automatismi, ByVal IDAzienda As Integer, ByVal Documenti As String())
        ReDim Me.Documenti(Documenti.Length - 1)
        Me.Azione = Azione
        Me.IDAzienda = IDAzienda
        For i As Integer = 0 To Documenti.Length - 1
            ' Only an exactly empty string becomes "0"; untrimmed text is kept, e.g. {"12","
            ' 7",""} yields Doc values "12", " 7" and "0".
            Me.Documenti(i) = New InfoDocs With {.Check = False, .Doc = IIf(Documenti(i) = "", "0", Documenti(i))}
            ' Unlike Documenti, IDs gets trimmed originals with no "0" substitution, so the
            ' example above gives "12;7;".
            IDs &= IIf(i > 0, ";", "") & Documenti(i).Trim
        Next
    End Sub

    ''' <summary>
    ''' Carico le impostazioni iniziali per la connessione alla banca dati.
    ''' </summary>
    ''' <returns>TRUE = OK, FALSE = ERRORE</returns>
    Public Function Connessione() As Boolean
        Try
            ' The connection string reader is chosen per NomeProgramma value; a failed read
            ' returns False before any setting is loaded, and a value not listed skips straight to
            ' loading parameters.
            Dim Programma As NomeProgramma = RicercaConfigurazione()
            Select Case Programma
                Case NomeProgramma.Windistri
                    If Not LeggiSQLConnString_Windistri() Then
                        Return False
                    End If
                Case NomeProgramma.Oligest
                    If Not LeggiSQLConnString_Oligest() Then
                        Return False
                    End If
                Case NomeProgramma.Oliged
                    If Not LeggiSQLConnString_Oliged() Then
                        Return False
                    End If
            End Select

            ' Parametri is loaded before ControlloPassword and before any LeggiParametro call
            ' below.
            Parametri = CaricaParametri()
            ControlloPassword()

            ' The INI file is used only when the parameter table is empty and the INI exists;
            ' every other case reads the database parameters.
            If Parametri.Count = 0 AndAlso IniFile.CheckIniExists() Then
                Debug.LOG("Caricamento delle impostazioni del programma dal file di configurazione")
                GiorniLimiteLogs = IniFile.IniRead("Configurazione generale", "Limite cancellazione log", "100")
                PathArchivioInvio = IniFile.IniRead("Generazione file XML", "Percorso alternativo di archiviazione")
                ' For NomeProgramma.Oligest with no alternative path configured, the archive path
                ' falls back to LeggiPercorsoXMLOligest when that differs from the computed
                ' shipping folder.
                If Programma = NomeProgramma.Oligest AndAlso IniFile.IniRead("Generazione file XML", "Percorso alternativo di archiviazione") = "" AndAlso LeggiPercorsoXMLOligest() <> SetPercorso(PathArchivioInvio, Cartella.Spedizione) Then PathArchivioInvio = LeggiPercorsoXMLOligest()
                GestioneSottoCartelle = System.Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Organizzazione in cartelle", "False"))
                ZipFile = System.Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare ogni file XML separatamente"))
                ZipUnico = System.Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare più file XML assieme"))
                ' The three checks run in order and the last True one wins, e.g. PEC and SFTP both
                ' True leaves TipoSpedizione = 2.
                If System.Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite PEC", "True")) Then TipoSpedizione = 1
                If System.Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite SFTP", "False")) Then TipoSpedizione = 2
                If System.Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite altro canale", "False")) Then TipoSpedizione = 3
                CustConf = System.Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Configurazione personalizzata", "False"))
                ' Without a custom configuration the SMTP fields keep their defaults here and are
                ' filled per company in InviaFileXML.
                If CustConf Then
                    SmtpHost = IniFile.IniRead("Protocollo di trasmissione", "Server host", "True")
                    SmtpPort = IniFile.IniRead("Protocollo di trasmissione", "Server port", "25")
                    EmailFrom = IniFile.IniRead("Protocollo di trasmissione", "Email del mittente")
                    Username = IniFile.IniRead("Parametri Email", "Username")
                    Password = DecryptPassword(IniFile.IniRead("Parametri Email", "Password")).Replace("!oli!oli!", "")
                    Subject = IniFile.IniRead("Parametri Email", "Nome visualizzato")
                    EmailTo.Add(IniFile.IniRead("Parametri Email", "Email destinatario"))
                    If System.Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Spedire a mittente", "True")) Then EmailTo.Add(EmailFrom)
                End If
                UseSSL = IniFile.IniRead("Parametri Email", "Autenticazione password", "True")
                ConnessioneWinDistri = IniFile.IniRead("Collegamento Windistri", "Stringa di connessione")
            Else
                Debug.LOG("Caricamento delle impostazioni dal database")
                GiorniLimiteLogs = LeggiParametro(7)
                PathArchivioInvio = LeggiParametro(5)
                ' Same fallback as the INI branch, keyed on parameter 5 being blank after
                ' trimming.
                If Programma = NomeProgramma.Oligest AndAlso LeggiParametro(5).Trim = "" AndAlso LeggiPercorsoXMLOligest() <> SetPercorso(PathArchivioInvio, Cartella.Spedizione) Then PathArchivioInvio = LeggiPercorsoXMLOligest()
                GestioneSottoCartelle = System.Convert.ToBoolean(LeggiParametro(19))
                ZipFile = System.Convert.ToBoolean(LeggiParametro(12))
                ZipUnico = System.Convert.ToBoolean(LeggiParametro(13))
                ' Maps the zero-based parameter 10 to TipoSpedizione 1 to 3; any other value
                ' leaves it at 0. InviaFileXML separately tests parameter 10 = 2 to refuse
                ' sending.
                Select Case System.Convert.ToInt16(LeggiParametro(10))
                    Case 0
                        TipoSpedizione = 1
                    Case 1
                        TipoSpedizione = 2
                    Case 2
                        TipoSpedizione = 3
                End Select
                CustConf = System.Convert.ToBoolean(LeggiParametro(3))
                If CustConf Then
                    SmtpHost = LeggiParametro(30)
                    SmtpPort = LeggiParametro(31)
                    EmailFrom = LeggiParametro(32)
                    Username = LeggiParametro(34)
                    Password = DecryptPassword(LeggiParametro(35)).Replace("!oli!oli!", "")
                    Subject = LeggiParametro(20)
                    EmailTo.Add(LeggiParametro(27))
                    If System.Convert.ToBoolean(LeggiParametro(21)) Then EmailTo.Add(EmailFrom)
                End If
                UseSSL = System.Convert.ToBoolean(LeggiParametro(33))
                ConnessioneWinDistri = LeggiParametro(17)
            End If

            ' Runs after both branches so that it receives the retention limit just read; an
            ' exception anywhere above lands in the Catch and returns False.
            Debug.CleanFiles(GiorniLimiteLogs)

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE Connessione - " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Azione specifica dell'automatismo, in base al parametro specificato.
    ''' </summary>
    ''' <returns>TRUE = OK, FALSE = ERRORE</returns>
    Public Function Automatismo() As Boolean
        Try
            ' DatiAziende must be loaded before either worker, since both index it with "ID" plus
            ' IDAzienda.
            DatiAziende = CaricaAziende()

            Select Case Azione
                Case Automatismi.Genera
                    Return GeneraFileXML()
                Case Automatismi.Invia
                    Return InviaFileXML()
                Case Automatismi.Visualizza
                    ' Visualizza uses only the first document id, so extra ids are ignored; the
                    ' dialog blocks until closed and the result is always True.
                    Dim Frm As New Frm_Visualizza(IDAzienda, Documenti(0).Doc, GestioneSottoCartelle)

                    Frm.ShowDialog()
            End Select

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE Automatismo - " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Funzione che genera i file XML per l'automatismo.
    ''' </summary>
    ''' <returns>TRUE = OK, FALSE = ERRORE</returns>
    Private Function GeneraFileXML() As Boolean
        Try
            Dim FatturaXML As New Classe_FatturaXML
            ' Key into DatiAziende, e.g. IDAzienda 5 gives "ID5"; an unknown key yields Nothing,
            ' and the first field access on it throws into the Catch.
            Dim CHiave As String = "ID" & IDAzienda.ToString
            Dim Progr As Integer = 0
            ' Snapshot of the ids taken before the sentinel may replace Documenti; it drives the
            ' table loads and the log text.
            Dim Tmp_Doc As String() = Array.ConvertAll(Documenti, Function(i) i.Doc)
            ' Base shipping folder; recomputed inside the loop so a year subfolder from one
            ' document is not appended to the next.
            Dim TmpArchivioInvio As String = SetPercorso(PathArchivioInvio, Cartella.Spedizione)

            Dim DatiContribuente As Hashtable = DatiAziende(CHiave) ' Carico i dati generali dell'azienda
            ' With the lone "0" sentinel each table is loaded with a single empty id instead of
            ' the list; the same argument is repeated for every table so they all cover the same
            ' documents.
            Dim TabFatEl As DataView = CaricaDataView(TabelleFE.FAT_EL, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella delle fatture elettroniche
            Dim TabFatElDet As DataView = CaricaDataView(TabelleFE.FAT_ELDET, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella dei Dati di Linea
            Dim TabFatElDDT As DataView = CaricaDataView(TabelleFE.FAT_ELDDT, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella riferita al prospetto dei ddt
            Dim TabFatElTrasp As DataView = CaricaDataView(TabelleFE.FAT_ELTRA, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella contenente la Tipologia di Sconti
            Dim TabFatElPag As DataView = CaricaDataView(TabelleFE.FAT_ELPAG, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella delle condizioni di pagamenti
            Dim TabFatElAliqIVA As DataView = CaricaDataView(TabelleFE.FAT_ELIVA, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella delle aliquote IVA
            Dim TabFatElLog As DataView = CaricaDataView(TabelleFE.FAT_ELLOG, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la Tabella del LOG

            Debug.LOG(IIf(Tmp_Doc.Length > 1, "Generazione dei documenti " & Join(Tmp_Doc, ",") & " da generare o con validazione precedente errata", "Generazione del documento con ID = " & Documenti(0).Doc) & " per l'azienda " & DatiContribuente("Denominazione_tras").Trim)
            ' Val treats "", "0" and non-numeric text as 0, so each of these triggers the lookup
            ' of all pending documents for the company.
            If Documenti.Length = 1 AndAlso Val(Documenti(0).Doc) = 0 Then
                ' Unsent documents never generated ('') or whose validation failed ('0')
                TabFatEl.Sort = "ditta ASC, creatoXlm ASC, inviatoXlm ASC"
                ' FindRows matches the sort columns in order, so the keys mean company, creatoXlm
                ' empty or "0", and inviatoXlm empty.
                Dim AffattRows1 As DataRowView() = TabFatEl.FindRows({IDAzienda, "", ""})
                Dim AffattRows2 As DataRowView() = TabFatEl.FindRows({IDAzienda, "0", ""})
                ' When neither search finds rows the length is 0, the loop below does not run and
                ' the method returns True having done nothing.
                Dim AffattRows(AffattRows1.Length + AffattRows2.Length - 1) As DataRowView
                ReDim Documenti(AffattRows1.Length + AffattRows2.Length - 1)
                ' The sort must be switched back to company plus id before the Find calls below,
                ' which look up by exactly those two columns.
                TabFatEl.Sort = "ditta ASC, id DESC"
                AffattRows1.CopyTo(AffattRows, 0)
                AffattRows2.CopyTo(AffattRows, AffattRows1.Length)
                For i As Integer = 0 To AffattRows.Length - 1
                    Dim Doc As InfoDocs
                    Doc.Doc = AffattRows(i).Item("id")
                    Doc.Check = False
                    Documenti(i) = Doc
                Next
            End If
            For i As Integer = 0 To Documenti.Length - 1
                ' Find returns -1 for an id absent from the view, and indexing with -1 throws,
                ' ending the whole run through the Catch with False.
                Dim FatturaEL As DataRowView = TabFatEl(TabFatEl.Find({IDAzienda, Val(Documenti(i).Doc)}))
                ' Generates when the document is unsent with no rejection reason, or when it is
                ' marked sent, has a reason and its return file name contains "NS"; other
                ' documents are left untouched.
                If (Val(FatturaEL.Item("inviatoXlm").Trim) = 0 And FatturaEL.Item("percheesitoerr").Trim = "") Or (Val(FatturaEL.Item("inviatoXlm").Trim) = 1 And FatturaEL.Item("percheesitoerr").Trim <> "" And FatturaEL.Item("nomefilediritorno").Trim.Contains("NS") = True) Then
                    Dim AffattRows1 As DataRowView() = TabFatElDet.FindRows({IDAzienda, Val(Documenti(i).Doc)}) ' Carico la Tabella del Dettaglio Righe
                    Dim AffattRows2 As DataRowView() = TabFatElDDT.FindRows({IDAzienda, Val(Documenti(i).Doc)}) ' Carico la Tabella del Prospetto DDT
                    Dim AffattRows3 As DataRowView() = TabFatElTrasp.FindRows({IDAzienda, Val(Documenti(i).Doc)}) ' Carico la Tabella degli Sconti
                    Dim AffattRows4 As DataRowView() = TabFatElPag.FindRows({IDAzienda, Val(Documenti(i).Doc)}) ' Carico la Tabella delle Condizioni di Pagamento
                    Dim AffattRows5 As DataRowView() = TabFatElAliqIVA.FindRows({IDAzienda, Val(Documenti(i).Doc)}) ' Carico la Tabella dei Riepiloghi IVA
                    ' Log rows use a three-part key of company, 0 and document id, matching the
                    ' tipo_file value 0 written in the INSERT below.
                    Dim AffattRows6 As DataRowView() = TabFatElLog.FindRows({IDAzienda, 0, Val(Documenti(i).Doc)}) ' Carico le operazioni di LOG del documento
                    ' A new progressive number is fetched for every document processed; it is
                    ' overwritten by the number embedded in the file name when one is reused.
                    Dim Progressivo As Long = CaricaProgressivo(Convert.ToBoolean(LeggiParametro(16)), CLng(Val(LeggiParametro(15))), ConnessioneWinDistri) ' Carico il progressivo per il relativo invio
                    Dim CodFiscTrasm As String = IIf(FatturaEL.Item("idcodfisc_tras").Trim = "", DatiContribuente("idcodfisc_tras").Trim, FatturaEL.Item("idcodfisc_tras").Trim) ' Verifica se è stato inserito un Codice Fiscale Trasmettitore e lo associo alla Variabile
                    Dim esito As String
                    Dim XmlFile As String
                    Dim Mode As String
                    Dim FatturaElPar As Classe_SQL.Parametro
                    Dim UpdQuery As String
                    Dim UpdQuery2, UpdQuery3, UpdQuery5 As String
                    Dim UpdQuery4 As String
                    Dim Prog As Long
                    ' True when a file was already created and named but not sent; the existing
                    ' number is then reused and the counter is not advanced at the save below.
                    Dim NumeroDalNome As Boolean = Val(FatturaEL.Item("creatoXlm")) > 0 And Val(FatturaEL.Item("inviatoXlm").Trim) = 0 AndAlso FatturaEL.Item("nomefilexlm").Trim <> ""
                    If NumeroDalNome Then ' Caso in cui la Fattura già Validata e rifiutata dall'A.d.E. e bisogna Rigenerare il file XML
                        ' The text after the first "_" minus ".xml" is decoded, e.g. a name
                        ' "ITABC_00A1B.xml" decodes "00A1B", so the regenerated file keeps the
                        ' same name.
                        Prog = FatturaXML.Base36Decode(FatturaEL.Item("nomefilexlm").Trim.Split("_")(1).Replace(".xml", ""))
                        Progressivo = Prog
                    End If
                    ' Creates the year folder on first use; the year is also appended to
                    ' TmpArchivioInvio so the stored file name below stays relative to that
                    ' folder.
                    If GestioneSottoCartelle Then
                        TmpArchivioInvio = SetPercorso(PathArchivioInvio, Cartella.Spedizione)
                        If Not IO.Directory.Exists(TmpArchivioInvio & FatturaEL.Item("annoriferimento").Trim) Then IO.Directory.CreateDirectory(TmpArchivioInvio & FatturaEL.Item("annoriferimento").Trim)
                        TmpArchivioInvio &= FatturaEL.Item("annoriferimento").Trim & "\"
                    End If
                    ' The name is country code + transmitter code + "_" + encoded progressive +
                    ' ".xml", each code taken from the invoice first and then from the company,
                    ' with IdCodicetrasmittente used when no fiscal code is found.
                    XmlFile = TmpArchivioInvio & IIf(FatturaEL.Item("IdPaese").Trim = "", DatiContribuente("IdPaese_tras").Trim, FatturaEL.Item("IdPaese").Trim) & IIf(CodFiscTrasm.Trim = "", FatturaEL.Item("IdCodicetrasmittente").Trim, CodFiscTrasm.Trim) & "_" & FatturaXML.Base36Encode(Progressivo) & ".xml" ' Componento il percorso ed il nome del file
                    ' "-" marks a regeneration, meaning a rejection reason exists and no file was
                    ' created yet; it only selects "RIGENERA" over "GENERA" in the log text below.
                    Mode = IIf(FatturaEL.Item("percheesitoerr").Trim <> "" And Val(FatturaEL.Item("creatoXlm").Trim) = 0, "-", "") ' modalità comando
                    ' These defaults describe a failed generation: the name is cleared, creatoXlm
                    ' is 0, the reason is cleared and no file parameter is sent; success
                    ' overwrites them.
                    UpdQuery3 = "creatoXlm = '0', " ' Non faccio entrare nella modalità di verifica di Test Passed
                    esito = FatturaXML.GeneraFatturaXML(DatiContribuente, FatturaEL, AffattRows1, AffattRows2, AffattRows3, AffattRows4, AffattRows5, Progressivo, XmlFile) ' Genero la fattura elettronica in formato XML
                    UpdQuery4 = ""
                    FatturaElPar = Nothing
                    UpdQuery2 = "nomefilexlm = '', "
                    UpdQuery5 = "percheesitoerr = '', " ' Se il file è creato correttamente, azzero il rifiuto che a causa dell'errore è bloccante
                    UpdQuery = ""
                    ' GeneraFatturaXML signals success only with this exact text; any other return
                    ' value is treated as the validation error message.
                    If esito = "File XML creato da inviare" Then
                        ' The counter is advanced by one in parameter 15 when parameter 16 is
                        ' True, and otherwise saved through SalvaProgressivoWindistri; a failed
                        ' save is only logged.
                        If Not NumeroDalNome Then
                            If Convert.ToBoolean(LeggiParametro(16)) Then
                                SalvaParametro(15, (Convert.ToInt64(LeggiParametro(15)) + 1).ToString)
                            ElseIf Not SalvaProgressivoWindistri(Progressivo) Then
                                Debug.LOG("Errore nel salvataggio del progressivo nella tabella ''parap'' di Windistri")
                            End If
                        End If
                        Dim pdfBytes As Byte() = ReadFile(XmlFile)
                        ' Stores the name without the archive folder, so with subfolders
                        ' "C:\Arch\2024\ITX_1.xml" becomes "ITX_1.xml" and the year is recovered
                        ' from annoriferimento when sending.
                        UpdQuery2 = "nomefilexlm = '" & XmlFile.Replace(TmpArchivioInvio, "") & "', " ' Se il file è creato correttamente, aggiorno il nome del file
                        UpdQuery3 = "creatoXlm = '1', " ' Se il file è creato correttamente, lo contrassegno in modo che possa essere modificabile qualunque dato senza rifare la validazione
                        UpdQuery4 = "filexlm = @File " ' Se il file è creato correttamente, aggiorno il file
                        FatturaElPar.Name = "@File"
                        FatturaElPar.Value = pdfBytes
                        ' Mode is reused as the tail of the log INSERT values, e.g. ",
                        ' 'GENERA_OK', 'Validazione completata…'", so it must start with a comma
                        ' and quote each value.
                        Mode = ", '" & IIf(Mode = "", "GENERA", "RIGENERA") & "_OK', 'Validazione completata con generazione del file " & XmlFile.Replace(TmpArchivioInvio, "").Trim & "'"
                        Debug.LOG("Creazione del file " & XmlFile.Replace(TmpArchivioInvio, "").Trim & " eseguito correttamente")
                    Else
                        ' Apostrophes and line breaks are removed because the message is placed
                        ' inside a quoted SQL literal; this item has no trailing comma because it
                        ' becomes the last SET item when UpdQuery4 is empty.
                        UpdQuery5 = "percheesitoerr = '" & esito.Replace("'", "").Replace(Environment.NewLine, " ") & "' "
                        Mode = ", '" & IIf(Mode = "", "GENERA", "RIGENERA") & "_ERR', 'Il file " & XmlFile.Replace(TmpArchivioInvio, "").Trim & " non è stato generato per errori di convalida:" & Environment.NewLine & esito.Replace("'", "") & "'"
                        Debug.LOG("Il file " & XmlFile.Replace(TmpArchivioInvio, "").Trim & " non è stato creato per errori di convalida")
                    End If
                    ' inviatoXlm and nomefilediritorno are cleared in every outcome, so a
                    ' regenerated document goes back to unsent. Success ends "…percheesitoerr =
                    ' '', filexlm = @File WHERE"; failure ends "…percheesitoerr = 'msg' WHERE".
                    UpdQuery = "UPDATE FAT_EL SET " & UpdQuery2 & UpdQuery3 & "inviatoXlm = '', nomefilediritorno = '', " & UpdQuery5 & UpdQuery4 & "WHERE ditta = " & IDAzienda.ToString & " AND id = " & FatturaEL.Item("id")
                    If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery, , FatturaElPar) Then Debug.LOG("Errore nella query : " & UpdQuery)
                    ' The next operation number is the id_oper of the last log row found for this
                    ' document, plus one in the INSERT below.
                    If AffattRows6.Length > 0 Then Progr = AffattRows6(AffattRows6.Length - 1).Item("id_oper")
                    ' tipo_file is fixed at 0, and date and time are stored as formatted text, not
                    ' as date values.
                    UpdQuery = "INSERT INTO FAT_ELLOG(ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) VALUES(" & IDAzienda.ToString & ", " & FatturaEL.Item("id") & ", " & Convert.ToString(Progr + 1) & ", 0" & Mode & ", '" & Now.ToString("dd/MM/yyyy") & "', '" & Now.ToString("HH.mm.ss") & "')"
                    If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery) Then Debug.LOG("Errore nella query : " & UpdQuery)
                End If
            Next i
            FatturaXML = Nothing
            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE GeneraFileXML - " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Funzione che invia i file XML per l'automatismo.
    ''' </summary>
    ''' <returns>TRUE = OK, FALSE = ERRORE</returns>
    Private Function InviaFileXML() As Boolean
        ' Parameter 10 = 2 is the other-channel setting; sending is refused before the Try, so the
        ' temporary log file cleanup in Finally does not run on this path.
        If Val(LeggiParametro(10)) = 2 Then
            Debug.LOG("L'invio non è gestito dal programma perché si è scelto di inviare i file tramite altri canali!")
            Return False
        End If

        Try
            Dim CHiave As String = "ID" & IDAzienda.ToString
            Dim Allegato As New List(Of Object)
            Dim Tmp_Doc As String() = Array.ConvertAll(Documenti, Function(i) i.Doc)

            Dim DatiContribuente As Hashtable = DatiAziende(CHiave) ' Carico i dati generali dell'azienda
            Dim TabFatEl As DataView = CaricaDataView(TabelleFE.FAT_EL, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la tabella delle fatture elettroniche
            Dim TabFatElLog As DataView = CaricaDataView(TabelleFE.FAT_ELLOG, IDAzienda, IIf(Tmp_Doc.Length = 1 AndAlso Tmp_Doc(0) = "0", {""}, Tmp_Doc)) ' Carico la Tabella del LOG
            Dim TmpArchivioInvio As String = SetPercorso(PathArchivioInvio, Cartella.Spedizione)
            Dim subFolder As String = ""
            Dim UpdQuery3 As String = ""
            Dim UpdValue1 As String = ""

            ' PEC sending requires parameter 14 to be True; otherwise the exception goes to the
            ' Catch and the method returns False.
            If Not Convert.ToBoolean(LeggiParametro(14)) Then Throw New Exception("Configurazione per invio PEC non presente o non verificata")

            ' Without custom configuration the SMTP settings come from the company's PEC data; the
            ' password goes through the same DecryptPassword step used in Connessione.
            If Not CustConf Then
                SmtpHost = DatiContribuente("pec_ServerSMTP").Trim
                SmtpPort = DatiContribuente("pec_Porta")
                Username = DatiContribuente("pec_UserName").Trim
                Password = DecryptPassword(DatiContribuente("pec_Password").Trim).Replace("!oli!oli!", "")
                Subject = DatiContribuente("pec_NomeVisualizzato").Trim
                EmailFrom = DatiContribuente("pec_EMailMittente").Trim
                EmailTo.Add(DatiContribuente("pec_emaildovesped").Trim)
                ' pec_ancheame may be DBNull, which Convert.ToBoolean would reject, so it is
                ' tested first.
                If Not IsDBNull(DatiContribuente("pec_ancheame")) AndAlso Convert.ToBoolean(DatiContribuente("pec_ancheame")) Then EmailTo.Add(EmailFrom)
            End If

            Dim lista As New Classe_Email
            Dim ClasseZip As New Classe_ZIP
            Dim FilePerAllegato As New List(Of String)
            ' Counts documents renumbered in this run, so that each gets a distinct number before
            ' parameter 15 is advanced in the results loop.
            Dim ProgressiviRinominati As Integer = 0

            AddHandler lista.NewLOG, AddressOf LogSpedizioneEmail

            Debug.LOG(IIf(Tmp_Doc.Length > 1, "Invio dei documenti " & Join(Tmp_Doc, ","), "Invio del documento con ID = " & Documenti(0).Doc) & " per l'azienda " & DatiContribuente("Denominazione_tras").Trim)
            ' The sentinel selects created files (creatoXlm "1") that are unsent (inviatoXlm "" or
            ' "0") with no rejection reason, then restores the company plus id sort for the Find
            ' calls.
            If Documenti.Length = 1 AndAlso Val(Documenti(0).Doc) = 0 Then
                TabFatEl.Sort = "ditta ASC, creatoXlm ASC, inviatoXlm ASC, percheesitoerr ASC"
                Dim AffattRows1 As DataRowView() = TabFatEl.FindRows({IDAzienda, "1", "", ""})
                Dim AffattRows2 As DataRowView() = TabFatEl.FindRows({IDAzienda, "1", "0", ""})
                Dim AffattRows(AffattRows1.Length + AffattRows2.Length - 1) As DataRowView
                ReDim Documenti(AffattRows1.Length + AffattRows2.Length - 1)
                TabFatEl.Sort = "ditta ASC, id DESC"
                AffattRows1.CopyTo(AffattRows, 0)
                AffattRows2.CopyTo(AffattRows, AffattRows1.Length)
                For i As Integer = 0 To AffattRows.Length - 1
                    Dim Doc As InfoDocs
                    Doc.Doc = AffattRows(i).Item("id")
                    Doc.Check = False
                    Documenti(i) = Doc
                Next
            End If
            For i As Integer = 0 To Documenti.Length - 1
                Dim FatturaEL As DataRowView = TabFatEl(TabFatEl.Find({IDAzienda, Val(Documenti(i).Doc)}))
                ' Only documents not yet sent and with a stored file name are attached; the rest
                ' keep Check False and are skipped in the results loop.
                If Val(FatturaEL.Item("inviatoXlm").Trim) = 0 And FatturaEL.Item("nomefilexlm").Trim <> "" Then
                    ' subFolder is declared outside the loop and set only when subfolders are
                    ' used, so without them it stays "".
                    If GestioneSottoCartelle Then subFolder = FatturaEL.Item("annoriferimento").Trim & "\"
                    Dim FileXML As String = TmpArchivioInvio & subFolder & FatturaEL.Item("nomefilexlm").Trim
                    ' A document with a rejection reason is resent under a new progressive: the
                    ' number inside the XML is rewritten and the file renamed to match.
                    If FatturaEL.Item("percheesitoerr").Trim <> "" Then
                        Dim doc As New Xml.XmlDocument
                        Dim FatturaXML As New Classe_FatturaXML
                        ' With parameter 15 = 40, the first rejected document gets 40 and the
                        ' second 41 within the same run.
                        Dim Progressivo As Long = Val(LeggiParametro(15)) + ProgressiviRinominati
                        ProgressiviRinominati += 1
                        ' Keeps the text before the first "_" of the stored name and appends the
                        ' new encoded number, e.g. "ITABC_OLD.xml" becomes "ITABC_" + new code +
                        ' ".xml".
                        Dim nuovonomefilexlm As String = FatturaEL.Item("nomefilexlm").Trim.Split("_")(0) & "_" & FatturaXML.Base36Encode(Progressivo) & ".xml"
                        FileXML = TmpArchivioInvio & subFolder & FatturaEL.Item("nomefilexlm").Trim
                        doc.Load(FileXML)
                        ' The ProgressivoInvio node must match the new file name; if the path
                        ' finds no node, the assignment throws and the run ends in the Catch.
                        doc.SelectSingleNode("//FatturaElettronicaHeader/DatiTrasmissione/ProgressivoInvio").InnerText = FatturaXML.Base36Encode(Progressivo)
                        doc.Save(FileXML)
                        System.Windows.Forms.Application.DoEvents()
                        ' The file is saved under its old name first and then moved, so the
                        ' rewritten content ends up under the new name.
                        IO.File.Move(FileXML, TmpArchivioInvio & subFolder & nuovonomefilexlm)
                        System.Windows.Forms.Application.DoEvents()
                        FileXML = TmpArchivioInvio & subFolder & nuovonomefilexlm
                        ' Updating the in-memory row is what carries the new name into the FAT_EL
                        ' UPDATE in the results loop.
                        FatturaEL.Item("nomefilexlm") = nuovonomefilexlm
                        FatturaXML = Nothing
                        doc = Nothing
                    End If
                    ' Set before zipping so an individual zip failure can clear it; only checked
                    ' documents receive result updates.
                    Documenti(i).Check = True
                    ' With both zip flags the XML files are collected for one archive built later;
                    ' with ZipUnico alone and ZipFile False, plain XML files are attached.
                    If ZipFile = True And ZipUnico = True Then
                        FilePerAllegato.Add(FileXML)
                    ElseIf ZipFile = True Then
                        ' An existing zip beside the file is reused; otherwise a failed zip drops
                        ' the document from this batch.
                        If Not IO.File.Exists(FileXML.Replace(".xml", ".zip")) Then
                            If ClasseZip.Zip(FileXML) Then FilePerAllegato.Add(FileXML) Else Documenti(i).Check = False
                        Else
                            FilePerAllegato.Add(FileXML)
                        End If
                    Else
                        FilePerAllegato.Add(FileXML)
                    End If
                End If
            Next
            ' FilePerAllegato holds one entry per checked document, in Documenti order, until the
            ' single-archive case replaces it.
            If FilePerAllegato.Count > 0 Then
                Dim esitoZip As Boolean = False
                Dim UpdQuery, NomeFileZip As String
                Dim FileForAttach As List(Of String)
                UpdQuery = ""
                NomeFileZip = ""
                ' Copy of the original XML paths, kept because FilePerAllegato is rewritten to zip
                ' names below; the send log text quotes the XML name from here.
                FileForAttach = New List(Of String)(FilePerAllegato)
                If ZipFile = True And ZipUnico = False Then
                    Debug.LOG("Creazione di tanti file zip quanti sono i documenti XML selezionati")
                    If ClasseZip.Zip(FilePerAllegato, ZipFileMode.AllFilesSeparate) Then
                        For i As Integer = 0 To FilePerAllegato.Count - 1
                            ' After a successful separate zip each attachment path becomes its
                            ' .zip counterpart, keeping the same positions.
                            FilePerAllegato(i) = FilePerAllegato(i).Replace(".xml", ".zip")
                        Next
                        UpdQuery3 = "esitoZip = 'OK', "
                        esitoZip = True
                    Else
                        UpdQuery3 = "esitoZip = 'Errore', "
                        Debug.LOG("ERRORE InviaFileXML -Errore nella creazione di uno dei file Zip; uno o più file non sono stati trovati nel percorso specificato")
                        ' On zip failure every requested id in Tmp_Doc is reset to unsent with an
                        ' error reason built by SQL from each row's own file name, and its send
                        ' log is set to an empty byte array.
                        UpdQuery = "UPDATE FAT_EL SET inviatoXlm = '0', " & UpdQuery3 & "percheesitoerr = 'Errore nella creazione del file ' + REPLACE(NomefileXlm, '.xml', '.zip') + '; uno o più file non sono stati trovati nel percorso specificato', modalitadiinvio = '', nomedelfilezip = '', log_invio = @File WHERE ditta = " & IDAzienda.ToString & " AND id IN (" & Join(Array.ConvertAll(Tmp_Doc, AddressOf IdDocumento), ",") & ")"
                        If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery, , New Classe_SQL.Parametro("@File", New Byte(-1) {})) Then Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & UpdQuery)
                    End If
                ElseIf ZipFile = True And ZipUnico = True Then
                    Debug.LOG("Creazione di un solo file zip con tutti i documenti XML selezionati")
                    ' The single archive is named after the first XML file, and the attachment
                    ' list collapses to that one path.
                    If ClasseZip.Zip(FilePerAllegato, ZipFileMode.AllFilesInOne) Then
                        NomeFileZip = FilePerAllegato(0).Replace(".xml", ".zip")
                        FilePerAllegato = New List(Of String)
                        FilePerAllegato.Add(NomeFileZip)
                        UpdQuery3 = "esitoZip = 'OK', "
                        esitoZip = True
                    Else
                        UpdQuery3 = "esitoZip = 'Errore', "
                        Debug.LOG("ERRORE InviaFileXML -Errore nella creazione del file " & FilePerAllegato(0).Replace(".xml", ".zip") & "; uno o più file non sono stati trovati nel percorso specificato")
                        UpdQuery = "UPDATE FAT_EL SET inviatoXlm = '0', " & UpdQuery3 & "percheesitoerr = 'Errore nella creazione del file " & FilePerAllegato(0).Replace(".xml", ".zip").Replace("'", "''") & "; uno o più file non sono stati trovati nel percorso specificato', modalitadiinvio = '', nomedelfilezip = '', log_invio = @File WHERE ditta = " & IDAzienda.ToString & " AND id IN (" & Join(Array.ConvertAll(Tmp_Doc, AddressOf IdDocumento), ",") & ")"
                        If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery, , New Classe_SQL.Parametro("@File", New Byte(-1) {})) Then Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & UpdQuery)
                    End If
                Else
                    Debug.LOG("Caricamento dei documenti XML selezionati")
                End If

                ' Sending happens when zipping is off, or when it is on and succeeded; after a zip
                ' failure no email is sent and no per-document rows are written here.
                If Not ZipFile Or (ZipFile AndAlso esitoZip) Then
                    Allegato = New List(Of Object)
                    For Each item In FilePerAllegato
                        Allegato.Add(New Net.Mail.Attachment(item))
                    Next
                    Dim result As String
                    ' With a debugger attached no email is sent: execution breaks and the result
                    ' is forced to "True", so the rows are updated as if sent.
                    If Not Diagnostics.Debugger.IsAttached Then
                        result = lista.SendEmail(TipoMail.PEC, SmtpHost, SmtpPort, Username, Password, UseSSL, MailFormat.HTML, EmailFrom, EmailTo, Subject, "", Allegato)
                    Else
                        Diagnostics.Debugger.Break()
                        result = "True"
                    End If
                    ' A first word of "True" means the message left, and it is recorded as
                    ' awaiting a receipt; any other result is a failure whose second word becomes
                    ' the reason.
                    If result.Split(New Char() {" "})(0).Trim = "True" Then result = "Esito non ricevuto"
                    For i As Integer = 0 To Documenti.Length - 1
                        If Documenti(i).Check Then
                            Dim IdDoc As String = IdDocumento(Documenti(i).Doc)
                            ' Position of this document among the checked ones, e.g. Check flags
                            ' T,F,T give index 1 for the third; with ZipUnico every document maps
                            ' to the single archive at 0.
                            Dim Index As Integer = IIf(ZipUnico = True, 0, Documenti.Take(i).Count(Function(d) d.Check))
                            Dim FatturaEL As DataRowView = TabFatEl(TabFatEl.Find({IDAzienda, Val(Documenti(i).Doc)}))
                            ' A document renumbered above has used a new progressive, so parameter
                            ' 15 is advanced by one whether or not the send succeeded.
                            If FatturaEL.Item("percheesitoerr").Trim <> "" Then
                                If Not SalvaParametro(15, Convert.ToString(Val(LeggiParametro(15)) + 1)) Then Debug.LOG("ERRORE GeneraFileXML -Errore nel salvataggio del progressivo nella tabella " & IIf(Convert.ToBoolean(LeggiParametro(16)), "''FATEL_PARAP'', ID parametro 15", "''parap'' di Windistri"))
                            End If
                            ' The result is shared by the whole batch, since one email carries
                            ' every attachment, so all checked documents get the same outcome.
                            If result = "Esito non ricevuto" Then
                                ' nomedelfilezip keeps only the text after the last "\", either
                                ' the archive or the attachment name, which is the XML itself when
                                ' zipping is off.
                                UpdQuery = "UPDATE FAT_EL SET inviatoXlm = '1', percheesitoerr = '', esitoXlm = '', dataeorainvioxlm = '" & Now.ToString("dd/MM/yyyy HH:mm") & "', modalitadiinvio = 'Trasmissione tramite PEC', nomefilexlm = '" & FatturaEL.Item("nomefilexlm").Trim.Replace("'", "''") & "', " & UpdQuery3 & "nomedelfilezip = '" & IIf(ZipUnico = True, NomeFileZip, FilePerAllegato(Index)).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & "', log_invio = @File WHERE ditta = " & IDAzienda.ToString & " AND id = " & IdDoc
                                If ZipFile Then
                                    UpdValue1 = ", 'INVIA_OK', 'Invio completato del file " & FileForAttach(Index).Substring(FileForAttach(Index).LastIndexOf("\") + 1) & " che è stato allegato nello zip " & IIf(ZipUnico = True, NomeFileZip.Substring(NomeFileZip.LastIndexOf("\") + 1), FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1)) & "'"
                                    Debug.LOG("Invio del file " & FileForAttach(Index).Substring(FileForAttach(Index).LastIndexOf("\") + 1) & " eseguito correttamente; allegato nel file zip " & IIf(ZipUnico = True, NomeFileZip.Substring(NomeFileZip.LastIndexOf("\") + 1), FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1)))
                                Else
                                    UpdValue1 = ", 'INVIA_OK', 'Invio completato del file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & "'"
                                    Debug.LOG("Invio del file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & " eseguito correttamente")
                                End If
                            Else
                                ' On failure the document goes back to unsent with the error word
                                ' as its reason, and the possibly renamed file name is still
                                ' saved.
                                UpdQuery = "UPDATE FAT_EL SET inviatoXlm = '0', esitoXlm = '', percheesitoerr = '" & result.Split(New Char() {" "})(1).Trim.Replace("'", "") & "', modalitadiinvio = '', nomefilexlm = '" & FatturaEL.Item("nomefilexlm").Trim.Replace("'", "''") & "', " & UpdQuery3 & "nomedelfilezip = '', log_invio = @File WHERE ditta = " & IDAzienda.ToString & " AND id = " & IdDoc
                                If ZipFile Then
                                    UpdValue1 = ", 'INVIA_ERR', 'Il file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & IdDoc & "'"
                                    Debug.LOG("Il file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & Documenti(i).Doc)
                                Else
                                    UpdValue1 = ", 'INVIA_ERR', 'Il file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & IdDoc & "'"
                                    Debug.LOG("Il file " & FilePerAllegato(Index).Substring(FilePerAllegato(Index).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & Documenti(i).Doc)
                                End If
                            End If

                            ' The email log gathered by LogSpedizioneEmail is stored as log_invio
                            ' for every document of the batch; without it an empty byte array is
                            ' stored.
                            If IO.File.Exists(Application.StartupPath & "\LogSpedizione.txt") Then
                                Dim LogBytes As Byte() = ReadFile(Application.StartupPath & "\LogSpedizione.txt")
                                If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery, , New Classe_SQL.Parametro("@File", LogBytes)) Then Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & UpdQuery)
                            Else
                                If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery, , New Classe_SQL.Parametro("@File", New Byte(-1) {})) Then Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & UpdQuery)
                            End If

                            ' Unlike generation, the next id_oper is the count of log rows found
                            ' plus one, taken from the view loaded at the start of the method.
                            Dim TabFatElLogoper As DataRowView() = TabFatElLog.FindRows({IDAzienda, 0, Val(Documenti(i).Doc)}) ' Carico le operazioni di LOG del documento
                            UpdQuery = "INSERT INTO FAT_ELLOG(ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) VALUES(" & IDAzienda.ToString & ", " & IdDoc & ", " & Convert.ToString(TabFatElLogoper.Length + 1) & ", 0" & UpdValue1 & ", '" & Now.ToString("dd/MM/yyyy") & "', '" & Now.ToString("HH.mm.ss") & "')"
                            If Not ConnDB.EseguiQuerySenzaRisultato(UpdQuery) Then Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & UpdQuery)
                        End If
                    Next i
                End If
            Else
                ' Reached when no document passed the unsent-with-file test, including when the
                ' sentinel found none.
                Debug.LOG("I file xml con ID " & Join(Tmp_Doc, ", ") & " non sono stati elaborati perché già gestiti in precedenza")
            End If

            ' The handler is detached only on the success path; an exception skips this and relies
            ' on Finally for file cleanup.
            RemoveHandler lista.NewLOG, AddressOf LogSpedizioneEmail
            ClasseZip = Nothing
            lista = Nothing

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE InviaFileXML - " & ex.Message)
            Return False
        Finally
            ' Deleting the log file after every run keeps one run's email log from being stored
            ' with the next.
            If IO.File.Exists(Application.StartupPath & "\LogSpedizione.txt") Then IO.File.Delete(Application.StartupPath & "\LogSpedizione.txt")
        End Try
    End Function

    ''' <summary>
    ''' Normalizes an id through Val and CLng to invariant text, e.g. " 12" gives "12", "" or "abc"
    ''' gives "0", and "12.7" rounds to "13".
    ''' </summary>
    Private Function IdDocumento(ByVal Doc As String) As String
        Return CLng(Val(Doc)).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Appends each email event with a timestamp to LogSpedizione.txt in the startup folder and
    ''' mirrors it to the debug log; the file is read and deleted by InviaFileXML.
    ''' </summary>
    Private Sub LogSpedizioneEmail(sender As Object, e As LogEventArgs)
        Try
            Dim percorso As String = "\LogSpedizione.txt"
            ' AppendText creates the file on the first event of a run and adds to it afterwards;
            ' Using closes it after each line so InviaFileXML can read it later.
            Using sw As IO.StreamWriter = IO.File.AppendText(Application.StartupPath & percorso)
                sw.WriteLine(Now.ToString & "  " & e.LOG)
            End Using
            ' Any exception is discarded, so a failed log write never propagates back into the
            ' email sending that raised the event.
            Debug.LOG(e.LOG)
        Catch ex As Exception
        End Try
    End Sub
End Class
