Imports System.ComponentModel

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts left clicks on ChkIgnoraEsiti while it is unchecked. The third click checks the box,
    ''' and ChkIgnoraEsiti_CheckedChanged sets the count back to 0 on every change of state.
    ''' </summary>
    Dim ClickIgnoraEsiti As Integer = 0

#Region "Menu laterale e uscita"

    Private Sub RD_CheckedChanged(sender As Object, e As EventArgs) Handles RD1.CheckedChanged, RD2.CheckedChanged, RD3.CheckedChanged
        ' CheckedChanged fires for the radio button losing its check as well as for the one
        ' gaining it, so only the button that becomes checked goes on.
        If Not sender.Checked Then Exit Sub
        Try
            ' RD3 only shows the settings tab. It moves no shared control and loads no table.
            If sender Is RD3 Then
                TabControlMain.SelectedTab = TabImpostazioni
                Exit Sub
            End If
            ' With no company in the combo the page is not opened. TimerSegnalazioni is started
            ' with Tag "RD" instead.
            If CboAzienda.Items.Count = 0 Then
                TimerSegnalazioni.Tag = "RD"
                TimerSegnalazioni.Start()
                Exit Sub
            End If
            ' I controlli comuni ai due tab vengono spostati sul tab selezionato
            Dim Pagina As TabPage = IIf(sender Is RD1, TabSpedizione, TabRicezione)
            ' One set of controls serves both pages, so each switch moves them. The company combo
            ' and the filter buttons go into Panel1 or Panel2, and the rest go straight onto the
            ' page.
            For Each Ctl As Control In New Control() {CboAzienda, CmdFiltri, CmdCancellaFiltri}
                Ctl.Parent = IIf(sender Is RD1, Panel1, Panel2)
            Next
            For Each Ctl As Control In New Control() {TlpSoglia, CmdLegenda, Label6, Label10, CmdTutti, CmdNessuno, TxtRicercaDati, PanelDOC, PanelINFO, PanelXML, PanelLOG, PanelFiltriEmail}
                Ctl.Parent = Pagina
                ' BringToFront keeps each moved control above the controls already on the page.
                Ctl.BringToFront()
            Next
            TabControlMain.SelectedTab = Pagina
            ' Al primo accesso le tabelle vengono caricate come con i pulsanti di aggiornamento, poi si sceglie la prima azienda
            If HeaderFE Is Nothing Then
                ' HeaderFE being Nothing marks the first opening of either page. The three views
                ' are loaded once here, and CaricaPaginaSuccessiva replaces them later.
                LogFE = CaricaDataView(TabelleFE.FAT_ELLOG, 0, 0, 0, Nothing, True)
                HeaderFE = CaricaDataView(TabelleFE.FAT_EL, 0, 0, -1, Nothing, True)
                DocumentiFE = CaricaDataView(TabelleFE.FAT_ARCARR, 0, 0, -1, Nothing, True)
            End If
            ' Setting SelectedIndex to 0 raises SelectedIndexChanged by itself. If a company is
            ' already selected, the handler is called directly, but not while BkwCaricaTabelle is
            ' still loading.
            If CboAzienda.SelectedIndex < 0 Then
                CboAzienda.SelectedIndex = 0
            ElseIf Not TabelleInCaricamento Then
                CboAzienda_SelectedIndexChanged(CboAzienda, EventArgs.Empty)
            End If
            ' The page starts from its reset filters, the same as pressing its reset button, and
            ' both filter panels end up hidden.
            ComandiPanel_Click(IIf(sender Is RD1, CmdReset1, CmdReset2), EventArgs.Empty)
            PanelFiltri1.Visible = False
            PanelFiltri2.Visible = False
        Catch ex As Exception
            Debug.LOG("ERRORE RD_CheckedChanged (" & sender.Name & ") -" & ex.Message)
        End Try
    End Sub

    Private Sub CmdEsci_Click(sender As Object, e As EventArgs) Handles CmdEsci.Click
        Me.Close()
    End Sub

    Private Sub CmdEsciPagina_Click(sender As Object, e As EventArgs) Handles CmdEsci1.Click, CmdEsci2.Click, CmdEsci3.Click
        ' Confirmation is asked only when ChkConfExit is checked and the program is not closing.
        ' Any answer other than Yes keeps the page open.
        If ChkConfExit.Checked AndAlso Not ProgrammaInChiusura AndAlso MessageBox("Uscire dalla pagina?", Me, 0, MsgBoxStyle.Question, MsgBoxStyle.YesNo, 2, "Attenzione") <> DialogResult.Yes Then Exit Sub
        ' Both workers check CancellationPending. BkwCaricaTabelle also stops its loop once the
        ' selected tab is no longer its page.
        BkwCaricaTabelle.CancelAsync()
        BkwCaricaGrid.CancelAsync()
        StopMouseHookProc()
        ' Clearing all three radio buttons lets a later click on any of them raise CheckedChanged
        ' with Checked True again. The unchecks made here are ignored by RD_CheckedChanged.
        RD1.Checked = False
        RD2.Checked = False
        RD3.Checked = False
        TabControlMain.SelectedTab = TabMain
    End Sub

#End Region

#Region "Soglia mesi"

    Private Sub CmdSoglia_Click(sender As Object, e As EventArgs) Handles CmdSoglia.Click
        ' Attiva (Tag 1) o disattiva (Tag 0) la soglia dei mesi visualizzati
        CmdSoglia.Tag = IIf(CmdSoglia.Tag = 1, 0, 1)
        CmdSoglia.BackColor = IIf(CmdSoglia.Tag = 1, Color.LightGray, Color.DarkGray)
        CmdSogliaPiu.Enabled = (CmdSoglia.Tag = 1)
        CmdSogliaMeno.Enabled = (CmdSoglia.Tag = 1)
        TxtSoglia.Enabled = (CmdSoglia.Tag = 1)
        ' When neither page is open, or tables are loading, only the button state changes. The
        ' threshold is read again when the filters are next reset.
        If Not (RD1.Checked Or RD2.Checked) OrElse TabelleInCaricamento Then Exit Sub
        Try
            CboAzienda_SelectedIndexChanged(CboAzienda, EventArgs.Empty)
            ' Filtro1 is rebuilt after the combo handler runs. With CmdSoglia.Tag 1 and
            ' TlpSoglia.Tag 3, only rows whose datafe is later than today minus three months pass.
            Filtro1 = "ditta = " & CboAzienda.SelectedItem.Value.ToString & IIf(CmdSoglia.Tag = 1, " AND datafe > #" & DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date).ToString("yyyy-MM-dd") & "#", "")
            ' Only when an extra filter is active is the view of the current page filtered again
            ' here, with both filters joined by AND.
            If Filtro2 <> "" Then
                Dim Grid As DataGridView = IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2)
                Dim GRows As DataView = IIf(TabControlMain.SelectedTab Is TabSpedizione, GRows1, GRows2)
                GRows.RowFilter = Filtro1 & " AND " & Filtro2
                Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows.Count))
                ' The grid is virtual: only the row count is set, and the values come from
                ' CellValueNeeded. Rows.Add is skipped for an empty view.
                Grid.Rows.Clear()
                If GRows.Count > 0 Then Grid.Rows.Add(GRows.Count)
            End If
        Catch ex As Exception
            Debug.LOG("ERRORE CmdSoglia_Click -" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Griglia dei documenti in spedizione"

    ''' <summary>
    ''' The Tags of columns 4 and 5 cache, for each row, the computed state and its resized LED
    ''' image. Clearing the rows discards this cache.
    ''' </summary>
    Private Sub GridFE1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridFE1.CellValueNeeded
        ' Griglia virtuale: i valori vengono presi da GRows1, lo stato del documento (BtnEsito.Tag 1-7) dall'esito calcolato
        If GRows1 Is Nothing OrElse e.RowIndex > GRows1.Count - 1 OrElse GridFE1.RowCount() = 0 Then Exit Sub
        Try
            Dim Riga As DataRowView = GRows1(e.RowIndex)
            Dim Cella As DataGridViewCell = GridFE1(e.ColumnIndex, e.RowIndex)
            Dim W As Integer = GridFE1.Columns(e.ColumnIndex).Width - 6
            Dim H As Integer = GridFE1.Rows(e.RowIndex).Height - 6
            ' The state is computed once for each row, on the first cell requested. Column 4 then
            ' holds the number and column 5 the image.
            If GridFE1(4, e.RowIndex).Tag Is Nothing Then
                ' Same flags as the esito column of the query, from the fields that generation and sending update
                Dim Flag = Function(Campo As String) IIf(Riga(Campo).Trim = "" OrElse Riga(Campo).Trim = "0", "0", "1")
                ' Esito has four characters: created, sent, outcome, and error reason present. For
                ' example, a file created and sent, with no outcome and a reason given, gives
                ' "1101".
                Dim Esito As String = Flag("creatoXlm") & Flag("inviatoXlm") & Flag("esitoXlm") & IIf(Riga("percheesitoerr").Trim = "", "0", "1")
                Dim Stato As Byte
                ' The first matching case wins, so the order matters. "0001" gives 2 and "1000"
                ' gives 3. "1101" gives 5. "1111" gives 7 when esitoXlm is 2 or 3, and 6
                ' otherwise.
                Select Case True
                    Case Esito.StartsWith("0")
                        Stato = IIf(Esito.EndsWith("1"), 2, 1)
                    Case Esito.Substring(1, 1) = "0"
                        Stato = 3
                    Case Esito.Substring(2, 1) = "0"
                        Stato = IIf(Esito.EndsWith("1"), 5, 4)
                    Case Riga("esitoXlm").Trim = "2", Riga("esitoXlm").Trim = "3"
                        Stato = 7
                    Case Else
                        Stato = 6
                End Select
                ' The LED is picked by Stato - 1, so states 5 and 7 both show the red LED.
                Dim Led As Image = {My.Resources.LedBianco, My.Resources.LedArancioRosso, My.Resources.LedGiallo, My.Resources.LedArancio, My.Resources.LedRosso, My.Resources.LedVerde, My.Resources.LedRosso}(Stato - 1)
                GridFE1(4, e.RowIndex).Tag = Stato
                GridFE1(5, e.RowIndex).Tag = ResizeImage(Led, GridFE1.Columns(4).Width - 20, GridFE1.RowTemplate.Height, False)
            End If
            Select Case e.ColumnIndex
                Case 0 'sel
                    ' The selection is cached on the cell Tag from IDSelezionati, where 1 means
                    ' checked. Later requests reuse it without searching the list again.
                    If Cella.Tag Is Nothing Then Cella.Tag = IIf(IDSelezionati.Contains(Riga("id")), 1, 0)
                    e.Value = ResizeImage(IIf(Cella.Tag = 0, My.Resources.uncheck2, My.Resources.check2), GridFE1.Columns(0).Width - 10, H - 1, False)
                Case 1 'Generazione
                    e.Value = ResizeImage(My.Resources.xml, W, H, False)
                Case 2 'Spedizione
                    e.Value = ResizeImage(My.Resources.invio, W, H, False)
                Case 3 'Visualizzazione
                    e.Value = ResizeImage(My.Resources.documento, W, H, False)
                Case 4 'Esito
                    e.Value = GridFE1(5, e.RowIndex).Tag
                Case 5 'Descrizione dell'esito
                    ' A tooltip text set on the cell takes priority over the stored error reason.
                    e.Value = IIf(Cella.ToolTipText <> "", Cella.ToolTipText, Riga("percheesitoerr").Trim)
                Case 9 'Autofattura
                    e.Value = Riga("AutoFatturaFE").ToString
                Case 18 'Visualizzazione path file xml
                    e.Value = ResizeImage(My.Resources.Path, W, H + 4, False)
                Case 19 'allegati
                    ' Tag 1 marks a row whose NomeAttachment is not blank, and the clip icon is
                    ' shown for it.
                    Cella.Tag = IIf(Riga("NomeAttachment").Trim = "", 0, 1)
                    e.Value = ResizeImage(IIf(Cella.Tag = 0, My.Resources.noimage, My.Resources.clip), W, H, False)
                Case 20 'Inoltro
                    Cella.Tag = 0
                    e.Value = ResizeImage(My.Resources.noimage, W, H, False)
                    ' The key values must follow the column order of GLogs1's Sort, which is
                    ' copied from the log view in BkwCaricaTabelle_DoWork. A mismatch finds no
                    ' rows.
                    Dim drvLog As DataRowView() = GLogs1.FindRows(New Object() {CboAzienda.SelectedItem.Value, 0, Riga("id")})
                    For I As Integer = 0 To drvLog.Length - 1
                        ' Any log entry whose tipo_oper contains INOLTRO marks the document as
                        ' forwarded, and the search stops at the first one found.
                        If drvLog(I)("tipo_oper").IndexOf("INOLTRO") >= 0 Then
                            Cella.Tag = 1
                            e.Value = ResizeImage(My.Resources.SendEmail, W, H, False)
                            Exit For
                        End If
                    Next
                Case Else
                    ' Each data column keeps in its Tag the name of the source field it shows.
                    e.Value = Riga(GridFE1.Columns(e.ColumnIndex).Tag).ToString.Trim
            End Select
        Catch ex As Exception
            Debug.LOG("ERRORE GridFE1_CellValueNeeded -" & ex.Message)
        End Try
    End Sub

    Private Sub Grids_KeyPress(sender As Object, e As KeyPressEventArgs) Handles GridFE1.KeyPress, GridFE2.KeyPress
        ' Spazio: seleziona la riga corrente come il click sulla colonna 0; un altro carattere avvia la ricerca nella tabella
        If sender.CurrentRow Is Nothing Then Exit Sub
        If e.KeyChar = " "c Then
            ' A left click on column 0 of the current row is built and passed to the grid's own
            ' click handler, so the space bar follows the same path as the mouse.
            LeftMouseButton = True
            Dim Click As New DataGridViewCellMouseEventArgs(0, sender.CurrentRow.Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            If sender Is GridFE1 Then GridFE1_CellMouseClick(sender, Click) Else GridFE2_CellMouseClick(sender, Click)
            e.Handled = True
        ElseIf Not Char.IsControl(e.KeyChar) Then
            TxtRicercaDati.Focus()
            ' The typed character starts the search text, and the caret goes after it so typing
            ' carries on in the search box.
            TxtRicercaDati.Text = e.KeyChar
            TxtRicercaDati.SelectionStart = 1
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Caricamento in background"

    ''' <summary>
    ''' Appends the next 100 rows of the tab's table, in the order of the first page, and adds the
    ''' matching rows to the grid. Returns False when no row is left.
    ''' </summary>
    Private Function CaricaPaginaSuccessiva(Spedizione As Boolean, Ditta As String) As Boolean
        ' Both workers call this function, and the lock makes sure only one page is appended at a
        ' time.
        SyncLock BkwCaricaTabelle
            Dim Tabella As DataView = IIf(Spedizione, HeaderFE, DocumentiFE)
            ' The row count before loading is kept to tell whether new rows arrived.
            Dim Caricate As Integer = Tabella.Table.Rows.Count
            Dim Nuova As DataView = CaricaDataView(IIf(Spedizione, TabelleFE.FAT_EL, TabelleFE.FAT_ARCARR), 0, 0, -1, New DataView(Tabella.Table))
            ' No view, or no more rows than before, means the table is complete.
            If Nuova Is Nothing OrElse Nuova.Count <= Caricate Then Return False
            ' The filter is rebuilt like Filtro1, with the threshold read through GetTagControl.
            Dim Filtro As String = "ditta = " & Ditta & IIf(GetTagControl(CmdSoglia) = 0, "", " AND datafe > #" & DateAdd(DateInterval.Month, -GetTagControl(TlpSoglia), Now.Date).ToString("yyyy-MM-dd") & "#")
            ' ToTable gives the grid view its own table, and Filtro2 is added only when it is set.
            Dim Righe As New DataView(Nuova.ToTable) With {.RowFilter = Filtro & IIf(Filtro2 <> "", " AND " & Filtro2, "")}
            Dim Grid As DataGridView = IIf(Spedizione, GridFE1, GridFE2)
            If Spedizione Then
                HeaderFE = Nuova
                GRows1 = Righe
            Else
                DocumentiFE = Nuova
                GRows2 = Righe
            End If
            ' The rows to add are counted on the form's thread, after any reset of the grid that ran meanwhile
            Invoke(Sub() SetRowsGrid(Grid, Righe.Count - Grid.RowCount))
            SetTextLabel(Label10, GetTagControl(Label10).Replace("?", Convert.ToString(Righe.Count)))
            ' True only for a full page. For example, 100 rows before and 180 after gives 80,
            ' which differs from RecordIniziali, so loading stops.
            Return Nuova.Count - Caricate = RecordIniziali
        End SyncLock
    End Function

    Private Sub BkwCaricaTabelle_DoWork(sender As Object, e As DoWorkEventArgs) Handles BkwCaricaTabelle.DoWork
        ' Carica il resto della tabella del tab, 100 righe alla volta, dopo la prima pagina
        Dim Spedizione As Boolean = e.Argument(0) = "Spedizione"
        Dim Pagina As TabPage = SelectedTabPageControl(TabControlMain)
        Dim Aggiorna As Button = IIf(Spedizione, CmdAggiornaSpedizioni, CmdAggiornaRicezioni)
        ' While this flag is set, RD_CheckedChanged and CmdSoglia_Click do not run the combo
        ' handler again. The page's refresh button is also disabled.
        TabelleInCaricamento = True
        SetControlEnable(Aggiorna, False)
        Try
            Dim Logs As DataView = CaricaDataView(TabelleFE.FAT_ELLOG)
            If Logs IsNot Nothing Then
                ' The logs are filtered by company and by tipo_file, 0 for sending and 1 for
                ' receiving. The sort is copied so that FindRows in CellValueNeeded can search by
                ' key.
                Dim GLogs As New DataView(Logs.ToTable) With {.RowFilter = "ditta = " & e.Argument(1) & " AND tipo_file = " & IIf(Spedizione, "0", "1"), .Sort = Logs.Sort}
                LogFE = Logs
                If Spedizione Then GLogs1 = GLogs Else GLogs2 = GLogs
            End If
            ' The loop ends on cancellation, on a change of tab, or on a page shorter than
            ' RecordIniziali.
            Do While Not BkwCaricaTabelle.CancellationPending AndAlso SelectedTabPageControl(TabControlMain) Is Pagina
                If Not CaricaPaginaSuccessiva(Spedizione, e.Argument(1)) Then Exit Do
            Loop
            e.Cancel = BkwCaricaTabelle.CancellationPending
            ' The saved selection is restored only when both PrimaRiga and RigaSelezionata are
            ' set.
            If RigaSelezionata >= 0 AndAlso PrimaRiga >= 0 Then SetSelectRow(IIf(Spedizione, GridFE1, GridFE2), PrimaRiga, RigaSelezionata)
        Catch ex As Exception
            Debug.LOG("ERRORE BkwCaricaTabelle_DoWork -" & ex.Message)
        Finally
            ' Finally clears the flag and enables the button again, even after an error.
            TabelleInCaricamento = False
            SetControlEnable(Aggiorna, True)
        End Try
    End Sub

    Private Sub BkwCaricaGrid_DoWork(sender As Object, e As DoWorkEventArgs) Handles BkwCaricaGrid.DoWork
        ' La griglia è arrivata in fondo mentre il resto della tabella è ancora in caricamento: carica subito la pagina successiva
        Try
            ' Only one page is loaded here, and the loop in BkwCaricaTabelle loads the rest.
            If Not BkwCaricaGrid.CancellationPending Then CaricaPaginaSuccessiva(e.Argument(0) = "Spedizione", e.Argument(1))
        Catch ex As Exception
            Debug.LOG("ERRORE BkwCaricaGrid_DoWork -" & ex.Message)
        End Try
    End Sub

    Private Sub BkwAutomatismi_DoWork(sender As Object, e As DoWorkEventArgs) Handles BkwAutomatismi.DoWork
        ' Gestione dello sfondo: assegna la ditta ai documenti spediti e ricevuti che ne sono privi
        Try
            If BkwAutomatismi.CancellationPending Then Exit Sub
            ' Each table is checked against its own folder. Cancellation is tested between the
            ' two, so the second check can be skipped.
            CheckTabella(SetPercorso(LeggiParametro(5, False), Cartella.Spedizione), CaricaDataView(TabelleFE.FAT_EL), TabelleFE.FAT_EL)
            If BkwAutomatismi.CancellationPending Then Exit Sub
            CheckTabella(SetPercorso(LeggiParametro(6, False), Cartella.Ricezione), CaricaDataView(TabelleFE.FAT_ARCARR), TabelleFE.FAT_ARCARR)
        Catch ex As Exception
            Debug.LOG("ERRORE BkwAutomatismi_DoWork -" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Pannello di inoltro dei documenti"

    Private Sub ChkIgnoraEsiti_MouseClick(sender As Object, e As MouseEventArgs) Handles ChkIgnoraEsiti.MouseClick
        ' 3 click per spuntare, 1 click per despuntare
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' A single click unchecks the box. Checking it takes three clicks in a row.
        If ChkIgnoraEsiti.Checked Then
            ChkIgnoraEsiti.Checked = False
        Else
            ClickIgnoraEsiti += 1
            If ClickIgnoraEsiti = 3 Then ChkIgnoraEsiti.Checked = True
        End If
    End Sub

    Private Sub ChkIgnoraEsiti_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIgnoraEsiti.CheckedChanged
        ' Ogni cambio di stato, anche da codice, fa ripartire il conteggio dei click
        ClickIgnoraEsiti = 0
        ' A checked box is shown in red, and an unchecked one goes back to the form's text color.
        ChkIgnoraEsiti.ForeColor = IIf(ChkIgnoraEsiti.Checked, Color.Red, ForeColor)
    End Sub

    Private Sub ChkInvio_CheckedChanged(sender As Object, e As EventArgs) Handles ChkInviaPDF.CheckedChanged, ChkInviaXML.CheckedChanged
        ' I file dei metadati accompagnano solo i file XML; senza XML né PDF la mail parte senza allegati
        ChkAltriDocInvio.Enabled = ChkInviaXML.Checked
        ' Unchecking XML also clears the option for the other documents, which stays disabled
        ' until XML is checked again.
        If Not ChkInviaXML.Checked Then ChkAltriDocInvio.Checked = False
        ToolTip.SetToolTip(PanelAllegati, IIf(ChkInviaXML.Checked Or ChkInviaPDF.Checked, "", "La mail verrà spedita senza allegati"))
    End Sub

    Private Sub TxtDestinatarioInvio_Validating(sender As Object, e As CancelEventArgs) Handles TxtDestinatarioInvio.Validating
        ' A blank field takes back the default address kept in Tag, and that default is not
        ' validated.
        If TxtDestinatarioInvio.Text.Trim = "" Then TxtDestinatarioInvio.Text = TxtDestinatarioInvio.Tag
        If TxtDestinatarioInvio.Text = TxtDestinatarioInvio.Tag Then Exit Sub
        ' Addresses are separated by semicolons. The first invalid one shows a message, and
        ' setting Cancel keeps the focus in the field.
        For Each Indirizzo As String In TxtDestinatarioInvio.Text.Split(";")
            If Not ControlloEmail(Indirizzo) Then
                MessageBox("L'indirizzo " & Indirizzo.Trim & " non è valido!", Me, 1000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
                e.Cancel = True
                Exit Sub
            End If
        Next
    End Sub

#End Region

    Private Sub GroupBox_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox01.Paint, GroupBox02.Paint, GroupBox021.Paint, GroupBox03.Paint, GroupBox031.Paint, GroupBox04.Paint, GroupBox05.Paint, GroupBox06.Paint, GroupBox061.Paint, GroupBox1.Paint, GroupBox11.Paint, GroupBox12.Paint, GroupBox13.Paint, GroupBox2.Paint, GroupBox21.Paint, GroupBox3.Paint, GroupBox4.Paint, GroupBox5.Paint, GroupBox6.Paint
        ' Cornice piatta con il titolo nei colori della maschera, in grigio se il riquadro è disabilitato
        Dim Box As GroupBox = sender
        Dim Titolo As Size = TextRenderer.MeasureText(Box.Text, Box.Font)
        ' A transparent box is painted with the form's background color.
        Dim Sfondo As Color = IIf(Box.BackColor = Color.Transparent, BackColor, Box.BackColor)
        e.Graphics.Clear(Sfondo)
        Using Bordo As New Pen(Color.DimGray)
            ' The top edge of the border is at half the title height, so the line passes through
            ' the title. For example, a title 16 pixels high puts the edge at 8.
            e.Graphics.DrawRectangle(Bordo, 0, Titolo.Height \ 2, Box.Width - 1, Box.Height - Titolo.Height \ 2 - 1)
        End Using
        If Box.Text <> "" Then
            Using Fondo As New SolidBrush(Sfondo)
                ' Filling the title area with the background hides the border line behind the
                ' text.
                e.Graphics.FillRectangle(Fondo, 6, 0, Titolo.Width, Titolo.Height)
            End Using
            ' A disabled box draws its title in the system gray text color.
            TextRenderer.DrawText(e.Graphics, Box.Text, Box.Font, New Point(6, 0), IIf(Box.Enabled, Box.ForeColor, SystemColors.GrayText))
        End If
    End Sub

End Class
