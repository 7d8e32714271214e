' Starts, shows and closes the main form. Load picks the host program's configuration and reads
' its SQL connection string. It then fills the settings controls from the legacy INI file, but
' only when the database holds no parameters and the INI exists; otherwise it reads numbered
' database parameters. Any exception in Load is logged and starts TimerSegnalazioni, whose Tag
' records the stage reached. Shown then skips its work, and the tick shows a notice and closes the
' form. Shown loads companies, draws both grids and restarts the background worker; FormClosing
' confirms the exit, deletes temporary files and disposes the hidden tab pages.
Imports FatEl.Modulo_Generale
Imports System.Xml
Imports System.IO
Imports System.Net.Mail
Imports Ionic.Zip
Imports MimeKit
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Security
Imports System.Threading
Imports MailKit.Search
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports gLabel.gLabelConst
Imports System.Data.SqlClient

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'Variabili di appoggio

#Region "Caricamento della form"

    Private Sub Frm_Principale_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both lists are created first, before anything can throw, because FormClosing
            ' iterates them even when Load failed partway.
            HidePwTabPages = New List(Of TabPage)
            HideConfTabPages = New List(Of TabPage)

            ' The window icon is built from the logo resource scaled to 128x128.
            Icon = ConvertBitmapToIcon(ResizeImage(My.Resources.Logo, 128, 128, False))

            ' The tag tells TimerSegnalazioni_Tick which message to show after a caught exception;
            ' "Load" covers failures from here, the connection string first, until the parameters
            ' start being read.
            TimerSegnalazioni.Tag = "Load"

            ' Each recognised program has its own connection-string reader, and a failed read
            ' throws into the catch while the Tag is still "Load". A value matching no case reads
            ' no connection string, and loading goes on.
            Dim Prg As NomeProgramma = RicercaConfigurazione()
            Select Case Prg
                Case NomeProgramma.Windistri
                    If Not LeggiSQLConnString_Windistri() Then Throw New Exception("Stringa di connessione errata")
                    Exit Select
                Case NomeProgramma.Oligest
                    If Not LeggiSQLConnString_Oligest() Then Throw New Exception("Stringa di connessione errata")
                    Exit Select
                Case NomeProgramma.Oliged
                    If Not LeggiSQLConnString_Oliged() Then Throw New Exception("Stringa di connessione errata")
                    Exit Select
            End Select

            ' The protocol combo must be filled before CboProtocollo.SelectedIndex is assigned
            ' below; an index past the item count would throw.
            CaricaComboProtocolli()

            'Ricerca dei parametri salvati
            Parametri = CaricaParametri()
            ControlloPassword()
            ' The INI branch runs only when no parameters come back and the INI file exists. In
            ' every other case the database branch runs, and any failing read there lands in the
            ' catch with Tag "Parametri".
            If Parametri.Count = 0 AndAlso IniFile.CheckIniExists() Then
                '***************************Codice Temporaneo***************************

                Debug.LOG("Caricamento delle impostazioni dal file di configurazione")

                TimerSegnalazioni.Tag = "Parametri"
                ' Convert.ToBoolean accepts only "True" or "False" text, ignoring case and
                ' surrounding spaces. Any other stored value throws FormatException and ends
                ' loading.
                ChkConfExit.Checked = Convert.ToBoolean(IniFile.IniRead("Configurazione generale", "Conferma uscita da pagina", "False", False))
                ChkProgExit.Checked = Convert.ToBoolean(IniFile.IniRead("Configurazione generale", "Conferma uscita da programma", "False", False))
                ChkSoloGen.Checked = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Generare file XML senza spedizione", "False", False))
                TxtSogliaMesi.Text = IniFile.IniRead("Configurazione generale", "Soglia mesi visibili", "6", False)
                TxtGiorniLimiteLOGS.Text = IniFile.IniRead("Configurazione generale", "Limite cancellazione log", "100", False)

                ' The three channel flags are checked independently, so when several are "True"
                ' each calls ShowTabPageConfigurazione in turn and the last one is applied last.
                If Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite PEC", "True", False)) Then
                    ShowTabPageConfigurazione(TabAziendePEC)
                    RB1.Checked = True
                End If
                If Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite SFTP", "False", False)) Then
                    ShowTabPageConfigurazione(TabAziendeSFTP)
                    RB2.Checked = True
                End If
                If Convert.ToBoolean(IniFile.IniRead("Spedizione file XML", "Spedizione tramite altro canale", "False", False)) Then
                    ShowTabPageConfigurazione(Nothing)
                    RB3.Checked = True
                End If

                TxtPathSentXML.Text = IniFile.IniRead("Generazione file XML", "Percorso alternativo di archiviazione", "", False)
                ' For Oligest with no alternative path, Oligest's own XML folder is used whenever
                ' it differs from the default shipping folder that SetPercorso builds from the
                ' empty text.
                If Prg = NomeProgramma.Oligest AndAlso TxtPathSentXML.Text.Trim = "" AndAlso LeggiPercorsoXMLOligest() <> SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione) Then TxtPathSentXML.Text = LeggiPercorsoXMLOligest()
                ' The stored setting means "organise in folders", while the checkbox means the
                ' opposite, hence the Not.
                ChkNoSottocartelle.Checked = Not Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Organizzazione in cartelle", "True", False))
                ChkZipFile.Checked = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare ogni file XML separatamente", "False", False))
                ChkZipUnico.Checked = Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Zippare più file XML assieme", "False", False))

                TxtConnessione.Text = IniFile.IniRead("Collegamento Windistri", "Stringa di connessione", "", False)
                ' With the internal counter, the last saved number is shown and can be edited.
                ' Otherwise the number is read from Windistri through the connection string, and
                ' GroupBox061 is enabled instead.
                If Convert.ToBoolean(IniFile.IniRead("Generazione file XML", "Progressivo interno", "True", False)) Then
                    TxtProgressivo.Text = IniFile.IniRead("Generazione file XML", "Ultimo progressivo", "0", False)
                    ND1.Checked = True
                    TxtProgressivo.Enabled = True
                    GroupBox061.Enabled = False
                Else
                    TxtProgressivo.Text = CaricaProgressivoWindistri(TxtConnessione.Text).ToString
                    ND2.Checked = True
                    TxtProgressivo.Enabled = False
                    GroupBox061.Enabled = True
                End If
                ' Calls the validation handler directly, with no event args, so the loaded
                ' connection string gets the same checks as a typed one.
                TxtCampiPEC_Validating(TxtConnessione, Nothing)

                If Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Configurazione personalizzata", "False", False)) Then
                    TxtSMTPHost.Text = IniFile.IniRead("Protocollo di trasmissione", "Server host", "True", False)
                    TxtSMTPPort.Text = IniFile.IniRead("Protocollo di trasmissione", "Server port", "25", False)
                    TxtEmailMittente.Text = IniFile.IniRead("Protocollo di trasmissione", "Email del mittente", "", False)
                    TxtPECAccount.Text = IniFile.IniRead("Parametri Email", "Username", "", False)
                    ' The stored password is decrypted, and every occurrence of the marker text is
                    ' removed from the result.
                    TxtPECPassword.Text = DecryptPassword(IniFile.IniRead("Parametri Email", "Password", "", False)).Replace("!oli!oli!", "")
                    TxtNomeVisualizzato.Text = IniFile.IniRead("Parametri Email", "Nome visualizzato", "", False)
                    TxtEmailDestinatario.Text = IniFile.IniRead("Parametri Email", "Email destinatario", "", False)
                    ChkInviaAMittente.Checked = Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Spedire a mittente", "True", False))
                End If
                ' Read outside the custom-configuration block, so it is loaded whether or not
                ' custom email settings are on.
                ChkSSL.Checked = Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Autenticazione password", "True", False))

                TxtPathReceivedFiles.Text = IniFile.IniRead("Ricezione file", "Percorso alternativo di archiviazione", "", False)
                ' The stored text becomes a combo index, so it must be a number within the items
                ' added by CaricaComboProtocolli.
                CboProtocollo.SelectedIndex = Convert.ToInt16(IniFile.IniRead("Parametri Email", "Protocollo di ricezione", "0", False))
                TxtReceiveHost.Text = IniFile.IniRead("Parametri Email", "Server host", "", False)
                TxtReceivePort.Text = IniFile.IniRead("Parametri Email", "Server port", "110", False)
                TxtFiltroEmail.Text = IniFile.IniRead("Ricezione file", "Filtro Email", "", False)
                TxtFiltroEstensioni.Text = IniFile.IniRead("Ricezione file", "Estensioni", "*", False)

                '***********************************************************************
            Else
                Debug.LOG("Caricamento delle impostazioni dal database")

                TimerSegnalazioni.Tag = "Parametri"
                'Caricamento dei parametri 
                ChkConfExit.Checked = Convert.ToBoolean(LeggiParametro(1, False))
                ChkProgExit.Checked = Convert.ToBoolean(LeggiParametro(2, False))
                ChkSoloGen.Checked = Convert.ToBoolean(LeggiParametro(11, False))
                TxtSogliaMesi.Text = LeggiParametro(9, False)
                TxtGiorniLimiteLOGS.Text = LeggiParametro(8, False)

                ' Parameter 10 picks the delivery channel and overrides the ChkSoloGen value read
                ' from parameter 11. For example, parameter 11 "True" with parameter 10 "0" leaves
                ' the box unchecked. Values other than 0, 1 or 2 change nothing here.
                Select Case Convert.ToInt16(LeggiParametro(10, False))
                    Case 0 'Invio file 
                        ChkSoloGen.Checked = False
                        ShowTabPageConfigurazione(TabAziendePEC)
                        RB1.Checked = True
                    Case 1
                        ChkSoloGen.Checked = False
                        ShowTabPageConfigurazione(TabAziendeSFTP)
                        RB2.Checked = True
                    Case 2 'Salvataggio XML
                        ChkSoloGen.Checked = True
                        ShowTabPageConfigurazione(Nothing)
                        RB3.Checked = True
                End Select

                TxtPathSentXML.Text = LeggiParametro(5, False)
                If Prg = NomeProgramma.Oligest AndAlso TxtPathSentXML.Text.Trim = "" AndAlso LeggiPercorsoXMLOligest() <> SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione) Then TxtPathSentXML.Text = LeggiPercorsoXMLOligest()
                ChkNoSottocartelle.Checked = Not Convert.ToBoolean(LeggiParametro(19, False))
                ChkZipFile.Checked = Convert.ToBoolean(LeggiParametro(12, False))
                ChkZipUnico.Checked = Convert.ToBoolean(LeggiParametro(13, False))

                TxtConnessione.Text = LeggiParametro(17, False)
                ' Parameter 16 plays the role of the INI "Progressivo interno" flag: when true,
                ' the counter comes from parameter 15; when false, it comes from Windistri.
                If Convert.ToBoolean(LeggiParametro(16, False)) Then
                    TxtProgressivo.Text = LeggiParametro(15, False)
                    ND1.Checked = True
                    TxtProgressivo.Enabled = True
                    GroupBox061.Enabled = False
                Else
                    TxtProgressivo.Text = CaricaProgressivoWindistri(TxtConnessione.Text).ToString
                    ND2.Checked = True
                    TxtProgressivo.Enabled = False
                    GroupBox061.Enabled = True
                End If
                TxtCampiPEC_Validating(TxtConnessione, Nothing)

                ' Parameter 3 gates all custom email fields; when false, those controls keep their
                ' designer values.
                If Convert.ToBoolean(LeggiParametro(3, False)) Then
                    TxtSMTPHost.Text = LeggiParametro(30, False)
                    TxtSMTPPort.Text = LeggiParametro(31, False)
                    TxtEmailMittente.Text = LeggiParametro(32, False)
                    TxtPECAccount.Text = LeggiParametro(34, False)
                    TxtPECPassword.Text = DecryptPassword(LeggiParametro(35, False)).Replace("!oli!oli!", "")
                    TxtNomeVisualizzato.Text = LeggiParametro(20, False)
                    TxtEmailDestinatario.Text = LeggiParametro(27, False)
                    ChkInviaAMittente.Checked = Convert.ToBoolean(LeggiParametro(21, False))
                End If
                ChkSSL.Checked = Convert.ToBoolean(LeggiParametro(33, False))

                TxtPathReceivedFiles.Text = LeggiParametro(6, False)
                CboProtocollo.SelectedIndex = Convert.ToInt16(LeggiParametro(36, False))
                TxtReceiveHost.Text = LeggiParametro(37, False)
                TxtReceivePort.Text = LeggiParametro(38, False)
                TxtFiltroEmail.Text = LeggiParametro(25, False)
                TxtFiltroEstensioni.Text = LeggiParametro(26, False)
            End If
            ' Val reads the leading number of the text, so "100" keeps 100 days of logs, while
            ' empty or non-numeric text gives 0.
            Debug.CleanFiles(CInt(Val(TxtGiorniLimiteLOGS.Text)))

            ' Images are sized to the buttons, with the width reduced by 6 pixels.
            Dim ImmUncheck As Image = ResizeImage(My.Resources.uncheck, CmdNessuno.Width - 6, CmdNessuno.Height, False)
            CmdNessuno.Image = ImmUncheck
            Dim ImmCheck As Image = ResizeImage(My.Resources.check, CmdTutti.Width - 6, CmdTutti.Height, True)
            CmdTutti.Image = ImmCheck

            SetDoubleBuffered(GridFE1)
            SetDoubleBuffered(GridFE2)
            ' Brought to the front so controls placed over it cannot hide the title.
            LblTitolo.BringToFront()

        Catch ex As Exception
            Debug.LOG("ERRORE Frm_Principale_Load -" & ex.Message)
            TimerSegnalazioni.Start()
        End Try
    End Sub

    Private Sub Frm_Principale_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' After a failed Load the timer shows the notice and closes the form.
        If TimerSegnalazioni.Enabled Then Exit Sub
        ' Version label text is built from the form caption and the application's product version.
        StatusLabelVersione.Text = Text & " - v " & Application.ProductVersion

        ' The database label takes the rest of the status strip after the version label, leaving
        ' 15 pixels spare.
        StatusLabelDatabase.Width = StatusStrip.Width - (StatusLabelVersione.Width + 15)

        ' Keeps only the file name without ".mdf": "C:\Data\Sample.mdf" becomes "Sample".
        StatusLabelDatabase.Text = "Database - " & ConnDB.Database.Substring(ConnDB.Database.LastIndexOf("\") + 1).Replace(".mdf", "")

        CmdSoglia.Tag = 1
        ' TxtSoglia.Tag holds template text whose "X" is replaced by the month threshold in
        ' parameter 9; for "6", every X becomes 6. It is read from the database even when Load
        ' used the INI file.
        TxtSoglia.Text = TxtSoglia.Tag.Replace("X", LeggiParametro(9, False))
        TlpSoglia.Tag = Val(LeggiParametro(9, False))
        ToolTip.SetToolTip(ChkIgnoraEsiti, "3 click per spuntare" & Environment.NewLine & "1 click per despuntare")

        ' The overlay covers the form while companies load and the grids are drawn, and is removed
        ' once the worker has restarted.
        Attesa(200)
        SfondoBloccato(Me, True, 0, "Caricamento in corso ...")
        CaricaComboAziende()

        DisegnaGridSped()
        DisegnaGridRic()

        PanelFiltri1.Visible = True
        PanelFiltri2.Visible = True
        ' The option tied to RD2 is unavailable when files are only generated and not sent.
        RD2.Enabled = Not ChkSoloGen.Checked

        'Gestione dello sfondo
        BkwAutomatismi.CancelAsync()
        ' RunWorkerAsync throws if the worker is still busy. Cancellation is requested first, then
        ' DoEvents lets the UI thread process the worker's completion until it stops.
        Do While BkwAutomatismi.IsBusy
            Application.DoEvents()
        Loop
        BkwAutomatismi.RunWorkerAsync()

        SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

        ' RD3 is clicked when there is no configuration at all, or when stored parameter 0 is
        ' "True".
        If (Parametri.Count = 0 And Not IniFile.CheckIniExists()) Or (Parametri.Count > 0 And LeggiParametro(0, False) = "True") Then
            RD3.PerformClick()
        End If

        CmdChiudiAnteprima.Image = ResizeImage(My.Resources.ICS, CmdChiudiAnteprima.Width, CmdChiudiAnteprima.Height, True)
        CmdCancellaFiltri.Image = ResizeImage(My.Resources.ICS, CmdCancellaFiltri.Width - 3, CmdCancellaFiltri.Height - 3, True)
        CmdCancellaTesto.Image = ResizeImage(My.Resources.ICS, CmdCancellaTesto.Width, CmdCancellaTesto.Height, True)

        ' Startup counts as finished only after a successful Shown; a failed Load returns early
        ' and never clears this flag.
        ProgrammaInApertura = False
    End Sub

    Private Sub Frm_Principale_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Without the confirmation option the form closes at once; with it, a Yes/No prompt
        ' decides.
        If Not ChkProgExit.Checked Or (ChkProgExit.Checked AndAlso Modulo_Generale.MessageBox("Uscire dal programma?", Me, 0, MsgBoxStyle.Question, MsgBoxStyle.YesNo, 2, "Attenzione") = DialogResult.Yes) Then
            ' A child control that failed its validation must not keep the form open.
            e.Cancel = False
            ' Deletes every file in Archivio_XSL whose full path contains "Tempfile", with a
            ' case-sensitive match.
            Dim Files() As String = Directory.GetFiles(Application.StartupPath & "\Archivio_XSL\")
            For Each Nome As String In Files
                If Nome.IndexOf("Tempfile") >= 0 Then File.Delete(Nome)
            Next

            ' The viewer is closed and disposed only when it holds a document.
            If PDFDocumentViewer.IsDocumentLoaded Then
                PDFDocumentViewer.CloseDocument()
                PDFDocumentViewer.Dispose()
            End If

            SfondoBloccato(Me, True, 300, "Chiusura In Corso ...")
            Cursor = Cursors.WaitCursor

            ' The exit button's click runs before ProgrammaInChiusura is set, so its handler still
            ' sees the program as not closing.
            CmdEsci1.PerformClick()
            ProgrammaInChiusura = True

            ' Tab pages removed from their TabControl are no longer children of the form, so they
            ' are not disposed with it and must be disposed here.
            For Each pt As TabPage In HideConfTabPages
                pt.Dispose()
            Next

            For Each pt As TabPage In HidePwTabPages
                pt.Dispose()
            Next

            ChiudereForms("")
        Else
            ' Answering No cancels the close and keeps the program open.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Logs the close and stops the mouse hook through the older Closing event.
    ''' </summary>
    Private Sub Frm_Principale_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Debug.LOG("Chiusura del programma")
        StopMouseHookProc()
    End Sub
    Private Sub Frm_Principale_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Restores the cursor that FormClosing set to the wait cursor.
        Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub TimerSegnalazioni_Tick(sender As Object, e As EventArgs) Handles TimerSegnalazioni.Tick
        ' Stopped first so the notice appears once and the tick does not repeat while the overlay
        ' waits.
        TimerSegnalazioni.Stop()
        Select Case TimerSegnalazioni.Tag
            Case "Parametri"
                SfondoBloccato(Me, True, 2000, "Mancano parametri nella tabella FAT_ELPARAP")
            Case "Load"
                SfondoBloccato(Me, True, 2000, "Stringa di connessione non corretta!")
            Case "RD"
                SfondoBloccato(Me, True, 2000, "Nessuna azienda presente nel database!")
        End Select
        ' Close goes through FormClosing, so with exit confirmation enabled the user is still
        ' asked before the program ends.
        Me.Close()
    End Sub

End Class
