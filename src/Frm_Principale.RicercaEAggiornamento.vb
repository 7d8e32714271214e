' Event handlers for the main form's sending and receiving grids. They cover keyboard search
' inside the active grid, printing of the shown document, reloading each grid from its tables,
' dispatching the XML commands, and a modal-like email filter panel. Both reload handlers follow
' the same sequence: reload LogFE, HeaderFE and DocumentiFE, filter views by the selected company,
' size the grid, then either restore the user's position or hand the reload to BkwCaricaTabelle.
' The filter panel stores its outcome in CmdOK4.Tag, which EsitiXML_Click receives through CmdOK4.
Imports System.ComponentModel
Imports FatEl.BusinessLogic.ClientiBLL
Imports FatEl.API
Imports FatEl.My.Resources
Imports FatturaElettronica
Imports FatturaElettronica.Rules
Imports Ionic.Zip
Imports MailKit
Imports MailKit.Net.Imap
Imports MimeKit
Imports MimeKit.Text
Imports MimeKit.Utils
Imports Spire.Pdf
Imports Spire.Pdf.Annotations
Imports Spire.Pdf.General.Find
Imports Spire.Pdf.Graphics
Imports Spire.PdfViewer.Forms

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region " Gestione tastiera "

    ''' <summary>
    ''' Only PageDown, PageUp, Home and End start a search, so ordinary typing in the box is
    ''' untouched. The match is a case-insensitive substring test against the trimmed text of
    ''' text-box columns in visible rows. The first hit becomes the current cell, its row is
    ''' selected and the handler returns. With no hit nothing changes.
    ''' </summary>
    Private Sub TxtRicercaDati_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtRicercaDati.KeyDown

        If e.KeyCode = Keys.PageDown Or
           e.KeyCode = Keys.PageUp Or
           e.KeyCode = Keys.Home Or
           e.KeyCode = Keys.End Then

            ' The grid is picked by the selected tab: TabSpedizione searches GridFE1, and any
            ' other tab searches GridFE2.
            Dim GridFE = CType(IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2), DataGridView)
            Dim Ricerca As String = sender.Text.ToLowerInvariant
            ' Example: with row 5 current, PageDown scans rows 6 to the last and PageUp scans rows
            ' 4 down to 0. With no current row the value is -1, so PageDown starts at row 0.
            Dim RigaCorrente As Integer = If(GridFE.CurrentRow Is Nothing, -1, GridFE.CurrentRow.Index)

            '   **************************************************************************
            '   *** Procedura di ricerca nella documentopresente nella grid 
            '   **************************************************************************             
            Try
                Select Case e.KeyCode
                    Case Keys.PageDown, Keys.Home
                        ' Home ignores the current row and restarts from row 0, so repeated
                        ' PageDown presses walk through successive matches.
                        Dim StepRiga As Integer = CType(IIf(e.KeyCode = Keys.PageDown, RigaCorrente + 1, 0), Integer)
                        For riga = StepRiga To GridFE.RowCount - 1
                            If Not GridFE.Rows(riga).Visible Then Continue For
                            For Each Cella As DataGridViewCell In GridFE.Rows(riga).Cells
                                ' An empty search text matches at index 0, so the first visible
                                ' text cell in range is taken.
                                If Cella.OwningColumn.GetType Is GetType(DataGridViewTextBoxColumn) AndAlso Cella.Value.ToString.Trim.ToLowerInvariant.IndexOf(Ricerca) >= 0 Then
                                    GridFE.CurrentCell = Cella
                                    GridFE.Rows(Cella.RowIndex).Selected = True
                                    Exit Sub
                                End If
                            Next
                        Next
                    Case Keys.PageUp, Keys.End
                        ' End starts from the last row. PageUp with no current row starts at -2,
                        ' so the loop body never runs.
                        For riga = CType(IIf(e.KeyCode = Keys.PageUp, RigaCorrente - 1, GridFE.RowCount - 1), Integer) To 0 Step -1
                            If Not GridFE.Rows(riga).Visible Then Continue For
                            For Each Cella As DataGridViewCell In GridFE.Rows(riga).Cells
                                If Cella.OwningColumn.GetType Is GetType(DataGridViewTextBoxColumn) AndAlso Cella.Value.ToString.Trim.ToLowerInvariant.IndexOf(Ricerca) >= 0 Then
                                    GridFE.CurrentCell = Cella
                                    GridFE.Rows(Cella.RowIndex).Selected = True
                                    Exit Sub
                                End If
                            Next
                        Next
                End Select
            Catch ex As Exception
                ' Any exception during the scan is only logged, and the selection stays where it
                ' was.
                Debug.LOG("ERRORE TxtRicercaDati_KeyDown, tasto " & e.KeyCode.ToString & " -" & ex.Message)
            End Try

        End If

    End Sub

#End Region

#Region " Stampa del documento corrente "

    Private Sub CmdStampa_Click(sender As Object, e As EventArgs) Handles CmdStampa.Click
        XSLViewer.ShowPrintPreviewDialog()
        Attesa(150)
        ' After the preview call and a 150 wait through Attesa, SendWait sends Alt+L to whichever
        ' window has the focus.
        SendKeys.SendWait("%(L)")
    End Sub

#End Region

#Region " Aggiorna tabelle di spedizione e ricezione "

    ''' <summary>
    ''' A click is ignored while TabelleInCaricamento is set. Every click reloads all three tables,
    ''' whichever grid is shown.
    ''' </summary>
    Private Sub CmdAggiornaSpedizioni_Click(sender As Object, e As EventArgs) Handles CmdAggiornaSpedizioni.Click

        If TabelleInCaricamento Then Exit Sub
        Try
            ' These locals hide the fields of the same name. They hold -1 for an empty grid, the
            ' selection also for a grid with no selected row. They are copied to the fields only
            ' when the reload goes to the background worker.
            Dim PrimaRiga As Integer = -1
            If GridFE1.Rows.Count > 0 Then PrimaRiga = GridFE1.FirstDisplayedScrollingRowIndex
            Dim RigaSelezionata As Integer = -1
            If GridFE1.SelectedRows.Count > 0 Then RigaSelezionata = GridFE1.SelectedRows(0).Index

            SfondoBloccato(Me, True, 0, "Reset filtri e ricarica dati della griglia")
            Debug.LOG("Aggiornamento dei dati della grid di spedizione richiesto dall'operatore")

            '   Aggiorno sempre le tabelle dei log, delle fatture e dei files allegati
            LogFE = CaricaDataView(TabelleFE.FAT_ELLOG, 0, 0, 0, Nothing, True)
            HeaderFE = CaricaDataView(TabelleFE.FAT_EL, 0, 0, -1, Nothing, True)
            DocumentiFE = CaricaDataView(TabelleFE.FAT_ARCARR, 0, 0, -1, Nothing, True)

            Application.DoEvents()

            ' The log view is narrowed to the selected company and tipo_file 0. The receiving
            ' handler uses tipo_file 1.
            LogFE.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND tipo_file = 0"

            ' The grid rows come from a copy of HeaderFE filtered by company, plus a date floor
            ' when CmdSoglia.Tag is not 0.
            GRows1 = New DataView(HeaderFE.ToTable())
            If CmdSoglia.Tag = 0 Then
                GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
            Else
                ' TlpSoglia.Tag gives the number of months to go back from today. Example: Tag 3
                ' keeps only rows whose datafe is strictly after the date three months before
                ' today. The date is written as a #yyyy-MM-dd# literal for the RowFilter
                ' expression.
                Dim d As Date = Convert.ToDateTime(DateAdd(DateInterval.Month, CDbl(-TlpSoglia.Tag), Now.Date))
                GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & d.ToString("yyyy-MM-dd") & "#"
            End If
            ' Label10.Tag holds a template in which "?" is replaced with the filtered row count.
            Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows1.Count))

            GLogs1 = New DataView(LogFE.ToTable)
            GLogs1.Sort = "ditta ASC, tipo_file ASC, id DESC"

            GridFE1.Rows.Clear()
            ' The grid gets as many empty rows as the view holds. Rows.Add with a count of 0 is
            ' skipped.
            If GRows1.Count > 0 Then GridFE1.Rows.Add(GRows1.Count)
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            GridFE1.Focus()

            CaricaClienti(CInt(CboAzienda.SelectedItem.Value))

            ' When HeaderFE holds exactly 100 rows, the reload continues on the background worker
            ' and the saved position is restored there rather than here.
            If HeaderFE.Count = 100 Then
                BkwCaricaTabelle.CancelAsync()
                ' RunWorkerAsync throws while the worker is busy, so a running load is cancelled
                ' and awaited. The loop pumps messages because the worker's completion is
                ' delivered on the UI thread.
                While BkwCaricaTabelle.IsBusy
                    Application.DoEvents()
                End While
                ' Filters are reset through the same handler as the reset button before the worker
                ' starts. The saved positions are then copied into the form fields for the worker
                ' path to use.
                ComandiPanel_Click(CmdReset1, EventArgs.Empty)
                Me.PrimaRiga = PrimaRiga
                Me.RigaSelezionata = RigaSelezionata
                BkwCaricaTabelle.RunWorkerAsync({"Spedizione", CboAzienda.SelectedItem.Value.ToString})
                Exit Sub
            End If

            ' Each saved index is applied only if it still lies within the rebuilt grid, so a
            ' shorter reload or a -1 leaves that part unchanged.
            If RigaSelezionata >= 0 AndAlso RigaSelezionata < GridFE1.Rows.Count Then GridFE1.Rows(RigaSelezionata).Selected = True
            If PrimaRiga >= 0 AndAlso PrimaRiga < GridFE1.Rows.Count Then GridFE1.FirstDisplayedScrollingRowIndex = PrimaRiga

        Catch ex As Exception
            Debug.LOG("ERRORE CmdAggiornaSpedizioni_Click -" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the sending reload for GridFE2. It builds GRows2 from DocumentiFE, loads suppliers,
    ''' checks DocumentiFE for the 100-row case, resets through CmdReset2 and starts the worker with
    ''' "Ricezione".
    ''' </summary>
    Private Sub CmdAggiornaRicezioni_Click(sender As Object, e As EventArgs) Handles CmdAggiornaRicezioni.Click

        If TabelleInCaricamento Then Exit Sub
        Try
            Dim PrimaRiga As Integer = -1
            If GridFE2.Rows.Count > 0 Then PrimaRiga = GridFE2.FirstDisplayedScrollingRowIndex
            Dim RigaSelezionata As Integer = -1
            If GridFE2.SelectedRows.Count > 0 Then RigaSelezionata = GridFE2.SelectedRows(0).Index

            SfondoBloccato(Me, True, 0, "Reset filtri e ricarica dati della griglia")
            Debug.LOG("Aggiornamento dei dati della grid di spedizione richiesto dall'operatore")

            '   Aggiorno sempre le tabelle dei log, delle fatture e dei files allegati
            LogFE = CaricaDataView(TabelleFE.FAT_ELLOG, 0, 0, 0, Nothing, True)
            HeaderFE = CaricaDataView(TabelleFE.FAT_EL, 0, 0, -1, Nothing, True)
            DocumentiFE = CaricaDataView(TabelleFE.FAT_ARCARR, 0, 0, -1, Nothing, True)

            Application.DoEvents()

            ' Receiving grids show the tipo_file 1 log entries.
            LogFE.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND tipo_file = 1"

            GRows2 = New DataView(DocumentiFE.ToTable())
            If CmdSoglia.Tag = 0 Then
                GRows2.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
            Else
                Dim d As Date = Convert.ToDateTime(DateAdd(DateInterval.Month, CDbl(-TlpSoglia.Tag), Now.Date))
                GRows2.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & d.ToString("yyyy-MM-dd") & "#"
            End If
            Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows2.Count))

            GLogs2 = New DataView(LogFE.ToTable)
            GLogs2.Sort = "ditta ASC, tipo_file ASC, id DESC"

            GridFE2.Rows.Clear()
            If GRows2.Count > 0 Then GridFE2.Rows.Add(GRows2.Count)
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            GridFE2.Focus()

            CaricaFornitori(CInt(CboAzienda.SelectedItem.Value))

            If DocumentiFE.Count = 100 Then
                BkwCaricaTabelle.CancelAsync()
                While BkwCaricaTabelle.IsBusy
                    Application.DoEvents()
                End While
                ComandiPanel_Click(CmdReset2, EventArgs.Empty)
                Me.PrimaRiga = PrimaRiga
                Me.RigaSelezionata = RigaSelezionata
                BkwCaricaTabelle.RunWorkerAsync({"Ricezione", CboAzienda.SelectedItem.Value.ToString})
                Exit Sub
            End If

            If RigaSelezionata >= 0 AndAlso RigaSelezionata < GridFE2.Rows.Count Then GridFE2.Rows(RigaSelezionata).Selected = True
            If PrimaRiga >= 0 AndAlso PrimaRiga < GridFE2.Rows.Count Then GridFE2.FirstDisplayedScrollingRowIndex = PrimaRiga

        Catch ex As Exception
            Debug.LOG("ERRORE CmdAggiornaRicezioni_Click -" & ex.Message)
        End Try

    End Sub

#End Region

#Region " Gestione delle spedizioni "

    ''' <summary>
    ''' Every command except import needs at least one entry in IDSelezionati. Otherwise a warning
    ''' is shown and focus returns to GridFE1.
    ''' </summary>
    Private Sub CmdXML_Click(sender As Object, e As EventArgs) Handles CmdInviaXML.Click, CmdGeneraXML.Click, CmdImportaXML.Click, CmdInviaDocumenti1.Click, CmdInviaDocumenti2.Click

        If sender IsNot CmdImportaXML AndAlso IDSelezionati.Count = 0 Then
            MessageBox("Selezionare almeno un documento", Me, 2000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
            GridFE1.Focus()
            Exit Sub
        End If

        ' Select Case True picks the branch by button identity. Both CmdInviaDocumenti buttons
        ' fall into Case Else.
        Select Case True
            Case sender Is CmdGeneraXML
                GeneraFileXML(0)
            Case sender Is CmdInviaXML
                InviaFileXML(0)
            Case sender Is CmdImportaXML
                ImportFilesXML()
                GridFE2.Focus()
            Case Else
                InoltraDocumenti()
        End Select

    End Sub

#End Region

#Region " Pannello filtri email "

    ''' <summary>
    ''' Opens the email filter panel over SplitContainerMain.Panel2 and disables the current tab
    ''' page until the panel is closed.
    ''' </summary>
    Private Sub MenuFiltroPosta_Click(sender As Object, e As EventArgs) Handles MenuFiltroPosta.Click

        PanelFiltriEmail.Parent = SplitContainerMain.Panel2

        TabControlMain.SelectedTab.Enabled = False

        DtpDa3.Value = Now.Date
        DtpA3.Value = Now.Date

        RbtFiltroEmail1.Checked = False
        RbtFiltroEmail2.Checked = False

        Label52.Visible = False
        Label53.Visible = False
        DtpDa3.Enabled = False
        DtpA3.Enabled = False

        ' The two checkboxes start checked but disabled, and RbtFiltroEmail_CheckedChanged enables
        ' them once a filter type is chosen.
        ChkEsitiRicevuti.Enabled = False
        ChkDocumentiRicevuti.Enabled = False
        ChkEsitiRicevuti.Checked = True
        ChkDocumentiRicevuti.Checked = True

        ' The panel is centred horizontally on the tab control and vertically on the form, raised
        ' by one menu height.
        PanelFiltriEmail.Location = New Point((TabControlMain.Width - PanelFiltriEmail.Width) \ 2, (Me.Height - PanelFiltriEmail.Height) \ 2 - SystemInformation.MenuHeight)
        ' Clearing the tag means no filter has been confirmed yet. A cancel leaves it empty.
        CmdOK4.Tag = Nothing
        PanelFiltriEmail.Visible = True
        PanelFiltriEmail.BringToFront()

        ' Enter then triggers CmdOK4 and Esc triggers CmdAnnulla4 while the panel is open.
        Me.AcceptButton = CmdOK4
        CancelButton = CmdAnnulla4

    End Sub

    ''' <summary>
    ''' Shared by both radio buttons. The branch is chosen by sender rather than by Checked.
    ''' RbtFiltroEmail1 uses a single start date, while RbtFiltroEmail2 also enables the end date
    ''' and its label. The label text comes from the button's Tag.
    ''' </summary>
    Private Sub RbtFiltroEmail_CheckedChanged(sender As Object, e As EventArgs) Handles RbtFiltroEmail2.CheckedChanged, RbtFiltroEmail1.CheckedChanged

        Label52.Visible = True
        DtpDa3.Enabled = True
        ChkEsitiRicevuti.Enabled = True
        ChkDocumentiRicevuti.Enabled = True
        If sender Is RbtFiltroEmail1 Then
            DtpA3.Enabled = False
            Label52.Text = CStr(RbtFiltroEmail1.Tag)
            Label53.Visible = False
        End If
        If sender Is RbtFiltroEmail2 Then
            DtpA3.Enabled = True
            Label52.Text = CStr(RbtFiltroEmail2.Tag)
            Label53.Visible = True
        End If

        DtpDa3.Focus()

    End Sub

    ''' <summary>
    ''' OK with no filter type chosen keeps the panel open. Both OK and cancel end by hiding the
    ''' panel, re-enabling the tab page and focusing the grid of the selected tab.
    ''' </summary>
    Private Sub CmdFiltroEmail_Click(sender As Object, e As EventArgs) Handles CmdOK4.Click, CmdAnnulla4.Click

        If sender Is CmdOK4 Then
            If Not (RbtFiltroEmail1.Checked = True Or RbtFiltroEmail2.Checked = True) Then
                MessageBox("Non è stato selezionato nessun filtro!", Me, 2000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
                RbtFiltroEmail1.Focus()
                Exit Sub
            End If

            ' A range whose two dates compare equal is treated as a single date. Example: two
            ' equal dates set Tag 1, and any other range sets Tag 2.
            If RbtFiltroEmail2.Checked AndAlso Date.Compare(DtpDa3.Value, DtpA3.Value) = 0 Then
                CmdOK4.Tag = 1
            Else
                CmdOK4.Tag = IIf(RbtFiltroEmail1.Checked, 1, 2)
            End If

            PanelFiltriEmail.Visible = False
            ' The panel is hidden and repainted before EsitiXML_Click runs with CmdOK4 as sender,
            ' so it can read the chosen mode from CmdOK4.Tag.
            Application.DoEvents()
            EsitiXML_Click(CmdOK4, e)
        End If

        PanelFiltriEmail.Visible = False
        TabControlMain.SelectedTab.Enabled = True
        If TabControlMain.SelectedTab Is TabSpedizione Then
            GridFE1.Focus()
        Else
            GridFE2.Focus()
        End If

    End Sub

#End Region

End Class
