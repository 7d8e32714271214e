' Saves the form's email-connection and file-filter settings as each field is validated. When the
' Parametri collection is empty they go to an INI file; otherwise they go to numbered parameters
' through SalvaParametro. A change to a sending-related field marks the settings unverified in
' parameter 14 and in the Tag of GridFE1's third column, and a successful test send from
' CmdTestMail or three left clicks on Label5 mark them verified again, with SbloccoAutomatico
' counting those clicks. The class also handles select-all and select-none in the grid that
' matches the active tab, and a search box that uses its Tag as placeholder text and moves the
' current cell to the first matching text cell.
Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "FUNZIONI GENERICHE"
    ''' <summary>
    ''' Compares only the sender's current value with the stored one and leaves the method when they
    ''' match, which also skips the log line. Otherwise it rewrites the whole group of email
    ''' settings, not just the changed field.
    ''' </summary>
    Private Sub TxtCampiEmail_Validated(sender As Object, e As EventArgs) Handles _
ChkSSL.Validated, TxtEmailMittente.Validated, TxtSMTPPort.Validated, TxtSMTPHost.Validated, _
TxtPECPassword.Validated, TxtPECAccount.Validated, TxtNomeVisualizzato.Validated, TxtEmailDestinatario.Validated, _
ChkInviaAMittente.Validated, TxtReceivePort.Validated, TxtReceiveHost.Validated, CboProtocollo.Validated
        ' An empty Parametri collection selects the INI file as the store; otherwise the numbered
        ' parameters read by LeggiParametro are used, with the same fields in the same order.
        If Parametri.Count <= 0 Then
            Select Case True
                ' The comparison uses the raw Text, while saving turns a Text equal to the
                ' placeholder Tag into an empty string, so a field showing its placeholder
                ' compares unequal to a stored empty value and is saved again.
                Case sender Is TxtSMTPHost : If IniFile.IniRead("Protocollo di trasmissione", "Server host", "", False) = TxtSMTPHost.Text Then Exit Sub
                Case sender Is TxtSMTPPort : If IniFile.IniRead("Protocollo di trasmissione", "Server port", "", False) = TxtSMTPPort.Text Then Exit Sub
                Case sender Is TxtEmailMittente : If IniFile.IniRead("Protocollo di trasmissione", "Email del mittente", "", False) = TxtEmailMittente.Text Then Exit Sub
                Case sender Is TxtPECAccount : If IniFile.IniRead("Parametri Email", "Username", "", False) = TxtPECAccount.Text Then Exit Sub
                ' The password is stored encrypted, so the entered text, with the fixed prefix, is
                ' encrypted the same way as on save before comparing; a placeholder value maps to
                ' an empty string.
                Case sender Is TxtPECPassword : If IniFile.IniRead("Parametri Email", "Password", "", False) = IIf(TxtPECPassword.Text = TxtPECPassword.Tag, "", EncryptPassword("!oli!oli!" & TxtPECPassword.Text)) Then Exit Sub
                Case sender Is TxtNomeVisualizzato : If IniFile.IniRead("Parametri Email", "Nome visualizzato", "", False) = TxtNomeVisualizzato.Text Then Exit Sub
                Case sender Is TxtEmailDestinatario : If IniFile.IniRead("Parametri Email", "Email destinatario", "", False) = TxtEmailDestinatario.Text Then Exit Sub
                Case sender Is ChkInviaAMittente : If IniFile.IniRead("Parametri Email", "Spedire a mittente", "", False) = ChkInviaAMittente.Checked.ToString Then Exit Sub
                Case sender Is ChkSSL : If IniFile.IniRead("Parametri Email", "Autenticazione password", "", False) = ChkSSL.Checked.ToString Then Exit Sub
                ' Needs an item selected in CboProtocollo; the stored value is the item's Value,
                ' not its display text.
                Case sender Is CboProtocollo : If IniFile.IniRead("Parametri Email", "Protocollo di ricezione", "", False) = CboProtocollo.SelectedItem.Value.ToString Then Exit Sub
                Case sender Is TxtReceiveHost : If IniFile.IniRead("Parametri Email", "Server host", "", False) = TxtReceiveHost.Text Then Exit Sub
                Case sender Is TxtReceivePort : If IniFile.IniRead("Parametri Email", "Server port", "", False) = TxtReceivePort.Text Then Exit Sub
            End Select
            'Si prosegue con il salvataggio del parametro
            If CboAziende.SelectedIndex = 0 Then
                'Ha senso scrivere il server di uscita e i dati di ingresso solo quando si modificano quelli dell'azienda (per ora solo una)
                IniFile.IniWrite("Protocollo di trasmissione", "Server host", IIf(TxtSMTPHost.Text = TxtSMTPHost.Tag, "", TxtSMTPHost.Text), True)
                ' Ports are saved as typed, with no placeholder check.
                IniFile.IniWrite("Protocollo di trasmissione", "Server port", TxtSMTPPort.Text, True)
                IniFile.IniWrite("Protocollo di trasmissione", "Email del mittente", IIf(TxtEmailMittente.Text = TxtEmailMittente.Tag, "", TxtEmailMittente.Text), True)

                IniFile.IniWrite("Parametri Email", "Username", IIf(TxtPECAccount.Text = TxtPECAccount.Tag, "", TxtPECAccount.Text), True)
                IniFile.IniWrite("Parametri Email", "Password", IIf(TxtPECPassword.Text = TxtPECPassword.Tag, "", EncryptPassword("!oli!oli!" & TxtPECPassword.Text)), True)
                IniFile.IniWrite("Parametri Email", "Nome visualizzato", IIf(TxtNomeVisualizzato.Text = TxtNomeVisualizzato.Tag, "", TxtNomeVisualizzato.Text), True)
                IniFile.IniWrite("Parametri Email", "Email destinatario", IIf(TxtEmailDestinatario.Text = TxtEmailDestinatario.Tag, "", TxtEmailDestinatario.Text), True)
                IniFile.IniWrite("Parametri Email", "Spedire a mittente", ChkInviaAMittente.Checked.ToString, True)
            End If
            ' The receiving settings and the SSL flag are written whichever company is selected;
            ' ChkSSL goes out as the Boolean itself here but as its string in the parameter
            ' branch.
            IniFile.IniWrite("Parametri Email", "Autenticazione password", ChkSSL.Checked, True)
            IniFile.IniWrite("Parametri Email", "Protocollo di ricezione", CboProtocollo.SelectedItem.Value.ToString, True)
            IniFile.IniWrite("Parametri Email", "Server host", IIf(TxtReceiveHost.Text = TxtReceiveHost.Tag, "", TxtReceiveHost.Text), True)
            IniFile.IniWrite("Parametri Email", "Server port", TxtReceivePort.Text, True)

        Else
            Select Case True
                ' Parameter numbers match the INI keys above: 30 to 32 are outgoing host, port and
                ' sender address; 34 and 35 account and encrypted password; 20 display name; 27
                ' recipient; 21 send-to-sender; 33 SSL; 36 receive protocol; 37 and 38 receive
                ' host and port.
                Case sender Is TxtSMTPHost : If LeggiParametro(30, True) = TxtSMTPHost.Text Then Exit Sub
                Case sender Is TxtSMTPPort : If LeggiParametro(31, True) = TxtSMTPPort.Text Then Exit Sub
                Case sender Is TxtEmailMittente : If LeggiParametro(32, True) = TxtEmailMittente.Text Then Exit Sub
                Case sender Is TxtPECAccount : If LeggiParametro(34, True) = TxtPECAccount.Text Then Exit Sub
                Case sender Is TxtPECPassword : If LeggiParametro(35, True) = IIf(TxtPECPassword.Text = TxtPECPassword.Tag, "", EncryptPassword("!oli!oli!" & TxtPECPassword.Text)) Then Exit Sub
                Case sender Is TxtNomeVisualizzato : If LeggiParametro(20, True) = TxtNomeVisualizzato.Text Then Exit Sub
                Case sender Is TxtEmailDestinatario : If LeggiParametro(27, True) = TxtEmailDestinatario.Text Then Exit Sub
                Case sender Is ChkInviaAMittente : If LeggiParametro(21, True) = ChkInviaAMittente.Checked.ToString Then Exit Sub
                Case sender Is ChkSSL : If LeggiParametro(33, True) = ChkSSL.Checked.ToString Then Exit Sub
                Case sender Is CboProtocollo : If LeggiParametro(36, True) = CboProtocollo.SelectedItem.Value.ToString Then Exit Sub
                Case sender Is TxtReceiveHost : If LeggiParametro(37, True) = TxtReceiveHost.Text Then Exit Sub
                Case sender Is TxtReceivePort : If LeggiParametro(38, True) = TxtReceivePort.Text Then Exit Sub
            End Select
            'Si prosegue con il salvataggio del parametro
            If CboAziende.SelectedIndex = 0 Then
                SalvaParametro(30, IIf(TxtSMTPHost.Text = TxtSMTPHost.Tag, "", TxtSMTPHost.Text))
                SalvaParametro(31, TxtSMTPPort.Text)
                SalvaParametro(32, IIf(TxtEmailMittente.Text = TxtEmailMittente.Tag, "", TxtEmailMittente.Text))

                SalvaParametro(34, IIf(TxtPECAccount.Text = TxtPECAccount.Tag, "", TxtPECAccount.Text))
                SalvaParametro(35, IIf(TxtPECPassword.Text = TxtPECPassword.Tag, "", EncryptPassword("!oli!oli!" & TxtPECPassword.Text)))
                SalvaParametro(20, IIf(TxtNomeVisualizzato.Text = TxtNomeVisualizzato.Tag, "", TxtNomeVisualizzato.Text))
                SalvaParametro(27, IIf(TxtEmailDestinatario.Text = TxtEmailDestinatario.Tag, "", TxtEmailDestinatario.Text))
                SalvaParametro(21, ChkInviaAMittente.Checked.ToString)
            End If
            SalvaParametro(33, ChkSSL.Checked.ToString)
            SalvaParametro(36, CboProtocollo.SelectedItem.Value.ToString)
            SalvaParametro(37, IIf(TxtReceiveHost.Text = TxtReceiveHost.Tag, "", TxtReceiveHost.Text))
            SalvaParametro(38, TxtReceivePort.Text)
        End If
        ' A change to sender address, SMTP host or port, account, password or SSL marks the
        ' settings unverified: parameter 14 becomes "False" and GridFE1's third column gets Tag
        ' "NO" until a test send or the Label5 clicks set them back. Display name, recipient and
        ' receiving fields leave the flag alone.
        If sender Is TxtEmailMittente Or sender Is TxtSMTPHost Or sender Is TxtSMTPPort Or sender Is TxtPECAccount Or sender Is TxtPECPassword Or sender Is ChkSSL Then
            SalvaParametro(14, "False")
            GridFE1.Columns(2).Tag = "NO"
        End If
        Debug.LOG("Sono stati modificati i parametri email")
    End Sub

    ''' <summary>
    ''' Unlike the email fields, there is no unchanged-value check: validating either filter box
    ''' writes both values, to the INI section or to parameters 25 and 26.
    ''' </summary>
    Private Sub TxtCampiFiltro_Validated(sender As Object, e As EventArgs) Handles TxtFiltroEstensioni.Validated, TxtFiltroEmail.Validated
        If Parametri.Count <= 0 Then
            IniFile.IniWrite("Ricezione file", "Email", TxtFiltroEmail.Text, True)
            IniFile.IniWrite("Ricezione file", "Estensioni", TxtFiltroEstensioni.Text, True)
        Else
            SalvaParametro(25, TxtFiltroEmail.Text)
            SalvaParametro(26, TxtFiltroEstensioni.Text)
        End If
        Debug.LOG("Sono stati modificati i parametri filtro")
    End Sub


    ''' <summary>
    ''' Three left clicks mark the email settings verified without a test send, the same outcome as
    ''' a successful CmdTestMail_Click. The counter then restarts from zero, and TabAziende_Click
    ''' also clears it, so clicks separated by a tab click do not add up.
    ''' </summary>
    Private Sub Label5_MouseClick(sender As Object, e As MouseEventArgs) Handles Label5.MouseClick
        If e.Button = MouseButtons.Left Then
            SbloccoAutomatico += 1
            If SbloccoAutomatico = 3 Then
                SfondoBloccato(Me, True, 2000, "Impostazioni email verificate")
                SalvaParametro(14, True.ToString)
                GridFE1.Columns(2).Tag = "OK"
                TxtEmailProva.Clear()
                SbloccoAutomatico = 0
            End If
        End If
        ' SfondoBloccato is called with False after every click, including right clicks and clicks
        ' that do not reach three, as at the end of CmdTestMail_Click.
        SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing a message and focusing that box;
    ''' the test email is sent only when all of them pass.
    ''' </summary>
    Private Sub CmdTestMail_Click(sender As Object, e As EventArgs) Handles CmdTestMail.Click
        'Controlli preparatori all'invio
        If TxtEmailMittente.Text.Trim = "" Or TxtEmailMittente.Text.Trim = TxtEmailMittente.Tag Then
            MessageBox("Inserire un destinatario di posta per poter continuare", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtEmailMittente.Focus()
        ElseIf TxtSMTPHost.Text.Trim = "" Or TxtSMTPHost.Text.Trim = TxtSMTPHost.Tag Then
            MessageBox("Inserire un indirizzo per il server di posta valido", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtSMTPHost.Focus()
        ElseIf TxtPECAccount.Text.Trim = "" Or TxtPECAccount.Text.Trim = TxtPECAccount.Tag Then
            MessageBox("Inserire l'account per il server di posta valido", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtPECAccount.Focus()
        ElseIf TxtPECPassword.Text.Trim = "" Or TxtPECPassword.Text.Trim = TxtPECPassword.Tag Then
            MessageBox("Inserire la password per il server di posta valido", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtPECPassword.Focus()
        ElseIf TxtEmailProva.Text.Trim = "" Then
            MessageBox("Inserire un indirizzo valido per fare il test di invio", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtEmailProva.Focus()
        ElseIf Not ControlloEmail(TxtEmailProva.Text.Trim) Then
            MessageBox("L'indirizzo non sembra essere corretto (ci sono probabilmente dei caratteri non ammessi)", Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtEmailProva.Focus()
        ElseIf Not ControlloSePEC(TxtEmailProva.Text.Trim) Then
            ' The test recipient must also pass ControlloSePEC, so an address it rejects is
            ' refused even when ControlloEmail accepts it.
            MessageBox("L'indirizzo non sembra essere di tipo PEC; " &
                       "se invece si tratta" & Environment.NewLine &
                       "veramente di una PEC segnalatelo alla Zenlatec per favore",
                       Me, 2000, MsgBoxStyle.Information, MsgBoxStyle.OkOnly, 0, "Attenzione")
            TxtEmailProva.Focus()
        Else
            ' The message type depends on the SMTP host, not the recipient: a host accepted by
            ' ControlloSePEC sends as TipoMail.PEC, and any other as TipoMail.Classica.
            Dim Tipo As TipoMail = IIf(ControlloSePEC(TxtSMTPHost.Text.Trim), TipoMail.PEC, TipoMail.Classica)
            Try
                Dim Email As New Classe_Email
                SfondoBloccato(Me, True, 500, "Invio email di prova in corso ...")
                Debug.LOG("Invio email di prova")
                ' The first word of the result of SendEmail ("True" or "False - Errore: ...") goes
                ' through Convert.ToBoolean. True marks the settings verified; False or an
                ' exception marks them unverified.
                If Convert.ToBoolean(Email.SendEmail(Tipo, TxtSMTPHost.Text, TxtSMTPPort.Text, TxtPECAccount.Text, TxtPECPassword.Text,
               ChkSSL.Checked, MailFormat.HTML, TxtEmailMittente.Text, New List(Of String)({TxtEmailProva.Text}), "Prova email", "Invio email di prova dall'indirizzo " & TxtEmailMittente.Text.Trim, Nothing).Split(" ")(0)) Then
                    Debug.LOG("Invio mail di prova completato con successo")
                    SfondoBloccato(Me, True, 1000, "Invio completato")
                    ' On success the stored flag and the grid column Tag are set, the same pair
                    ' that TxtCampiEmail_Validated resets, and the test address is cleared. On
                    ' failure or exception the address is kept so the test can be retried.
                    SalvaParametro(14, True.ToString)
                    GridFE1.Columns(2).Tag = "OK"
                    TxtEmailProva.Clear()
                Else
                    Debug.LOG("Invio mail di prova non completato")
                    SfondoBloccato(Me, True, 1000, "Invio non riuscito")
                    SalvaParametro(14, False.ToString)
                    GridFE1.Columns(2).Tag = "NO"
                End If
            Catch ex As Exception
                SfondoBloccato(Me, True, 2000, "Si sono verificati errori; vedere i log del programma")
                Debug.LOG(ex.Message)
                SalvaParametro(14, False.ToString)
                GridFE1.Columns(2).Tag = "NO"
            End Try
        End If
        ' SfondoBloccato is called with False after every path, including the early validation
        ' messages where the test was never started.
        SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
    End Sub

    ''' <summary>
    ''' Clearing the counter means the three Label5 clicks must follow one another without a click
    ''' on either company tab.
    ''' </summary>
    Private Sub TabAziende_Click(sender As Object, e As EventArgs) Handles TabAziendePEC.Click, TabAziendeSFTP.Click
        SbloccoAutomatico = 0
    End Sub


    Private Sub CmdSelezioneRecord_Click(sender As Object, e As EventArgs) Handles CmdNessuno.Click, CmdTutti.Click
        ' The grid is chosen by the active tab: GridFE1 for TabSpedizione, GridFE2 for any other
        ' tab.
        Dim GridSel As DataGridView = IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2)
        If GridSel.RowCount > 0 Then
            ' The check image is sized to the first column and first row less a margin; e.g. a
            ' 40-pixel column and a 26-pixel row give a 30 by 20 image.
            Dim Img As Image = ResizeImage(IIf(sender Is CmdNessuno, My.Resources.uncheck2, My.Resources.check2),
           GridSel.Columns(0).Width - 10, GridSel.Rows(0).Height - 6, False)
            ' The selection list is rebuilt on both buttons, so CmdNessuno leaves it empty and
            ' CmdTutti fills it with the ids of visible rows only. Hidden rows keep their previous
            ' mark and are not listed. With an empty grid this whole block is skipped and the
            ' previous list stays.
            IDSelezionati = New List(Of Integer)
            For Each Riga As DataGridViewRow In GridSel.Rows
                If Riga.Visible Then
                    Riga.Cells(0).Value = Img
                    ' The button's Tag is copied to each cell's Tag as a 16-bit integer, so both
                    ' buttons need a numeric Tag.
                    Riga.Cells(0).Tag = Convert.ToInt16(sender.Tag)
                    If sender Is CmdTutti Then IDSelezionati.Add(Riga.Cells("id").Value)
                End If
            Next
        End If
        ' The "?" in Label6's Tag template is replaced by the count; e.g. CmdTutti on 12 visible
        ' rows shows 12, and CmdNessuno shows 0.
        Label6.Text = Label6.Tag.Replace("?", IDSelezionati.Count.ToString)
        GridSel.Focus()
        If GridSel.RowCount > 0 Then
            If sender Is CmdNessuno Then
                Debug.LOG("Deselezionati tutti i record")
            Else
                Debug.LOG("Selezionati " & IDSelezionati.Count.ToString & " record (tutti)")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box restores the tooltip kept in CmdLegenda.Tag and the placeholder text.
    ''' Setting Text fires TextChanged, which does nothing for the placeholder. Any exception here
    ''' is ignored.
    ''' </summary>
    Private Sub TxtRicercaDati_LostFocus(sender As Object, e As EventArgs) Handles TxtRicercaDati.LostFocus
        Try
            ToolTip.SetToolTip(TxtRicercaDati, CmdLegenda.Tag) : TxtRicercaDati.Text = TxtRicercaDati.Tag
        Catch
        End Try
    End Sub

    Private Sub TxtRicercaDati_TextChanged(sender As Object, e As EventArgs) Handles TxtRicercaDati.TextChanged
        ' The placeholder text itself is never searched.
        If Not TxtRicercaDati.Text = TxtRicercaDati.Tag Then
            ' Emptying the box puts the placeholder back and selects it so the next keystroke
            ' replaces it; the TextChanged raised by that assignment returns at the check above.
            If TxtRicercaDati.Text = "" Then
                TxtRicercaDati.Text = TxtRicercaDati.Tag : TxtRicercaDati.SelectAll() : Exit Sub
            End If
            Dim GridSel As DataGridView = IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2)
            ' Matching is a case-insensitive substring search: both sides are lowercased with
            ' invariant rules, so typing "ros" finds "Rossi".
            Dim TestoDaCercare As String = sender.Text.ToLowerInvariant()
            ' Every keystroke restarts the search from the first row. Cells are scanned row by
            ' row, left to right, and only text-box columns that are currently displayed count.
            For Each Riga As DataGridViewRow In GridSel.Rows
                For Each Cella As DataGridViewCell In Riga.Cells
                    If Cella.OwningColumn.GetType Is GetType(DataGridViewTextBoxColumn) Then
                        If Cella.Value.ToString.Trim.ToLowerInvariant.IndexOf(TestoDaCercare) >= 0 AndAlso
                                GridSel.Columns(Cella.ColumnIndex).Displayed Then
                            ToolTip.SetToolTip(TxtRicercaDati, "Per selezionare il testo nei campi della tabella premere:" & Environment.NewLine &
                                               "<PageDOWN> testo trovato successivo" & Environment.NewLine &
                                               "<PageUP> testo trovato precedente" & Environment.NewLine &
                                               "<Inizio> o <Home> testo trovato all'inizio della tabella" & Environment.NewLine &
                                               "<Fine> o <End> testo trovato alla fine della tabella")
                            ' The first match becomes the current cell and its row is selected,
                            ' then the search stops; later matches are not visited here.
                            GridSel.CurrentCell = Cella : GridSel.Rows(Cella.RowIndex).Selected = True
                            Exit Sub
                        End If
                    End If
                Next
            Next
        End If
    End Sub

#End Region


End Class
