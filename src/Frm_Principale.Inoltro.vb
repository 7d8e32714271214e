Imports System.Net.Mail
Imports System.Threading
Imports FatturaElettronica.Enums
Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class Frm_Principale
    Private Sub CmdOK3_Click(sender As Object, e As EventArgs) Handles CmdOK3.Click
        ' 1 is sent invoices and 2 is received ones; the log writes below use 0 and 1 for the same
        ' tabs.
        Dim Operazione As Byte = IIf(TabControlMain.SelectedTab Is TabSpedizione, 1, 2) ' 1 = Spedizione, 2 = Ricezione
        Dim EsitoMitt As New List(Of Byte)(New Byte() {7}) ' Predispone un filtro di ricerca in base all'ultimo esito della spedizione
        Dim DW As DataView = IIf(Operazione = 1, HeaderFE, DocumentiFE)
        Dim GRows As DataView = IIf(Operazione = 1, GRows1, GRows2)
        Dim Spedire As Boolean = True '
        Dim GridFE As DataGridView = IIf(Operazione = 1, GridFE1, GridFE2)
        Dim DwLog As DataView = IIf(TabControlMain.SelectedTab Is TabSpedizione, GLogs1, GLogs2)
        ' Recupera la Dataview Log corrispondente 

        Dim CurrLine As Integer = GridFE.FirstDisplayedScrollingRowIndex
        Dim CurrRow As Integer = GridFE.CurrentRow.Index
        Dim ListaEsiti As List(Of Byte)
        Try
            ' For sent invoices the mail only goes out through the confirmed override branch;
            ' received invoices skip every branch below and reach the send with Spedire still
            ' True.
            If Operazione = 1 AndAlso Not ChkIgnoraEsiti.Checked AndAlso
                TotaleRigheGrid(GridFE, New List(Of Byte)(New Byte() {3, 4}), True) > 0 Then
                ' Se il documento selezionato non è ancora stato Spedito: Errore: il file non è ancora pronto da inviare via PEC 
                MessageBox("Il documento selezionato non" & Environment.NewLine & "è ancora stato inviato allo SDI", Me, 0, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
                Spedire = False ' Evita che il codice seguente esegua la spedizione del file
            ElseIf Operazione = 1 And ChkIgnoraEsiti.Checked AndAlso
                TotaleRigheGrid(GridFE, New List(Of Byte)(New Byte() {3, 4, 5, 6, 7}), True) > 0 AndAlso
                MessageBox("Spedire i file indipendentemente dagli esiti?" & Environment.NewLine &
                            "(Solo per verifiche tecniche!!!)", Me, 0, MsgBoxStyle.Exclamation, MsgBoxStyle.YesNo, 2, "Attenzione") = DialogResult.Yes Then
                ' Se il documento selezionato è ancora stato Spedito con errore: richiede all'utente se forzare l'invio
                ListaEsiti = New List(Of Byte)(New Byte() {2, 3, 4, 5, 6, 7})
                ' Qui non filtra per esito, ma li prende tutti
            ElseIf Operazione = 1 Or Not Spedire Then ' Se si è nella spedizione o si è verificato un errore non procede con l'invio
                CmdNessuno.PerformClick()
                ' Né selezione di una riga della Griglia: Disabilita qualunque comando che potrebbe dare errore nel gestire eventuali dati in uscita 
                GridFE.Focus()
                ' Imposta il focus in modo da non perderlo dopo gli eventi in esecuzione
                Spedire = False
            End If

            Attesa(150)
            If Spedire Then ' Se la flag è true procede con l'invio
                ' Controllo che la mail sia stata inserita e abbia almeno lo schema dell'indirizzo email
                If TxtDestinatarioInvio.Text.Trim <> "" AndAlso TxtDestinatarioInvio.Text.Trim = TxtDestinatarioInvio.Tag Then
                    MessageBox("E' necessario inserire almeno un indirizzo email!", Me, 2000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
                    TxtDestinatarioInvio.Focus()
                    Exit Sub
                ElseIf Not ControlloEmail(TxtDestinatarioInvio.Text.Trim) Then
                    MessageBox("E' necessario inserire un indirizzo email valido!", Me, 2000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
                    TxtDestinatarioInvio.Focus()
                    Exit Sub
                ElseIf TxtOggettoInvio.Text.Trim <> "" AndAlso TxtOggettoInvio.Text.Trim = TxtOggettoInvio.Tag AndAlso
                        MessageBox("E' consigliabile inserire almeno un oggetto per la mail", Me, 0, MsgBoxStyle.Information, MsgBoxStyle.YesNo, 1, "Attenzione") = DialogResult.Yes Then
                    TxtOggettoInvio.Focus()
                    Exit Sub
                End If
                PanelDOC.Visible = False ' Nasconde la barra dei comandi Creazione file allegato
                Application.DoEvents()
                ' Disabilita la finestra perché potrebbe esserci un errore di caricamento 
                SfondoBloccato(Me, True, 500, "Invio dei file XML " & IIf(Operazione = 1, "spediti", "ricevuti"))
                Debug.LOG("Inoltro dei file " & IIf(Operazione = 1, "spediti", "ricevuti") & " all'indirizzo email " & TxtDestinatarioInvio.Text.Trim)
                ' Crea uno ZIP con i file generati
                Dim FileZIP As New Classe_ZIP
                Dim PDFFile As String = Application.StartupPath & "\Archivio_FileInviati\XML_Documenti.zip"
                Dim AttArr As New List(Of String)
                Dim Allegati As New List(Of Object)
                Dim DittaID As Integer = CboAzienda.SelectedItem.Value
                Dim IDOper As String = ""
                Dim StrRecord As String = ""
                Dim Percorso As String = IIf(Operazione = 1, Modulo_Generale.SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione),
                                         Modulo_Generale.SetPercorso(TxtPathReceivedFiles.Text, Cartella.Ricezione))
                ' Preleva il percorso dove salvare/leggere i file XML e PEC generati/trattati
                DW.RowFilter = "ditta = " & DittaID.ToString
                ' Applica il filtro all'azienda
                SfondoBloccato(Me, True, 200, "Caricamento in corso ...")
                ' Aggiunge i singoli file da allegare generati separatamente
                For Each IDS As Integer In IDSelezionati
                    Dim Row As DataGridViewRow = FindRow(GridFE.Rows.Cast(Of DataGridViewRow).ToList, GridFE.Columns("id").Index, IDS)
                    ' Default log text for when no XML is attached; the ChkInviaXML line further
                    ' down replaces it.
                    Dim DwLogDR As String = ", 'INOLTRO_OK', " & "'Documento " & Replace(Row?.Cells("nomefilexlm").Value & "", "'", "''") & " inoltrato senza allegati'"
                    Dim Caricato As Boolean = False ' Controllo flag
                    Dim PdfOK As Boolean = False
                    ' Rows that are not found, lack an XML name, or whose first cell Tag is not 1
                    ' are skipped with no log entry and no ID collected.
                    If Row IsNot Nothing AndAlso Row.Cells(0).Tag = 1 AndAlso Row.Cells("nomefilexlm").Value <> "" Then
                        ' Se il documento XML è presente allora controlla se posso salvare il file PDF collegato
                        Dim PercorsoPDF As String = If(Operazione = 1, Row.Cells("annoriferimento").Value, Row.Cells("data").Value.SubString(6)) & "\" ' Percorso PDF
                        Dim Dwr As DataRowView()
                        Try ' Controllo che il file XML esista e se necessario lo carica
                            If ChkInviaXML.Checked Then ' Controllo se deve caricare il file XML 
                                ' The subfolder is cleared only inside the XML branch, and the PDF
                                ' search below then also looks in the PDF root folder.
                                If ChkNoSottocartelle.Checked Then PercorsoPDF = ""
                                If File.Exists(Percorso & PercorsoPDF & Row.Cells("nomefilexlm").Value) Then ' Controlla il file XML
                                    AttArr.Add(Percorso & PercorsoPDF & Row.Cells("nomefilexlm").Value) ' Carica il file se esiste
                                    Caricato = True ' Imposta la flag se il file XML esiste
                                Else
                                    ' This message acts as a marker so the Catch can log "file non
                                    ' trovato" instead of the raw text; the loop then goes on and
                                    ' still writes the log row.
                                    Throw New Exception("File not found exception") ' Forza una mancanza del file
                                End If
                            End If ' Controlla se deve caricare il file XML 
                        Catch ex As Exception
                            Debug.LOG("Problemi nel caricamento del file " & Row.Cells("nomefilexlm").Value & IIf(ex.Message = "File not found exception", ": file non trovato!", ex.Message))
                            ' Scrive il log di errore riscontrato durante il processo di caricamento file
                            SfondoBloccato(Me, True, 2000, "Il file XML non è stato caricato; vedi log")
                            SfondoBloccato(Me, True, 5, "Caricamento in corso ...")
                        End Try ' Controlla XML 
                        Try
                            If Operazione = 1 AndAlso ChkInviaPDF.Checked Then
                                ' A missing folder throws here and is logged with the exception
                                ' message, like a missing file.
                                Dim PDFList() As String = Directory.GetFiles(Application.StartupPath & "\PDF\" & PercorsoPDF)
                                Dim PdfSeach As String = ""
                                For I As Integer = 0 To PDFList.Count - 1
                                    ' The match is "<idt> -" in the file name, not preceded by a
                                    ' digit, and the first hit wins; Directory.GetFiles does not
                                    ' guarantee any order.
                                    If FileDelDocumento(PDFList(I), Row.Cells("idt").Value) Then
                                        PdfSeach = PDFList(I)
                                        Exit For
                                    End If
                                Next
                                If PdfSeach <> "" Then ' Controllo se deve caricare il file PDF 
                                    AttArr.Add(PdfSeach)
                                    PdfOK = True
                                Else ' Il documento non ha il pdf memorizzato
                                    Throw New Exception("File not found exception") ' Forza una mancanza del file
                                End If
                            End If 'Controlla se deve caricare il file PDF 
                        Catch ex As Exception
                            ' Controlla PDF 
                            Debug.LOG("Problemi nel caricamento del file PDF da allegare" & IIf(ex.Message = "File not found exception", ": file non trovato!", ex.Message))
                            SfondoBloccato(Me, True, 2000, "Il file PDF non è stato caricato; vedi log")
                            SfondoBloccato(Me, True, 5, "Caricamento in corso ...")
                        End Try
                        Dwr = DwLog.FindRows({DittaID, IIf(TabControlMain.SelectedTab Is TabSpedizione, 0, 1), IDS})
                        ' IDOper and StrRecord grow together, one entry per processed ID, so the
                        ' loop after sending can pair them by the same Split index.
                        IDOper &= IIf(IDOper.Trim <> "", ", ", "") & IDS.ToString ' Aggiunge l'ID DELL'OPERAZIONE DA AGGIORNARE
                        StrRecord &= IIf(StrRecord.Trim <> "", ", ", "") & Convert.ToString(Dwr.Length + 1)
                        If ChkInviaXML.Checked Then DwLogDR = ", 'INOLTRO_OK', " & "'File " & Replace(Row.Cells("nomefilexlm").Value & "", "'", "''") & " caricato correttamente'"
                        If ChkInviaXML.Checked And Caricato Then Debug.LOG("File " & Row.Cells("nomefilexlm").Value & " caricato correttamente")
                        If ChkInviaPDF.Checked And PdfOK Then Debug.LOG("File PDF abbinato al file XML caricato correttamente")
                        ' Inserisce nel log l'operazione effettuata 
                        Dim Str As String = "INSERT INTO FAT_ELLOG(ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) " &
                            "VALUES(" & DittaID.ToString & ", " & IDS.ToString & ", " & Convert.ToString(Dwr.Length + 1) & ", " &
                            IIf(TabControlMain.SelectedTab Is TabSpedizione, "0", "1") & DwLogDR & ", '" & Now.ToString("dd/MM/yyyy") & "', '" & Now.ToString("HH.mm.ss") & "')"
                        If Not ConnDB.EseguiQuerySenzaRisultato(Str, Nothing, Nothing, Nothing) Then Debug.LOG("ERRORE ComandiPanelDOC_Click (" & sender.Name & ") -Errore nella query : " & Str)
                    End If
                Next
                ' Prepara eventualmente il messaggio errore 
                If IDOper.Trim <> "" Then
                    ' Carica gli eventuali file allegati
                    If AttArr.Count > 0 Then ' Carica se ci sono file da allegare 
                        ' Crea un unico file Zip con tutti i file da allegare
                        SfondoBloccato(Me, True, 500, "Caricamento dei file selezionati in uno zip")
                        ' The archive always has the same name in Archivio_FileInviati, so each
                        ' forwarding overwrites the previous one.
                        FileZIP.Zip(AttArr, ZipFileMode.AllFilesInOne, PDFFile, False) ' Crea il file zip con quelli trovati 
                        Allegati.Add(New Attachment(PDFFile))
                    End If

                    SfondoBloccato(Me, True, 500, "Invio della mail in corso ...")
                    Dim IDSogg As String
                    Dim Result As String
                    Dim Err_Mail As New Classe_Email
                    ' Under the debugger no mail is sent; execution breaks and the result is
                    ' forced to "True", so the log rows are still marked INOLTRO_OK.
                    If Not Diagnostics.Debugger.IsAttached Then
                        ' Recipients are split on ";", and the Tag placeholder text is stripped
                        ' from subject and body so it is never mailed.
                        Result = Err_Mail.SendEmail(TipoMail.PEC, TxtSMTPHost.Text, CInt(TxtSMTPPort.Text), TxtPECAccount.Text, TxtPECPassword.Text,
                            ChkSSL.Checked, MailFormat.HTML, TxtEmailMittente.Text, TxtDestinatarioInvio.Text.Trim.Split(";").ToList,
                            TxtOggettoInvio.Text.Replace(TxtOggettoInvio.Tag, "").Trim, TxtDescrizioneInvio.Text.Replace(TxtDescrizioneInvio.Tag, "").Trim,
                            Allegati).ToString()
                    Else
                        System.Diagnostics.Debugger.Break()
                        Result = "True"
                    End If
                    ' Result is read as "<Boolean> <text>": only the first space-separated token
                    ' is parsed, and anything other than True or False there throws and ends in
                    ' the outer Catch.
                    If Convert.ToBoolean(Result.Split(" ")(0).Trim) Then
                        IDSogg = "tipo_oper = 'INOLTRO_OK'" & IIf(ChkInviaXML.Checked, ", [log] = [log] + '; file XML_Documenti.zip inviato correttamente'", "")
                        Debug.LOG("File " & PDFFile & " inviato correttamente")
                        SfondoBloccato(Me, True, 2000, "Invio mail completato")
                    Else
                        ' Split(" ")(1) keeps only the text up to the next space, and its quotes
                        ' are doubled before it goes into the SQL literal.
                        IDSogg = "tipo_oper = 'INOLTRO_ERR'" & IIf(ChkInviaXML.Checked, ", [log] = [log] + '; file XML_Documenti.zip non inviato per questi errori: " & Replace(Result.Split(" ")(1).Trim, "'", "''") & "'", "")
                        Debug.LOG("Il file " & PDFFile & " non è stato inviato per questi errori: " & Result.Split(" ")(1).Trim)
                        SfondoBloccato(Me, True, 2000, "Invio mail non riuscito; vedi log")
                    End If
                    ' Aggiorna i log con l'esito dell'invio
                    For I As Integer = 0 To IDOper.Split(",").Count - 1 ' Prende le varie informazioni per aggiornare il log  
                        Dim Str As String = "UPDATE FAT_ELLOG SET " & IDSogg & " WHERE ditta = " & DittaID.ToString & " AND id = " & IDOper.Split(",")(I) &
                                     " AND id_oper = " & StrRecord.Split(",")(I) & " AND tipo_file = " & IIf(Operazione = 1, "0", "1")
                        If Not ConnDB.EseguiQuerySenzaRisultato(Str, Nothing, Nothing, Nothing) Then
                            Debug.LOG("ERRORE ComandiPanelDOC_Click (" & sender.Name & ") -Errore nella query : " & Str)
                        End If
                    Next
                Else
                    Debug.LOG("Il file " & PDFFile & " non è stato inviato perché il file zip è vuoto!")
                    SfondoBloccato(Me, True, 3000, "Errore nell'invio della mail; vedere i LOG!")
                End If
            End If
            PanelDOC.Visible = False
            ' The override applies to a single send and is always switched off afterwards.
            ChkIgnoraEsiti.Checked = False ' Disabilita automaticamente la funzione di salto degli esiti in ricezione
            TabControlMain.SelectedTab.Enabled = True ' Riabilita il tab Documenti Emessi 
            CmdNessuno.PerformClick() ' Nessun controllo selezionato
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            GridFE.Focus()
        Catch ex As Exception
            ' On error the same cleanup runs as on success, apart from clearing the selection and
            ' refocusing the grid, and the procedure is flagged as cancelled.
            Debug.LOG("ERRORE ComandiPanelDOC_Click (" & sender.Name & ") -" & ex.Message)
            ' Scrive l'eventuale messaggio errore 
            CmdAnnulla3.Tag = "Annulla" ' Imposto la variabile che segnala l'annullamento della procedura
            PanelDOC.Visible = False
            ChkIgnoraEsiti.Checked = False ' Disabilita automaticamente la funzione di salto degli esiti in ricezione
            TabControlMain.SelectedTab.Enabled = True ' Riabilita il tab Documenti Emessi 
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
        End Try
    End Sub
    Private Sub CmdAnnulla3_Click(sender As Object, e As EventArgs) Handles CmdAnnulla3.Click
        CmdAnnulla3.Tag = "Annulla" ' Imposto la variabile che segnala l'annullamento della procedura
        PanelDOC.Visible = False
        ChkIgnoraEsiti.Checked = False ' Disabilita automaticamente la funzione di salto degli esiti in ricezione
        TabControlMain.SelectedTab.Enabled = True ' Riabilita il tab
        CmdNessuno.PerformClick() ' Nessun controllo selezionato
        If TabControlMain.SelectedTab Is TabSpedizione Then
            GridFE1.Focus()
        Else
            GridFE2.Focus()
        End If
    End Sub
    Private Sub InoltraDocumenti()
        ' Apre il pannello di inoltro dei documenti selezionati; CmdOK3 e CmdAnnulla3 lo chiudono e riabilitano il tab
        PanelDOC.Parent = SplitContainerMain.Panel2
        TabControlMain.SelectedTab.Enabled = False
        CmdAnnulla3.Tag = ""
        ChkInviaPDF.Enabled = TabControlMain.SelectedTab Is TabSpedizione
        PanelDOC.Location = New Point((TabControlMain.Width - PanelDOC.Width) \ 2, (Me.Height - PanelDOC.Height) \ 2 - SystemInformation.MenuHeight)
        PanelDOC.Visible = True
        PanelDOC.BringToFront()
        TxtDestinatarioInvio.Focus()
        CancelButton = CmdAnnulla3
    End Sub
    ''' <summary>
    ''' In reception every found row counts whatever its outcome; on any error 0 is returned, which
    ''' lets the outcome check above pass.
    ''' </summary>
    Private Function TotaleRigheGrid(ByVal Grid As DataGridView, ByVal Esiti As List(Of Byte), ByVal TipoRicerca As Boolean) As Integer
        ' Restituisce il totale delle righe selezionate; in spedizione conta solo quelle il cui controllo sugli Esiti corrisponde a TipoRicerca
        Dim Tot As Integer = 0
        Try
            For Each IDS As Integer In IDSelezionati
                Dim Row As DataGridViewRow = FindRow(Grid.Rows.Cast(Of DataGridViewRow).ToList, Grid.Columns("id").Index, IDS)
                If Row IsNot Nothing Then ' Se la riga non è stata trovata significa che il file non è completo di tutti i dati 
                    If TabControlMain.SelectedTab Is TabRicezione Or
                        (TabControlMain.SelectedTab Is TabSpedizione AndAlso FindRow(Row, Grid.Columns("BtnEsito").Index, Esiti) = TipoRicerca) Then
                        Tot += 1
                    End If
                End If
            Next
            Return Tot
        Catch ex As Exception
            Debug.LOG("ERRORE TotaleRigheGrid -" & ex.Message)
            Return 0
        End Try
    End Function
    Private Function CheckConnessione(ByVal StringaDiConnessione As String) As Boolean
        Try
            SfondoBloccato(Me, True, 1000, "Verifica connessione database Windistri in corso ...")
            ' Drops everything up to the first ";"; with no ";" IndexOf gives -1 and the whole
            ' string is kept. Packet size and a 5-second timeout are then appended.
            ConnWindistri.SQLConnect = StringaDiConnessione.Substring(StringaDiConnessione.IndexOf(";") + 1) & ";Packet Size=2048;Connect TimeOut=5;"
            ' Imposta la stringa di connessione al DB di Windistri 
            If ConnWindistri.CreaConnessioneDB() IsNot Nothing Then
                SfondoBloccato(Me, True, 1000, "Verifica connessione riuscita!")
            Else
                SfondoBloccato(Me, True, 3000, "Verifica connessione fallita!")
            End If
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            ' True is returned even when the connection could not be created; False only comes
            ' from an exception.
            Return True
        Catch ex As Exception
            SfondoBloccato(Me, True, 3000, "Verifica connessione fallita!")
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
            Return False
        End Try
    End Function
    Private Sub ShowTabPageConfigurazione(Optional ByVal TabPage As TabPage = Nothing)
        ' Rimuove i tab di configurazione 
        ' Visualizza la tab Pagine Configurazione richiesta
        TabConfigurazione.TabPages.Remove(TabAziendePEC)
        TabConfigurazione.TabPages.Remove(TabAziendeSFTP)
        TabConfigurazione.TabPages.Remove(TabLogs)
        If Not HideConfTabPages.Contains(TabAziendePEC) Then HideConfTabPages.Add(TabAziendePEC)
        If Not HideConfTabPages.Contains(TabAziendeSFTP) Then HideConfTabPages.Add(TabAziendeSFTP)
        If Not HideConfTabPages.Contains(TabLogs) Then HideConfTabPages.Add(TabLogs)
        ' Aggiunta la tabpage all'elenco
        If TabPage IsNot Nothing Then
            TabConfigurazione.TabPages.Add(TabPage)
            HideConfTabPages.Remove(TabPage)
            ' The shared command panel moves to whichever page is shown.
            Panel3.Parent = TabPage ' Assegna il Pannello con i comandi all'interfaccia richiesta
        End If
        ' Aggiunge le tabpage nell'ordine giusto 
        TabConfigurazione.TabPages.Add(TabLogs)
        HideConfTabPages.Remove(TabLogs)
        ' Imposta forzatamente la modalità di visualizzazione delle griglie nell'interfaccia di configurazione; serve di più perché da errore
        LsvLOGS.BorderStyle = BorderStyle.FixedSingle
        TxtDettagliLog.BorderStyle = BorderStyle.FixedSingle
    End Sub ' Visualizza la pagina di configurazione richiesta
    Private Sub ShowTabPagePreview(ByVal TabPage As TabPage, ByVal TabVisible As Boolean)
        ' Rimuove i tab di anteprima documento 
        TabAnteprima.TabPages.Remove(TabPage)
        ' TabXML is always removed and re-added last, so it stays visible and after the preview
        ' page.
        TabAnteprima.TabPages.Remove(TabXML)
        If Not HidePwTabPages.Contains(TabPage) Then HidePwTabPages.Add(TabPage)
        If Not HidePwTabPages.Contains(TabXML) Then HidePwTabPages.Add(TabXML)
        ' Aggiunta la tabpage all'elenco in base a come è TabVisible
        If TabVisible Then
            TabAnteprima.TabPages.Add(TabPage)
            TabAnteprima.TabPages.Add(TabXML)
            HidePwTabPages.Remove(TabPage) ' Rimuove la Page dall'elenco delle Page
            HidePwTabPages.Remove(TabXML) ' Rimuove la Page dall'elenco delle Page
        Else
            TabAnteprima.TabPages.Add(TabXML)
            HidePwTabPages.Remove(TabXML) ' Rimuove la Page dall'elenco delle Page
        End If
    End Sub ' Visualizza o nasconde le tabpage di Anteprima documento 
    Private Sub ChiudereForms(Optional ByVal FormDaChiudere As String = "") ' Chiude una form aperta
        ' Se non passi niente chiude una form diversa dalla Principale, altrimenti chiude la form richiesta 
        For Each Finestra As Form In Application.OpenForms
            If (FormDaChiudere = "" And Finestra.Name <> Me.Name) OrElse
                (Finestra.Name = FormDaChiudere) Then
                Finestra.Close()
                ' Only one form closes per call; leaving the loop also avoids enumerating
                ' OpenForms after it changed.
                Exit For
            End If
        Next
    End Sub

#Region "Simule MouseHook" ' Intercetta gli eventi del mouse sull'Applicazione

    ' Con la funzione SetWindowsHookEx(); allega al processo di Windows un processo Hookmouse non globale, ovvero riservato solo alla sua finestra.
    ' Il processo in attesa si attiva ogni qual volta usiamo il mouse per operare nella nostra Form, e può essere interrotto 
    ' grazie a UnhookWindowsHookEx().
    ' Questo tipo di puntamento può intercettare ogni evento del mouse nell'applicazione.
    Private Sub StartMouseHookProc()
        ' The delegate is held in a field so the garbage collector cannot reclaim it while the
        ' native hook still calls it.
        HookProcess = New HookProcessCallBack(AddressOf MouseHookProc)
        ' Passing IntPtr.Zero with the current native thread id makes the hook local to this UI
        ' thread instead of global.
        Try
            HookMouse = SetWindowsHookEx(7, HookProcess, IntPtr.Zero, GetCurrentThreadId()) ' 7 = WH_MOUSE
        Catch ex As Exception
            ' Without user32 (e.g. under Mono) no hook is installed; the panels close with their own buttons.
            Debug.LOG("ERRORE StartMouseHookProc -" & ex.Message)
        End Try
        If HookMouse.Equals(0) Then
            ' Error
        End If
    End Sub
    Private Sub StopMouseHookProc()
        ' HookMouse is reset only when the unhook succeeds; on failure the old handle is kept.
        Try
            If Not UnhookWindowsHookEx(HookMouse).Equals(False) Then
                HookMouse = 0
            End If
        Catch ex As Exception
            Debug.LOG("ERRORE StopMouseHookProc -" & ex.Message)
        End Try
    End Sub
#End Region

End Class
