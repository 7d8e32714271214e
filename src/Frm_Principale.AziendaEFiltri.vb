' Drives the invoice grids of the sending and receiving tabs through company choice, a month
' threshold and a filter panel. Choosing a company filters the header and log views by company and
' optional date, copies them into GRows1/GLogs1 for the Spedizione tab or GRows2/GLogs2 otherwise,
' and sizes the grid to the row count. The threshold buttons then rewrite the date held between
' the two # marks of Filtro1 and reapply it with Filtro2 to the stored copy, so a company must be
' chosen before the threshold is changed. The other handlers keep the filter panel's date pickers
' and check boxes consistent and open or close that panel.
Imports System.ComponentModel

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni"

#Region "DataView"

#End Region

#End Region

    Private Sub CmdLimiteSoglia_Click(sender As Object, e As EventArgs) Handles CmdSogliaPiu.Click, CmdSogliaMeno.Click
        ' The Spedizione tab uses the first grid and view; any other tab uses the second pair.
        Dim Grid As DataGridView = If(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2)
        Dim GRows As DataView = If(TabControlMain.SelectedTab Is TabSpedizione, GRows1, GRows2)

        Try
            ' TlpSoglia.Tag holds the month count, kept in 1..12, so a click past either end does
            ' nothing.
            If sender Is CmdSogliaMeno AndAlso TlpSoglia.Tag = 1 Or sender Is CmdSogliaPiu AndAlso TlpSoglia.Tag = 12 Then Exit Sub

            TlpSoglia.Tag += If(sender Is CmdSogliaPiu, 1, -1)
            ' At one month a fixed text is shown; otherwise the X in the template kept in
            ' TxtSoglia.Tag is replaced by the count, e.g. 3 gives "3".
            TxtSoglia.Text = IIf(TlpSoglia.Tag = 1, "Visualizza ultimo mese", TxtSoglia.Tag.Replace("X", TlpSoglia.Tag.ToString))

            SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

            ' Keeps everything up to and including the first # and from the last # on, putting
            ' today minus Tag months in yyyy-MM-dd between them. A filter with no # makes
            ' Substring fail, and the Catch handles it.
            Filtro1 = Filtro1.Substring(0, Filtro1.IndexOf("#") + 1) & DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date).ToString("yyyy-MM-dd") & Filtro1.Substring(Filtro1.LastIndexOf("#"))

            ' Filtro2 is appended with AND only when it is not empty.
            GRows.RowFilter = Filtro1 & IIf(Filtro2 <> "", " AND " & Filtro2, "")
            ' The ? in the caption template stored in Label10.Tag becomes the new row count.
            Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows.Count))
            ' The grid is emptied and refilled with as many blank rows as the view counts; no cell
            ' values are copied here.
            Grid.Rows.Clear()
            If GRows.Count > 0 Then Grid.Rows.Add(GRows.Count)

            ' Writes the view back to the field of the current tab, matching the choice made at
            ' the top.
            If TabControlMain.SelectedTab Is TabSpedizione Then
                GRows1 = GRows
            Else
                GRows2 = GRows
            End If

            ' Restores the earlier selected row and scroll position while they still fit;
            ' otherwise goes to the top. On an empty view row 0 does not exist and the exception
            ' goes to the Catch.
            If RigaSelezionata < GRows.Count Then
                Grid.Rows(RigaSelezionata).Selected = True
                Grid.FirstDisplayedScrollingRowIndex = PrimaRiga
            Else
                Grid.Rows(0).Selected = True
                Grid.FirstDisplayedScrollingRowIndex = 0
            End If

            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

            Grid.Focus()
        Catch ex As Exception
            Debug.LOG("ERRORE CmdLimiteSoglia_Click (" & sender.Name & ") -" & ex.Message)
            ' Unlocking in the Catch keeps a failure from leaving the form blocked.
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
        End Try
    End Sub

    Private Sub CmdEsiti_Click(sender As Object, e As EventArgs) Handles CmdEsitoSpedizioni2.Click, CmdEsitoRicezioni2.Click
        MenuFiltroPosta.Visible = True
        ' The menu opens just below the button, shifted left by one pixel less than the button's
        ' height.
        MenuPosta.Show(sender, New System.Drawing.Point(-sender.Height + 1, sender.Height))
    End Sub

    Private Sub TabConfigurazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabConfigurazione.SelectedIndexChanged
        If TabConfigurazione.SelectedTab Is TabLogs Then Exit Sub

        ' The Logs tab is skipped; Label9 moves to the first tab, or to any other tab while
        ' CboAziende is on its first item.
        If TabConfigurazione.SelectedIndex = 0 Or (TabConfigurazione.SelectedIndex > 0 And CboAziende.SelectedIndex = 0) Then
            Label9.Parent = TabConfigurazione.SelectedTab
            Label9.BringToFront()
        End If
    End Sub

    Private Sub CboAzienda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboAzienda.SelectedIndexChanged
        Dim Grid As DataGridView
        Dim GHead As DataView
        Dim DV As DataView
        Dim DLogs As DataView

        Try

            ' Nothing to do with an empty list, or with a single item that is already selected.
            If CboAzienda.Items.Count = 0 Or (CboAzienda.Items.Count = 1 AndAlso CboAzienda.SelectedIndex = 0) Then Exit Sub

            ' The overlay is shown only with RD1 or RD2 checked, and the same test guards every
            ' place that removes it.
            If RD1.Checked Or RD2.Checked Then SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

            ' The cached customer or supplier list of the tab is dropped and reloaded for the
            ' chosen company.
            If TabControlMain.SelectedTab Is TabSpedizione Then
                Grid = GridFE1
                GHead = HeaderFE
                ClientiFE = Nothing
                CaricaClienti(CboAzienda.SelectedItem.Value)
            Else
                Grid = GridFE2
                GHead = DocumentiFE
                FornitoriFE = Nothing
                CaricaFornitori(CboAzienda.SelectedItem.Value)
            End If

            ' CmdSoglia.Tag 0 means no date limit; otherwise only rows with datafe after today
            ' minus TlpSoglia.Tag months pass, in the #date# form that CmdLimiteSoglia_Click later
            ' rewrites.
            If CmdSoglia.Tag = 0 Then
                GHead.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
            Else
                Dim A As Date = DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date)
                GHead.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & A.ToString("yyyy-MM-dd") & "#"
            End If
            ' Filtro1 keeps this filter so the threshold buttons can change only its date.
            Filtro1 = GHead.RowFilter

            ' ToTable copies the filtered rows into a new table, so later filter changes on GHead
            ' do not alter DV.
            DV = New DataView(GHead.ToTable)

            Label10.Text = Label10.Tag.Replace("?", Convert.ToString(DV.Count))

            ' Logs are narrowed to the company and to tipo_file 0 on the Spedizione tab or 1
            ' otherwise, then copied and sorted with the highest id first.
            LogFE.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND tipo_file = " & IIf(TabControlMain.SelectedTab Is TabSpedizione, "0", "1")
            DLogs = New DataView(LogFE.ToTable) With {.Sort = "ditta ASC, tipo_file ASC, id DESC"}

            If TabControlMain.SelectedTab Is TabSpedizione Then
                GRows1 = DV
                GLogs1 = DLogs
            Else
                GRows2 = DV
                GLogs2 = DLogs
            End If

            ' Le righe vengono aggiunte dopo la nuova vista, perché la griglia può già chiederne i valori
            Grid.Rows.Clear()
            If DV.Count > 0 Then Grid.Rows.Add(DV.Count)
            ' The shared log view is unfiltered again once its copy has been taken.
            LogFE.RowFilter = ""

            ' When the filtered header view holds exactly 100 rows, the loader is stopped and
            ' waited for, because RunWorkerAsync cannot start while the worker is still busy.
            If GHead.Count = 100 Then
                BkwCaricaTabelle.CancelAsync()
                Do While BkwCaricaTabelle.IsBusy
                    Application.DoEvents()
                Loop
                ' The worker gets the tab name without its first three characters, so
                ' TabSpedizione passes "Spedizione", plus the company value.
                BkwCaricaTabelle.RunWorkerAsync(New String() {TabControlMain.SelectedTab.Name.Substring(3), CboAzienda.SelectedItem.Value.ToString})
            End If

            ' Runs that button's handler once the new views are in place.
            CmdNessuno.PerformClick()

            If RD1.Checked Or RD2.Checked Then SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            Grid.Focus()
        Catch ex As Exception
            Debug.LOG("ERRORE BkwCaricaAnnui_DoWork -" & ex.Message)
            If RD1.Checked Or RD2.Checked Then SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both period groups: RbtPeriodo1 to 3 drive DtpDa1/DtpA1 and RbtPeriodo4 to 6 drive
    ''' DtpDa2/DtpA2.
    ''' </summary>
    Private Sub RbtPeriodi_CheckedChanged(sender As Object, e As EventArgs) Handles RbtPeriodo3.CheckedChanged, RbtPeriodo1.CheckedChanged, RbtPeriodo2.CheckedChanged, RbtPeriodo6.CheckedChanged, RbtPeriodo4.CheckedChanged, RbtPeriodo5.CheckedChanged
        Dim Scelta As Boolean

        ' All labels and pickers are first hidden or disabled, so each case turns on only what its
        ' period needs.
        Label44.Visible = False
        Label45.Visible = False
        DtpDa1.Enabled = False
        DtpA1.Enabled = False

        Label47.Visible = False
        Label48.Visible = False
        DtpDa2.Enabled = False
        DtpA2.Enabled = False

        Scelta = True

        ' Select Case on True runs the first case whose test is true, that is, the one matching
        ' the sender.
        Select Case Scelta
            Case sender Is RbtPeriodo1
                ' This period uses today for both ends and moves to the OK button, since no date
                ' needs entering.
                DtpDa1.Value = Date.Today
                DtpA1.Value = Date.Today
                CmdOK1.Focus()

            Case sender Is RbtPeriodo2
                ' This period enables only the From picker; its label text comes from the radio
                ' button's Tag.
                ToolTip.SetToolTip(DtpDa1, DtpDa1.Tag)
                Label44.Text = RbtPeriodo2.Tag
                Label44.Visible = True
                DtpDa1.Enabled = True
                DtpDa1.Value = Convert.ToDateTime(DtpDa1.Text)
                DtpDa1.Focus()

            Case sender Is RbtPeriodo3
                ' This period enables both pickers, showing Label44 and Label45.
                ToolTip.SetToolTip(DtpDa1, Label44.Tag)
                Label44.Text = RbtPeriodo3.Tag
                Label44.Visible = True
                DtpDa1.Enabled = True
                DtpDa1.Value = Convert.ToDateTime(DtpDa1.Text)
                Label45.Visible = True
                DtpA1.Enabled = True
                DtpA1.Value = Convert.ToDateTime(DtpA1.Text)
                DtpDa1.Focus()

            Case sender Is RbtPeriodo4
                ' Same as RbtPeriodo1, for the second group.
                DtpDa2.Value = Date.Today
                DtpA2.Value = Date.Today
                CmdOK2.Focus()

            Case sender Is RbtPeriodo5
                ' Same as RbtPeriodo2, for the second group.
                ToolTip.SetToolTip(DtpDa2, DtpDa2.Tag)
                Label47.Text = RbtPeriodo5.Tag
                Label47.Visible = True
                DtpDa2.Enabled = True
                DtpDa2.Value = Convert.ToDateTime(DtpDa2.Text)
                DtpDa2.Focus()

            Case sender Is RbtPeriodo6
                ' Same as RbtPeriodo3, for the second group.
                ToolTip.SetToolTip(DtpDa2, Label47.Tag)
                Label47.Text = RbtPeriodo6.Tag
                Label47.Visible = True
                DtpDa2.Enabled = True
                DtpDa2.Value = Convert.ToDateTime(DtpDa2.Text)
                Label48.Visible = True
                DtpA2.Enabled = True
                DtpA2.Value = Convert.ToDateTime(DtpA2.Text)
                DtpDa2.Focus()
        End Select
    End Sub

    Private Sub FiltroDate_Validating(sender As Object, e As CancelEventArgs) Handles DtpDa1.Validating, DtpA1.Validating, DtpDa2.Validating, DtpA2.Validating, DtpDa3.Validating, DtpA3.Validating
        ' Each picker pair keeps From no later than To. The other picker of the pair is moved to
        ' match and takes the focus. Only the pair of the picker being validated is checked.
        If sender Is DtpDa1 Or sender Is DtpA1 Then
            If sender Is DtpDa1 Then
                If DtpA1.Value < DtpDa1.Value Then
                    DtpA1.Value = DtpDa1.Value
                    DtpA1.Focus()
                End If
            End If
            If sender Is DtpA1 Then
                If DtpA1.Value < DtpDa1.Value Then
                    DtpDa1.Value = DtpA1.Value
                    DtpDa1.Focus()
                End If
            End If
        End If

        If sender Is DtpDa2 Or sender Is DtpA2 Then
            If sender Is DtpDa2 Then
                If DtpA2.Value < DtpDa2.Value Then
                    DtpA2.Value = DtpDa2.Value
                    DtpA2.Focus()
                End If
            End If
            If sender Is DtpA2 Then
                If DtpA2.Value < DtpDa2.Value Then
                    DtpDa2.Value = DtpA2.Value
                    DtpDa2.Focus()
                End If
            End If
        End If

        'DATE RICERCA FATTURE DOC ORIGINALE DA DOC NC
        If sender Is DtpDa3 Or sender Is DtpA3 Then
            If sender Is DtpDa3 Then
                If DtpA3.Value < DtpDa3.Value Then
                    DtpA3.Value = DtpDa3.Value
                    DtpA3.Focus()
                End If
            End If
            If sender Is DtpA3 Then
                If DtpA3.Value < DtpDa3.Value Then
                    DtpDa3.Value = DtpA3.Value
                    DtpDa3.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub ChkTipiDocumento_Click(sender As Object, e As EventArgs) Handles ChkTipoDoc5.Click, ChkTipoDoc4.Click, ChkTipoDoc3.Click, ChkTipoDoc2.Click, ChkTipoDoc1.Click
        ' ChkTipoDoc1 means all types. Click is raised after the box has toggled, so
        ' sender.Checked is already the new state. Checking it clears the others; unchecking it
        ' checks all of them, so some type stays selected.
        If sender Is ChkTipoDoc1 Then
            If sender.Checked = True Then
                ChkTipoDoc2.Checked = False
                ChkTipoDoc3.Checked = False
                ChkTipoDoc4.Checked = False
                ChkTipoDoc5.Checked = False
            Else
                ChkTipoDoc2.Checked = True
                ChkTipoDoc3.Checked = True
                ChkTipoDoc4.Checked = True
                ChkTipoDoc5.Checked = True
                ChkTipoDoc2.Focus()
            End If
        Else
            ' Choosing any single type clears the all box.
            ChkTipoDoc1.Checked = False
        End If
    End Sub

    Private Sub ChkEsiti_Click(sender As Object, e As EventArgs) Handles ChkEsito1.Click, ChkEsito4.Click, ChkEsito2.Click, ChkEsito7.Click, ChkEsito3.Click, ChkEsito6.Click, ChkEsito5.Click
        ' Same rule as the document types: ChkEsito1 stands for all results and ChkEsito2 to 7 for
        ' single ones.
        If sender Is ChkEsito1 Then
            If sender.Checked = True Then
                ChkEsito2.Checked = False
                ChkEsito3.Checked = False
                ChkEsito4.Checked = False
                ChkEsito5.Checked = False
                ChkEsito6.Checked = False
                ChkEsito7.Checked = False
            Else
                ChkEsito2.Checked = True
                ChkEsito3.Checked = True
                ChkEsito4.Checked = True
                ChkEsito5.Checked = True
                ChkEsito6.Checked = True
                ChkEsito7.Checked = True
                ChkEsito2.Focus()
            End If
        Else
            ChkEsito1.Checked = False
        End If
    End Sub

    Private Sub CmdFiltri_Click(sender As Object, e As EventArgs) Handles CmdFiltri.Click
        Dim PnlFiltri As Panel

        ' Each tab has its own filter panel.
        PnlFiltri = IIf(TabControlMain.SelectedTab Is TabSpedizione, PanelFiltri1, PanelFiltri2)

        ' With VisualizzaPanel1 False, a click while the panel shows closes it and stops the mouse
        ' hook.
        If Not VisualizzaPanel1 And PnlFiltri.Visible Then
            PnlFiltri.Visible = False
            VisualizzaPanel1 = False
            StopMouseHookProc()
            Exit Sub
        End If

        ' Places the panel one pixel below and right of the button, adding the parent's offset to
        ' the button's coordinates.
        PnlFiltri.Location = New Point(CmdFiltri.Left + CmdFiltri.Parent.Left + 1, CmdFiltri.Top + CmdFiltri.Height + CmdFiltri.Parent.Top + 1)

        If TabControlMain.SelectedTab Is TabSpedizione Then
            ' When no result box is checked, the all box is checked, so the panel never opens with
            ' no result chosen.
            If ChkEsito1.Checked = False And ChkEsito2.Checked = False And
                ChkEsito3.Checked = False And ChkEsito4.Checked = False And
                ChkEsito5.Checked = False And ChkEsito6.Checked = False And
                ChkEsito7.Checked = False Then ChkEsito1.Checked = True
            ' Enter and Esc act on the OK and cancel buttons of the shown panel.
            AcceptButton = CmdOK1
            CancelButton = CmdAnnulla1
        Else
            AcceptButton = CmdOK2
            CancelButton = CmdAnnulla2
        End If

        PnlFiltri.Visible = Not PnlFiltri.Visible
        PnlFiltri.BringToFront()

        If TabControlMain.SelectedTab Is TabSpedizione Then
            ChkTipoDoc1.Focus()
        Else
            ' Selecting the first supplier lets keyboard use start inside the list.
            If LsvFornitori.Items.Count > 0 Then LsvFornitori.Items.Item(0).Selected = True
            LsvFornitori.Focus()
        End If

        ' The panel and the button that opened it are stored in the form's Tag before the mouse
        ' hook starts.
        Tag = New Object() {PnlFiltri, sender}

        StartMouseHookProc()
    End Sub

End Class
