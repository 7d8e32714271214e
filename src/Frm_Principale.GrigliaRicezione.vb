' Sets up and filters the grid of received invoices, and provides small helpers for validation and
' for reaching controls from other threads. DisegnaGridRic builds the GridFE2 columns.
' FiltroGridRic turns the supplier checklist and the date pickers into Filtro2, ANDs it with
' Filtro1 into the GRows2 RowFilter, and resizes the grid to the filtered count. Each marshaling
' helper first stores its argument in a shared form field (DVTmp, LblTmp, CtlTmp, GrdTmp, TbcTmp).
' If the control needs invoking, the helper calls itself again through Me.Invoke so that the
' access runs on the UI thread. The remaining functions check e-mail lists, PEC addresses,
' extension lists and file extensions with regular expressions.
Imports System.Collections.Concurrent
Imports System.Data.SqlClient
Imports System.IO

Imports FatturaElettronica.FatturaElettronicaTypes
Imports System.Xml.Serialization
Imports MimeKit
Imports FatturaElettronica.Validation
Imports System.Text.RegularExpressions
Imports FatturaElettronica.Common
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Net.Mail
Imports gLabel
Imports Spire.Pdf

Imports System.Windows.Forms
Imports FatEl.Modulo_Generale
Imports FatEl.Modulo_Generale.Debug
Imports FatEl.Ini
Imports System.Data

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>Imposta il controllo DataGridView con le colonne e la riga dell'intestazione che servono per gestire i file ricevuti</summary>
    Private Sub DisegnaGridRic()

        Try

            ' Layout is suspended while the columns are rebuilt and resumed at the end. Clearing
            ' first lets the method run again without duplicating columns; any exception is only
            ' logged, so the grid can be left with part of its columns.
            Me.GridFE2.SuspendLayout()
            Me.GridFE2.Columns.Clear()
            Me.GridFE2.RowHeadersWidth = 45
            Me.GridFE2.RowHeadersDefaultCellStyle.Font = New Font(Me.Font.FontFamily, 9)
            Me.GridFE2.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.GridFE2.ColumnHeadersDefaultCellStyle.Font = New Font(Me.Font.FontFamily, 9)
            Me.GridFE2.RowsDefaultCellStyle.Font = New Font(Me.Font.FontFamily, 9)

            ' The columns get indexes in the order they are added: Chk 0, Btn3 1, id 2, tipodoc 3,
            ' numerodoc 4, data 5, mittente 6, partitaiva 7, nomefilexlm 8, BtnSel2 9, errore 10,
            ' Allegato2 11, Stato2 12. Index-based lookups such as FindRow depend on this order.
            Dim Chk As New DataGridViewImageColumn With {.Name = "Chk", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.[False]}
            Me.GridFE2.Columns.Add(Chk)
            ' The unchecked image is scaled to a width of 15 and to the row height minus 6, so a
            ' 22-pixel row template gives a 16-pixel-high image. It becomes the default image of
            ' every cell in Chk.
            Dim img As Image = ResizeImage(My.Resources.uncheck2, 15, Me.GridFE2.RowTemplate.Height - 6, False)
            Chk.ImageLayout = DataGridViewImageCellLayout.NotSet
            Chk.Image = img

            Dim Btn3 As New DataGridViewImageColumn With {.Name = "Btn3", .HeaderText = "", .Width = 30, .Resizable = DataGridViewTriState.[False]}
            Me.GridFE2.Columns.Add(Btn3)

            Me.GridFE2.Columns.Add("id", "ID")
            Me.GridFE2.Columns("id").Width = 40
            Me.GridFE2.Columns("id").MinimumWidth = 40
            Me.GridFE2.Columns("id").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            Me.GridFE2.Columns("id").ReadOnly = True
            ' Each column Tag holds the data field name it stands for. The P.IVA column keeps two
            ' names separated by a comma.
            Me.GridFE2.Columns("id").Tag = "id"

            Me.GridFE2.Columns.Add("tipodoc", "Tipo")
            Me.GridFE2.Columns("tipodoc").Width = 40
            Me.GridFE2.Columns("tipodoc").MinimumWidth = 40
            Me.GridFE2.Columns("tipodoc").ReadOnly = True
            Me.GridFE2.Columns("tipodoc").Tag = "tipo"
            Me.GridFE2.Columns("tipodoc").Tag = "tipo"

            Me.GridFE2.Columns.Add("numerodoc", "Nr")
            Me.GridFE2.Columns("numerodoc").Width = 100
            Me.GridFE2.Columns("numerodoc").MinimumWidth = 40
            Me.GridFE2.Columns("numerodoc").ReadOnly = True
            Me.GridFE2.Columns("numerodoc").Tag = "numero"

            Me.GridFE2.Columns.Add("data", "DataDoc")
            Me.GridFE2.Columns("data").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.GridFE2.Columns("data").MinimumWidth = 40
            Me.GridFE2.Columns("data").ReadOnly = True
            Me.GridFE2.Columns("data").Tag = "data"

            Me.GridFE2.Columns.Add("mittente", "Ragione Sociale Trasmittente")
            Me.GridFE2.Columns("mittente").Width = 220
            ' Fill mode makes the sender column take the width that the other columns leave free,
            ' so the Width set above is only a starting value.
            Me.GridFE2.Columns("mittente").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Me.GridFE2.Columns("mittente").ReadOnly = True
            Me.GridFE2.Columns("mittente").Tag = "mittente"

            Me.GridFE2.Columns.Add("partitaiva", "P.IVA\Cod.Fisc")
            Me.GridFE2.Columns("partitaiva").Width = 150
            Me.GridFE2.Columns("partitaiva").MinimumWidth = 40
            Me.GridFE2.Columns("partitaiva").ReadOnly = True
            Me.GridFE2.Columns("partitaiva").Tag = "partitaiva,codicefiscale"

            Me.GridFE2.Columns.Add("nomefilexlm", "File XML")
            Me.GridFE2.Columns("nomefilexlm").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.GridFE2.Columns("nomefilexlm").Visible = True
            Me.GridFE2.Columns("nomefilexlm").ReadOnly = True
            Me.GridFE2.Columns("nomefilexlm").Tag = "nomefilexlm"

            Dim BtnExp2 As New DataGridViewImageColumn With {.Name = "BtnSel2", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.[False]}
            Me.GridFE2.Columns.Add(BtnExp2)

            Me.GridFE2.Columns.Add("errore", "Errore")
            Me.GridFE2.Columns("errore").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.GridFE2.Columns("errore").Visible = False
            Me.GridFE2.Columns("errore").ReadOnly = True

            Dim Alle As New DataGridViewImageColumn With {.Name = "Allegato2", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.[False]}
            Me.GridFE2.Columns.Add(Alle)

            Dim Stato As New DataGridViewImageColumn With {.Name = "Stato2", .HeaderText = "", .Width = 25, .Resizable = DataGridViewTriState.[False]}
            Me.GridFE2.Columns.Add(Stato)

            Me.GridFE2.ResumeLayout(True)

        Catch ex As Exception
            Debug.LOG("ERRORE DisegnaGridRic -" & ex.Message)
        End Try

    End Sub

    ''' <summary>Restituisce una Lista di stringhe con le descrizioni dei filtri applicati</summary>
    Private Function FiltroGridRic(Optional Control As Control = Nothing) As List(Of String)

        ' With no suppliers listed, item 0 below cannot be read, so an empty list is returned
        ' before anything else is touched.
        If LsvFornitori.Items.Count = 0 Then
            Return New List(Of String)
        End If

        If Control Is Nothing Then
            Control = GridFE2
        End If

        Try
            Dim PeriodoSel As Boolean = RbtPeriodo4.Checked
            ' Periodo is empty when RbtPeriodo4 is checked, which means no date filter. Otherwise
            ' it holds both dates, joined by a comma in short culture format; this text is used
            ' only for the descriptions and the log. IIf evaluates both branches every time.
            Dim Periodo As String = IIf(PeriodoSel, "", DtpDa2.Value.ToShortDateString & "," & DtpA2.Value.ToShortDateString)
            Dim filtrodaaggiungere As String = ""
            ' FiltroConta adds 1 for an active period and 10 when the first supplier item is
            ' unchecked. It can therefore be 0, 1, 10 or 11, and only 0 leaves the grid and the
            ' RowFilter untouched.
            Dim FiltroConta As Byte = IIf(Periodo = "", 0, 1) + IIf(LsvFornitori.Items(0).Checked, 0, 10)
            Dim Filtri As New List(Of String)

            ' The clear-filters button Tag is 0 while some filter is active and 1 when none is.
            CmdCancellaFiltri.Tag = IIf(FiltroConta > 0, 0, 1)

            If FiltroConta > 0 Then
                Debug.LOG("Applicazione del filtro nella griglia In ricezione")
                CmdCancellaFiltri.Enabled = True

                Me.GridFE2.SuspendLayout()

                Dim Decl As List(Of String) = ListViewCheckedItems(LsvFornitori)
                Dim F5 As String = ""
                ' Supplier filtering applies only when item 0 is unchecked. A checked item 0 takes
                ' no part in the IN list, because the branch is skipped.
                If Decl.Count >= 1 AndAlso LsvFornitori.Items(0).Checked = False Then
                    F5 = "Filtra per fornitori (" & String.Join(", ", Decl.ToArray) & ")"
                    Filtri.Add(IIf(Decl.Count = 1, "1 fornitore", Decl.Count & " fornitori"))
                    ' The quoted names from ListViewCheckedItems go straight into a DataView IN
                    ' list, for example (mittente IN ('Alfa', 'D''Amico')).
                    filtrodaaggiungere = "(mittente IN (" & String.Join(", ", Decl.ToArray) & "))"

                    If Periodo <> "" Then
                        F5 &= " + " & IIf(RbtPeriodo5.Checked, "giorno " & Periodo.Split(",")(0), "periodo " & Periodo.Split(",")(0) & " - " & Periodo.Split(",")(1))
                        Filtri.Add(IIf(RbtPeriodo5.Checked, "Giorno " & Periodo.Split(",")(0), "Periodo (" & Periodo.Split(",")(0) & "-" & Periodo.Split(",")(1) & ")"))

                        ' DataView filter expressions take dates between # signs. The
                        ' yyyy/MM/dd form keeps the literal independent of the current
                        ' culture. In day mode both bounds are the picked day.
                        filtrodaaggiungere &= " AND (datafe >= #" & DtpDa2.Value.ToString("yyyy/MM/dd") & "# AND datafe <= #" & IIf(RbtPeriodo5.Checked, DtpDa2.Value.ToString("yyyy/MM/dd"), DtpA2.Value.ToString("yyyy/MM/dd")) & "#)"
                    End If

                    Debug.LOG(F5)
                Else
                    ' This branch is reached when only the period filter is active, so Periodo is
                    ' expected to contain both dates here.
                    Debug.LOG("Filtra per " & IIf(RbtPeriodo5.Checked, "il giorno " & Periodo.Split(",")(0), "il periodo " & Periodo.Split(",")(0) & " - " & Periodo.Split(",")(1)))
                    Filtri.Add(IIf(RbtPeriodo5.Checked, "Giorno " & Periodo.Split(",")(0), "Periodo (" & Periodo.Split(",")(0) & "-" & Periodo.Split(",")(1) & ")"))
                    filtrodaaggiungere = "(datafe >= #" & DtpDa2.Value.ToString("yyyy/MM/dd") & "# AND datafe <= #" & IIf(RbtPeriodo5.Checked, DtpDa2.Value.ToString("yyyy/MM/dd"), DtpA2.Value.ToString("yyyy/MM/dd")) & "#)"
                End If

                ' Filtro2 keeps the receive-side condition, so the full RowFilter is always
                ' Filtro1 followed by this part.
                Filtro2 = filtrodaaggiungere

                GRows2.RowFilter = Filtro1 & IIf(Filtro2 <> "", " AND " & Filtro2, "")

                ' The grid is emptied and refilled with as many blank rows as the filtered view
                ' counts; no cell values are written here. Label10.Tag is a template whose "?" is
                ' replaced by that count.
                Me.GridFE2.Rows.Clear()
                Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows2.Count))
                If GRows2.Count > 0 Then
                    Me.GridFE2.Rows.Add(GRows2.Count)
                    Me.GridFE2.Rows(0).Selected = True
                    Me.GridFE2.FirstDisplayedScrollingRowIndex = 0
                Else
                    ' When no row matches, focus goes to the start-date picker instead of the
                    ' grid, so the user can change the period.
                    Control = DtpDa2
                End If

                Me.GridFE2.ResumeLayout(True)

            End If
            ' Focus goes to the Control argument, or to GridFE2 when none was passed. This also
            ' happens when no filter is active.
            Control.Focus()

            Return Filtri

        Catch ex As Exception
            Debug.LOG("ERRORE FiltroGridRic -" & ex.Message)
            ' On error the caller gets an empty description list. The RowFilter and the grid keep
            ' whatever state they had reached.
            Return New List(Of String)
        End Try

    End Function

    Private Sub SetRowFilterDView(DView As DataView, RowFilter As String)
        ' The view is stored in DVTmp before the thread check, so the re-invoked call receives the
        ' same object. The check is made on LblTmp, not on the view.
        DVTmp = DView

        If LblTmp.InvokeRequired Then
            Dim d As New SetRowFilterCallback(AddressOf SetRowFilterDView)
            Me.Invoke(d, New Object() {DVTmp, RowFilter})
        Else
            DVTmp.RowFilter = RowFilter
        End If

    End Sub

    Private Function GetTagControl(Control As Control)
        ' Returns the Tag as Object. When called off the UI thread, the value comes back through
        ' the result of Me.Invoke.
        CtlTmp = Control

        If CtlTmp.InvokeRequired Then
            Dim d As New GetTagCallback(AddressOf GetTagControl)
            Return Me.Invoke(d, New Object() {CtlTmp})
        Else
            Return CtlTmp.Tag
        End If

    End Function

    Private Sub SetTextLabel(Label As Label, Text As String)
        LblTmp = Label

        If LblTmp.InvokeRequired Then
            Dim d As New SetTextLabelCallback(AddressOf SetTextLabel)
            Me.Invoke(d, New Object() {LblTmp, Text})
        Else
            LblTmp.Text = Text
        End If

    End Sub

    ''' <summary>
    ''' Does nothing on an empty grid. Otherwise Row and FirstRow must be valid row indexes, and the
    ''' current cell is moved to column 0 of Row.
    ''' </summary>
    Private Sub SetSelectRow(Grid As DataGridView, FirstRow As Integer, Row As Integer)
        GrdTmp = Grid

        If GrdTmp.InvokeRequired Then
            Dim d As New SetSelectRowGridCallback(AddressOf SetSelectRow)
            Me.Invoke(d, New Object() {GrdTmp, FirstRow, Row})
        Else
            If GrdTmp.RowCount > 0 Then
                GrdTmp.Rows(Row).Selected = True
                GrdTmp.FirstDisplayedScrollingRowIndex = FirstRow
                GrdTmp.CurrentCell = GrdTmp.Rows(Row).Cells(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds RowCount blank rows to whatever rows the grid already holds; zero or a negative count
    ''' adds none.
    ''' </summary>
    Private Sub SetRowsGrid(Grid As DataGridView, RowCount As Integer)
        GrdTmp = Grid

        If GrdTmp.InvokeRequired Then
            Dim d As New SetRowsGridCallback(AddressOf SetRowsGrid)
            Me.Invoke(d, New Object() {GrdTmp, RowCount})
        Else
            If RowCount > 0 Then
                GrdTmp.Rows.Add(RowCount)
            End If
        End If

    End Sub

    Private Function SelectedTabPageControl(Control As Control) As TabPage
        ' Returns the tab page selected at the moment of the call, read on the UI thread when
        ' needed.
        TbcTmp = Control

        If TbcTmp.InvokeRequired Then
            Dim d As New SelectedTabControlCallback(AddressOf SelectedTabPageControl)
            Return Me.Invoke(d, New Object() {TbcTmp})
        Else
            Return TbcTmp.SelectedTab
        End If

    End Function

    Private Sub SetControlEnable(Control As Control, Enable As Boolean)
        CtlTmp = Control

        If CtlTmp.InvokeRequired Then
            Dim d As New SetControlEnableCallback(AddressOf SetControlEnable)
            Me.Invoke(d, New Object() {CtlTmp, Enable})
        Else
            CtlTmp.Enabled = Enable
        End If

    End Sub

    ''' <summary>Restituisce lista di elementi controllati in un oggetto ListView</summary>
    Private Function ListViewCheckedItems(List As ListView) As List(Of String)

        ' Each checked item text is wrapped in single quotes, and any apostrophe inside is
        ' doubled, so D'Amico becomes 'D''Amico', ready for a filter expression. The list is empty
        ' when nothing is checked.
        Dim Lista As New List(Of String)

        For Each Item In List.CheckedItems
            Lista.Add("'" & Item.Text.Replace("'", "''") & "'")
        Next

        Return Lista

    End Function

    ''' <summary>Verifica se il valore passato come parametro è presente nella lista degli ID.</summary>
    ''' <param name="IDs">Lista degli ID in cui effettuare la ricerca</param>
    ''' <param name="Value">ID da cercare</param>
    ''' <returns>Restituisce TRUE se il valore è presente nella lista</returns>
    Private Function FindID(IDs As List(Of String), Value As Integer) As Boolean
        ' Counts the entries equal to the number's text and turns the count into True when it is
        ' not zero. A Value of 7 matches "7" but not "07".
        Return Convert.ToBoolean(IDs.Where(Function(x) x = Convert.ToString(Value)).ToList().Count)
    End Function

    ''' <summary>Verifica se nella riga passata come argomento è presente nella colonna (Index) uno dei valori passati nella matrice (Lista)</summary>
    ''' <param name="Row">Riga della griglia in cui effettuare la ricerca</param>
    ''' <param name="Col">Colonna della riga in cui cercare un elemento della lista (Value)</param>
    ''' <param name="Value">Lista di valori che individua la colonna da trovare</param>
    Private Function FindRow(Row As DataGridViewRow, Col As Integer, Value As List(Of Byte)) As Boolean
        ' True as soon as any listed value equals the cell Tag, where the grid keeps the state
        ' (BtnEsito.Tag 1-7). The equality is the late-bound VB comparison, not a typed one.
        Return (Value.Any(Function(item) Row.Cells(Col).Tag = item))
    End Function

    Private Function FindRow(Rows As List(Of DataGridViewRow), Col As Integer, Value As String) As DataGridViewRow
        ' SingleOrDefault gives Nothing when no row matches and throws when more than one row has
        ' that value in the column.
        Return Rows.Where(Function(x) x.Cells(Col).Value = Value).SingleOrDefault
    End Function

    Private Function FindRow(Rows As List(Of DataGridViewRow), Col As Integer, Value As Integer) As DataGridViewRow
        ' This overload works like the one above, with an Integer value compared through late
        ' binding against the cell value.
        Return Rows.Where(Function(x) x.Cells(Col).Value = Value).SingleOrDefault
    End Function

    ''' <summary>Controllo della sintassi dell'indirizzo email</summary>
    ''' <param name="EmailAddress">Indirizzo email da controllare.</param>
    Private Function ControlloEmail(EmailAddress As String) As Boolean
        ' Splitting on ";" allows a list of addresses. Each one is trimmed and must match on its
        ' own, and And keeps the result False after any failure. An empty string gives one empty
        ' element, which fails.
        Dim ListEmails As List(Of String) = EmailAddress.Split(";").ToList
        Dim Risultato As Boolean = True
        Dim Controllo As New Regex("^([0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")

        For Each email As String In ListEmails
            Risultato = Risultato And Controllo.IsMatch(email.Trim)
        Next

        Return Risultato

    End Function

    ''' <summary>Effettua un controllo per verificare se indirizzo email passato corrisponda a PEC</summary>
    ''' <param name="EmailAddress">Indirizzo email.</param>
    ''' <returns>Restituisce TRUE nel caso in cui l'indirizzo sia PEC.</returns>
    Private Function ControlloSePEC(EmailAddress As String) As Boolean
        Dim Controllo As New Regex("smtps|legal|pec\.")

        Return Controllo.IsMatch(EmailAddress)

    End Function

    ''' <summary>Effettua il controllo della lista delle estensioni se corrisponde a quella che il controllo si aspetta.<br/>
    ''' Nel caso venga indicata la stringa (*) si passano tutti i file.</summary>
    ''' <param name="ElencoEstensioni">Stringa con lista delle estensioni.</param>
    Private Function ControlloEstensioni(ElencoEstensioni As String) As Boolean
        ' Each run of word characters counts as one extension, and every run must be 3 or 4
        ' characters long. "pdf;xml;p7m" gives True, "doc,xlsx,gz" gives False because of "gz",
        ' and a string without word characters, such as "*" or an empty one, gives False.
        Dim Controllo As New Regex("[A-Za-z0-9]*\w")
        Dim Matc = Controllo.Matches(ElencoEstensioni)

        If Controllo.IsMatch(ElencoEstensioni) Then
            For Each Elemento As Match In Matc
                If Elemento.Length < 3 Or Elemento.Length > 4 Then
                    Return False
                End If
            Next

            Return True
        End If

        Return False

    End Function

    ''' <summary>Effettua il controllo per ricavare il valore come stringa dell'estensione del file passato come parametro di ingresso.<br/>
    ''' Nel caso in cui sia stata passata la stringa con asterisco (*) si passano tutti file, che corrisponde a lasciare vuoto il filtro sulla griglia di ricerca.</summary>
    ''' <param name="NomeFile">Nome del file da controllare.</param>
    Private Function CheckEstensioni(NomeFile As String) As String
        ' With "*" as the filter, the Boolean True goes out through the String result, so the
        ' caller receives "True" instead of an extension.
        If TxtFiltroEstensioni.Text.Trim = "*" Then
            Return True
        Else
            Dim Controllo As New Regex("[A-Za-z0-9]*\w")
            ' The result is the last run of word characters in the name. For fattura.xml.p7m that
            ' is "p7m", and a name without a dot returns itself whole. A name with no word
            ' characters makes the index -1 and throws.
            Dim Matc = Controllo.Matches(NomeFile)
            Return Matc(Matc.Count - 1).Value

        End If

    End Function

End Class
