' Handles left-button clicks on the two invoice grids of the main form, GridFE1 for documents
' under the sending folder and GridFE2 for documents under the receiving folder. Each handler
' filters the clicked column, builds the folder path for the row, then dispatches by column index.
' Depending on the column, a click toggles a row's selection, generates or sends an XML file,
' opens a preview that renders the XML through an XSL into a temporary HTML page next to any PDF
' attachment, shows an error tree, or opens Explorer on the file. Both handlers share
' IDSelezionati, the Label6 counter, the preview controls and the SfondoBloccato overlay, which is
' cleared after every accepted click, even when an exception is caught.
Imports System.ComponentModel, IO = System.IO
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Xml
Imports FatturaElettronica
Imports MailKit.Net.Pop3
Imports MailKit
Imports MimeKit
Imports System.Net.Mail
Imports Ionic.Zip
Imports FatturaElettronica.Common.Language
Imports System.Drawing.Printing
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MailKit.Search
Imports gLabel
Imports gLabel.gLabel
Imports MimeKit.Utils

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "Cliccata cella aziende"

    ''' <summary>
    ''' Click handler for the first grid. Rows are looked up in HeaderFE by the selected company and
    ''' the row's id.
    ''' </summary>
    Private Sub GridFE1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridFE1.CellMouseClick
        ' Only left clicks on data rows in columns 0 to 5 or column 18 pass. For example, column 7
        ' gives 7>5 and 7<>18, both true, so Not makes it false and the click is ignored. Column
        ' 18 makes the inner test false, so the click is accepted.
        If LeftMouseButton = True AndAlso Not (e.ColumnIndex > 5 And e.ColumnIndex <> 18) AndAlso e.RowIndex >= 0 Then
            'DA usare con parsimonia
            If Not ((CurrentCell Is Nothing AndAlso CurrentCell Is GridFE1.CurrentCell) And e.ColumnIndex <> 0) Then
                'Selezione della cella e richiama di Caricamento della riga nell'elenco
                Try
                    ' Starts from the sending folder. The year subfolder is appended on the next
                    ' line unless ChkNoSottocartelle is checked.
                    Dim PercorsoSottocartella As String = SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione)
                    ' Appends the trimmed annoriferimento value and a backslash, so each file is
                    ' searched for under its reference-year folder.
                    PercorsoSottocartella &= IIf(ChkNoSottocartelle.Checked = False, GridFE1.Rows(e.RowIndex).Cells("annoriferimento").Value.Trim & "\", "")

                    ' The column index picks the action. Columns that pass the filter but have no
                    ' Case here only build the path and clear the overlay.
                    Select Case e.ColumnIndex
                        Case 0 'Seleziono la riga corrente
                            ' Both images are scaled to the column width minus 10 and the row
                            ' template height minus 6. A 40-pixel column with 26-pixel rows gives
                            ' 30x20 images.
                            Dim bmpCHK As Image = ResizeImage(My.Resources.check2, (GridFE1.Columns(e.ColumnIndex).Width - 10), (GridFE1.RowTemplate.Height - 6), False)
                            Dim bmpUNCHK As Image = ResizeImage(My.Resources.uncheck2, (GridFE1.Columns(e.ColumnIndex).Width - 10), (GridFE1.RowTemplate.Height - 6), False)
                            ' The cell Tag records the check state. A Tag of 0 checks the row and
                            ' adds its id. Any other value unchecks it and removes the id, which
                            ' keeps IDSelezionati in step with the checkmarks shown.
                            If GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 0 Then
                                GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = bmpCHK
                                GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 1
                                IDSelezionati.Add(GridFE1.Rows(e.RowIndex).Cells("id").Value)
                            Else
                                GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = bmpUNCHK
                                GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 0
                                ' Remove drops only the first matching id. The Tag toggle stops
                                ' the same id from being added twice through this path.
                                IDSelezionati.Remove(GridFE1.Rows(e.RowIndex).Cells("id").Value)
                            End If
                            ' Label6.Tag holds a text template whose "?" is replaced by the number
                            ' of selected ids. With 3 rows checked, "?" becomes "3".
                            Label6.Text = Label6.Tag.Replace("?", IDSelezionati.Count.ToString)

                        Case 1 'Uso di generazione fatture lato client
                            ' Generates the XML file for this row's id.
                            GeneraFileXML(Convert.ToInt32(GridFE1.Rows(e.RowIndex).Cells("id").Value))

                        Case 2 'Spedizione e-mail al "cliente" SdI
                            ' Sending is allowed only when the tag of the current cell's column is
                            ' "OK". Per the existing comment, a successful send test enables bulk
                            ' sending.
                            If GridFE1.CurrentCell.OwningColumn.Tag = "OK" Then 'Facendo il test di invio posso autorizzare l'invio massivo...
                                ' Sends the XML file for this row's id.
                                InviaFileXML(Convert.ToInt32(GridFE1.Rows(e.RowIndex).Cells("id").Value))
                            Else
                                ' Without the test, shows the overlay for 2000 ms, logs the
                                ' reason, and moves the user to the settings tab on the test
                                ' address box.
                                SfondoBloccato(Me, True, 2000, "Non è stato effettuato il test di invio")
                                Debug.LOG("La configurazione per la spedizione delle fatture non è stata verificata")
                                TabControlMain.SelectedTab = TabImpostazioni
                                TxtEmailProva.Focus()
                            End If

                        ' Columns 3 and 4 share the database lookup and file search. Find returns
                        ' a negative index when no HeaderFE row matches the company and id.
                        Case 3, 4 'Visualizzazione del file XML generato
                            'Cerco la riga corrispondente all'ID selezionato
                            Dim iFE = HeaderFE.Find({CboAzienda.SelectedItem.Value, GridFE1.Rows(e.RowIndex).Cells("id").Value})
                            If iFE >= 0 Then
                                Dim objDirectory As New System.IO.DirectoryInfo(PercorsoSottocartella)
                                Dim NomefileXML As String = HeaderFE(iFE)("nomefilexlm").Trim
                                ' Searches the row's folder and all its subfolders for the stored
                                ' file name. Only the first match is used afterwards.
                                Dim objFile As System.IO.FileInfo() = objDirectory.GetFiles(NomefileXML, System.IO.SearchOption.AllDirectories)

                                'Gestisco un file temporaneo in formato .html che viene creato e visualizzato su Assosoftware XSL
                                Dim NomefileTemp As String = "TempFile_" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString & ".html"
                                ' Column 3 opens the full preview. Column 4 opens the error tree
                                ' only when BtnEsito's Tag is 2 or 5 and the file exists;
                                ' otherwise it does nothing.
                                If e.ColumnIndex = 3 Then
                                    SfondoBloccato(Me, True, 200, "Visualizzazione file XML in corso ...")
                                    ' An empty result means the file is not on disk, which leads
                                    ' to the "not generated" message instead of the preview.
                                    If objFile.GetLength(0) > 0 Then
                                        'Visualizzo il log come prima pagina di anteprima nello SplitContainer1
                                        Dim messaggio As Byte() = HeaderFE(iFE)("log_invio")
                                        'Riconosco gli errori sulla colonna impostando il TAG opportunamente e qui lo identifico
                                        If GridFE1.Rows(e.RowIndex).Cells("BtnEsito").Tag > 3 AndAlso messaggio.Length > 0 Then
                                            ' The sending log is stored as bytes. It is decoded as
                                            ' UTF-8, stripped of hyphens and shown in the right
                                            ' panel. When BtnEsito's Tag is 3 or less, or the log
                                            ' is empty, that panel is collapsed instead.
                                            TxtLOGSpedizione.Text = Encoding.UTF8.GetString(messaggio).Replace("-", "")
                                            SplitContainer1.Panel2Collapsed = False
                                        Else
                                            SplitContainer1.Panel2Collapsed = True
                                        End If

                                        ' Restores the tab caption from the text kept in its Tag.
                                        TabXSL.Text = TabXSL.Tag
                                        CmdStampa.Parent = XSLViewer
                                        ' Moves the print button into the browser and right-aligns
                                        ' it, leaving room for the vertical scrollbar. An
                                        ' 800-pixel viewer, a 100-pixel button and a 17-pixel
                                        ' scrollbar give Left = 800 - 127 = 673.
                                        CmdStampa.Left = XSLViewer.Width - (CmdStampa.Width + SystemInformation.VerticalScrollBarWidth + 10)

                                        ' A non-empty attachment name means the PDF bytes are
                                        ' stored in the Attachment field. They are shown in the
                                        ' PDF tab, which is otherwise hidden.
                                        If HeaderFE(iFE)("NomeAttachment").Trim <> "" Then
                                            Dim MemoryFile As Byte() = HeaderFE(iFE)("Attachment")
                                            PDFDocumentViewer.LoadFromStream(New IO.MemoryStream(MemoryFile))
                                            ' Lets the message loop run once after loading, before
                                            ' PageCount is read to reset the PDF view.
                                            Application.DoEvents()
                                            ResetVisualizzazionePDF(PDFDocumentViewer.PageCount)
                                            ShowTabPagePreview(TabPDF, True)
                                        Else
                                            ShowTabPagePreview(TabPDF, False)
                                        End If

                                        'Conversione file temporaneo da XML a HTML visualizzabile con XSL di assosoftware
                                        Dim Aheigth As Integer = TabSpedizione.Height
                                        ' Width and height of the sending tab, used to size the
                                        ' preview panel so it covers the tab.
                                        Dim Awidth As Integer = TabSpedizione.Width - 2
                                        Dim ID As Integer = System.Diagnostics.Process.GetCurrentProcess.Id
                                        Dim A As New Classe_FatturaXML

                                        'Setta il nuovo file da visualizzare con l'ultimo XSL selezionato
                                        Me.XmlViewer.DataFilePath = objFile(0).FullName
                                        ' Converts the XML with the named XSL into a temporary
                                        ' HTML file. Its name carries the process id, so every
                                        ' preview in this process reuses and overwrites the same
                                        ' file.
                                        A.ConvertXML_XSL("work_assosoftware.xsl", objFile(0).FullName, NomefileTemp)
                                        ' The browser loads the page from Archivio_XSL under the
                                        ' startup folder, so the conversion must have written it
                                        ' there.
                                        XSLViewer.Navigate(New Uri(Application.StartupPath & "\Archivio_XSL\" & NomefileTemp))
                                        XSLViewer.Refresh()

                                        'Taglio in altezza del visualizzatore del pdf in base al TableLayoutPanel
                                        PDFDocumentViewer.Height = TabPDF.Height - (TlpPDF.Height + 4)
                                        ' The preview panel is laid over the whole tab and brought
                                        ' to the front.
                                        PanelXML.Bounds = New Rectangle(0, 0, Awidth, Aheigth)
                                        PanelXML.Visible = True
                                        PanelXML.BringToFront()

                                        'Setting del SPLIT CONTAINER
                                        SplitContainer1.Panel1MinSize = 400
                                        SplitContainer1.Panel2MinSize = 200
                                        ' Leaves 200 pixels for the log panel. A width of 1000
                                        ' puts the splitter at 800, which respects the 400 and 200
                                        ' minimum sizes set just above.
                                        SplitContainer1.SplitterDistance = Awidth - 200

                                        CmdChiudiAnteprima.Parent = PanelXML
                                        ' Places the close button at the top right of the preview
                                        ' panel. The anchor keeps it there when the panel is
                                        ' resized.
                                        CmdChiudiAnteprima.Left = PanelXML.Width - (CmdChiudiAnteprima.Width + 2)
                                        CmdChiudiAnteprima.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                        CmdChiudiAnteprima.BringToFront()

                                        ' Gives focus to the XML viewer, which now points to the
                                        ' file found above.
                                        Me.XmlViewer.Focus()

                                    Else
                                        ' Shows the overlay for 1000 ms when no file matches the
                                        ' stored name.
                                        SfondoBloccato(Me, True, 1000, "Il File XML non è stato generato")
                                    End If

                                ElseIf (GridFE1.Rows(e.RowIndex).Cells("BtnEsito").Tag = 2 Or GridFE1.Rows(e.RowIndex).Cells("BtnEsito").Tag = 5) AndAlso objFile.GetLength(0) > 0 Then
                                    'Visualizzazione ad albero del file XML con gli errori ricevuti
                                    Dim Aheigth As Integer = TabSpedizione.Height
                                    ' The error tree panel is sized to cover the sending tab, like
                                    ' the preview.
                                    Dim Awidth As Integer = TabSpedizione.Width - 2
                                    SfondoBloccato(Me, True, 200, "Analisi degli errori del file XML")
                                    ' Loads the XML file into the tree before the error list is
                                    ' applied to it.
                                    XmlTreeView.LoadXmlDocument = objFile(0).FullName
                                    ' Moves the info panel onto the sending tab and lays it over
                                    ' the whole tab.
                                    PanelINFO.Parent = TabSpedizione
                                    PanelINFO.Visible = True
                                    PanelINFO.Bounds = New Rectangle(0, 0, Awidth, Aheigth)
                                    PanelINFO.BringToFront()

                                    CmdChiudiAnteprima.Parent = PanelINFO
                                    ' Moves the close button into the info panel and keeps it at
                                    ' the top right.
                                    CmdChiudiAnteprima.Left = PanelINFO.Width - (CmdChiudiAnteprima.Width + 2)
                                    CmdChiudiAnteprima.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                    CmdChiudiAnteprima.BringToFront()

                                    ' Clears the overlay and lets the message loop run, so the
                                    ' loaded tree is shown before the errors are marked.
                                    SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
                                    Application.DoEvents()
                                    ' The stored rejection reasons from percheesitoerr are applied
                                    ' to the loaded document.
                                    XmlTreeView.LoadErrorsInDocument = CStr(HeaderFE(iFE)("percheesitoerr"))
                                End If
                            Else
                                ' No HeaderFE row for this company and id: shows a critical
                                ' message for 3000 ms and logs the id.
                                MessageBox("Il documento con ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value &
                                          " non ha riscontri sul database. Contattare" & Environment.NewLine &
                                          "l'assistenza tecnica per poter fare delle verifiche adeguate",
                                           Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                                Debug.LOG("L'ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value & " non ha riscontri sul database")
                            End If

                        ' Column 18 opens Explorer. The file name comes from the column to its
                        ' left (index 17).
                        Case 18 'Apertura di Explorer sul file del documento
                            ' Does nothing when the row has no nomefilexlm value.
                            If Not GridFE1.Rows(e.RowIndex).Cells("nomefilexlm").Value Is Nothing AndAlso GridFE1.Rows(e.RowIndex).Cells("nomefilexlm").Value <> "" Then
                                'Se il file esiste lo seleziono su Explorer
                                If Not GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value Is Nothing AndAlso GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value <> "" AndAlso System.IO.File.Exists(PercorsoSottocartella & GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value) Then
                                    ' The /select switch highlights the file in Explorer. The path
                                    ' is quoted so that folders with spaces still work.
                                    System.Diagnostics.Process.Start("explorer.exe", "/e, /select, """ & PercorsoSottocartella & GridFE1.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value & """")
                                    Debug.LOG("Visualizzazione su Explorer del documento xml " & GridFE1.Rows(e.RowIndex).Cells("nomefilexlm").Value & " con ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value)
                                Else
                                    ' The file name is empty or the file is missing from the
                                    ' folder, so the same "no match" message is shown and logged.
                                    MessageBox("Il documento con ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value &
                                                " non ha riscontri sul database. Contattare" & Environment.NewLine &
                                                "l'assistenza tecnica per poter fare delle verifiche adeguate",
                                               Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                                    Debug.LOG("L'ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value & " non ha riscontri sul database")
                                End If
                            End If
                    End Select

                Catch ex As Exception
                    ' One specific HResult gets a "not conforming to the standards" message. Every
                    ' caught exception is logged on the next lines.
                    If ex.HResult = -2146232000 Then
                        MessageBox("Il documento con ID " & GridFE1.Rows(e.RowIndex).Cells("id").Value &
                                   " non è conforme agli standard. Contattare" & Environment.NewLine &
                                   "l'assistenza tecnica per provare a scaricare nuovamente il file",
                                   Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                    End If
                    ' Logs the message of any exception caught in the handler.
                    Debug.LOG("ERRORE GridFE1_CellMouseClick -" & ex.Message)
                End Try
                ' Runs after the Try block, whether or not an exception was caught, so the overlay
                ' never stays up after an accepted click.
                SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Click handler for the second grid. It uses DocumentiFE and the receiving folder instead of
    ''' HeaderFE and the sending folder.
    ''' </summary>
    Private Sub GridFE2_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GridFE2.CellMouseClick
        ' Accepts left clicks on data rows in columns 0 to 2 or column 9. Column 2 has no Case
        ' below, so a click there only builds the path.
        If LeftMouseButton = True AndAlso Not (e.ColumnIndex > 2 And e.ColumnIndex <> 9) AndAlso e.RowIndex >= 0 Then
            'DA usare con parsimonia
            If Not ((CurrentCell Is Nothing AndAlso CurrentCell Is GridFE2.CurrentCell) And e.ColumnIndex <> 0) Then
                'Selezione della cella e richiama di Caricamento della riga nell'elenco
                Try
                    ' The folder is the receiving path plus "data" from index 6 on. For a
                    ' "dd/mm/yyyy" value that is "yyyy". A value shorter than 6 characters throws
                    ' here, before any Case runs, and goes to the Catch.
                    Dim PercorsoSottocartella As String = SetPercorso(TxtPathReceivedFiles.Text, Cartella.Ricezione) & GridFE2.Rows(e.RowIndex).Cells("data").Value.Substring(6) & "\"
                    Select Case e.ColumnIndex
                        Case 0 'Seleziono la riga corrente
                            Dim bmpCHK As Image = ResizeImage(My.Resources.check2, (GridFE2.Columns(e.ColumnIndex).Width - 10), (GridFE2.RowTemplate.Height - 6), False)
                            Dim bmpUNCHK As Image = ResizeImage(My.Resources.uncheck2, (GridFE2.Columns(e.ColumnIndex).Width - 10), (GridFE2.RowTemplate.Height - 6), False)
                            ' Same check toggle as the first grid: Tag 0 adds the id, any other
                            ' Tag removes it. Both grids share IDSelezionati.
                            If GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 0 Then
                                GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = bmpCHK
                                GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 1
                                IDSelezionati.Add(GridFE2.Rows(e.RowIndex).Cells("id").Value)
                            Else
                                GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = bmpUNCHK
                                GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 0
                                IDSelezionati.Remove(GridFE2.Rows(e.RowIndex).Cells("id").Value)
                            End If
                            ' The counter shows the total across both grids, because the list is
                            ' shared.
                            Label6.Text = Label6.Tag.Replace("?", IDSelezionati.Count.ToString)

                        ' Column 1 previews a received XML document.
                        Case 1 'Visualizzazione del file XML dopo averlo messo in ricezione
                            'Cerco la riga corrispondente all'ID selezionato
                            Dim iFE = DocumentiFE.Find({CboAzienda.SelectedItem.Value, GridFE2.Rows(e.RowIndex).Cells("id").Value})
                            ' A negative index from Find means no DocumentiFE row matches the
                            ' company and id.
                            If iFE >= 0 Then
                                ' Shows the loading overlay before the folder search.
                                SfondoBloccato(Me, True, 200, "Visualizzazione file XML in corso ...")
                                Dim objDirectory As New System.IO.DirectoryInfo(PercorsoSottocartella)
                                Dim NomefileXML As String = DocumentiFE(iFE)("nomefilexlm").Trim
                                ' Searches the year folder and all its subfolders for the stored
                                ' file name. The first match is used.
                                Dim objFile As System.IO.FileInfo() = objDirectory.GetFiles(NomefileXML, System.IO.SearchOption.AllDirectories)
                                ' When no file is found, the "not found" overlay is shown instead
                                ' of the preview.
                                If objFile.GetLength(0) > 0 Then
                                    'Carico il documento e controllo se ha il tag associato di stilesheet di Assoftware (che non è corretto)
                                    Dim doc As XmlDocument = New XmlDocument()
                                    ' Loads the document so its top-level nodes can be checked for
                                    ' a stylesheet instruction.
                                    doc.Load(objFile(0).FullName)
                                    Dim nodeList As XmlNodeList = doc.ChildNodes
                                    For Each nodo As XmlNode In nodeList
                                        ' The xml-stylesheet processing instruction is removed and
                                        ' the file is saved again on disk. The loop exits right
                                        ' away, so only the first instruction is removed and the
                                        ' changed child list is not enumerated further.
                                        If nodo.Name = "xml-stylesheet" Then
                                            doc.RemoveChild(nodo)
                                            doc.Save(objFile(0).FullName)
                                            Exit For
                                        End If
                                    Next

                                    ' Restores the tab caption and docks the print button, as for
                                    ' sent documents.
                                    TabXSL.Text = TabXSL.Tag
                                    CmdStampa.Parent = XSLViewer
                                    CmdStampa.Left = XSLViewer.Width - (CmdStampa.Width + SystemInformation.VerticalScrollBarWidth + 10)

                                    ' The allegato column must be non-null, non-blank and not "-"
                                    ' before the embedded attachment is read.
                                    If Not DocumentiFE(iFE)("allegato") Is Nothing AndAlso (DocumentiFE(iFE)("allegato").Trim <> "" And DocumentiFE(iFE)("allegato").Trim <> "-") Then
                                        ' Decodes the Base64 text of the first Attachment node. If
                                        ' the node is missing, InnerText throws outside the inner
                                        ' Try, and the outer Catch ends the preview.
                                        Dim MemoryFile As Byte() = Convert.FromBase64String(doc.SelectSingleNode("//FatturaElettronicaBody/Allegati/Attachment").InnerText)
                                        ' A PDF that fails to load only hides the PDF tab. It does
                                        ' not stop the XML preview.
                                        Try
                                            PDFDocumentViewer.LoadFromStream(New IO.MemoryStream(MemoryFile))
                                            Application.DoEvents()
                                            ResetVisualizzazionePDF(PDFDocumentViewer.PageCount)
                                            ShowTabPagePreview(TabPDF, True)
                                        Catch
                                            ShowTabPagePreview(TabPDF, False)
                                        End Try
                                    Else
                                        ShowTabPagePreview(TabPDF, False)
                                    End If

                                    'Conversione file temporaneo da XML a HTML visualizzabile con XSL di assosoftware
                                    Dim A As New Classe_FatturaXML
                                    ' Same per-process temporary HTML name as the first grid, so
                                    ' both grids write to one file.
                                    Dim NomefileTemp As String = "TempFile_" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString & ".html"
                                    ' Size of the receiving tab, used to lay the preview panel
                                    ' over it.
                                    Dim Aheigth As Integer = TabRicezione.Height
                                    Dim Awidth As Integer = TabRicezione.Width - 2

                                    'Setta il nuovo file da visualizzare con l'ultimo XSL selezionato
                                    Me.XmlViewer.DataFilePath = objFile(0).FullName
                                    ' Converts the cleaned file with the named XSL. The browser
                                    ' then loads the result from Archivio_XSL under the startup
                                    ' folder.
                                    A.ConvertXML_XSL("work_assosoftware.xsl", objFile(0).FullName, NomefileTemp)
                                    XSLViewer.Navigate(New Uri(Application.StartupPath & "\Archivio_XSL\" & NomefileTemp))
                                    XSLViewer.Refresh()
                                    ' Received documents have no sending log, so the right panel
                                    ' is always collapsed.
                                    SplitContainer1.Panel2Collapsed = True

                                    'Taglio in altezza del visualizzatore del pdf in base al TableLayoutPanel
                                    PDFDocumentViewer.Height = TabPDF.Height - (TlpPDF.Height + 4)
                                    ' Covers the receiving tab with the preview panel and brings
                                    ' it to the front.
                                    PanelXML.Bounds = New Rectangle(0, 0, Awidth, Aheigth)
                                    PanelXML.Visible = True
                                    PanelXML.BringToFront()

                                    CmdChiudiAnteprima.Parent = PanelXML
                                    ' Keeps the close button at the top right of the preview
                                    ' panel.
                                    CmdChiudiAnteprima.Left = PanelXML.Width - (CmdChiudiAnteprima.Width + 2)
                                    CmdChiudiAnteprima.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                                    CmdChiudiAnteprima.BringToFront()

                                    ' Focuses the XML viewer, which was pointed at the file found
                                    ' above.
                                    Me.XmlViewer.Focus()
                                Else
                                    ' Overlay for 1000 ms when the stored file name has no match
                                    ' in the folder.
                                    SfondoBloccato(Me, True, 1000, "Il File XML non è stato trovato")
                                End If
                            Else
                                ' Shown for 3000 ms and logged when no database row matches.
                                MessageBox("Il documento con ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value &
                                          " non ha riscontri sul database. Contattare" & Environment.NewLine &
                                          "l'assistenza tecnica per poter fare delle verifiche adeguate",
                                           Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                                Debug.LOG("L'ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value & " non ha riscontri sul database")
                            End If

                        ' Column 9 opens Explorer on the file named in column 8. Unlike the first
                        ' grid, there is no separate nomefilexlm check.
                        Case 9 'Apertura di Explorer sul file del documento
                            If Not GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value Is Nothing AndAlso GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value <> "" AndAlso System.IO.File.Exists(PercorsoSottocartella & GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value) Then
                                ' Selects the file in Explorer, with the path quoted so spaces are
                                ' safe.
                                System.Diagnostics.Process.Start("explorer.exe", "/e, /select, """ & PercorsoSottocartella & GridFE2.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value & """")
                                ' Logs the nomefilexlm value and the id of the opened document.
                                Debug.LOG("Visualizzazione su Explorer del documento xml " & GridFE2.Rows(e.RowIndex).Cells("nomefilexlm").Value & " con ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value)
                            Else
                                ' The file name is empty or the file is missing, so the "no match"
                                ' message is shown and logged.
                                MessageBox("Il documento con ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value &
                                            " non ha riscontri sul database. Contattare" & Environment.NewLine &
                                            "l'assistenza tecnica per poter fare delle verifiche adeguate",
                                           Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                                Debug.LOG("L'ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value & " non ha riscontri sul database")
                            End If

                    End Select


                Catch ex As Exception
                    ' The same HResult check as the first grid gives the "not conforming" message.
                    ' All exceptions are logged.
                    If ex.HResult = -2146232000 Then
                        MessageBox("Il documento con ID " & GridFE2.Rows(e.RowIndex).Cells("id").Value &
                                   " non è conforme agli standard. Contattare" & Environment.NewLine &
                                   "l'assistenza tecnica per provare a scaricare nuovamente il file",
                                   Me, 3000, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly, 0, "Errore")
                    End If
                    ' Logs the exception message under this handler's name.
                    Debug.LOG("ERRORE GridFE2_CellMouseClick -" & ex.Message)
                End Try
                ' Runs after the Try block, so the overlay is removed even after a caught
                ' exception.
                SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            End If
        End If
    End Sub

#End Region

End Class
