Option Strict Off

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controlla la pressione di qualsiasi bottone applicativo presente nei pannelli dei filtri.
    ''' </summary>
    ''' <param name="sender">Oggetto Control che ha scatenato l'evento.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    Private Sub ComandiPanel_Click(sender As Object, e As EventArgs) Handles CmdOK1.Click, CmdAnnulla1.Click, CmdReset1.Click, CmdReset2.Click, CmdOK2.Click, CmdAnnulla2.Click
        ' Rilevo il Panel da nascondere
        Dim ThisSender As Panel = IIf(TabControlMain.SelectedTab Is TabSpedizione, PanelFiltri1, PanelFiltri2)

        Try

            Select Case True

                Case sender Is CmdOK1
                    ' Bottone di conferma dell'applicazione dei filtri su Spedizione

                    Dim IdSelezionato% = -1
                    ' The selected id is read before FiltroGridSped rebuilds the rows, so the same
                    ' invoice can be selected again afterwards. -1 means nothing to restore.
                    If GridFE1.SelectedRows.Count > 0 Then IdSelezionato = GridFE1.SelectedRows(0).Cells("id").Value

                    ' The validation runs before the panel is hidden, so on a missing choice the
                    ' panel stays open for correction.
                    If (ChkTipoDoc1.Checked = False And ChkTipoDoc2.Checked = False And ChkTipoDoc3.Checked = False And ChkTipoDoc4.Checked = False And ChkTipoDoc5.Checked = False) Then
                        MessageBox("Selezionare almeno un tipo di documento!", Me, 0, vbExclamation, vbOKOnly, 0, "Attenzione")
                        Exit Sub
                    End If

                    If ChkEsito1.Checked = False And ChkEsito2.Checked = False And ChkEsito3.Checked = False And ChkEsito4.Checked = False And ChkEsito5.Checked = False And ChkEsito6.Checked = False And ChkEsito7.Checked = False Then
                        MessageBox("Selezionare almeno un esito!", Me, 0, vbExclamation, vbOKOnly, 0, "Attenzione")
                        Exit Sub
                    End If

                    ' The panel is hidden and the hook stopped before DoEvents, so the panel
                    ' disappears from the screen before the overlay and the reload.
                    ThisSender.Visible = False
                    VisualizzaPanel1 = False
                    StopMouseHookProc()

                    Application.DoEvents()

                    ' Visualizzo il messaggio in sovraimpressione
                    SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

                    Debug.LOG("Aggiornamento dei dati della grid di spedizione richiesto dall'operatore (applicazione di un filtro)")

                    ' Each returned entry is one active filter. The list {"A", "B"} gives the
                    ' caption "Filtro: A + B".
                    Dim ListaFiltriGrid = FiltroGridSped(Nothing)

                    If GridFE1.RowCount > 0 And IdSelezionato >= 0 Then
                        For Each Riga As DataGridViewRow In GridFE1.Rows
                            ' Val compares the ids as numbers whatever type the cell holds.
                            If IdSelezionato = Val(Riga.Cells("id").Value) Then
                                Riga.Selected = True

                                GridFE1.CurrentCell = Riga.Cells(0)

                                GridFE1.Focus()
                                Exit For
                            End If
                        Next
                    End If

                    Dim NumFiltri = ListaFiltriGrid.Count

                    If NumFiltri = 0 Then
                        ' CmdFiltri.Tag holds the default caption, used when no filter is active.
                        CmdFiltri.Text = CmdFiltri.Tag
                    Else
                        CmdFiltri.Text = "Filtro: " & Join(ListaFiltriGrid.ToArray, " + ")
                    End If
                    ' The tooltip repeats the caption, which grows with each filter.
                    ToolTip.SetToolTip(CmdFiltri, CmdFiltri.Text)

                    ' Red marks active filters. A reset turns the button back to DarkGray.
                    CmdCancellaFiltri.BackColor = If(NumFiltri = 0, Color.DarkGray, Color.Red)

                    SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

                Case sender Is CmdOK2
                    ' Bottone di conferma dell'applicazione dei filtri su Ricezione

                    Dim IdSelezionato% = -1
                    If GridFE2.SelectedRows.Count > 0 Then IdSelezionato = GridFE2.SelectedRows(0).Cells("id").Value

                    ThisSender.Visible = False
                    VisualizzaPanel1 = False
                    StopMouseHookProc()

                    Application.DoEvents()

                    ' Visualizzo il messaggio in sovraimpressione
                    SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

                    Debug.LOG("Aggiornamento dei dati della grid di ricezione richiesto dall'operatore (applicazione di un filtro)")

                    Dim ListaFiltriGrid = FiltroGridRic(Nothing)

                    If GridFE2.Rows.Count > 0 And IdSelezionato >= 0 Then
                        For Each Riga As DataGridViewRow In GridFE2.Rows
                            If IdSelezionato = Val(Riga.Cells("id").Value) Then
                                Riga.Selected = True

                                GridFE2.CurrentCell = Riga.Cells(0)

                                GridFE2.Focus()
                                Exit For
                            End If
                        Next
                    End If

                    Dim NumFiltri = ListaFiltriGrid.Count

                    If NumFiltri = 0 Then
                        CmdFiltri.Text = CmdFiltri.Tag
                    Else
                        CmdFiltri.Text = "Filtro: " & Join(ListaFiltriGrid.ToArray, " + ")
                    End If
                    ToolTip.SetToolTip(CmdFiltri, CmdFiltri.Text)

                    CmdCancellaFiltri.BackColor = If(NumFiltri = 0, Color.DarkGray, Color.Red)

                    SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

                Case sender Is CmdReset1
                    ' Bottone di reset dell'applicazione dei filtri su Spedizione

                    CmdCancellaFiltri.Tag = 1

                    ChkTipoDoc1.Checked = True
                    ' Setting Checked in code does not raise Click, so the handler is called
                    ' directly to apply its own rules to the other checkboxes.
                    ChkTipiDocumento_Click(ChkTipoDoc1, System.EventArgs.Empty)
                    ChkEsito1.Checked = True
                    ChkEsiti_Click(ChkEsito1, System.EventArgs.Empty)
                    If LsvClienti.Items.Count > 0 Then
                        For Each Item As Object In LsvClienti.CheckedItems
                            Item.Checked = False
                        Next
                        ' Checking item 0 raises ItemChecked, which also unchecks every other item
                        ' in the list.
                        LsvClienti.Items(0).Checked = True
                        LsvClienti.Items(0).EnsureVisible()
                    End If
                    RbtPeriodo1.Checked = True

                    CmdFiltri.Text = CmdFiltri.Tag
                    ToolTip.SetToolTip(CmdFiltri, CmdFiltri.Text)

                    CmdCancellaFiltri.Enabled = False

                    ' A CmdSoglia.Tag of 0 means no date threshold, only the company filter.
                    If CmdSoglia.Tag = 0 Then
                        Filtro1 = "ditta = " & CboAzienda.SelectedItem.Value.ToString
                    Else
                        ' The threshold is TlpSoglia.Tag months before today, counted from
                        ' midnight. With Tag = 3, only rows dated after today minus three months
                        ' stay visible.
                        Dim Soglia = Convert.ToDateTime(DateAdd(DateInterval.Month, -(TlpSoglia.Tag), Now.Date))
                        ' The #...# delimiters and the yyyy-MM-dd format make the date a DataView
                        ' literal that does not depend on the regional date settings.
                        Filtro1 = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & Soglia.ToString("yyyy-MM-dd") & "#"
                    End If
                    GRows1.RowFilter = Filtro1
                    Filtro2 = ""

                    ' Siccome non è detto che venga applicato un filtro di periodo, GridFE1_SelectionChanged non viene chiamato
                    '   lo imposto io manualmente
                    Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows1.Count))

                    ' Non serve effettuare un nuovo riempimento della griglia, utilizzando GRows come sorgente dei dati
                    ' Aggiorno di conseguenza solo il numero di righe della griglia
                    GridFE1.Rows.Clear()
                    ' Rows.Add(count) throws when count is below 1, so an empty view only leaves
                    ' the grid cleared. The rows are added empty and the count is all that has to
                    ' match GRows1.
                    If GRows1.Count > 0 Then
                        GridFE1.Rows.Add(GRows1.Count)
                    End If

                    CmdCancellaFiltri.BackColor = Color.DarkGray

                    ' Each Tag holds its caption with "?" as the placeholder for the number.
                    Label6.Text = Label6.Tag.Replace("?", "0")
                    IDSelezionati.Clear()

                    ChkTipoDoc1.Focus()

                Case sender Is CmdReset2
                    ' Bottone di reset dell'applicazione dei filtri su Ricezione

                    CmdCancellaFiltri.Tag = 1

                    If LsvFornitori.Items.Count > 0 Then
                        For Each Item As Object In LsvFornitori.CheckedItems
                            Item.Checked = False
                        Next
                        LsvFornitori.Items(0).Checked = True
                        LsvFornitori.Items(0).EnsureVisible()
                    End If
                    RbtPeriodo4.Checked = True

                    CmdFiltri.Text = CmdFiltri.Tag
                    ToolTip.SetToolTip(CmdFiltri, CmdFiltri.Text)

                    CmdCancellaFiltri.Enabled = False

                    If CmdSoglia.Tag = 0 Then
                        Filtro1 = "ditta = " & CboAzienda.SelectedItem.Value.ToString
                    Else
                        Dim Soglia = Convert.ToDateTime(DateAdd(DateInterval.Month, -(TlpSoglia.Tag), Now.Date))
                        Filtro1 = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " And datafe > #" & Soglia.ToString("yyyy-MM-dd") & "#"
                    End If
                    ' Filtro1 holds the base filter of whichever grid was reset last.
                    GRows2.RowFilter = Filtro1
                    Filtro2 = ""

                    ' Siccome non è detto che venga applicato un filtro di periodo, GridFE2_SelectionChanged non viene chiamato
                    '   lo imposto io manualmente
                    Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows2.Count))

                    ' Non serve effettuare un nuovo riempimento della griglia, utilizzando GRows come sorgente dei dati
                    ' Aggiorno di conseguenza solo il numero di righe della griglia
                    GridFE2.Rows.Clear()
                    If GRows2.Count > 0 Then
                        GridFE2.Rows.Add(GRows2.Count)
                    End If

                    CmdCancellaFiltri.BackColor = Color.DarkGray

                    Label6.Text = Label6.Tag.Replace("?", "0")
                    IDSelezionati.Clear()

                    LsvFornitori.Focus()

                ' CmdAnnulla1 and CmdAnnulla2 only close the panel, and the filters stay as they
                ' were.
                Case Else
                    ThisSender.Visible = False
                    VisualizzaPanel1 = False
                    StopMouseHookProc()

            End Select

        Catch ex As Exception
            ' Errors are only logged. sender.Name is resolved at run time under Option Strict Off.
            Debug.LOG("ERRORE ComandiPanel_Click (" & sender.Name & ") -" & ex.Message)
            If sender Is CmdOK1 OrElse sender Is CmdOK2 Then SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
        End Try

    End Sub

    ''' <summary>
    ''' Controlla la pressione di qualsiasi bottone applicativo che provoca la visualizzazione di un pannello con la legenda.
    ''' </summary>
    ''' <param name="sender">Oggetto Control che ha scatenato l'evento.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    Private Sub CmdLegenda_Click(sender As Object, e As EventArgs) Handles CmdLegenda.Click
        Dim ThisSender As Panel = IIf(TabControlMain.SelectedTab Is TabSpedizione, PanelLegenda1, PanelLegenda2)

        ' A visible legend is hidden. Otherwise the panel is placed under the button and toggled.
        If VisualizzaPanel2 = False And ThisSender.Visible = True Then
            ThisSender.Visible = False
            VisualizzaPanel2 = False

            StopMouseHookProc()

        Else
            ' The panel's top edge sits on the button's bottom edge.
            ThisSender.Location = New Point(CmdLegenda.Left, CmdLegenda.Top + CmdLegenda.Height)
            ThisSender.Visible = Not ThisSender.Visible
            ' BringToFront draws the panel above the grids it overlaps.
            ThisSender.BringToFront()
            ' Me.Tag is overwritten with the open panel and the button that opened it.
            Me.Tag = New Object() {ThisSender, sender}

            StartMouseHookProc()
        End If

    End Sub

    ''' <summary>
    ''' Controlla la selezione di un elemento in una qualsiasi listview.
    ''' Assicura che vi sia sempre almeno un filtro applicato.
    ''' </summary>
    ''' <param name="sender">Oggetto Control che ha scatenato l'evento.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    Private Sub LsvRicerca_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LsvFornitori.ItemChecked, LsvClienti.ItemChecked
        ' Vi dovrà essere sempre almeno un filtro di Clienti/Fornitori selezionato

        If e.Item.Index = 0 AndAlso e.Item.Checked Then
            ' Deseleziono tutti gli altri elementi della listview
            For Each Item As Object In sender.Items
                If Not Item Is Nothing Then
                    ' Changing Checked in code raises ItemChecked again, so each item unchecked
                    ' here runs this handler once more through the Else branch.
                    If Item.Index > 0 Then Item.Checked = False
                End If
            Next
            e.Item.Selected = True

        Else
            e.Item.Selected = True

            ' Item 0 stands for "Tutti". Checking any specific item while it is checked clears it.
            If sender.Items(0).Checked = True AndAlso sender.CheckedItems.Count > 1 Then
                ' Se scelgo qualcosa di diverso da "Tutti" deseleziono "Tutti"
                sender.Items(0).Checked = False
            End If

            ' This keeps at least one item checked. Unchecking the last one puts "Tutti" back.
            If sender.Items(0).Checked = False AndAlso sender.CheckedItems.Count = 0 Then

                ' Se resto senza filtri riseleziono "Tutti"
                sender.Items(0).Checked = True
                sender.Items(0).Selected = True

                sender.Items(0).EnsureVisible()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rende la casella di testo vuota e ne riporta il suggerimento nel ToolTip.
    ''' </summary>
    ''' <param name="sender">Oggetto Control che ha scatenato l'evento.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    Private Sub TxtRicerca_LostFocus(sender As Object, e As EventArgs) Handles TxtFornitori.LostFocus, TxtClienti.LostFocus
        ' This restores the hint kept in Tag, replacing the key help set while typing.
        ToolTip.SetToolTip(sender, sender.Tag)
        ' Clear raises TextChanged with empty text, which the search handler ignores.
        sender.Clear()
    End Sub

    ''' <summary>
    ''' Cerca un elemento di una ListView che corrisponde al testo parziale e lo seleziona.
    ''' Assicura il posizionamento della ListView sull'elemento trovato.
    ''' </summary>
    ''' <param name="sender">Casella di testo con il testo da cercare.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    ''' <remarks>La ricerca non è case-sensitive e può trovare il testo anche a metà dell'elemento.</remarks>
    Private Sub TxtRicercaListView_KeyDown(sender As Object, e As EventArgs) Handles TxtFornitori.TextChanged, TxtClienti.TextChanged
        ' Empty text is skipped, so the Clear in TxtRicerca_LostFocus moves no selection.
        If sender.Text <> "" Then
            Dim LsvTarget As ListView = IIf(sender Is TxtClienti, LsvClienti, LsvFornitori)

            For Each Riga As ListViewItem In LsvTarget.Items
                ' Ad ogni elemento della LSV setto il valore di badness a 0 che è il migliore
                Dim badness As Integer = 0

                If Riga.Text <> "" Then
                    ' IndexOf gives the match position or -1. For example, "ross" in "mario rossi"
                    ' gives 6. Only the typed text is trimmed, not the item text.
                    badness = Riga.Text.ToLowerInvariant.IndexOf(sender.Text.Trim.ToLowerInvariant)
                End If

                ' Only the first match in list order is selected. The other matches are reached
                ' with PageUp/PageDown.
                If badness > -1 Then
                    ' Mi fermo alla prima uguaglianza e seleziono la riga nella listview
                    Riga.Selected = True

                    Riga.EnsureVisible()
                    Exit For
                End If
            Next

            ' These are the keys handled by TxtRicercaListView_KeyDown.
            ToolTip.SetToolTip(sender, "Per selezionare il testo nei campi della lista premere:" & Environment.NewLine &
                                "<PageUP> testo trovato precedente" & Environment.NewLine &
                                "<PageDOWN> testo trovato successivo" & Environment.NewLine &
                                "<Inizio> o <Home> testo trovato all'inizio della lista" & Environment.NewLine &
                                "<Fine> o <End> testo trovato alla fine della lista")
        End If
    End Sub
    Private Sub TxtRicercaListView_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtFornitori.KeyDown, TxtClienti.KeyDown
        If e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
            Dim LsvTarget As ListView = IIf(sender Is TxtClienti, LsvClienti, LsvFornitori)

            ' An empty or all-blank search text gives IndexOf("") = 0, so every item matches.
            ' PageDown then just moves to the next item.
            Dim StringToCheck As String = sender.Text.Trim.ToLowerInvariant
            ' iniziale is -1 when nothing is selected. PageDown then starts from item 0, and the
            ' PageUp loop (from -2 down to 0) runs zero times.
            Dim iniziale As Integer = If(LsvTarget.SelectedItems.Count > 0, LsvTarget.SelectedItems(0).Index, -1)

            Try
                Select Case e.KeyCode
                    ' Pagina giù
                    Case Keys.PageDown, Keys.Home
                        ' Parto dalla successiva posizione e vado verso il basso
                        For i As Integer = IIf(e.KeyCode = Keys.PageDown, iniziale + 1, 0) To LsvTarget.Items.Count - 1
                            If LsvTarget.Items(i).Text.Trim.ToLowerInvariant.IndexOf(StringToCheck) >= 0 Then
                                LsvTarget.EnsureVisible(i)
                                LsvTarget.Items(i).Selected = True
                                Exit For
                            End If
                        Next

                        ' Pagina su
                    Case Keys.PageUp, Keys.End
                        ' Parto dalla precedente posizione e vado verso l'alto
                        For i As Integer = IIf(e.KeyCode = Keys.PageUp, iniziale - 1, LsvTarget.Items.Count - 1) To 0 Step -1
                            If LsvTarget.Items(i).Text.Trim.ToLowerInvariant.IndexOf(StringToCheck) >= 0 Then
                                LsvTarget.EnsureVisible(i)
                                LsvTarget.Items(i).Selected = True
                                Exit For
                            End If
                        Next
                End Select

            Catch ex As Exception
                Debug.LOG("ERRORE TxtRicercaListView_KeyDown, controllo " & sender.Name & ", tasto " & e.KeyCode.ToString & " -" & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rimuove i filtri applicati alla griglia della scheda corrente.
    ''' </summary>
    ''' <param name="sender">Oggetto CmdCancellaFiltri che ha scatenato l'evento.</param>
    ''' <param name="e">Parametri dell'evento.</param>
    Private Sub CmdCancellaFiltri_Click(sender As Object, e As EventArgs) Handles CmdCancellaFiltri.Click
        If TabControlMain.SelectedTab Is TabSpedizione Then
            Debug.LOG("Rimozione del filtro in spedizione")
            ' This reuses the reset branch, so both paths put the filters back the same way.
            ComandiPanel_Click(CmdReset1, EventArgs.Empty)
            ' This focus comes after the reset's own focus call, so the grid ends up focused.
            GridFE1.Focus()
        Else
            Debug.LOG("Rimozione del filtro in ricezione")
            ComandiPanel_Click(CmdReset2, EventArgs.Empty)
            GridFE2.Focus()
        End If

        CmdCancellaFiltri.BackColor = Color.DarkGray
        CmdCancellaFiltri.Enabled = False
    End Sub

End Class
