' Fills the supplier list for a chosen company and builds the column layout of the shipment grid.
' CaricaFornitori uses the shared CaricaListView flag to ignore calls made while a fill is already
' running. It loads the FornitoriFE view only once and on each call re-filters and re-sorts that
' same cached view. DisegnaGridSped clears and re-creates every column of GridFE1 in a fixed
' order, giving most columns a Tag string. Both methods catch any exception and log it through
' Debug.LOG instead of raising it.
Imports System.IO
Imports System.Windows.Forms.ListView
Imports Ionic.Zip
Imports System.ComponentModel
Imports FatturaElettronica
Imports System.Xml
Imports FatturaElettronica.Common.Summary
Imports FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGeneraliDocumento
Imports FatturaElettronica.Common
Imports System.Xml.XPath
Imports FatturaElettronica.Ordinaria
Imports gLabel
Imports MailKit.Search
Imports MailKit.Net.Smtp
Imports MimeKit
Imports MailKit
Imports Spire.Pdf
Imports Spire.PdfViewer.Forms
Imports Spire.Pdf.Bookmarks
Imports Spire.Pdf.Graphics
Imports System.Drawing.Imaging
Imports FatEl.Modulo_Generale

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A company code of 0 leaves the list untouched. The CaricaListView flag is set before the
    ''' work starts, so a second call that arrives while this one is still filling returns at once.
    ''' </summary>
    Private Sub CaricaFornitori(Azienda As Integer)

        If Not CaricaListView Then
            If Azienda <> 0 Then
                Try
                    CaricaListView = True
                    Panel4.Visible = True
                    LsvFornitori.Items.Clear()

                    ' This entry always sits at index 0, ahead of the sorted suppliers. It gets no
                    ' subitem and no Tag, so code reading the identifier from the Tag finds
                    ' nothing on it.
                    LsvFornitori.Items.Add("Tutti i fornitori")

                    ' The view is loaded only on the first call and cached. Later calls reuse it,
                    ' and the RowFilter and Sort set below stay on that shared view after this
                    ' method returns.
                    If FornitoriFE Is Nothing Then FornitoriFE = CaricaAnagrafiche(TabelleFE.FAT_ARCARR, 0)

                    ' The filter compares numerically. For example, Azienda 12 gives the filter
                    ' "ditta = 12".
                    FornitoriFE.RowFilter = "ditta = " & Azienda.ToString
                    FornitoriFE.Sort = "mittente"

                    For i As Integer = 0 To FornitoriFE.Count - 1
                        Dim Mittente As String = FornitoriFE(i)("mittente").Trim
                        ' The VAT number is used when it is not blank after trimming; otherwise
                        ' the tax code is used. For example, partitaiva "  " with codicefiscale
                        ' "ABC" yields "ABC". IIf evaluates both branches before choosing one.
                        Dim PartitaIva As String = IIf(FornitoriFE(i)("partitaiva").Trim <> "", FornitoriFE(i)("partitaiva").Trim, FornitoriFE(i)("codicefiscale").Trim)

                        ' Duplicates are checked by name only. A supplier that appears on several
                        ' rows keeps the identifier from the first row in sort order. This
                        ' overload matches the whole name, ignoring case, and not subitems.
                        If LsvFornitori.FindItemWithText(Mittente, False, 0, False) Is Nothing Then
                            LsvFornitori.Items.Add(Mittente)
                            ' The identifier is stored both as a visible subitem and as the item's
                            ' Tag.
                            LsvFornitori.Items(LsvFornitori.Items.Count - 1).SubItems.Add(PartitaIva)
                            LsvFornitori.Items(LsvFornitori.Items.Count - 1).Tag = PartitaIva
                        End If

                    Next
                    ' Index 0 always exists here because the catch-all entry was added before the
                    ' loop.
                    LsvFornitori.Items(0).Selected = True
                    LsvFornitori.Items(0).Checked = True
                    Panel4.Visible = False
                Catch ex As Exception
                    Debug.LOG("ERRORE CaricaFornitori " & ex.Message)
                End Try
                ' The flag is cleared outside the Try, so an exception during loading does not
                ' leave later calls blocked.
                CaricaListView = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' SuspendLayout and ResumeLayout wrap the column rebuild, so the grid lays itself out once at
    ''' the end instead of after each added column.
    ''' </summary>
    Private Sub DisegnaGridSped()
        Try
            GridFE1.SuspendLayout()

            'Imposto colonne
            GridFE1.Columns.Clear()

            GridFE1.RowHeadersWidth = 45
            GridFE1.RowHeadersDefaultCellStyle.Font = New Font(Font.FontFamily, 9)
            GridFE1.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            GridFE1.ColumnHeadersDefaultCellStyle.Font = New Font(Font.FontFamily, 9)
            GridFE1.RowsDefaultCellStyle.Font = New Font(Font.FontFamily, 9)

            ' The unchecked image is scaled to 15 pixels wide and 6 pixels shorter than the row
            ' template. For example, a template height of 22 gives an image 16 pixels tall.
            Dim ImmaginePassword1 As Image = ResizeImage(My.Resources.uncheck2, 15, GridFE1.RowTemplate.Height - 6, False)
            Dim Col_Elab As New DataGridViewImageColumn With {.Name = "Chk", .HeaderText = "", .Width = 25, .ImageLayout = DataGridViewImageCellLayout.NotSet, .Image = ImmaginePassword1, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Elab)

            Dim Col_Btn1 As New DataGridViewImageColumn With {.Name = "Btn1", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Btn1)

            ' The Tag records parameter 14 read as a Boolean, with False as the default. True
            ' gives "OK" and False gives "NO".
            Dim Col_Btn2 As New DataGridViewImageColumn With {.Name = "Btn2", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.False, .Tag = IIf(Convert.ToBoolean(LeggiParametro(14, False)), "OK", "NO")}
            GridFE1.Columns.Add(Col_Btn2)

            Dim Col_Btn3 As New DataGridViewImageColumn With {.Name = "Btn3", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Btn3)

            Dim Col_BtnEsito As New DataGridViewImageColumn With {.Name = "BtnEsito", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_BtnEsito)

            ' The result column is read-only text, and its Tag ("percheesitoerr") differs from its
            ' name.
            Dim Col_Esito As New DataGridViewTextBoxColumn With {.Name = "DescEsito", .HeaderText = "Esito", .Width = 140, .Resizable = DataGridViewTriState.False, .ReadOnly = True, .Tag = "percheesitoerr"}
            GridFE1.Columns.Add(Col_Esito)

            ' The "id" column is hidden. The visible "idt" column added next also has the header
            ' "ID".
            GridFE1.Columns.Add("id", "ID")
            GridFE1.Columns("id").Width = 40
            GridFE1.Columns("id").MinimumWidth = 40
            GridFE1.Columns("id").ReadOnly = True
            GridFE1.Columns("id").Visible = False
            GridFE1.Columns("id").Tag = "id"

            GridFE1.Columns.Add("idt", "ID")
            GridFE1.Columns("idt").MinimumWidth = 40
            GridFE1.Columns("idt").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            GridFE1.Columns("idt").ReadOnly = True
            GridFE1.Columns("idt").Tag = "IDDocumentoOligest"

            GridFE1.Columns.Add("tipodoc", "Tipo")
            GridFE1.Columns("tipodoc").Width = 40
            GridFE1.Columns("tipodoc").MinimumWidth = 40
            GridFE1.Columns("tipodoc").ReadOnly = True
            GridFE1.Columns("tipodoc").Tag = "tipodoc"

            ' The Tag set on this hidden column is replaced by a later assignment, so its final
            ' Tag is "autodoc".
            GridFE1.Columns.Add("autodoc", "Auto")
            GridFE1.Columns("autodoc").Width = 40
            GridFE1.Columns("autodoc").MinimumWidth = 40
            GridFE1.Columns("autodoc").Visible = False
            GridFE1.Columns("autodoc").Tag = "AutoFatturaFE"

            GridFE1.Columns("autodoc").Tag = "autodoc"

            GridFE1.Columns.Add("numerodoc", "Nr")
            GridFE1.Columns("numerodoc").Width = 40
            GridFE1.Columns("numerodoc").MinimumWidth = 40
            GridFE1.Columns("numerodoc").ReadOnly = True
            GridFE1.Columns("numerodoc").Tag = "numerodoc"

            GridFE1.Columns.Add("datadoc", "Data")
            GridFE1.Columns("datadoc").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            GridFE1.Columns("datadoc").MinimumWidth = 40
            GridFE1.Columns("datadoc").ReadOnly = True
            GridFE1.Columns("datadoc").Tag = "datadoc"

            GridFE1.Columns.Add("annoriferimento", "Anno")
            GridFE1.Columns("annoriferimento").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            GridFE1.Columns("annoriferimento").MinimumWidth = 40
            GridFE1.Columns("annoriferimento").ReadOnly = True
            GridFE1.Columns("annoriferimento").Tag = "annoriferimento"

            ' The sender name and sender EORI columns are created hidden, and neither is made
            ' read-only.
            GridFE1.Columns.Add("Denominazione_tras", "Ragione Sociale Trasmittente")
            GridFE1.Columns("Denominazione_tras").Width = 220
            GridFE1.Columns("Denominazione_tras").Visible = False
            GridFE1.Columns("Denominazione_tras").Tag = "Denominazione_tras"


            GridFE1.Columns.Add("CodEORI_tras", "CodEORI")
            GridFE1.Columns("CodEORI_tras").Visible = False
            GridFE1.Columns("CodEORI_tras").Tag = "CodEORI_tras"

            ' This is the only visible Fill column, so it takes the width left over by the other
            ' columns. CodEORI_dest is also set to Fill but is hidden.
            GridFE1.Columns.Add("Denominazione_dest", "Ragione Sociale Destinatario")
            GridFE1.Columns("Denominazione_dest").MinimumWidth = 40
            GridFE1.Columns("Denominazione_dest").Tag = "Denominazione_dest"
            GridFE1.Columns("Denominazione_dest").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            GridFE1.Columns("Denominazione_dest").ReadOnly = True

            GridFE1.Columns.Add("CodEORI_dest", "CodEORI")
            GridFE1.Columns("CodEORI_dest").MinimumWidth = 40
            GridFE1.Columns("CodEORI_dest").Visible = False
            GridFE1.Columns("CodEORI_dest").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            GridFE1.Columns("CodEORI_dest").ReadOnly = True
            GridFE1.Columns("CodEORI_dest").Tag = "CodEORI_dest"

            ' The column name is spelled "nomefilexlm", and other code that looks the column up by
            ' name has to use that spelling.
            GridFE1.Columns.Add("nomefilexlm", "File XML")
            GridFE1.Columns("nomefilexlm").Visible = True
            GridFE1.Columns("nomefilexlm").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            GridFE1.Columns("nomefilexlm").ReadOnly = True
            GridFE1.Columns("nomefilexlm").Tag = "nomefilexlm"

            ' The three image columns added last (BtnSel1, Allegato1, Stato1) appear to the right
            ' of all the text columns.
            Dim Col_Btn1Sel As New DataGridViewImageColumn With {.Name = "BtnSel1", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Btn1Sel)
            Dim Col_Allegati As New DataGridViewImageColumn With {.Name = "Allegato1", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Allegati)

            Dim Col_Stato As New DataGridViewImageColumn With {.Name = "Stato1", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.False}
            GridFE1.Columns.Add(Col_Stato)

            ' Freezing a DataGridView column also freezes every column to its left. The check,
            ' button, result, ID, type, number and date columns therefore stay in place while the
            ' rest of the grid scrolls horizontally.
            GridFE1.Columns("datadoc").Frozen = True

            GridFE1.ResumeLayout(True)
        Catch ex As Exception
            ' If an error occurs partway through, the grid keeps only the columns added before the
            ' failure.
            Debug.LOG("ERRORE DisegnaGridSped -" & ex.Message)
        End Try
    End Sub


End Class
