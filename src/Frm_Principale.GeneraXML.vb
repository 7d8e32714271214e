Imports System.IO

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the given document, or all selected documents when IDDocumento is 0, into XML files.
    ''' It returns False only when an exception stops the run, and that error has already been
    ''' logged.
    ''' </summary>
    Private Function GeneraFileXML(Optional ByVal IDDocumento As Integer = 0) As Boolean
        Try
            Dim Indice As Integer = GridFE1.FirstDisplayedScrollingRowIndex() ' Riga di indice corrente visualizzata in testa del dataGridview
            Dim IndRiga As Integer = GridFE1.CurrentRow.Index ' Indice della riga corrente
            Dim FattXML As New Classe_FatturaXML
            Dim Ditta As Integer = CboAzienda.SelectedItem.Value
            Dim DocDaTrattare As List(Of Integer) = IIf(IDDocumento > 0, New List(Of Integer) From {IDDocumento}, IDSelezionati) ' Se IDDocumento > 0 allora ho un documento selezionato dall'utente altrimenti posso avere una o più righe selezionate nel DataGridView
            Dim TableDittaW As Hashtable = DatiAziende("ID" + Ditta.ToString)
            Dim PathSpedizione As String = SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione)
            Dim Docs As String() = Array.ConvertAll(DocDaTrattare.ToArray, Function(i As Integer) i.ToString)
            Dim TabellaFat_FE As DataView = CaricaDataView(TabelleFE.FAT_ELDET, Ditta, Docs)
            Dim TabellaFat_ELDDT As DataView = CaricaDataView(TabelleFE.FAT_ELDDT, Ditta, Docs)
            Dim TabellaFat_ELTRA As DataView = CaricaDataView(TabelleFE.FAT_ELTRA, Ditta, Docs)
            Dim TabellaFat_ELPAG As DataView = CaricaDataView(TabelleFE.FAT_ELPAG, Ditta, Docs)
            Dim TabellaFat_ELIVA As DataView = CaricaDataView(TabelleFE.FAT_ELIVA, Ditta, Docs)
            Dim TabellaFat_ELLOG As DataView = CaricaDataView(TabelleFE.FAT_ELLOG, Ditta, Docs)

            Debug.LOG(IIf(IDDocumento = 0, "Generazione di tutti i documenti selezionati in stato da generare o con validazione precedente errata per l'azienda " & CboAzienda.SelectedItem.Text, "Generazione del documento con ID = " + IDDocumento.ToString + " per l'azienda " & CboAzienda.SelectedItem.Text))

            ' This sorts the shared IDSelezionati list in place when no single ID is given.
            ' Progressive numbers are then handed out in ascending ID order.
            DocDaTrattare.Sort()

            For Each ID As Integer In DocDaTrattare
                ' Documents that are not shown in the grid are skipped.
                Dim Riga As DataGridViewRow = FindRow(GridFE1.Rows.Cast(Of DataGridViewRow)().ToList, GridFE1.Columns("id").Index, ID)

                ' Generazione XML se solo se lo stato dell'esito è 1 (manualmente inserito) o 3 (generazione automatica) oppure se lo stato dell'esito è 5 ma di tipo errore (stato non possibile ma previsto): in questo caso chiedo all'utente se 
                ' rigenerare il file XML in questione
                If Riga IsNot Nothing AndAlso (Riga.Cells("BtnEsito").Tag = 1 Or Riga.Cells("BtnEsito").Tag = 3 Or (Riga.Cells("BtnEsito").Tag = 5 AndAlso MessageBox("Si vuole rigenerare il file XML?", Me, 0, MsgBoxStyle.Information, MsgBoxStyle.YesNo, 2, "Attenzione") = DialogResult.Yes)) Then
                    ' HeaderFE has to be sorted by ditta and id and must hold every document being
                    ' processed. If a document is missing, Find gives -1 and the indexer throws.
                    Dim RowIndexHead As Integer = HeaderFE.Find(New Object() {Ditta, ID}) ' find Primary key  
                    Dim R As DataRowView = HeaderFE(RowIndexHead)
                    ' Each of these views has to be sorted by ditta and id so that FindRows can
                    ' match.
                    Dim rowsTrasm() As DataRowView = TabellaFat_FE.FindRows(New Object() {Ditta, ID}) ' Trasmissione
                    Dim rowsDDT() As DataRowView = TabellaFat_ELDDT.FindRows(New Object() {Ditta, ID}) ' DDT
                    Dim rowsDoc() As DataRowView = TabellaFat_ELTRA.FindRows(New Object() {Ditta, ID}) ' Trasporto
                    Dim rowsPag() As DataRowView = TabellaFat_ELPAG.FindRows(New Object() {Ditta, ID}) ' Pagamento
                    Dim rowsIVA() As DataRowView = TabellaFat_ELIVA.FindRows(New Object() {Ditta, ID}) ' Dati IVA

                    ' Stringhe per query aggiornamento DB 
                    Dim SqlNoerrore As String = "percheesitoerr = '', "
                    Dim SQLCreatoXML As String = "creatoXlm = '0', "
                    ' The number is reloaded for every document, after the previous document has
                    ' saved its counter.
                    Dim AppoProgressivo As Long = CaricaProgressivo(Convert.ToBoolean(LeggiParametro(16, False)), CLng(Val(LeggiParametro(15, False))), LeggiParametro(17, False).Trim)
                    Dim Larghezza As Integer = GridFE1.Columns(4).Width - 20
                    Dim AltezzaRiga As Integer = GridFE1.RowTemplate.Height
                    If Not ChkNoSottocartelle.Checked Then
                        PathSpedizione = SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione)
                        If Not Directory.Exists(PathSpedizione & R("annoriferimento").Trim) Then
                            Directory.CreateDirectory(PathSpedizione & R("annoriferimento").Trim)
                        End If
                        ' Each document goes in the base folder plus its own year.
                        PathSpedizione &= R("annoriferimento").Trim & "\"
                    End If
                    ' The form stays locked until the end of the run or until the Catch.
                    SfondoBloccato(Me, True, 300, "Generazione del file XML in corso ...") ' Blocco la maschera fino al salvataggio del file

                    Dim ImmaginePuntoValidazione As Image

                    ' Se lo stato dell'esito è 3 cioè la validazione precedente era entrata in errore (ad esempio a causa della mancata connessione o di 
                    ' sevizi esosi) e si vuole rigenerare automaticamente il file, devo anche ricavare l'effettiva progressività del file in quanto è stata
                    ' aumentata ma senza salvare l'ultimo valore nella tabella per il motivo sopra indicato.
                    Dim NumeroDalNome As Boolean = Riga.Cells("BtnEsito").Tag = 3 AndAlso R("nomefilexlm").Trim <> ""
                    If NumeroDalNome Then
                        ' When the file is being regenerated, it reuses the number already in its
                        ' name. For example, "XX_1Z.xml" becomes "1Z", which decodes to 1*36+35 =
                        ' 71. A stored name with no underscore throws here, and the outer Catch
                        ' then ends the whole batch.
                        AppoProgressivo = FattXML.Base36Decode(R("nomefilexlm").Trim.Split("_")(1).Replace(".xml", "")) ' Lo salviamo in AppoProgressivo 
                    End If

                    Dim NomePartecipante As String = IIf(R("idcodfisc_tras").Trim = "", TableDittaW("idcodfisc_tras").Trim, R("idcodfisc_tras").Trim)
                    Dim ParProgressivo As String = ""
                    ' The name is made of the path, the country code, the sender code, an
                    ' underscore, the base-36 progressive and ".xml". Each part falls back to the
                    ' company value when the document value is blank. For example, 71 is written
                    ' as "1Z".
                    Dim NomeFile As String = PathSpedizione & IIf(R("IdPaese").Trim = "", TableDittaW("IdPaese_tras").Trim, R("IdPaese").Trim) & IIf(NomePartecipante.Trim = "", TableDittaW("IdCodicetrasmittente").Trim, NomePartecipante.Trim) & "_" & FattXML.Base36Encode(AppoProgressivo) & ".xml"
                    Dim SqlSave As String = ""
                    Dim PDFFileParam As New Classe_SQL.Parametro
                    ' "-" marks a document that has an error and no XML. A marker that is not
                    ' empty later selects RIGENERA instead of GENERA.
                    Dim SqlAttendibile As String = IIf(R("percheesitoerr").Trim <> "" And Val(R("creatoXlm").Trim) = 0, "-", "")
                    Dim SqlNomeFilexlm As String = "nomefilexlm = '', "
                    Dim Msg As String = FattXML.GeneraFatturaXML(TableDittaW, R, rowsTrasm, rowsDDT, rowsDoc, rowsPag, rowsIVA, AppoProgressivo, NomeFile)
                    Riga.Cells("DescEsito").Value = Msg ' Aggiornamento cella evento della griglia di sinistra del datagrid
                    Riga.Cells("DescEsito").ToolTipText = Msg
                    ' Success is detected only by this exact text. Any other message is treated as
                    ' a validation error.
                    If Msg = "File XML creato da inviare" Then
                        ' Only a tag 3 with a stored name reuses its decoded number. Every other
                        ' document took the loaded one, so the counter advances.
                        If Not NumeroDalNome Then
                            If Convert.ToBoolean(LeggiParametro(16, False)) Then
                                ' This branch stores the saved value plus one, while the other
                                ' branch stores AppoProgressivo itself.
                                If Not SalvaParametro(15, (Val(LeggiParametro(15, False)) + 1).ToString) Then
                                    Debug.LOG("ERRORE GeneraFileXML -Errore nel salvataggio del progressivo nella tabella ''FATEL_PARAP'', ID parametro 15")
                                End If
                            ElseIf Not SalvaProgressivoWindistri(AppoProgressivo) Then
                                Debug.LOG("ERRORE GeneraFileXML -Errore nel salvataggio del progressivo nella tabella ''parap'' di Windistri")
                            End If
                        End If
                        ' The file is read back so its bytes can be saved through the @File
                        ' parameter.
                        Dim FileXML As Byte() = Modulo_Generale.ReadFile(NomeFile)
                        ImmaginePuntoValidazione = ResizeImage(My.Resources.LedGiallo, Larghezza, AltezzaRiga, False)
                        SfondoBloccato(Me, True, 500, "File XML generato correttamente")
                        ' The name is stored without the folder, with quotes doubled for the SQL
                        ' literal.
                        SqlNomeFilexlm = "nomefilexlm = '" + NomeFile.Replace(PathSpedizione, "").Replace("'", "''") + "', "
                        SQLCreatoXML = "creatoXlm = '1', "
                        ParProgressivo = "filexlm = @File "
                        PDFFileParam.Name = "@File"
                        PDFFileParam.Value = FileXML
                        SqlAttendibile = ", '" & IIf(SqlAttendibile = "", "GENERA", "RIGENERA") & "_OK', 'Validazione completata con generazione del file " & NomeFile.Replace(PathSpedizione, "").Trim.Replace("'", "''") & "'"
                        Debug.LOG("Creazione del file " + NomeFile.Replace(PathSpedizione, "").Trim + " eseguito correttamente")
                        ' Tag 3 lets a later run regenerate the file with the same number.
                        Riga.Cells("BtnEsito").Tag = 3 ' Tag dell'evento della griglia di sinistra del datagrid impostato a 3 se il controllo non va in errore
                        ' This relies on GRows1 having the same row order as the grid.
                        GRows1(Riga.Index)("creatoXlm") = "1"
                        GRows1(Riga.Index)("filexlm") = FileXML
                        GRows1(Riga.Index)("nomefilexlm") = NomeFile.Replace(PathSpedizione, "").Trim
                        HeaderFE(RowIndexHead)("creatoXlm") = "1"
                        HeaderFE(RowIndexHead)("filexlm") = FileXML
                        HeaderFE(RowIndexHead)("nomefilexlm") = NomeFile.Replace(PathSpedizione, "").Trim
                    Else
                        ' In caso di errore XML aggiorno la colonna dell'errore
                        ImmaginePuntoValidazione = ResizeImage(My.Resources.LedArancioRosso, Larghezza, AltezzaRiga, False)
                        SfondoBloccato(Me, True, 2000, "ERRORE di convalida del file XML")
                        ' The error text is kept on one line, and quotes are removed rather than
                        ' doubled. There is no trailing comma because ParProgressivo is empty on
                        ' this path.
                        SqlNoerrore = "percheesitoerr = '" + Msg.Replace("'", "").Replace(Environment.NewLine, " ") + "' "
                        SqlAttendibile = ", '" & IIf(SqlAttendibile = "", "GENERA", "RIGENERA") & "_ERR', 'Il file " & NomeFile.Replace(PathSpedizione, "").Trim.Replace("'", "''") & " non è stato generato per errori di convalida:" & Environment.NewLine & Msg.Replace("'", "") & "'"
                        Debug.LOG("Il file " + NomeFile.Replace(PathSpedizione, "").Trim + " non è stato creato per errori di convalida")
                        Riga.Cells("BtnEsito").Tag = 2 ' Tag dell'evento della griglia di sinistra del datagrid impostato a 2 in caso di errore di convalida
                        GRows1(Riga.Index)("percheesitoerr") = Msg.Replace("'", "").Replace(Environment.NewLine, " ")
                        ' Devo aggiornare anche HeaderFE che è quella vera che uso per il salvataggio in quanto GRows1 è solo una vista
                        HeaderFE(RowIndexHead)("percheesitoerr") = Msg.Replace("'", "").Replace(Environment.NewLine, " ")
                    End If

                    ' Punto di validazione
                    Riga.Cells("DescEsito").Tag = ImmaginePuntoValidazione
                    Riga.Cells("BtnEsito").Value = ImmaginePuntoValidazione

                    ' Aggiorno la griglia per mostrare la nuova immagine del punto di validazione e le altre modifiche
                    GridFE1.InvalidateRow(Riga.Index)

                    ' Costruzione stringa SQL di aggiornamento
                    SqlSave = "UPDATE FAT_EL SET " + SqlNomeFilexlm + SQLCreatoXML + "inviatoXlm = '', nomefilediritorno = '', " + SqlNoerrore + "" + ParProgressivo + "WHERE ditta = " + Ditta.ToString + " AND id = " + ID.ToString

                    If Not ConnDB.EseguiQuerySenzaRisultato(SqlSave, Nothing, PDFFileParam, Nothing) Then
                        SfondoBloccato(Me, True, 2000, "ERRORE di salvataggio dati nel database")
                        Debug.LOG("ERRORE GeneraFileXML -Errore nella query : " + SqlSave)
                    End If

                    ' id_oper is set to one more than the entries already in GLogs1 for this
                    ' company, file type 0 and document.
                    Dim ListaLogsW() As DataRowView = GLogs1.FindRows({CboAzienda.SelectedItem.Value, 0, ID})

                    ' Aggiorno la tabella FAT_ELLOG con il log della generazione
                    SqlSave = "INSERT INTO FAT_ELLOG(ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) VALUES(" + Ditta.ToString + ", " + CStr(ID) + ", " + Convert.ToString(ListaLogsW.Length + 1) + ", 0" + SqlAttendibile + ", '" + Now.ToString("dd/MM/yyyy") + "', '" + Now.ToString("HH.mm.ss") + "')"

                    If Not ConnDB.EseguiQuerySenzaRisultato(SqlSave, Nothing, Nothing, Nothing) Then
                        Debug.LOG("ERRORE GeneraFileXML -Errore nella query : " + SqlSave)
                    End If
                End If
            Next
            FattXML = Nothing

            TxtProgressivo.Text = LeggiParametro(15, False) ' Visualizzo il nuovo valore del progressivo in uso per il nome file su "Frm_Principale"

            CmdNessuno.PerformClick()
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            GridFE1.Focus()
            Return True
        Catch ex As Exception
            ' Documents processed before the exception keep their file, grid and database changes.
            Debug.LOG("ERRORE GeneraFileXML -" + ex.Message)
            ' Sblocco l'interfaccia per messaggio di errore
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            Return False
        End Try
    End Function

End Class
