' Supplies and decorates cells for the two invoice grids, GridFE1 and GridFE2, and turns mouse
' actions on them into menus, custom cursors and hover borders. GridFE2 gets its values on demand
' from the GRows2 rows: some columns show a text field, others an image, and the cell Tag records
' a 0/1 state for checkbox, attachment and forwarding columns. Mouse handlers share state through
' form fields: MouseDown stores the pointer position, and CellMouseDown hit-tests that stored
' position and records the clicked cell, the first visible row and the selected row. The MWR
' message filter is registered while the pointer or focus is on a grid and removed when it leaves
' or the grid is disposed.
Imports FatturaElettronica
Imports System.IO
Imports Ionic.Zip
Imports System.Deployment.Application
Imports System
Imports System.Linq
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports System.Xml
Imports Spire.Pdf.Security
Imports System.Xml.XPath
Imports System.Web
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values come from GRows2 by row index, so a row the grid asks for that GRows2 does not have
    ''' is skipped and its cell stays empty.
    ''' </summary>
    Private Sub GridFE2_CellValueNeeded(sender As System.Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles GridFE2.CellValueNeeded
        If GRows2.Count = 0 OrElse (GRows2.Count > 0 And e.RowIndex > GRows2.Count - 1) Then Exit Sub
        If GridFE2.RowCount() = 0 Then Exit Sub
        Try
            Select Case e.ColumnIndex
                Case 0 'sel
                    ' The sel cell's Tag holds 0 for unchecked and 1 for checked; the first time the
                    ' cell is shown it is ticked if its id is among the selected ones.
                    If GridFE2(e.ColumnIndex, e.RowIndex).Tag Is Nothing Then
                        ' The Tag is set only while it is still Nothing, so later changes to the
                        ' Tag are kept when the cell is drawn again.
                        GridFE2(e.ColumnIndex, e.RowIndex).Tag = IIf(IDSelezionati.Contains(GRows2(e.RowIndex)("id")), 1, 0)
                    End If
                    ' A Tag of 0 draws the unchecked image, and any other value draws the checked
                    ' one.
                    Dim Dimg As Image = IIf(GridFE2(e.ColumnIndex, e.RowIndex).Tag = 0, My.Resources.uncheck2, My.Resources.check2)
                    e.Value = ResizeImage(Dimg, GridFE2.Columns(0).Width - 10, GridFE2.Rows(e.RowIndex).Height - 7, False)
                Case 1 'Dettagli
                    e.Value = ResizeImage(My.Resources.documento, GridFE2.Columns("Btn3").Width - 2, GridFE2.Rows(e.RowIndex).Height - 6, False)
                Case 2 'id
                    e.Value = GRows2(e.RowIndex)("id").ToString
                Case 3 'tipo
                    e.Value = GRows2(e.RowIndex)("tipo").Trim
                Case 4 ' Numero Fattura
                    e.Value = GRows2(e.RowIndex)("numero").Trim
                Case 5 ' Data Fattura
                    e.Value = GRows2(e.RowIndex)("data").Trim
                Case 6 ' Mittente
                    e.Value = GRows2(e.RowIndex)("mittente").Trim
                Case 7 ' C.F. E PI
                    ' Shows the partita IVA if it is not blank after trimming; otherwise shows the
                    ' codice fiscale.
                    e.Value = IIf(GRows2(e.RowIndex)("partitaiva").Trim <> "", GRows2(e.RowIndex)("partitaiva").Trim, GRows2(e.RowIndex)("codicefiscale").Trim)
                Case 8 ' Nome File
                    e.Value = GRows2(e.RowIndex)("nomefilexlm").Trim
                Case 9 'Visualizzazione path file xml
                    e.Value = ResizeImage(My.Resources.Path, GridFE2.Columns("BtnSel2").Width - 6, GridFE2.Rows(e.RowIndex).Height - 2, False)
                Case 10 'Visualizzazione errore di ricezione
                    e.Value = GRows2(e.RowIndex)("errore").Trim
                Case 11 'allegati
                    Dim w As Integer = GridFE2.Columns(0).Width - 3
                    Dim h As Integer = GridFE2.RowTemplate.Height
                    ' When the row has no cached allegato value, the invoice XML is opened and
                    ' searched for attachment nodes. This happens every time the grid asks for the
                    ' cell, because the result is not written back to GRows2.
                    If GRows2(e.RowIndex)("allegato") Is Nothing Then
                        Dim xmlD As New XmlDocument
                        ' With no resolver, external resources named inside the file are not
                        ' fetched while it loads.
                        xmlD.XmlResolver = Nothing
                        Dim NomeFile As String = SetPercorso(TxtPathReceivedFiles.Text, Cartella.Ricezione)
                        ' The path is the received-files folder, then the text of data from its
                        ' seventh character on, then the file name. With a dd/MM/yyyy value that
                        ' middle part is the year, so each year has its own subfolder.
                        xmlD.Load(NomeFile & GRows2(e.RowIndex)("data").Substring(6) & "\" & GRows2(e.RowIndex)("nomefilexlm").Trim)
                        Dim xnList As XmlNodeList = xmlD.SelectNodes("//FatturaElettronicaBody/Allegati")
                        ' If there are no FatturaElettronicaBody/Allegati nodes the cell shows the
                        ' no-image picture and Tag 0; one or more nodes show the clip and Tag 1.
                        If xnList.Count = 0 Then
                            e.Value = ResizeImage(My.Resources.noimage, w, h, False)
                            GridFE2(e.ColumnIndex, e.RowIndex).Tag = 0
                        Else
                            e.Value = ResizeImage(My.Resources.clip, w, h, False)
                            GridFE2(e.ColumnIndex, e.RowIndex).Tag = 1
                        End If
                    Else
                        Dim allegato As String = GRows2(e.RowIndex)("allegato").Trim
                        ' A blank or "-" value in allegato means no attachment; anything else
                        ' shows the clip.
                        Dim img As Image = IIf(allegato = "" Or allegato = "-", My.Resources.noimage, My.Resources.clip)
                        e.Value = ResizeImage(img, GridFE2.Columns(0).Width - 3, GridFE2.RowTemplate.Height, False)
                        GridFE2(e.ColumnIndex, e.RowIndex).Tag = IIf(allegato = "" Or allegato = "-", 0, 1)
                    End If
                Case 12 'Inoltro
                    Dim w As Integer = GridFE2.Columns(0).Width + 10
                    Dim h As Integer = GridFE2.RowTemplate.Height
                    ' Starts as not forwarded (no image, Tag 0) and changes only when a matching
                    ' log entry is found.
                    Dim img As Image = ResizeImage(My.Resources.noimage, w, h, False)
                    GridFE2(e.ColumnIndex, e.RowIndex).Tag = 0
                    e.Value = img
                    ' Log rows are found by the selected company, the constant 1 and the invoice
                    ' id. The first one whose tipo_oper contains INOLTRO switches the cell to the
                    ' send icon with Tag 1 and ends the search.
                    Dim drvLog3 As DataRowView() = GLogs2.FindRows(New Object() {CboAzienda.SelectedItem.Value, 1, GRows2(e.RowIndex)("id")})
                    If Not drvLog3 Is Nothing Then
                        For I As Integer = 0 To drvLog3.Length - 1
                            If drvLog3(I)("tipo_oper").IndexOf("INOLTRO") >= 0 Then
                                img = ResizeImage(My.Resources.SendEmail, w, h, False)
                                GridFE2(e.ColumnIndex, e.RowIndex).Tag = 1
                                e.Value = img
                                Exit For
                            End If
                        Next
                    End If
            End Select

        Catch ex As Exception
            ' Any failure, such as a missing XML file, is logged and swallowed, so that cell
            ' simply gets no value.
            Debug.LOG("ERRORE GridFE2_CellValueNeeded -" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every add renumbers the header of every row from 1, so the numbers stay in order whatever
    ''' position the new rows take.
    ''' </summary>
    Private Sub Grids_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles GridFE1.RowsAdded, GridFE2.RowsAdded
        For I As Integer = 0 To sender.RowCount - 1
            sender.Rows(I).DefaultHeaderCellType = GetType(CustomRowHeaderCell)
            sender.Rows(I).HeaderCell.Value = (I + 1).ToString
        Next
    End Sub
    ''' <summary>
    ''' Adds the message filter when the pointer enters a grid or a grid takes focus; the handler
    ''' below removes it.
    ''' </summary>
    Private Sub Grids_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridFE1.MouseEnter, GridFE2.MouseEnter, GridFE1.Enter, GridFE2.Enter
        Application.AddMessageFilter(MWR)
    End Sub
    Private Sub Grids_LeaveOrDisposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridFE1.MouseLeave, GridFE2.MouseLeave, GridFE1.Leave, GridFE2.Leave, GridFE1.Disposed, GridFE2.Disposed
        Application.RemoveMessageFilter(MWR)
    End Sub
    Private Sub Grids_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles GridFE1.MouseDown, GridFE2.MouseDown
        ' These coordinates are used later by HitTest and to place the context menus in the cell
        ' mouse handler.
        MouseX = e.X : MouseY = e.Y
    End Sub
    Private Sub Grids_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles GridFE1.CellMouseDown, GridFE2.CellMouseDown
        ' Clicks on header cells (row or column index -1) are ignored, so the stored cell and row
        ' fields keep their last values.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        CurrentCell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
        PrimaRiga = sender.FirstDisplayedScrollingRowIndex
        RigaSelezionata = e.RowIndex
        Select Case e.Button
            Case MouseButtons.Left
                LeftMouseButton = True
            Case MouseButtons.Right
                LeftMouseButton = False
                'se si è selezionata
                sender.rows(e.RowIndex).selected = True
                'visualizzazzione menu dei dati da copiare in memoria
                If sender.Columns(sender.HitTest(MouseX, MouseY).ColumnIndex).CellType Is GetType(DataGridViewTextBoxCell) Then
                    ' The copy menu appears only when the column under the stored pointer position
                    ' is a text column; image columns get no copy menu.
                    MenuCopiaDati.Show(sender, New System.Drawing.Point(MouseX, MouseY))
                End If
                'impostazione menu visualizzazione del documento
                If sender Is GridFE1 Then
                    If sender.HitTest(MouseX, MouseY).ColumnIndex = 4 Then
                        ' The BtnEsito Tag holds the document state and decides which menu items
                        ' are shown. States 1 or below show no document menu. States 5 and 6 fall
                        ' into the below-7 case, which leaves MenuDocNoEsito as it was last set. A
                        ' state above 7 matches no case and keeps all four items as they were.
                        Select Case GridFE1.Rows(e.RowIndex).Cells("BtnEsito").Tag
                            Case Is <= 1
                                Exit Sub
                            Case 2
                                MenuDocDaGen.Visible = True
                                MenuDocDaInv.Visible = IIf(GridFE1.Rows(e.RowIndex).Cells("nomefilexlm").Value <> "", True, False)
                                MenuDocNoEsito.Visible = False
                                MenuDocOK.Visible = False
                            Case 3 'errore di recapito del documento
                                MenuDocDaGen.Visible = True
                                MenuDocDaInv.Visible = False
                                MenuDocNoEsito.Visible = True
                                MenuDocOK.Visible = True
                            Case 4
                                MenuDocDaGen.Visible = True
                                MenuDocDaInv.Visible = False
                                MenuDocNoEsito.Visible = False
                                MenuDocOK.Visible = True
                            Case Is < 7
                                MenuDocDaGen.Visible = True
                                MenuDocDaInv.Visible = False
                                MenuDocOK.Visible = True
                            Case 7 'Notifica errore consegna Fattura N.C.
                                MenuDocDaGen.Visible = True
                                MenuDocDaInv.Visible = False
                                MenuDocNoEsito.Visible = True
                                MenuDocOK.Visible = False
                        End Select
                        If e.Button = System.Windows.Forms.MouseButtons.Right Then
                            ' The menu icons are resized to 15x15 on each right click, just before
                            ' the menu appears at the stored pointer position.
                            MenuDocDaGen.Image = ResizeImage(My.Resources.LedBianco, 15, 15, True)
                            MenuDocDaInv.Image = ResizeImage(My.Resources.LedGiallo, 15, 15, True)
                            MenuDocNoEsito.Image = ResizeImage(My.Resources.LedArancio, 15, 15, True)
                            MenuDocOK.Image = ResizeImage(My.Resources.LedVerde, 15, 15, True)
                            MenuDoc.Show(sender, New Point(MouseX, MouseY))
                        End If
                    End If
                End If
            Case Else
                ' Middle and other buttons clear the flag just like a right click, but open no
                ' menu.
                LeftMouseButton = False
        End Select
    End Sub
    Private Sub Grids_CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridFE1.CellMouseEnter, GridFE2.CellMouseEnter
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        ' Borders are drawn only on image or button columns: GridFE1 columns 0–4 and 18, and
        ' GridFE2 columns 0–1 and 9.
        If (sender Is GridFE1 AndAlso (e.ColumnIndex < 5 Or e.ColumnIndex = 18)) Or (sender Is GridFE2 AndAlso (e.ColumnIndex < 2 Or e.ColumnIndex = 9)) Then
            ' The border is drawn straight onto the screen, outside normal painting, so it lasts
            ' only until the grid next repaints.
            Using g As Graphics = sender.creategraphics()
                Dim rc As Rectangle = sender.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                Dim TonalitaI As Color
                ' On the first selected row the border takes the row background (even rows
                ' default, odd rows alternating), so it barely shows. On any other row it is
                ' almost black.
                TonalitaI = IIf(sender.SelectedRows.Count > 0 AndAlso sender.SelectedRows(0).Index = e.RowIndex, IIf(e.RowIndex Mod 2 = 0, sender.DefaultCellStyle.BackColor, sender.AlternatingRowsDefaultCellStyle.BackColor), Color.FromArgb(5, 5, 5))
                ' Shrinking by 2 pixels keeps the right and bottom edges inside the cell
                ' rectangle.
                rc.Size = New Size(rc.Width - 2, rc.Height - 2)
                Using p As New Pen(TonalitaI)
                    g.DrawRectangle(p, rc)
                End Using
            End Using
        End If
    End Sub
    Private Sub GridFE1_CellMouseMove(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles GridFE1.CellMouseMove
        If e.RowIndex < 0 Or Not (e.ColumnIndex = 4) Then Exit Sub
        ' A new cursor is built from the Stato image on every mouse move over column 4 of GridFE1.
        GridFE1.Cursor = CreateCursor(CType(ResizeImage(My.Resources.Stato, 15, 15, False), Bitmap))
    End Sub
    Private Sub Grids_CellMouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles GridFE1.CellMouseLeave, GridFE2.CellMouseLeave
        ' Only leaving column 4 resets the cursor. The refresh repaints the grid, which also
        ' erases the hover border drawn on entry; borders on other columns stay until the next
        ' repaint.
        If e.RowIndex < 0 Or Not (e.ColumnIndex = 4) Then Exit Sub
        GridFE1.Cursor = Cursors.Default
        sender.Refresh()
    End Sub
End Class
