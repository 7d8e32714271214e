' Shows one electronic invoice in three tabs: a PDF attachment, the raw XML, and an HTML rendering
' produced by applying an XSL stylesheet to that XML. Each constructor loads the invoice's header
' row into HeaderFE, and the Shown handler does all the file lookup and viewer loading from that
' row behind a waiting overlay. The PDF toolbar buttons, page box and search box drive the Spire
' PDF viewer and keep the page box in step with it. Closing deletes the per-process HTML file that
' Shown created.
Imports System.ComponentModel
Imports System.IO
Imports Spire.PdfViewer.Forms

#Region "Imports"

#End Region

Public Class Frm_Visualizza

#Region "Variabili private"

    ''' <summary>
    ''' Header rows loaded for the company and document ids; Shown only loads the viewers when it
    ''' holds exactly one row.
    ''' </summary>
    Private HeaderFE As DataView
    ''' <summary>
    ''' Current PDF zoom in percent; it is 0 until Shown loads an attachment and sets it to 100.
    ''' </summary>
    Private ZoomPercPDF As Int32 = 0
    ''' <summary>
    ''' Tab pages that ShowTabPagePreview has taken out of TabAnteprima and not shown again.
    ''' </summary>
    Private HidePwTabPages As List(Of TabPage)

#End Region

#Region "Variabili pubbliche"

    Public Property IDAzienda As Int32 = 0
    Public Property IDDocumento As Int32 = 0
    Public Property GestioneSottoCartelle As Boolean = True

#End Region

#Region "Sub New"

    ''' <summary>
    ''' New standard
    ''' </summary>
    Sub New()
        InitializeComponent()

        ' This constructor leaves both id properties at their default of 0 when it loads HeaderFE,
        ' so any values set afterwards are not used in that query.
        HidePwTabPages = New List(Of TabPage)

        ' Carica la linea che si trova in DatagridFatture
        HeaderFE = CaricaDataView(TabelleFE.FAT_EL, Me.IDAzienda, Me.IDDocumento, -1, Nothing, False)
    End Sub

    ''' <summary>
    ''' Passare l'ultimo parametro a False se la gestione delle cartelle è senza sottocartelle (senza default)
    ''' </summary>
    ''' <param name="IDAzienda"></param>
    ''' <param name="IDDocumento"></param>
    ''' <param name="GestioneSottoCartelle"></param>
    Sub New(ByVal IDAzienda As Int32, ByVal IDDocumento As Int32, GestioneSottoCartelle As Boolean)
        InitializeComponent()

        ' The ids are stored before the query below; Shown later uses IDDocumento in its error
        ' message.
        Me.IDAzienda = IDAzienda
        Me.IDDocumento = IDDocumento
        Me.GestioneSottoCartelle = GestioneSottoCartelle

        HidePwTabPages = New List(Of TabPage)

        ' Carica la linea che si trova in DatagridFatture
        HeaderFE = CaricaDataView(TabelleFE.FAT_EL, IDAzienda, IDDocumento, -1, Nothing, False)
    End Sub

#End Region

#Region "Sub form"

    Private Sub Frm_Visualizza_Load(sender As Object, e As EventArgs) Handles Me.Load
        CmdCancellaTesto.Image = ResizeImage(My.Resources.Resources.ICS, CmdCancellaTesto.Width, CmdCancellaTesto.Height, True)
    End Sub

    Private Sub Frm_Visualizza_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            If HeaderFE.Count = 1 Then
                Dim NomeFileDaCercare As String

                ' Imposta la schermata di attesa e si carica il file XML
                SfondoBloccato(Me, True, 200, "Visualizzazione file XML in corso ...")

                ' The search starts from the shipping folder built from parameter 5, and the path
                ' is extended later with the year subfolder.
                Dim PathSpedizione As String = SetPercorso(LeggiParametro(5, False), Cartella.Spedizione)

                Dim di = New IO.DirectoryInfo(PathSpedizione)

                NomeFileDaCercare = HeaderFE(0)("nomefilexlm").Trim
                ' The folder is searched recursively for the stored file name, so the result holds
                ' zero or more matches and only the first one is used below.
                Dim ListaFile() As IO.FileInfo = di.GetFiles(NomeFileDaCercare, SearchOption.AllDirectories)
                ' The HTML file name includes the process id so that Closing can rebuild exactly
                ' the same name and delete it.
                Dim Temporaneo As String = "TempFile_" & Process.GetCurrentProcess.Id.ToString & ".html"
                Dim fe = New Classe_FatturaXML

                ' Inserito GetLength(0) > 0 perché ho capitato una cartella nella cartella per la rinomina... qualcuno ha fatto casino, bravo
                If ListaFile.GetLength(0) > 0 Then
                    ' A non-blank attachment name means the row's Attachment bytes hold a PDF,
                    ' which is loaded from memory and not from disk.
                    If HeaderFE(0)("NomeAttachment").Trim <> "" Then
                        Dim ByteArray() As Byte = HeaderFE(0)("Attachment")
                        PDFDocumentViewer.LoadFromStream(New System.IO.MemoryStream(ByteArray))

                        ' Deve essere messo Application.DoEvents e non Me.Refresh() altrimenti da problemi di visualizzazione
                        Application.DoEvents()

                        ' Starts the zoom counter at 100 so the +5 and -5 buttons step from a
                        ' known value.
                        ZoomPercPDF = 100

                        ' Page navigation is only enabled for documents with two or more pages.
                        CmdPDF2.Enabled = IIf(PDFDocumentViewer.PageCount > 1, True, False)
                        CmdPDF3.Enabled = IIf(PDFDocumentViewer.PageCount > 1, True, False)
                        CmdPDF4.Enabled = IIf(PDFDocumentViewer.PageCount > 1, True, False)
                        CmdPDF5.Enabled = IIf(PDFDocumentViewer.PageCount > 1, True, False)
                        TxtPaginaPDF.Enabled = IIf(PDFDocumentViewer.PageCount > 1, True, False)

                        ' Label1.Tag holds a template whose "?" is replaced by the page count; for
                        ' example, a 4-page PDF puts "4" in place of "?".
                        Label1.Text = Label1.Tag.Replace("?", PDFDocumentViewer.PageCount.ToString)
                        TxtPaginaPDF.Text = TxtPaginaPDF.Tag

                        ' Passing True shows the PDF tab followed by the XML tab; False shows only
                        ' the XML tab.
                        ShowTabPagePreview(TabPDF, True)
                    Else
                        ShowTabPagePreview(TabPDF, False)
                    End If

                    ' With subfolders on, the year from the row is added as a folder, for example
                    ' "...\2023\". Only the first match's name is joined to this path, not the
                    ' folder where the search found it.
                    PathSpedizione &= IIf(GestioneSottoCartelle, HeaderFE(0)("annoriferimento").Trim & "\", "")
                    If File.Exists(PathSpedizione & ListaFile(0).Name) Then File.Move(PathSpedizione & ListaFile(0).Name, PathSpedizione & ListaFile(0).Name)
                    XMLViewer.DataFilePath = PathSpedizione & ListaFile(0).Name

                    ' Eseguire una copia in quanto il file è bloccato da Windows in quanto messo come proprietà solo lettura
                    fe.ConvertXML_XSL("work_assosoftware.xsl", PathSpedizione & ListaFile(0).Name, Temporaneo)

                    Debug.LOG("Visualizzazione del file XML " & NomeFileDaCercare)
                    ' The XSL viewer shows the HTML file that the conversion above wrote under
                    ' Archivio_XSL next to the executable.
                    XSLViewer.Url = New Uri(Application.StartupPath & "\Archivio_XSL\" & Temporaneo)
                    ' Impostare XML così da caricare prima il browser, anche senza il file xml
                    XMLViewer.ViewMode = XmlViewer.VIEW_MODE.XML
                    XMLViewer.Focus()
                    fe = Nothing
                Else
                    ' The overlay is shown with a message and left to the final call after the Try
                    ' block to remove it.
                    SfondoBloccato(Me, True, 1000, "Il File XML non è stato generato")
                    Debug.LOG("Il File XML " & NomeFileDaCercare & " non è stato generato")
                End If

                Me.BringToFront()
            Else
                MessageBox("Il documento con id " & IDDocumento.ToString & " non ha riscontri sul database;" & Environment.NewLine & _
                           "Contattare l'assistenza tecnica per poter fare delle verifiche adeguate", Me, 5000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                Debug.LOG("L'id " & IDDocumento.ToString & " non ha riscontri sul database; errore che impone una serie di controlli!")
            End If
        Catch ex As Exception
            ' Il SfondoBloccato altrimenti non si "toglie"
        End Try

        ' This runs on every path out of the Try, including exceptions, so the overlay is always
        ' removed.
        SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
    End Sub

    Private Sub Frm_Visualizza_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The name is rebuilt with the same formula as in Shown, so both handlers refer to the
        ' same temporary file.
        Dim Temporaneo As String = "TempFile_" & Process.GetCurrentProcess.Id.ToString & ".html"
        File.Delete(Application.StartupPath & "\Archivio_XSL\" & Temporaneo)

        PDFDocumentViewer.CloseDocument()

    End Sub

#End Region

#Region "Sub menu"

    ''' <summary>
    ''' Stampa fattura xsl
    ''' </summary>
    Private Sub CmdStampa_Click(sender As Object, e As EventArgs) Handles CmdStampa.Click
        XSLViewer.ShowPrintPreviewDialog()
    End Sub

    ''' <summary>
    ''' Gestisce i pulsanti del visualizzatore PDF
    ''' </summary>
    Private Sub PulsantiPDF_Click(sender As Object, e As EventArgs) Handles CmdPDF1.Click,
        CmdPDF2.Click, CmdPDF3.Click, CmdPDF4.Click, CmdPDF5.Click, CmdPDF6.Click, CmdPDF7.Click, CmdPDF8.Click, CmdPDF9.Click, CmdPDF10.Click, CmdPDF11.Click, CmdPDF12.Click

        ' Both values are read before the page change, so the range checks below apply to the page
        ' shown when the button was clicked.
        Dim CurrentPage As Int32 = PDFDocumentViewer.CurrentPageNumber
        Dim TotPage As Int32 = PDFDocumentViewer.PageCount

        Select Case True
            Case sender Is CmdPDF1
                If PrintDialogXML.ShowDialog(PDFDocumentViewer) = DialogResult.OK Then
                    PDFDocumentViewer.PrintSettings.PrinterName = PrintDialogXML.PrinterSettings.PrinterName
                    PDFDocumentViewer.PrintDoc()
                End If
            Case sender Is CmdPDF2
                If CurrentPage > 1 Then
                    PDFDocumentViewer.GoToFirstPage()
                    TxtPaginaPDF.Text = TxtPaginaPDF.Tag
                End If
            Case sender Is CmdPDF3
                If CurrentPage > 1 And CurrentPage <= TotPage Then
                    PDFDocumentViewer.GoToPreviousPage()
                    ' Changing the text raises TxtPaginaPDF_TextChanged; the viewer is already on
                    ' that page, for example 3 to 2, so the handler sees 2 = 2 and does not move
                    ' again.
                    TxtPaginaPDF.Text = (Val(TxtPaginaPDF.Text) - 1).ToString
                End If
            Case sender Is CmdPDF4
                If CurrentPage >= 1 And CurrentPage < TotPage Then
                    PDFDocumentViewer.GoToNextPage()
                    TxtPaginaPDF.Text = (Val(TxtPaginaPDF.Text) + 1).ToString
                End If
            Case sender Is CmdPDF5
                If CurrentPage < TotPage Then
                    PDFDocumentViewer.GoToLastPage()
                    TxtPaginaPDF.Text = TotPage.ToString
                End If
                ' -------------------
            Case sender Is CmdPDF6
                ' The rotation value comes from the button's Tag.
                PDFDocumentViewer.Rotate(System.Convert.ToInt16(CmdPDF6.Tag))
                PDFDocumentViewer.Focus()
            Case sender Is CmdPDF7
                ' Each click adds 5 percent, for example 100 to 105; there is no upper or lower
                ' bound on the value.
                ZoomPercPDF += 5
                PDFDocumentViewer.ZoomTo(ZoomPercPDF)
            Case sender Is CmdPDF8
                ZoomPercPDF -= 5
                PDFDocumentViewer.ZoomTo(ZoomPercPDF)
            Case sender Is CmdPDF9
                PDFDocumentViewer.ZoomTo(ZoomMode.Default)
                ' After a preset zoom mode the counter is synced from the viewer's factor, for
                ' example 1.25 gives 125, so later +/-5 steps continue from there.
                ZoomPercPDF = 100 * PDFDocumentViewer.ZoomFator
                PDFDocumentViewer.Focus()
            Case sender Is CmdPDF10
                PDFDocumentViewer.ZoomTo(ZoomMode.FitWidth)
                ZoomPercPDF = 100 * PDFDocumentViewer.ZoomFator
                PDFDocumentViewer.Focus()
            Case sender Is CmdPDF11
                PDFDocumentViewer.ZoomTo(ZoomMode.FitPage)
                ZoomPercPDF = 100 * PDFDocumentViewer.ZoomFator
                PDFDocumentViewer.Focus()
            Case sender Is CmdPDF12
                ' The Tag works as an on/off flag for the hand tool: 0 turns it on and stores 1,
                ' and 1 turns it off and stores 0.
                If CmdPDF12.Tag = 0 Then
                    ' Modificare colore del pulsante
                    PDFDocumentViewer.EnableHandTool()
                    CmdPDF12.BackColor = Color.FromArgb(255, 255, 192)
                    ' Sep7.Tag holds the base tooltip text, with the current state appended.
                    ToolTip.SetToolTip(sender, Sep7.Tag & " (Attivo)")
                    CmdPDF12.Tag = 1
                Else
                    ' Rimettere il colore normale
                    PDFDocumentViewer.EscapeHandTool()
                    CmdPDF12.BackColor = CmdPDF11.BackColor
                    ToolTip.SetToolTip(sender, Sep7.Tag & " (Non attivo)")
                    CmdPDF12.Tag = 0
                End If

                PDFDocumentViewer.Focus()
        End Select
    End Sub

#End Region

#Region "Sub TextBox"

    ''' <summary>
    ''' Sopprime la digitazione sulla casella
    ''' </summary>
    Private Sub TxtPaginaPDF_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtPaginaPDF.KeyDown
        ' Keeps editing and arrow keys plus the top-row and numpad digits, and suppresses every
        ' other key, so the box only ever receives digits.
        If Not (e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.[End] Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) AndAlso Not (e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete) AndAlso Not (CInt(e.KeyCode) >= Keys.NumPad0 And CInt(e.KeyCode) <= Keys.NumPad9) AndAlso (CInt(e.KeyCode) < Keys.D0 Or CInt(e.KeyCode) > Keys.D9) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Pagine che si aprono
    ''' </summary>
    Private Sub TxtPaginaPDF_TextChanged(sender As Object, e As EventArgs) Handles TxtPaginaPDF.TextChanged
        Dim TotPage As Int32 = PDFDocumentViewer.PageCount
        Dim CurrentPage As Int32 = PDFDocumentViewer.CurrentPageNumber

        ' Out-of-range values are clamped. For example, typing 9 in a 5-page PDF rewrites the text
        ' to "5", which raises this handler again with a valid value.
        If Val(TxtPaginaPDF.Text) > TotPage Then TxtPaginaPDF.Text = TotPage.ToString
        ' An empty or zero entry (Val gives 0) is reset to the Tag value instead of going to page
        ' 0.
        If Val(TxtPaginaPDF.Text) = 0 Then TxtPaginaPDF.Text = TxtPaginaPDF.Tag
        ' The viewer only navigates when the page differs, which stops the button handlers' text
        ' updates from causing a second jump.
        If CurrentPage <> Val(TxtPaginaPDF.Text) Then
            PDFDocumentViewer.GoToPage(Val(TxtPaginaPDF.Text))
            PDFDocumentViewer.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Testo che si cerca all'interno del pdf
    ''' </summary>
    Private Sub TxtCercaPDF_TextChanged(sender As Object, e As EventArgs) Handles TxtCercaPDF.TextChanged
        Dim CurrentPage As Int32 = PDFDocumentViewer.CurrentPageNumber
        Dim TotPage As Int32 = PDFDocumentViewer.PageCount

        ' Each keystroke visits every page in turn and highlights matches in translucent yellow,
        ' so the time grows with the page count.
        For i As Integer = 1 To TotPage Step 1
            If i <> PDFDocumentViewer.CurrentPageNumber Then PDFDocumentViewer.GoToPage(i)
            PDFDocumentViewer.SearchText(TxtCercaPDF.Text, Color.FromArgb(80, Color.Yellow), True)

            ' Deve essere messo Application.DoEvents e non Me.Refresh() altrimenti da problemi di visualizzazione
            Application.DoEvents()

        Next

        ' Goes back to the page that was shown before the search pass.
        PDFDocumentViewer.GoToPage(CurrentPage)
    End Sub

#End Region

#Region "Sub pulsanti"

    ''' <summary>
    ''' Cancella testo da cercare nel pdf
    ''' </summary>
    Private Sub CmdCancellaTesto_Click(sender As Object, e As EventArgs) Handles CmdCancellaTesto.Click
        TxtCercaPDF.Clear()
        TxtCercaPDF.Focus()
    End Sub

#End Region

#Region "Routine"

    ''' <summary>
    ''' Gestisce il nascondimento o la visualizzazione delle pagine
    ''' </summary>
    ''' <param name="TabPage">Pagina da nascondere o visualizzare</param>
    ''' <param name="TabVisible">True/False per visualizzare o nascondere</param>
    Private Sub ShowTabPagePreview(ByVal TabPage As TabPage, ByVal TabVisible As Boolean)
        ' Both pages are removed first so that adding them back always puts the PDF tab before the
        ' XML tab.
        TabAnteprima.TabPages.Remove(TabPage)
        TabAnteprima.TabPages.Remove(TabXML)

        ' Both pages are recorded as hidden, and the ones added back below are then taken off the
        ' list again.
        If Not HidePwTabPages.Contains(TabPage) Then HidePwTabPages.Add(TabPage)
        If Not HidePwTabPages.Contains(TabXML) Then HidePwTabPages.Add(TabXML)

        If TabVisible Then
            TabAnteprima.TabPages.Add(TabPage)
            TabAnteprima.TabPages.Add(TabXML)
            HidePwTabPages.Remove(TabPage)
            HidePwTabPages.Remove(TabXML)
        Else
            ' The XML tab is always shown again, so only the given page can stay in
            ' HidePwTabPages.
            TabAnteprima.TabPages.Add(TabXML)
            HidePwTabPages.Remove(TabXML)
        End If
    End Sub

#End Region

End Class
