' Two menu handlers on the main form let the operator change by hand the stored state of the
' document row selected in GridFE1. Each one asks for confirmation first: a password for
' MenuDoc_Click, two Yes/No prompts for MenuDocOK_Click. It then runs an UPDATE on FAT_EL keyed by
' the company in CboAzienda and the row's id. After that it reloads the data the same way:
' HeaderFE is refreshed from the database, GRows1 is rebuilt with a company filter and an optional
' date filter, and the grid is repopulated with its scroll position and selection restored. When
' the reload returns exactly 100 rows, the BkwCaricaTabelle worker is stopped and started again.
Imports System.IO
Imports Classe_SQL
Imports FatEl.Modulo_Generale

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves three menu items, and the sender decides which FAT_EL fields are cleared.
    ''' If the password check is refused, nothing is changed.
    ''' </summary>
    Private Sub MenuDoc_Click(sender As Object, e As EventArgs) Handles MenuDocDaGen.Click, MenuDocDaInv.Click, MenuDocNoEsito.Click
        If PasswordCheck("Si vuole sbloccare il" & Environment.NewLine & "documento selezionato?" & Environment.NewLine & "Immettere la password di sblocco", Me, MsgBoxStyle.Information, ModePassword.Password) = False Then Exit Sub
        Try
            ' With no selected row the handler does nothing. Any exception in the body is caught
            ' below and only logged.
            If GridFE1.SelectedRows.Count > 0 Then
                ' Scroll position and selected index are saved now because the grid is cleared
                ' during the reload and both must be restored afterwards.
                Dim FirstScro As Integer = GridFE1.FirstDisplayedScrollingRowIndex
                Dim SelectRig As Integer = GridFE1.SelectedRows(0).Index
                ' The file name is read before the UPDATE blanks nomefilexlm. The grid cell still
                ' holds the old name, which is used for the file deletion and the log message.
                Dim NomeDocXml As String = GridFE1.SelectedRows(0).Cells("nomefilexlm").Value
                Dim Str_SQL As String = ""
                ' Select Case True matches the first Case whose object-identity test on sender is
                ' True.
                Select Case True
                    Case sender Is MenuDocDaGen
                        ' Folder of the sent XML files; unless ChkNoSottocartelle is checked, the row's
                        ' reference year is appended as a subfolder.
                        Dim DirAz As String = SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione)
                        ' For example, if annoriferimento holds a year value, DirAz becomes the
                        ' sent folder followed by that value and a backslash.
                        DirAz &= IIf(ChkNoSottocartelle.Checked, "", GridFE1.SelectedRows(0).Cells("annoriferimento").Value & "\")
                        Str_SQL = "UPDATE FAT_EL SET creatoXlm = '', inviatoXlm = '', nomefilexlm = '', esitoXlm = '', esitoZip = '', " &
                                  "percheesitoerr = '', modalitadiinvio = '', dataeorainvioxlm = '', nomedelfilezip = '', nomefilediritorno = '' " &
                                  "WHERE ditta = " & CboAzienda.SelectedItem.Value & " AND id = " & GridFE1.SelectedRows(0).Cells("id").Value
                        ' On a failed query the handler exits before deleting the file or
                        ' reloading, so the XML file is removed only after the database reset has
                        ' succeeded.
                        If ConnDB.EseguiQuerySenzaRisultato(Str_SQL) = False Then
                            Debug.LOG("ERRORE MenuDoc_Click(" & sender.Name.ToString & ") -Errore nella query : " & Str_SQL)
                            Exit Sub
                        End If
                        ' If the file is already missing, this step is simply skipped and raises
                        ' no error.
                        If IO.File.Exists(DirAz & NomeDocXml) Then
                            IO.File.Delete(DirAz & NomeDocXml)
                        End If
                        Debug.LOG("Il documento " & GridFE1.SelectedRows(0).Cells("nomefilexlm").Value & " è stato gestito " &
                                  "in manuale dall'operatore; è stato resettato e deve essere rigenerato e reinviato")
                    Case sender Is MenuDocDaInv
                        ' Unlike the MenuDocDaGen branch, creatoXlm and nomefilexlm are kept and
                        ' the XML file on disk is left in place. Only the sending and outcome
                        ' fields are cleared.
                        Str_SQL = "UPDATE FAT_EL SET inviatoXlm = '', esitoXlm = '', esitoZip = '', percheesitoerr = '', modalitadiinvio = '', " &
                                  "dataeorainvioxlm = '', nomedelfilezip = '', nomefilediritorno = '' WHERE ditta = " & CboAzienda.SelectedItem.Value &
                                  " AND id = " & GridFE1.SelectedRows(0).Cells("id").Value
                        If ConnDB.EseguiQuerySenzaRisultato(Str_SQL) = False Then
                            Debug.LOG("ERRORE MenuDoc_Click(" & sender.Name.ToString & ") -Errore nella query : " & Str_SQL)
                            Exit Sub
                        End If
                        Debug.LOG("Il documento " & GridFE1.SelectedRows(0).Cells("nomefilexlm").Value & " è stato " &
                                  "gestito in manuale dall'operatore e deve essere inviato nuovamente dall'operatore")
                    Case sender Is MenuDocNoEsito
                        ' inviatoXlm is set to '1' and only the outcome fields are cleared.
                        ' esitoZip, modalitadiinvio, dataeorainvioxlm and nomedelfilezip keep
                        ' their values.
                        Str_SQL = "UPDATE FAT_EL SET inviatoXlm = '1', esitoXlm = '', percheesitoerr = '', nomefilediritorno = '' " &
                                  "WHERE ditta = " & CboAzienda.SelectedItem.Value & " AND id = " & GridFE1.SelectedRows(0).Cells("id").Value
                        If ConnDB.EseguiQuerySenzaRisultato(Str_SQL) = False Then
                            Debug.LOG("ERRORE MenuDoc_Click(" & sender.Name.ToString & ") -Errore nella query : " & Str_SQL)
                            Exit Sub
                        End If
                        Debug.LOG("Il documento " & GridFE1.SelectedRows(0).Cells("nomefilexlm").Value & " è stato " &
                                  "gestito in manuale dall'operatore e riportato in stato di esito non ancora ricevuto")
                End Select
                ' The whole table is reloaded from the database and copied into a new DataView
                ' before the filter is applied.
                HeaderFE = CaricaDataView(TabelleFE.FAT_EL)
                GRows1 = New DataView(HeaderFE.ToTable)
                ' A CmdSoglia.Tag of 0 filters by company only. Otherwise TlpSoglia.Tag months are
                ' subtracted from today: with a Tag of 3, only rows whose datafe is strictly later
                ' than today minus three months remain.
                If CmdSoglia.Tag = 0 Then
                    GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
                Else
                    Dim DataLimite As Date = DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date)
                    GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & DataLimite.ToString("yyyy-MM-dd") & "#"
                End If
                ' The grid is emptied and then given one new row per filtered record. No cell
                ' values are set here.
                GridFE1.Rows.Clear()
                If GRows1.Count > 0 Then GridFE1.Rows.Add(GRows1.Count)
                GridFE1.Rows(SelectRig).Selected = True
                GridFE1.FirstDisplayedScrollingRowIndex = FirstScro
                GridFE1.Focus()
                ' The worker is cancelled, and Application.DoEvents keeps the UI pumping until it
                ' stops, because RunWorkerAsync throws while the worker is still busy. It is then
                ' restarted with "Spedizione" and the company value.
                If HeaderFE.Count = 100 Then
                    BkwCaricaTabelle.CancelAsync()
                    Do While BkwCaricaTabelle.IsBusy
                        Application.DoEvents()
                    Loop
                    BkwCaricaTabelle.RunWorkerAsync({"Spedizione", CboAzienda.SelectedItem.Value.ToString})
                End If
            End If
        Catch ex As Exception
            Debug.LOG("ERRORE MenuDoc_Click(" & sender.Name.ToString & ") -" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Two Yes/No confirmations come first, and either No stops the handler.
    ''' </summary>
    Private Sub MenuDocOK_Click(sender As Object, e As EventArgs) Handles MenuDocOK.Click
        If MessageBox("Si vuole registrare il documento selezionato?", Me, 0, MsgBoxStyle.Information, MsgBoxStyle.YesNo, 2, "Attenzione") = DialogResult.No Then Exit Sub
        If MessageBox("Sicuri di voler procedere?", Me, 0, MsgBoxStyle.Information, MsgBoxStyle.YesNo, 2, "Attenzione") = DialogResult.No Then Exit Sub
        Try
            If GridFE1.SelectedRows.Count > 0 Then
                Dim FirstScro As Integer = GridFE1.FirstDisplayedScrollingRowIndex
                Dim SelectRig As Integer = GridFE1.SelectedRows(0).Index
                ' Unlike MenuDocNoEsito, this sets esitoXlm to '4' and writes a fixed explanatory
                ' text into nomefilediritorno.
                Dim Str_SQL As String = "UPDATE FAT_EL SET inviatoXlm = '1', esitoXlm = '4', percheesitoerr = '', " &
                          "nomefilediritorno = 'Convalida manuale perché esito non ricevuto' " &
                          "WHERE ditta = " & CboAzienda.SelectedItem.Value & " AND id = " & GridFE1.SelectedRows(0).Cells("id").Value
                ' A failed query is logged and ends the handler before any reload.
                If ConnDB.EseguiQuerySenzaRisultato(Str_SQL) = False Then
                    Debug.LOG("ERRORE MenuDocOK_Click -Errore nella query : " & Str_SQL)
                    Exit Sub
                End If
                ' The reload, date filter and grid rebuild repeat the same steps as in
                ' MenuDoc_Click.
                HeaderFE = CaricaDataView(TabelleFE.FAT_EL)
                GRows1 = New DataView(HeaderFE.ToTable)
                If CmdSoglia.Tag = 0 Then
                    GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
                Else
                    Dim DataLimite As Date = DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date)
                    GRows1.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & DataLimite.ToString("yyyy-MM-dd") & "#"
                End If
                GridFE1.Rows.Clear()
                If GRows1.Count > 0 Then GridFE1.Rows.Add(GRows1.Count)
                GridFE1.Rows(SelectRig).Selected = True
                GridFE1.FirstDisplayedScrollingRowIndex = FirstScro
                GridFE1.Focus()
                ' This has the same worker restart rule as in MenuDoc_Click: it runs only when the
                ' reload returns exactly 100 rows.
                If HeaderFE.Count = 100 Then
                    BkwCaricaTabelle.CancelAsync()
                    Do While BkwCaricaTabelle.IsBusy
                        Application.DoEvents()
                    Loop
                    BkwCaricaTabelle.RunWorkerAsync({"Spedizione", CboAzienda.SelectedItem.Value.ToString})
                End If
            End If
        Catch ex As Exception
            Debug.LOG("ERRORE MenuDocOK_Click -" & ex.Message)
        End Try
    End Sub
End Class
