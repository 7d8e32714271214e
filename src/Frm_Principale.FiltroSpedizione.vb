' Builds a row filter from the form's period, document-type, outcome and customer controls,
' applies it to GRows1 together with Filtro1, and refills GridFE1 with as many rows as the
' filtered view holds. Each active filter group sets one decimal digit of a code, and a Select
' Case on that code picks which clauses are joined. The built expression is kept in the shared
' field Filtro2. The returned list of short labels summarizes the filters that are active.
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.FileIO
Imports MimeKit
Imports MailKit
Imports MailKit.Net.Imap

Imports System.Xml.Serialization
Imports MailKit.Search

Imports FatturaElettronica.Contribuenti.Enum

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region " Filtri Sped "
    ''' <summary>
    ''' Returns one label per active group, in the order types, outcomes, customers, period. It
    ''' returns an empty list when LsvClienti has no items or an exception occurs. Control is the
    ''' control focused at the end and defaults to GridFE1.
    ''' </summary>
    Private Function FiltroGridSped(Optional Control As Control = Nothing) As List(Of String)
        ' Items(0) of LsvClienti is read when computing the code below, so an empty list has to be
        ' rejected first.
        If LsvClienti.Items.Count = 0 Then Return New List(Of String)
        If Control Is Nothing Then Control = GridFE1

        Try
            Dim NTipoDocAFE As Byte = 0

            Dim ListEsito As New List(Of String)
            Dim ListTipoDoc As New List(Of String)
            Dim Fltr As String = ""
            Dim FltrDesc As String = ""

            Dim TypePeriodo As Boolean = RbtPeriodo1.Checked
            Dim ReArg As String = ""
            ' With RbtPeriodo1 checked no period applies and PeriodoArray is empty. Otherwise it
            ' holds the two short dates separated by a comma, which the labels and log messages
            ' later split apart again. IIf evaluates both branches, so both pickers are read
            ' either way.
            Dim PeriodoArray As String = IIf(TypePeriodo, ReArg, DtpDa1.Value.ToShortDateString & "," & DtpA1.Value.ToShortDateString)
            Dim FiltroSedeArray As New List(Of String)

            ' Each filter group sets its own decimal digit: units for a period, tens when
            ' ChkTipoDoc1 is unchecked, hundreds when ChkEsito1 is unchecked, thousands when the
            ' first customer item is unchecked. For example, a period plus an outcome selection
            ' gives 1 + 100 = 101, which selects the matching case below. A value of 0 means no
            ' filter.
            Dim GRowsCount As Integer = IIf(PeriodoArray = "", 0, 1) + IIf(ChkTipoDoc1.Checked, 0, 10) + IIf(ChkEsito1.Checked, 0, 100) + IIf(LsvClienti.Items(0).Checked, 0, 1000)
            ' Tag becomes 0 when some filter is active and 1 when none is.
            CmdCancellaFiltri.Tag = IIf(GRowsCount > 0, 0, 1)

            ' With code 0 this whole block is skipped, so Filtro2, the RowFilter and the grid rows
            ' keep whatever they held before.
            If GRowsCount > 0 Then
                Modulo_Generale.Debug.LOG("Applicazione del filtro nella griglia In spedizione")

                CmdCancellaFiltri.Enabled = True
                GridFE1.SuspendLayout()

                'tipodoc
                If ChkTipoDoc2.Checked Then ListTipoDoc.Add(ChkTipoDoc2.Tag)
                If ChkTipoDoc3.Checked Then ListTipoDoc.Add(ChkTipoDoc3.Tag)
                If ChkTipoDoc4.Checked Then ListTipoDoc.Add(ChkTipoDoc4.Tag)
                ' ChkTipoDoc5.Tag holds two pipe-separated parts. The first is added as a type
                ' code like the others, and the second is read with Val into NTipoDocAFE. When
                ' that value equals 1, every type clause below also admits rows whose
                ' AutoFatturaFE is True.
                If ChkTipoDoc5.Checked Then
                    ListTipoDoc.Add(ChkTipoDoc5.Tag.Split("|")(0))
                    NTipoDocAFE = Val(ChkTipoDoc5.Tag.Split("|")(1))
                End If

                If ListTipoDoc.Count > 0 Then
                    FltrDesc = "tipi di documento (" & Join(ListTipoDoc.ToArray, ", ") & ")"
                    ' Adds a short count label such as "1 tipodoc" or "3 tipidoc" for the returned
                    ' list.
                    FiltroSedeArray.Add(IIf(ListTipoDoc.Count = 1, "1 tipodoc", ListTipoDoc.Count.ToString & " tipidoc"))
                End If

                'esito
                If ChkEsito2.Checked Then ListEsito.Add(ChkEsito2.Tag)
                If ChkEsito3.Checked Then ListEsito.Add(ChkEsito3.Tag)
                If ChkEsito4.Checked Then ListEsito.Add(ChkEsito4.Tag)
                If ChkEsito5.Checked Then ListEsito.Add(ChkEsito5.Tag)
                If ChkEsito6.Checked Then ListEsito.Add(ChkEsito6.Tag)
                If ChkEsito7.Checked Then ListEsito.Add(ChkEsito7.Tag)
                If ListEsito.Count > 0 Then
                    FltrDesc &= IIf(FltrDesc = "", "", " + ") & "esiti (" & Join(ListEsito.ToArray, ", ") & ")"
                    FiltroSedeArray.Add(IIf(ListEsito.Count = 1, "1 esito", ListEsito.Count.ToString & " esiti"))
                End If

                ' Codes below 1000 build Fltr from scratch. The period clause is a half-open range
                ' from the start date up to the day after the end date, or the day after the start
                ' date for a single day under RbtPeriodo2. This way every time of day on the last
                ' day is included.
                Select Case GRowsCount
                    Case 1 'solo periodo
                        Modulo_Generale.Debug.LOG("Filtra per " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                        FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                        Fltr = "(datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" &
                            IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                    Case 10 'solo tipidoc
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)

                        ' When the flag is 1, the OR branch supplies the closing parenthesis of
                        ' the outer group; otherwise a plain ")" closes it. Either way the
                        ' parentheses stay balanced.
                        Fltr = "(tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")")
                    Case 11 'tipidoc + periodo
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                        FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                        Fltr = "(tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")") & " AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" &
                            IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                    Case 100 'solo esito
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)
                        ' The join separator and the surrounding literal wrap every code in single
                        ' quotes, so two codes X and Y give Esito IN ('X', 'Y').
                        Fltr = "Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')"
                    Case 101 'esito + periodo
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                        FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                        Fltr = "(Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" &
                            IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                    Case 110 'tipidoc + esito
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)
                        Fltr = "(Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")")
                    Case 111 'tipidoc + esito + periodo
                        Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                        FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                        Fltr = "(tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")") & " AND (Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" &
                            IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                    ' Any code with the thousands digit set lands here. The customer clause is
                    ' built first, and the remaining digits append their clauses with AND in the
                    ' inner Select.
                    Case >= 1000
                        ' The checked customer entries feed both the description and a count label
                        ' such as "2 clienti".
                        Dim TextMsg1 As List(Of String) = ListViewCheckedItems(LsvClienti)
                        If TextMsg1.Count > 0 Then
                            FltrDesc &= IIf(FltrDesc = "", "", " + ") & "clienti (" & Join(TextMsg1.ToArray, ", ") & ")"
                            FiltroSedeArray.Add(IIf(TextMsg1.Count = 1, "1 cliente", TextMsg1.Count.ToString & " clienti"))
                        End If

                        ' No quotes are added around the joined customer entries, so each must
                        ' already be a literal the filter expression accepts. A row matches when
                        ' its Denominazione_dest, or its trimmed title, surname and name joined by
                        ' single spaces, equals one of the entries.
                        Fltr = "(Denominazione_dest IN (" & Join(TextMsg1.ToArray, ", ") & ") Or TRIM(TRIM(Titolo_dest) + ' ' + TRIM(Cognome_dest) + ' ' + TRIM(Nome_dest)) IN (" & Join(TextMsg1.ToArray, ", ") & "))"

                        Select Case GRowsCount
                            ' With only customers selected, the clause above is the whole filter.
                            Case 1000 'clienti
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)
                            Case 1001 'clienti + periodo
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                                FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                                ' The period label is added after the customer label, so in the
                                ' returned list it comes last.
                                Fltr &= " AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" & IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                            Case 1010 'clienti + tipodoc
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)

                                ' The same balanced type clause as in the cases above, appended
                                ' with AND to the customer clause.
                                Fltr &= " AND (tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")")
                            Case 1011 'clienti + tipodoc + periodo
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                                FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                                Fltr &= " AND (tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")") & " AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" & IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                            Case 1100 'clienti + esito
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)
                                Fltr &= " AND (Esito IN ('" & Join(ListEsito.ToArray, "', '") & "'))"
                            Case 1101 'clienti + esito + periodo
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                                FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                                Fltr &= " AND (Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND datafe < #" & IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & "#)"
                            Case 1110 'clienti + tipidoc + esito
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc)
                                Fltr &= " AND (Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = True))", ")")
                            Case 1111 'clienti + tipidoc + esito + periodo
                                Modulo_Generale.Debug.LOG("Filtra per " & FltrDesc & " + " & IIf(RbtPeriodo2.Checked, "il giorno " & PeriodoArray.Split(",")(0), "il periodo " & PeriodoArray.Split(",")(0) & " - " & PeriodoArray.Split(",")(1)))
                                FiltroSedeArray.Add(IIf(RbtPeriodo2.Checked, "Giorno " & PeriodoArray.Split(",")(0), "Periodo (" & PeriodoArray.Split(",")(0) & "-" & PeriodoArray.Split(",")(1) & ")"))

                                Fltr &= " AND (tipodoc IN ('" & Join(ListTipoDoc.ToArray, "', '") & "')" & IIf(NTipoDocAFE = 1, " OR (tipodoc LIKE '%%' AND AutoFatturaFE = 
                                        True))", ")") & " AND (Esito IN ('" & Join(ListEsito.ToArray, "', '") & "')) AND (datafe >= #" & DtpDa1.Value.ToString("yyyy/MM/dd") & "# AND 
                                        datafe < #" & IIf(RbtPeriodo2.Checked, DtpDa1.Value.AddDays(1).ToString("yyyy/MM/dd"), DtpA1.Value.AddDays(1).ToString("yyyy/MM/dd")) & 
"#)"
                        End Select

                End Select

                ' Kept in Filtro2 so this part stays separate from Filtro1, which is combined with
                ' it on the next line.
                Filtro2 = Fltr

                ' If Filtro1 is empty the expression starts with " AND ", so Filtro1 needs to hold
                ' a clause whenever a filter is applied here.
                GRows1.RowFilter = Filtro1 & IIf(Filtro2 <> "", " AND " & Filtro2, "")

                ' Only the row count is set. The grid is cleared and refilled with GRows1.Count
                ' rows, and no cell values are assigned in this method.
                GridFE1.Rows.Clear()
                ' Label10.Tag is a template whose "?" is replaced by the filtered row count.
                Label10.Text = Label10.Tag.Replace("?", Convert.ToString(GRows1.Count))

                If GRows1.Count > 0 Then
                    ' Selecting and scrolling to row 0 needs at least one row, which is why this
                    ' branch checks the count first.
                    GridFE1.Rows.Add(GRows1.Count)
                    GridFE1.Rows(0).Selected = True
                    GridFE1.FirstDisplayedScrollingRowIndex = 0
                Else
                    ' With nothing to show, focus moves to the period start picker instead of the
                    ' empty grid.
                    Control = DtpDa1
                End If

                GridFE1.ResumeLayout(True)
            End If

            ' Focus is set even when no filter was applied, using the caller's control or GridFE1.
            Control.Focus()
            Return FiltroSedeArray
        Catch ex As Exception
            ' Any failure is logged with its message and answered with an empty label list.
            Modulo_Generale.Debug.LOG("ERRORE FiltroGridSped -" & ex.Message)
            Return New List(Of String)
        End Try
    End Function
#End Region
End Class
