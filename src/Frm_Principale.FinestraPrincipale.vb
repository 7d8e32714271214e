' Drives part of the main form: it paints the grid headers, loads more grid rows in the background
' when scrolling reaches the end, shows a printable preview of a grid, runs the PDF viewer toolbar
' and fills the protocol, company and customer lists. The print path copies the grid's text
' columns into a DataTable and writes it as XML. That XML goes through an XSL sheet into an HTML
' file under Archivio_XSL, and the HTML is turned into a PDF with Spire.Pdf on a separate STA
' thread. After each new document is loaded, ResetVisualizzazionePDF must run so the toolbar, page
' box and zoom match its page count. Form-level state such as TabelleInCaricamento, ZoomPercPDF
' and CaricaListView links these handlers.
Imports FatEl.Modulo_Generale
Imports System.Threading
Imports System.Xml
Imports System.IO
Imports Spire.Pdf
Imports System.Drawing.Text
Imports Spire.PdfViewer.Forms
Imports Spire.Pdf.Texts
Imports Spire.Pdf.HtmlConverter
Imports System.Text
Imports System.ComponentModel.Design
Imports System.Net.Security
Imports MailKit.Security
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Net.Mail

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "Finestra principale"

    ''' <summary>
    ''' Paints a 4-pixel strip in the header background colour over the right edge of the
    ''' "nomefilexlm" header cell, hiding the divider there. Row index -1 makes
    ''' GetCellDisplayRectangle return the header cell. For a cell at X=100 with width 80, the strip
    ''' covers X=178 to 181. Y+1 and Height-2 keep the top and bottom border lines visible.
    ''' </summary>
    Private Sub Grids_Paint(sender As Object, e As PaintEventArgs) Handles GridFE1.Paint, GridFE2.Paint
        Dim Colonna As Integer = sender.Columns("nomefilexlm").Index
        Dim GridColor As Color = sender.ColumnHeadersDefaultCellStyle.BackColor
        Dim Cell As Rectangle = sender.GetCellDisplayRectangle(Colonna, -1, True)
        ' With header visual styles on, the grid ignores ColumnHeadersDefaultCellStyle, so the
        ' header would not match the strip colour read above.
        sender.EnableHeadersVisualStyles = False ' Disabilita lo stile di visualizzazione predefinito nel controllo DataGridView
        Cell.X += Cell.Width - 2
        Cell.Y += 1
        Cell.Width = 4
        Cell.Height -= 2
        Using Pennello As New SolidBrush(GridColor)
            e.Graphics.FillRectangle(Pennello, Cell)
        End Using
    End Sub

    Private Sub Grids_Scroll(sender As Object, e As ScrollEventArgs) Handles GridFE1.Scroll, GridFE2.Scroll
        ' Outside a load, the current row and the first displayed row are saved in form fields. An
        ' empty grid is skipped because CurrentRow would be Nothing.
        If Not TabelleInCaricamento Then
            If sender.RowCount > 0 Then
                RigaSelezionata = sender.CurrentRow.Index
                PrimaRiga = sender.FirstDisplayedScrollingRowIndex
            End If
        End If
        ' During a load, index RowCount is one past the last row, so a True result means the user
        ' has scrolled to the bottom and more rows are wanted.
        If TabelleInCaricamento AndAlso RowIsVisible(sender, sender.RowCount) Then
            BkwCaricaGrid.CancelAsync()
            ' CancelAsync sets CancellationPending at once, so if the worker is still busy the
            ' handler returns here. The worker is restarted only when it was already idle.
            Do While BkwCaricaGrid.IsBusy
                If BkwCaricaGrid.CancellationPending Then Exit Sub
                Application.DoEvents()
            Loop
            ' The worker receives the direction name for the grid and the selected company value.
            BkwCaricaGrid.RunWorkerAsync({If(sender Is GridFE1, "Spedizione", "Ricezione"), CboAzienda.SelectedItem.Value.ToString})
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the filtered view, the full view and the grid all have the same count,
    ''' meaning nothing is left to load. Otherwise it tests RowIndex against an inclusive range. For
    ''' example, if the first displayed row is 40 and 20 rows are shown, the range is 40 to 60, so
    ''' RowCount 60 gives True.
    ''' </summary>
    Private Function RowIsVisible(GridFE As DataGridView, RowIndex As Integer) As Boolean
        ' IIf evaluates both branches and returns Object, which is then converted to DataView.
        Dim Nascondi As DataView = IIf(GridFE Is GridFE1, HeaderFE, DocumentiFE)
        Dim Totale As DataView = IIf(GridFE Is GridFE1, GRows1, GRows2)
        Dim Result As Boolean
        If (Nascondi.Count = Totale.Count) AndAlso (GridFE.RowCount = Totale.Count) Then
            Result = False
        Else
            Dim FirstVisibleRowIndex = GridFE.FirstDisplayedCell.RowIndex
            Dim LastVisibleRowIndex = FirstVisibleRowIndex + GridFE.DisplayedRowCount(True)
            Result = RowIndex >= FirstVisibleRowIndex AndAlso
                     RowIndex <= LastVisibleRowIndex
        End If
        RowIsVisible = Result
    End Function

    ''' <summary>
    ''' Builds a string-only copy of the grid and shows it as XML, as HTML through XSL, and as PDF.
    ''' Any exception is only logged, and the preview is left as it was.
    ''' </summary>
    Private Sub CmdStampaGridFE_Click(sender As Object, e As EventArgs) Handles CmdStampaSpedizione.Click, CmdStampaRicezione.Click
        Dim NomeTabella As String = IIf(sender Is CmdStampaSpedizione, "GridSpedizione", "GridRicezione")
        Dim TabGrid As New DataTable(NomeTabella)
        Dim GridFE As DataGridView = IIf(sender Is CmdStampaSpedizione, GridFE1, GridFE2)
        Dim Colonne As Integer
        Try
            ' Aggiunge le colonne al datatable
            If GridFE.RowCount = 0 Then Exit Sub
            ' Only text-box columns with header text are copied. Checkbox, image and unnamed
            ' columns are left out.
            For Each Column As DataGridViewColumn In GridFE.Columns
                If Column.HeaderText <> "" Then
                    If Column.GetType Is GetType(DataGridViewTextBoxColumn) Then
                        TabGrid.Columns.Add(Column.Name, GetType(String))
                    End If
                End If
            Next
            For Each Row As DataGridViewRow In GridFE.Rows
                ' Colonne is the target column position in TabGrid. It moves forward only for
                ' copied cells, so row cells and table columns stay aligned because both loops
                ' follow the grid's column order.
                Colonne = 0
                TabGrid.Rows.Add()
                For Each Cell As DataGridViewCell In Row.Cells
                    If Cell.OwningColumn.HeaderText <> "" Then
                        If Cell.OwningColumn.GetType Is GetType(DataGridViewTextBoxColumn) Then
                            TabGrid.Rows(TabGrid.Rows.Count - 1)(Colonne) = Cell.Value.ToString
                            Colonne += 1
                        End If
                    End If
                Next
            Next
            ' Carica il XML in XSLViewer
            Using strWriter As New StringWriter()
                ' WriteXml uses the table name ("GridSpedizione" or "GridRicezione") as the
                ' element name for each row, and gridFormat.xsl works on that XML.
                TabGrid.WriteXml(strWriter)
                TabXSL.Text = "Stampa tabella"
                CmdStampa.Parent = XSLViewer
                CmdStampa.Left = (XSLViewer.Width - (CmdStampa.Width + SystemInformation.VerticalScrollBarWidth + 10))
                ShowTabPagePreview(TabPDF, True)
                ShowTabPagePreview(TabXML, False)
                Dim Height As Integer = TabSpedizione.Height
                Dim Width As Integer = TabSpedizione.Width - 2
                Dim ProcessName As Integer = Process.GetCurrentProcess.Id
                Dim FatturaXML = New Classe_FatturaXML
                Using reader As StringReader = New StringReader("String")
                    ' The process Id is put into the file name so that several running instances
                    ' do not write to the same HTML file.
                    Dim HTMLFile = "Tempfile_" & Process.GetCurrentProcess.Id.ToString & ".html"
                    ' An XML declaration is added in front, and line breaks are removed before the
                    ' text is passed to the XML viewer and the XSL conversion.
                    Dim XML As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & strWriter.ToString.Replace(Environment.NewLine, "")
                    XmlViewer.DataString = XML
                    Dim LettoreXML As XmlReader = XmlReader.Create(New StringReader(XML))
                    ' Writes the HTML file that the browser tab then opens and that HtmlToPdf
                    ' reads from the same folder.
                    FatturaXML.ConvertXML_XSL("gridFormat.xsl", LettoreXML, HTMLFile)
                    XSLViewer.Navigate(New Uri(Application.StartupPath & "\Archivio_XSL\" & HTMLFile))
                    XSLViewer.Refresh()
                    PDFDocumentViewer.LoadFromStream(HtmlToPdf(Application.StartupPath & "\Archivio_XSL\" & HTMLFile))
                    ' The toolbar is reset to the page count of the document just loaded.
                    ResetVisualizzazionePDF(PDFDocumentViewer.PageCount)
                End Using
                ' The PDF viewer is sized to its tab minus the toolbar row. The preview panel then
                ' covers the Spedizione tab area, and the close button is placed at its top-right
                ' corner.
                PDFDocumentViewer.Height = TabPDF.Height - (TlpPDF.Height + 4)
                PanelXML.Bounds = New Rectangle(0, 0, Width, Height)
                PanelXML.Visible = True
                PanelXML.BringToFront()
                SplitContainer1.Panel2Collapsed = True
                CmdChiudiAnteprima.Parent = PanelXML
                CmdChiudiAnteprima.Left = (PanelXML.Width - (CmdChiudiAnteprima.Width + 2))
                CmdChiudiAnteprima.Anchor = (AnchorStyles.Top Or AnchorStyles.Right)
                CmdChiudiAnteprima.BringToFront()
                XmlViewer.Focus()
                FatturaXML = Nothing
            End Using
            TabGrid = Nothing
        Catch ex As Exception
            Debug.LOG("ERRORE CmdStampaGridFE_Click " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter holds the path of an HTML file. The HTML is rendered into a new A4 PdfDocument
    ''' and returned as an in-memory PDF stream.
    ''' </summary>
    Private Function HtmlToPdf(FilePDF As String) As Stream
        Dim htmlText As String = File.ReadAllText(FilePDF)
        Dim layoutFormat = New PdfHtmlLayoutFormat()
        Dim NewStream = New MemoryStream()
        Dim pageSettings = New PdfPageSettings()
        Dim pdf = New PdfDocument()
        ' The lambda captures pageSettings and layoutFormat, so the values set below before Start
        ' are the ones used in the conversion.
        Dim ThreadPdf = New Thread(Sub()
                                       ' Converts layout elements such as DIV to PDF page (SPIRE.PDF only)
                                       pdf.LoadFromHTML(htmlText, False, pageSettings, layoutFormat)
                                   End Sub)
        pageSettings.Size = PdfPageSize.A4
        layoutFormat.IsWaiting = False
        ' The conversion runs on its own thread set to STA, and Join blocks the caller until it is
        ' done, so SaveToStream always sees the finished document.
        ThreadPdf.SetApartmentState(ApartmentState.STA)
        ThreadPdf.Start()
        ThreadPdf.Join()
        pdf.SaveToStream(NewStream, FileFormat.PDF)
        Return NewStream
    End Function

#End Region

#Region "Comandi PDF"
    ''' <summary>
    ''' Select Case True with "Case Is =" runs the first branch whose sender test is True.
    ''' Navigation branches also write the page number into TxtPaginaPDF. Its TextChanged handler
    ''' then finds the viewer already on that page and does not jump again.
    ''' </summary>
    Private Sub ComandiPDF_Click(sender As Object, e As EventArgs) Handles CmdPDF1.Click, CmdPDF2.Click, CmdPDF3.Click,
        CmdPDF4.Click, CmdPDF5.Click, CmdPDF6.Click, CmdPDF7.Click, CmdPDF8.Click, CmdPDF9.Click, CmdPDF10.Click,
        CmdPDF11.Click, CmdPDF12.Click

        Dim Pagina As Integer = PDFDocumentViewer.CurrentPageNumber
        Dim Pagine As Integer = PDFDocumentViewer.PageCount

        With PDFDocumentViewer
            Select Case True
                Case Is = sender Is CmdPDF1
                    ' stampa
                    If (PrintXML.ShowDialog(PDFDocumentViewer) = Windows.Forms.DialogResult.OK) Then
                        .PrintSettings.PrinterName = PrintXML.PrinterSettings.PrinterName
                        .PrintDoc()
                    End If

                Case Is = sender Is CmdPDF2
                    'pag. inizio
                    If Pagina > 1 Then
                        .GoToFirstPage()
                        ' The Tag of TxtPaginaPDF holds the text for the first page.
                        TxtPaginaPDF.Text = TxtPaginaPDF.Tag
                    End If

                Case Is = sender Is CmdPDF3
                    'pag precedente
                    If Pagina > 1 And Pagina <= Pagine Then
                        .GoToPreviousPage()
                        TxtPaginaPDF.Text = (Val(TxtPaginaPDF.Text) - 1).ToString
                    End If
                Case Is = sender Is CmdPDF4
                    'pag. successiva
                    If Pagina >= 1 And Pagina < Pagine Then
                        .GoToNextPage()
                        TxtPaginaPDF.Text = (Val(TxtPaginaPDF.Text) + 1).ToString
                    End If
                Case Is = sender Is CmdPDF5
                    'pag. finale
                    If Pagina < Pagine Then
                        .GoToLastPage()
                        TxtPaginaPDF.Text = Pagine.ToString
                    End If
                Case Is = sender Is CmdPDF6
                    ' ruota pag.
                    .Rotate(Convert.ToInt16(CmdPDF6.Tag))
                    .Focus()
                Case Is = sender Is CmdPDF7
                    '+zoom
                    ZoomPercPDF += 5
                    .ZoomTo(ZoomPercPDF)
                Case Is = sender Is CmdPDF8
                    '-zoom
                    ZoomPercPDF -= 5
                    .ZoomTo(ZoomPercPDF)
                Case Is = sender Is CmdPDF9
                    .ZoomTo(ZoomMode.FitHeight) 'fit page
                    ' After a fit mode, the real zoom factor is read back so +/- continue from it.
                    ' A factor of 0.85 gives 85, and the next +zoom gives 90.
                    ZoomPercPDF = 100 * .ZoomFator
                    .Focus()
                Case Is = sender Is CmdPDF10
                    .ZoomTo(ZoomMode.FitWidth) 'fit width
                    ZoomPercPDF = 100 * .ZoomFator
                    .Focus()
                Case Is = sender Is CmdPDF11
                    .ZoomTo(ZoomMode.FitSize) 'fit zoom 100%
                    ZoomPercPDF = 100 * .ZoomFator
                    .Focus()
                Case Is = sender Is CmdPDF12
                    ' The Tag works as a toggle: 0 means the hand tool is off and 1 means it is
                    ' on. The tooltip text and background colour follow it.
                    If CmdPDF12.Tag = 0 Then
                        .EnableHandTool()
                        CmdPDF12.BackColor = Color.FromArgb(255, 255, 192)
                        ToolTip.SetToolTip(sender, Sep14.Tag & " (Attivo)")
                        CmdPDF12.Tag = 1
                    Else
                        .EscapeHandTool()
                        CmdPDF12.BackColor = CmdPDF11.BackColor
                        ToolTip.SetToolTip(sender, Sep14.Tag & " (Non attivo)")
                        CmdPDF12.Tag = 0
                    End If
                    .Focus()
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Keeps the page box in range. A value above the page count becomes the last page. Zero, or
    ''' text that Val reads as 0, becomes the Tag value. Each correction fires this handler again,
    ''' and that pass navigates. With 3 pages, typing 7 sets "3", and the second pass goes to page
    ''' 3.
    ''' </summary>
    Private Sub TxtPaginaPDF_TextChanged(sender As Object, e As EventArgs) Handles TxtPaginaPDF.TextChanged
        Dim Pagine As Integer = PDFDocumentViewer.PageCount
        Dim Pagina As Integer = PDFDocumentViewer.CurrentPageNumber
        If Val(TxtPaginaPDF.Text) > Pagine Then TxtPaginaPDF.Text = Pagine.ToString
        If Val(TxtPaginaPDF.Text) = 0 Then TxtPaginaPDF.Text = TxtPaginaPDF.Tag
        If Pagina <> Val(TxtPaginaPDF.Text) Then
            PDFDocumentViewer.GoToPage(Val(TxtPaginaPDF.Text))
            PDFDocumentViewer.Focus()
        End If
    End Sub

    Private Sub TxtCercaPDF_TextChanged(sender As Object, e As EventArgs) Handles TxtCercaPDF.TextChanged
        ' The search runs on every keystroke and highlights matches in yellow with alpha 120, so
        ' the text underneath stays readable.
        PDFDocumentViewer.SearchText(TxtCercaPDF.Text, Color.FromArgb(120, Color.Yellow), True)
    End Sub

    Private Sub CmdCancellaTesto_Click(sender As Object, e As EventArgs) Handles CmdCancellaTesto.Click
        TxtCercaPDF.Clear()
        TxtCercaPDF.Focus()
    End Sub

    ''' <summary>
    ''' Focus moves to the viewer of the selected tab. The PDF viewer is also refreshed so it
    ''' repaints after being hidden.
    ''' </summary>
    Private Sub TabAnteprima_Click(sender As Object, e As EventArgs) Handles TabAnteprima.Click
        Select Case True
            Case Is = TabAnteprima.SelectedTab Is TabXML
                XmlViewer.Focus()
            Case Is = TabAnteprima.SelectedTab Is TabPDF
                PDFDocumentViewer.Refresh()
                PDFDocumentViewer.Focus()
            Case Is = TabAnteprima.SelectedTab Is TabXSL
                XSLViewer.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Returns the PDF toolbar to a known state for a newly loaded document. Page navigation is
    ''' enabled only when there is more than one page.
    ''' </summary>
    Private Sub ResetVisualizzazionePDF(PagineDocumento As Integer)
        CmdPDF2.Enabled = IIf(PagineDocumento > 1, True, False)
        CmdPDF3.Enabled = IIf(PagineDocumento > 1, True, False)
        CmdPDF4.Enabled = IIf(PagineDocumento > 1, True, False)
        CmdPDF5.Enabled = IIf(PagineDocumento > 1, True, False)
        TxtPaginaPDF.Text = TxtPaginaPDF.Tag
        TxtCercaPDF.Clear()
        TxtPaginaPDF.Enabled = IIf(PagineDocumento > 1, True, False)
        ' The "?" in Label33.Tag is replaced by the page count, so for 5 pages the label shows 5
        ' where the "?" was.
        Label33.Text = Label33.Tag.Replace("?", PagineDocumento.ToString)
        CmdPDF12.BackColor = CmdPDF11.BackColor
        CmdPDF12.Tag = 0
        ToolTip.SetToolTip(CmdPDF12, Sep14.Tag & " (Non attivo)")
        PDFDocumentViewer.Rotate(0)
        PDFDocumentViewer.EscapeHandTool()
        PDFDocumentViewer.ZoomTo(ZoomMode.FitHeight)
        ' ZoomPercPDF is synchronised with the fit-height zoom so the +/- buttons start from the
        ' zoom actually shown.
        ZoomPercPDF = 100 * PDFDocumentViewer.ZoomFator
    End Sub

    Private Sub TabConfigurazione_Click(sender As Object, e As EventArgs) Handles TabConfigurazione.Click
        CmdEsci3.BringToFront()
    End Sub

#End Region

#Region "Comandi View Config"

    ''' <summary>
    ''' Each protocol item stores its display text, its index value, a mail host and a port.
    ''' </summary>
    Private Sub CaricaComboProtocolli()
        CboProtocollo.Items.Clear()
        CboProtocollo.ValueMember = "Value"
        CboProtocollo.DisplayMember = "Text"
        CboProtocollo.DropDownWidth = CboProtocollo.Width - (SystemInformation.VerticalScrollBarWidth * 2)
        CboProtocollo.Items.Add(New ItemList("Ricezione tramite POP3", 0, "pop3s.pec.aruba.it", 995))
        CboProtocollo.Items.Add(New ItemList("Ricezione tramite IMAP", 1, "imaps.pec.aruba.it", 993))
    End Sub

    ''' <summary>
    ''' Fills both company lists from CaricaAziende in key order. CboAziende also gets a first entry
    ''' with value 0 for the custom configuration.
    ''' </summary>
    Private Sub CaricaComboAziende()
        Try
            CboAzienda.Items.Clear()
            CboAzienda.Items.Clear()
            CboAziende.Items.Clear()
            CboAzienda.ValueMember = "Value"
            CboAziende.ValueMember = "Value"
            CboAzienda.DisplayMember = "Text"
            CboAziende.DisplayMember = "Text"
            CboAzienda.DropDownWidth = CboAzienda.Width - (SystemInformation.VerticalScrollBarWidth * 2)
            CboAziende.DropDownWidth = CboAziende.Width - (SystemInformation.VerticalScrollBarWidth * 2)
            CboAziende.Items.Add(New ItemList("CONFIGURAZIONE PERSONALIZZATA", 0, "", 0))
            DatiAziende = CaricaAziende()
            Dim Aziende = DatiAziende.Keys
            ' The dictionary keys are copied to an array and sorted as strings, so the order is by
            ' code text, not by number.
            Dim resultArray(DatiAziende.Count - 1) As String
            Aziende.CopyTo(resultArray, 0)
            Array.Sort(resultArray)
            For Each Codice_ditta As String In resultArray
                Dim DescrizioneAzienda As String = DatiAziende(Codice_ditta)("Denominazione_tras").Trim
                ' When Denominazione_tras is empty, the name is built from title, surname and
                ' first name.
                If DescrizioneAzienda = "" Then DescrizioneAzienda = DatiAziende(Codice_ditta)("Titolo_tras").Trim & " " & DatiAziende(Codice_ditta)("Cognome_tras").Trim & " " & DatiAziende(Codice_ditta)("Nome_tras").Trim
                ' The numeric company code comes from the key after its first two characters. A
                ' key ending in "012" gives 12, shown as "12 - " plus the name.
                Dim IntAziende As Integer = Val(Codice_ditta.Substring(2))
                CboAzienda.Items.Add(New ItemList(IntAziende.ToString & " - " & DescrizioneAzienda, IntAziende, "", 0))
                CboAziende.Items.Add(New ItemList(IntAziende.ToString & " - " & DescrizioneAzienda, IntAziende, "", 0))
            Next
            ' If no parameters are loaded, the custom-configuration flag is read from the ini
            ' file. Otherwise it comes from parameter 3. When the flag is True, the custom entry
            ' is selected.
            If Parametri.Count = 0 Then
                If Convert.ToBoolean(IniFile.IniRead("Parametri Email", "Configurazione personalizzata", "False", False)) Then
                    CboAziende.SelectedIndex = 0
                End If
            Else
                If Convert.ToBoolean(LeggiParametro(3, False)) Then
                    CboAziende.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaComboAziende " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the customer list for one company, with "Tutti i clienti" first and selected.
    ''' CaricaListView blocks re-entry while loading, and an Azienda of 0 (Nothing for Integer)
    ''' stops at once.
    ''' </summary>
    Private Sub CaricaClienti(Azienda As Integer)
        If CaricaListView = True Then Exit Sub
        If Azienda = Nothing Then Exit Sub
        Try
            CaricaListView = True
            Panel4.Visible = True
            LsvClienti.Items.Clear()
            LsvClienti.Items.Add("Tutti i clienti")
            ' The customer records are loaded only once and then reused. Later calls just change
            ' the filter and sort on the same DataView.
            If ClientiFE Is Nothing Then ClientiFE = CaricaAnagrafiche(TabelleFE.FAT_EL, 0)
            ClientiFE.RowFilter = "ditta = " & Azienda.ToString
            ClientiFE.Sort = "Denominazione_dest, Titolo_dest, Cognome_dest, Nome_dest"
            For i As Integer = 0 To ClientiFE.Count - 1
                ' The display name is the company name, or else the trimmed title, surname and
                ' first name joined together.
                Dim Cliente As String = IIf(ClientiFE.Item(i)("Denominazione_dest").Trim = "", (ClientiFE.Item(i)("Titolo_dest").Trim & " " & ClientiFE.Item(i)("Cognome_dest").Trim & " " & ClientiFE.Item(i)("Nome_dest").Trim).Trim, ClientiFE.Item(i)("Denominazione_dest").Trim)
                ' The VAT number is used if present, otherwise the tax code. It is stored as the
                ' subitem and as the Tag.
                Dim CodiceFiscale As String = IIf(ClientiFE.Item(i)("pivadestinatario").Trim = "", ClientiFE.Item(i)("cfisdestinatario").Trim, ClientiFE.Item(i)("pivadestinatario").Trim)
                ' An exact, case-insensitive match on the item text skips customers whose name is
                ' already listed. Only the first in sort order is kept.
                If LsvClienti.FindItemWithText(Cliente, False, 0, False) Is Nothing Then
                    LsvClienti.Items.Add(Cliente)
                    LsvClienti.Items.Item(LsvClienti.Items.Count - 1).SubItems.Add(CodiceFiscale)
                    LsvClienti.Items.Item(LsvClienti.Items.Count - 1).Tag = CodiceFiscale
                End If
            Next
            LsvClienti.Items.Item(0).Selected = True
            LsvClienti.Items.Item(0).Checked = True
            Panel4.Visible = False
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaClienti " & ex.Message)
        End Try
        ' The flag is reset outside the Try, so an exception during loading does not leave the
        ' list blocked.
        CaricaListView = False
    End Sub

#End Region

End Class
