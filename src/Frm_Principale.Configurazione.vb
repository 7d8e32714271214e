' Drives the configuration page of the main form, mainly the PEC sending fields and the
' incoming-mail protocol fields, plus the small UI behaviours around them. Picking an entry in
' CboAziende fills the PEC boxes from one of three sources: the INI file, the numbered parameters
' read by LeggiParametro, or the per-company DatiAziende table. It then re-runs the field
' validators. Several text boxes keep a placeholder in their Tag, and handlers compare Text
' against it before acting. Form-level state is shared across handlers: ShowPassword is one flag
' for both password boxes, and IndiceProtocollo remembers the previous protocol so its host and
' port can be stored before switching.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Ionic

Partial Public Class Frm_Principale
    Inherits Form

    ''' <summary>
    ''' Entry value 0 selects the program-wide configuration and any other value selects a company.
    ''' Both branches store parameter 3 ("True" or "False") before replacing all seven PEC fields
    ''' and the checkbox.
    ''' </summary>
    Private Sub CboAziende_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboAziende.SelectedIndexChanged
        ' An empty list means SelectedItem is Nothing, so the handler stops before dereferencing
        ' it, e.g. while the combo is being refilled.
        If CboAziende.Items.Count = 0 Then Exit Sub

        ' The "loading" overlay is skipped during program startup and is removed by the matching
        ' call at the end, so the two calls must stay paired.
        If Not ProgrammaInApertura Then Modulo_Generale.SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

        ' Preparo tutto per l'invio tramite PEC
        If CboAziende.SelectedItem.Value = 0 Then
            ' With no stored parameters the values come from the INI file, with defaults of port
            ' 25 and sending a copy to the sender.
            If Parametri.Count = 0 Then
                IniFile.IniWrite("Parametri Email", "Configurazione personalizzata", "True", False)
                TxtSMTPHost.Text = IniFile.IniRead("Protocollo di trasmissione", "Server host", "", False)
                TxtSMTPPort.Text = IniFile.IniRead("Protocollo di trasmissione", "Server port", "25", False)
                TxtEmailMittente.Text = IniFile.IniRead("Protocollo di trasmissione", "Email del mittente", "", False)
                TxtPECAccount.Text = IniFile.IniRead("Parametri Email", "Username", "", False)
                ' The decrypted password has the literal "!oli!oli!" stripped before it is shown,
                ' as in the other two branches.
                TxtPECPassword.Text = DecryptPassword(IniFile.IniRead("Parametri Email", "Password", "", False)).Replace("!oli!oli!", "")
                TxtNomeVisualizzato.Text = IniFile.IniRead("Parametri Email", "Nome visualizzato", "", False)
                TxtEmailDestinatario.Text = IniFile.IniRead("Parametri Email", "Email destinatario", "", False)
                ChkInviaAMittente.Checked = Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Spedire a mittente", "True", False))
            Else
                SalvaParametro(3, "True")
                TxtSMTPHost.Text = LeggiParametro(30, True)
                TxtSMTPPort.Text = LeggiParametro(31, True)
                TxtEmailMittente.Text = LeggiParametro(32, True)
                TxtPECAccount.Text = LeggiParametro(34, True)
                TxtPECPassword.Text = DecryptPassword(LeggiParametro(35, True)).Replace("!oli!oli!", "")
                TxtNomeVisualizzato.Text = LeggiParametro(20, True)
                TxtEmailDestinatario.Text = LeggiParametro(27, True)
                ChkInviaAMittente.Checked = Convert.ToBoolean(LeggiParametro(21, True))
            End If

            ' Label9 follows the currently selected tab for the shared configuration, but is
            ' pinned to the first tab page for a company.
            Label9.Parent = TabConfigurazione.SelectedTab
        Else
            SalvaParametro(3, "False")
            ' Company rows are keyed "ID" plus the item value, e.g. value 7 gives "ID7". Every
            ' field except the port is trimmed, and Convert.ToBoolean below throws if pec_ancheame
            ' is not a boolean-compatible value.
            TxtSMTPHost.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_ServerSMTP").Trim
            TxtSMTPPort.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_Porta").ToString
            TxtPECAccount.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_UserName").Trim
            TxtPECPassword.Text = DecryptPassword(DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_Password").Trim).Replace("!oli!oli!", "")
            TxtEmailMittente.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_EMailMittente").Trim
            TxtNomeVisualizzato.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_NomeVisualizzato").Trim
            TxtEmailDestinatario.Text = DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_emaildovesped").Trim
            ChkInviaAMittente.Checked = Convert.ToBoolean(DatiAziende("ID" & CboAziende.SelectedItem.Value.ToString)("pec_ancheame"))

            Label9.Parent = TabConfigurazione.TabPages(0)
        End If

        ' The validators are called directly with Nothing as event args, so they must not read e.
        ' This refreshes their feedback for text set in code rather than typed.
        TxtCampiPEC_Validating(TxtSMTPHost, Nothing)
        TxtCampiNumerici_Validating(TxtSMTPPort, Nothing)
        TxtCampiPEC_Validating(TxtPECAccount, Nothing)
        TxtCampiPEC_Validating(TxtPECPassword, Nothing)
        TxtCampiPEC_Validating(TxtEmailMittente, Nothing)
        TxtCampiPEC_Validating(TxtNomeVisualizzato, Nothing)
        TxtCampiPEC_Validating(TxtEmailDestinatario, Nothing)

        If Not ProgrammaInApertura Then Modulo_Generale.SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
    End Sub

    ''' <summary>
    ''' Index 0 means POP3 and any other index means IMAP. Each combo item carries its own host in
    ''' Tag1 and port in Tag2, so switching protocol restores what was last used for it.
    ''' </summary>
    Private Sub CboProtocollo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboProtocollo.SelectedIndexChanged
        If CboProtocollo.Items.Count = 0 Then Exit Sub

        ' IndiceProtocollo of -1 means nothing was selected before, so there is no previous item
        ' to save into.
        If IndiceProtocollo > -1 AndAlso CboProtocollo.SelectedIndex <> IndiceProtocollo Then
            ' Salvo l'host e la porta, in modo tale che possa poi ripristinarli se torno indietro sul protocollo
            CboProtocollo.Items(IndiceProtocollo).Tag1 = IIf(TxtReceiveHost.Text <> "" And TxtReceiveHost.Text <> TxtReceiveHost.Tag, TxtReceiveHost.Text, IIf(IndiceProtocollo = 0, "pop3s.pec.aruba.it", "imaps.pec.aruba.it"))
            ' The port is kept only when it is not "0" and the host is not the placeholder.
            ' Otherwise it becomes 995 for POP3 or 993 for IMAP.
            CboProtocollo.Items(IndiceProtocollo).Tag2 = IIf(TxtReceivePort.Text <> "0" And TxtReceiveHost.Text <> TxtReceiveHost.Tag, Convert.ToInt32(TxtReceivePort.Text), IIf(IndiceProtocollo = 0, 995, 993))
        End If

        ' Both labels keep a template in Tag and "?" is replaced by the protocol name, so Tag must
        ' hold the template and not the shown text.
        Label37.Text = Label37.Tag.Replace("?", IIf(CboProtocollo.SelectedIndex = 0, "POP3", "IMAP"))
        Label38.Text = Label38.Tag.Replace("?", IIf(CboProtocollo.SelectedIndex = 0, "POP3", "IMAP"))
        TxtReceiveHost.Text = CboProtocollo.SelectedItem.Tag1
        TxtReceivePort.Text = CboProtocollo.SelectedItem.Tag2
        ' Choosing IMAP clears parameter 39.
        If CboProtocollo.SelectedIndex = 1 Then
            SalvaParametro(39, "")
        End If
        ' This must stay last: the next change relies on it to know which item to save the host
        ' and port into.
        IndiceProtocollo = CboProtocollo.SelectedIndex
    End Sub

    ''' <summary>
    ''' Draws filled triangle arrows on several buttons. The points (-3,-1), (3,-1), (0,2) form a
    ''' downward triangle 6 wide and 3 tall around the origin, which is moved into place with a
    ''' transform before filling.
    ''' </summary>
    Private Sub CmdDownArrow_Paint(sender As Object, e As PaintEventArgs) Handles CmdFiltri.Paint, CmdSogliaMeno.Paint, CmdSogliaPiu.Paint, CmdEsitoSpedizioni2.Paint, CmdEsitoRicezioni2.Paint
        Dim path As New Drawing2D.GraphicsPath
        Dim Points(2) As PointF
        Dim ArrowNumber As Integer = 1
        Dim Pen As Pen = New Pen(ForeColor, 1)
        Dim k As Integer, Rc As Rectangle = sender.Bounds
        Dim fillBrush As New SolidBrush(IIf(sender.Enabled = True, Color.DarkSlateGray, Color.Gray))

        Points(0) = New PointF(-3, -1)
        Points(1) = New PointF(3, -1)
        Points(2) = New PointF(0, 2)

        path.AddLine(Points(0), Points(1))
        path.AddLine(Points(1), Points(2))
        path.CloseFigure()

        ' CmdFiltri gets five arrows in a row at two-thirds height plus 4. For a 100x30 button
        ' they sit at x = 8, 25, 50, 75, 92 and y = 24.
        If sender Is CmdFiltri Then ArrowNumber = 5

        For k = 1 To ArrowNumber
            If ArrowNumber = 1 Then
                e.Graphics.TranslateTransform(Rc.Width / 2 - 0, Rc.Height / 2)
            Else
                If k = 1 Then e.Graphics.TranslateTransform(8, Rc.Height / 3 * 2 + 4)
                If k = 2 Then e.Graphics.TranslateTransform(Rc.Width / 4, Rc.Height / 3 * 2 + 4)
                If k = 3 Then e.Graphics.TranslateTransform(Rc.Width / 2, Rc.Height / 3 * 2 + 4)
                If k = 4 Then e.Graphics.TranslateTransform(Rc.Width / 4 + Rc.Width / 4 * 2, Rc.Height / 3 * 2 + 4)
                If k = 5 Then e.Graphics.TranslateTransform(Rc.Width - 8, Rc.Height / 3 * 2 + 4)
            End If

            ' Rotating 180 degrees turns the arrow upward for CmdSogliaPiu only.
            If sender Is CmdSogliaPiu Then
                e.Graphics.RotateTransform(180)
            Else
                e.Graphics.RotateTransform(0)
            End If

            e.Graphics.FillPath(fillBrush, path)
            ' Resetting after each arrow keeps the translations from adding up across loop passes.
            e.Graphics.ResetTransform()
        Next k

        fillBrush.Dispose()
        Pen.Dispose()
        path.Dispose()
    End Sub

    ''' <summary>
    ''' The rightmost 40 pixels of a password box act as a show/hide zone with its own cursor and
    ''' tooltip. Label35.Tag supplies the tooltip template, with "?" replaced by the current action.
    ''' </summary>
    Private Sub TxtPassword_MouseMove(sender As Object, e As MouseEventArgs) Handles TxtPECPassword.MouseMove, TxtSFTPPassword.MouseMove
        If sender.Text = sender.Tag Then Exit Sub

        sender.Cursor = IIf(e.X > sender.Width - 40, CreateCursor(My.Resources.Target), Cursors.IBeam)
        ToolTip.SetToolTip(sender, IIf(e.X > sender.Width - 40, Label35.Tag.Replace("?", IIf(ShowPassword, "nascondere", "scoprire")), sender.Tag))
    End Sub

    Private Sub TxtPassword_MouseClick(sender As Object, e As MouseEventArgs) Handles TxtPECPassword.MouseClick, TxtSFTPPassword.MouseClick
        ' Clicks are ignored while the placeholder is shown, so the placeholder itself is never
        ' masked or unmasked.
        If sender.Text = sender.Tag Then Exit Sub

        If e.X > sender.Width - 40 Then
            If Not ShowPassword Then
                sender.PasswordChar = ""
            Else
                ' Chr(7) is used as the masking character.
                sender.PasswordChar = Chr(7)
            End If
            ' ShowPassword is one flag for both password boxes, so toggling it in one box affects
            ' later masking in the other.
            ShowPassword = Not ShowPassword
        End If
    End Sub

    Private Sub TxtPassword_TextChanged(sender As Object, e As EventArgs) Handles TxtSFTPPassword.TextChanged, TxtPECPassword.TextChanged
        ' An emptied box shows its placeholder unmasked and selected, so the next keystroke
        ' replaces it. Setting Text re-enters this handler, but then Text equals Tag and no mask
        ' is applied.
        If sender.Text = "" Then
            sender.PasswordChar = ""
            sender.Text = sender.Tag
            sender.SelectAll()
        ElseIf Not ShowPassword AndAlso sender.Text <> sender.Tag Then
            sender.PasswordChar = Chr(7)
        End If
    End Sub

    Private Sub CmdConnessione_Click(sender As Object, e As EventArgs) Handles CmdConnessione.Click
        ' The placeholder is removed before testing, and parameter 18 is set only when
        ' CheckConnessione succeeds.
        If TxtConnessione.Text.Replace(TxtConnessione.Tag, "").Trim <> "" Then
            If CheckConnessione(TxtConnessione.Text.Replace(TxtConnessione.Tag, "").Trim) Then
                SalvaParametro(18, "True")
            End If
        End If
    End Sub

    Private Sub CmdPathXML_Click(sender As Object, e As EventArgs) Handles CmdPathSentXML.Click, CmdPathReceivedFiles.Click
        Dim _FolderDialog As New FolderBrowserDialog With {.SelectedPath = Application.StartupPath}
        Dim _TextBox As TextBox = IIf(sender Is CmdPathSentXML, TxtPathSentXML, TxtPathReceivedFiles)

        If _FolderDialog.ShowDialog(Me) = DialogResult.OK Then
            ' A trailing backslash is appended so the stored path ends with a separator.
            _TextBox.Text = _FolderDialog.SelectedPath & "\"
        End If
    End Sub

    Private Sub ChkGenSped_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSoloGen.CheckedChanged
        ' RB3 is clicked in code first so its Click handler hides the sending tabs. When the box
        ' ends up unchecked while RB3 is still selected, RB1 is clicked to fall back to PEC.
        RB3.PerformClick()
        GroupBox03.Enabled = Not ChkSoloGen.Checked
        If Not ChkSoloGen.Checked And RB3.Checked Then RB1.PerformClick()
    End Sub

    Private Sub ChkZipFileXML_CheckedChanged(sender As Object, e As EventArgs) Handles ChkZipFile.CheckedChanged
        ' ChkZipUnico has meaning only with ChkZipFile checked, so unchecking the latter clears
        ' and disables it.
        If ChkZipUnico.Checked And Not ChkZipFile.Checked Then ChkZipUnico.Checked = False
        ChkZipUnico.Enabled = ChkZipFile.Checked
        ChkZipFile.Text = ChkZipUnico.Tag
    End Sub

    Private Sub ChkZipUnico_CheckedChanged(sender As Object, e As EventArgs) Handles ChkZipUnico.CheckedChanged
        ' ChkZipFile's caption alternates between the two Tag texts depending on ChkZipUnico.
        ChkZipFile.Text = IIf(ChkZipUnico.Checked, ChkZipFile.Tag, ChkZipUnico.Tag)
    End Sub

    Private Sub RBInvio_Click(sender As Object, e As EventArgs) Handles RB1.Click, RB2.Click, RB3.Click
        ' This returns early before the window handle exists, so clicks performed during form
        ' setup do nothing here.
        If Not Me.IsHandleCreated Then Exit Sub

        RD2.Enabled = True

        Select Case True
            Case sender Is RB1
                ' PEC
                ShowTabPageConfigurazione(TabAziendePEC)
            Case sender Is RB2
                ' SFTP
                ShowTabPageConfigurazione(TabAziendeSFTP)
            Case sender Is RB3
                ' Non spedire ed esportare
                ShowTabPageConfigurazione(Nothing)
                ' ChkSoloGen is forced on only when RB3 has focus, i.e. the user chose it. A
                ' PerformClick from ChkGenSped_CheckedChanged therefore does not change the
                ' checkbox again.
                If RB3.Focused Then
                    ChkSoloGen.Checked = True
                    ChkSoloGen.Focus()
                End If
                RD2.Enabled = False
        End Select
    End Sub

    Private Sub NDProgressivo_Click(sender As Object, e As EventArgs) Handles ND1.Click, ND2.Click
        If Not Me.IsHandleCreated Then Exit Sub

        Select Case True
            Case sender Is ND1
                ' Tengo per buono l'ultimo progressivo
                TxtProgressivo.Text = Val(LeggiParametro(15, True))
                TxtProgressivo.Enabled = True
                GroupBox061.Enabled = False
                SalvaParametro(16, True)
            Case sender Is ND2
                ' Utilizzo un progressivo per ogni connessione
                If TxtConnessione.Text.Replace(TxtConnessione.Tag, "") = "" Then
                    TxtProgressivo.Text = "0"
                Else
                    TxtConnessione.Text = LeggiParametro(17, True).Trim
                    TxtProgressivo.Text = CaricaProgressivoWindistri(TxtConnessione.Text)
                End If
                TxtProgressivo.Enabled = False
                GroupBox061.Enabled = True
                SalvaParametro(16, False)
                TxtConnessione.Focus()
        End Select
    End Sub

    Private Sub TxtPathXML_Validating(sender As Object, e As CancelEventArgs) Handles TxtPathReceivedFiles.Validating, TxtPathSentXML.Validating
        ' The check is skipped while the box still reports focus. An empty path is accepted, and
        ' an invalid one shows a message and returns focus instead of cancelling the event.
        If sender.Focused = True Then Exit Sub

        If sender.Text <> "" AndAlso Not Directory.Exists(sender.Text) Then
            Modulo_Generale.MessageBox("Il percorso inserito non è valido!", Me, 1500, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
            sender.Focus()
        End If
    End Sub

    Private Sub TxtCampiNumerici_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtProgressivo.KeyDown, TxtReceivePort.KeyDown, TxtSFTPPort.KeyDown, TxtSogliaMesi.KeyDown, TxtSMTPPort.KeyDown, TxtPaginaPDF.KeyDown, TxtGiorniLimiteLOGS.KeyDown
        ' Editing and arrow keys always pass. Any other key is suppressed unless it is a top-row
        ' or numpad digit.
        If Not (e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Home Or
           e.KeyCode = Keys.End Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
           e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
            If Not (e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete) AndAlso ((e.KeyCode >= Keys.NumPad0 And e.KeyCode <= Keys.NumPad9) = False AndAlso (e.KeyCode < Keys.D0 Or e.KeyCode > Keys.D9)) Then
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub TxtFiltroEstensioni_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtFiltroEstensioni.KeyDown
        ' The empty Case branches accept a key: numpad digits, letters, comma, editing and arrow
        ' keys, and unshifted top-row digits. Any other key reaches Case Else and is suppressed.
        Select Case True
            Case (e.KeyCode >= Keys.NumPad0 And e.KeyCode <= Keys.NumPad9), (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z), e.KeyCode = Keys.Oemcomma
            Case e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down
            Case e.Shift = False And (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9)
            Case Else : e.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub TxtFiltroEstensioni_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtFiltroEmail.KeyPress, TxtFiltroEstensioni.KeyPress
        ' A typed comma is replaced by the null character before the box handles it, in both
        ' filter boxes.
        If e.KeyChar = "," Then e.KeyChar = Nothing
    End Sub

End Class
