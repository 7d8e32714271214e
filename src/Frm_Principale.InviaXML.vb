' Sends electronic-invoice XML files by PEC mail for the selected company and records the outcome
' of each one. InviaFileXML takes either one document ID or the selected IDs and keeps only grid
' rows whose status tag is 3 or 5. It gives tag-5 files a new progressive number and a new name,
' then zips them one by one, into one archive, or not at all. It attaches everything to a single
' PEC message and then updates the grid, GRows1, HeaderFE and the FAT_EL and FAT_ELLOG tables for
' each document. While the send runs, LogSpedizioneEmail receives the mail class's NewLOG events
' and appends them to LogSpedizione.txt, whose contents become each document's log_invio;
' InviaFileXML deletes that file in its Finally block, so every call starts with an empty log.
Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "Funzioni interne"

    ''' <summary>
    ''' Returns True when the flow reaches the end and False when an exception inside the Try is
    ''' caught. The PEC configuration check runs before the Try, so its exception reaches the caller
    ''' instead. An IDDocumento of 0 means the selected IDs are sent.
    ''' </summary>
    Private Function InviaFileXML(Optional IDDocumento As Integer = 0) As Boolean

        ' When CboAziende is past its first entry, it is set to CboAzienda's index plus one, and
        ' DoEvents lets the UI handle that change before the send begins.
        If CboAziende.SelectedIndex > 0 Then
            CboAziende.SelectedIndex = CboAzienda.SelectedIndex + 1
            Application.DoEvents()
        End If

        ' ------------------------------ Verifica dati per invio via email dei file generati ----------------------

        If TxtSMTPHost.Text.Trim.Replace(TxtSMTPHost.Tag, "") = "" Or
           TxtPECAccount.Text.Trim.Replace(TxtPECAccount.Tag, "") = "" Or
           TxtPECPassword.Text.Trim.Replace(TxtPECPassword.Tag, "") = "" Then

            ' Opzione PEC
            MessageBox("Configurazione invio PEC non presente", Me, 2000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")

            ' Thrown before the Try, so no False result is returned and the Finally cleanup of
            ' LogSpedizione.txt does not run.
            Throw New Exception("Configurazione per invio PEC non presente")

        End If

        ' From here on, every exit path runs the Finally block, which removes the shared log file.
        Try

            ' ------------------------------ Invio file XML ----------------------

            Dim IDs As List(Of Integer) = IIf(IDDocumento > 0, New List(Of Integer)({IDDocumento}), IDSelezionati)
            ' Holds one True/False per entry of IDs, in the same sorted order; the update loop
            ' later uses it to decide which documents get their outcome written.
            Dim FileInviati As New List(Of Boolean)(IDs.Count)
            Dim ScrollIndex As Integer = GridFE1.FirstDisplayedScrollingRowIndex
            ' CurrentRow must exist; if the grid has none, the resulting exception is caught and
            ' the function returns False.
            Dim Riga As Integer = GridFE1.CurrentRow.Index
            Dim Classe_Email1 As New Classe_Email
            Dim Classe_Zip1 As New Classe_ZIP

            ' Built before the sort, so it lists IDs in selection order, for example "12, 7". It
            ' is used in log messages and in the IN clauses of the error updates.
            Dim ElencoIDs As String = Join(IDs.Select(Function(x) x.ToString).ToArray, ", ")
            Dim FileInviatiPerPEC As String = ""
            Dim SottoCartelle As String = ""
            ' Each text box's Tag holds its placeholder text, so removing it leaves an empty
            ' string when the box shows only the placeholder.
            Dim DestinatariEmail As New List(Of String)({TxtEmailDestinatario.Text.Trim.Replace(TxtEmailDestinatario.Tag, "")})
            Dim PathFile As String = SetPercorso(TxtPathSentXML.Text, Cartella.Spedizione)
            Dim Ditta As Integer = CboAzienda.SelectedItem.Value
            Dim FileZip As New List(Of String)
            ' Counts files renumbered in this call, so consecutive resends get consecutive
            ' numbers. With stored parameter 15 equal to 40, the first resend gets 40 and the
            ' second gets 41. The stored value is advanced only later, once per resent row.
            Dim ProgressiviRinominati As Integer = 0

            ' The sender is copied only when the option is checked and the field shows something
            ' other than its placeholder.
            If ChkInviaAMittente.Checked AndAlso TxtEmailMittente.Text <> TxtEmailMittente.Tag Then
                DestinatariEmail.Add(TxtEmailMittente.Text)
            End If

            ' The handler routes the mail class's log lines into LogSpedizione.txt; it is removed
            ' near the end only on the success path.
            AddHandler Classe_Email1.NewLOG, AddressOf LogSpedizioneEmail

            ' Sorting fixes one order for both loops, which keeps IDs, FileInviati and FileZip
            ' aligned index by index.
            IDs.Sort()

            ' IIf builds both message strings, but only the one that matches the call mode is
            ' logged.
            Debug.LOG(IIf(IDDocumento = 0,
                          "Invio dei documenti selezionati " & ElencoIDs,
                          "Invio del documento con ID = " & IDDocumento.ToString) & " per l'azienda " & CboAzienda.SelectedItem.Text)

            ' Invio XML singoli
            For Each x As Integer In IDs

                ' FindRow returns Nothing when the ID is not among the grid rows, and such an ID
                ' is recorded as not sent.
                Dim GridRow As DataGridViewRow = FindRow(GridFE1.Rows.Cast(Of DataGridViewRow).ToList, GridFE1.Columns("id").Index, x)

                ' Only tag 3 (left by a failed send below) and tag 5 (a resend that needs
                ' renumbering) go ahead. Tag 4, set after a completed send, is skipped.
                If GridRow IsNot Nothing AndAlso (GridRow.Cells("BtnEsito").Tag = 3 Or GridRow.Cells("BtnEsito").Tag = 5) Then

                    ' HeaderFE is searched by its (ditta, id) key to get the document's header
                    ' row.
                    Dim fr As DataRowView = HeaderFE(HeaderFE.Find({Ditta, x}))

                    ' Unless disabled, files live in a subfolder named after the document's
                    ' annoriferimento value. Once set, SottoCartelle keeps that value for the next
                    ' rows.
                    If Not ChkNoSottocartelle.Checked Then
                        SottoCartelle = fr("annoriferimento").Trim & "\"
                    End If

                    ' The full path is the sending folder, then the optional subfolder, then the
                    ' stored file name.
                    Dim FilePath As String = PathFile & SottoCartelle & fr("nomefilexlm").Trim

                    SfondoBloccato(Me, True, 300, "Caricamento File XML in corso ...")

                    ' For a resend, both the XML content and the file name get a new progressive,
                    ' so the two always carry the same value.
                    If GridRow.Cells("BtnEsito").Tag = 5 Then
                        Dim XMLDoc As New Xml.XmlDocument
                        Dim FatturaXML As New Classe_FatturaXML
                        ' Val yields 0 for non-numeric text, so a missing parameter starts
                        ' numbering at 0 plus the count of files already renamed here.
                        Dim NewProgressivo As Long = Val(LeggiParametro(15, False)) + ProgressiviRinominati
                        ProgressiviRinominati += 1
                        ' Keeps the part of the name before the first underscore and appends the
                        ' encoded progressive, so PREFIX_OLD.xml becomes PREFIX_<code>.xml.
                        Dim NewNomeFile As String = fr("nomefilexlm").Trim.Split("_")(0) & "_" & FatturaXML.Base36Encode(NewProgressivo) & ".xml"

                        FilePath = PathFile & SottoCartelle & fr("nomefilexlm").Trim

                        ' If the ProgressivoInvio node is not found, SelectSingleNode returns
                        ' Nothing, the assignment throws, and the whole send ends in the Catch
                        ' with False.
                        XMLDoc.Load(FilePath)
                        XMLDoc.SelectSingleNode("//FatturaElettronicaHeader/DatiTrasmissione/ProgressivoInvio").InnerText = FatturaXML.Base36Encode(NewProgressivo)
                        XMLDoc.Save(FilePath)
                        Application.DoEvents()
                        ' The rename happens after the save, so the renamed file already contains
                        ' the new progressive. Move throws if a file with the new name already
                        ' exists.
                        System.IO.File.Move(FilePath, PathFile & SottoCartelle & NewNomeFile)
                        Application.DoEvents()

                        FilePath = PathFile & SottoCartelle & NewNomeFile
                        ' The header row takes the new name, so the later UPDATE writes that name
                        ' to FAT_EL.
                        fr("nomefilexlm") = NewNomeFile

                        FatturaXML = Nothing
                        XMLDoc = Nothing
                    End If

                    ' The document is marked as sent before zipping; a failed single zip below
                    ' turns this last entry back to False.
                    FileInviati.Add(True)

                    ' There are three attachment modes: one shared zip (archived after the loop),
                    ' one zip per file, or the plain XML.
                    If ChkZipFile.Checked And ChkZipUnico.Checked Then
                        ' Zip unico ... l'allegato xml andrà aggiunto successivamente
                        FileZip.Add(FilePath)
                    ElseIf ChkZipFile.Checked Then
                        ' Zip singolo
                        If Not System.IO.File.Exists(FilePath.Replace(".xml", ".zip")) Then
                            ' A failed zip marks the document as not sent and leaves it out of the
                            ' attachments. An existing .zip next to the XML is not rebuilt here.
                            If Classe_Zip1.Zip(FilePath, False) Then
                                FileZip.Add(FilePath)
                            Else
                                FileInviati(FileInviati.Count - 1) = False
                            End If
                        Else
                            FileZip.Add(FilePath)
                        End If
                    Else
                        ' Nessuno zip..., invia l'xml senza zip
                        FileZip.Add(FilePath)
                    End If

                Else

                    ' Rows that are missing or not in state 3 or 5 still add an entry, so
                    ' FileInviati stays the same length as IDs.
                    FileInviati.Add(False)

                End If

            Next

            ' Zip di altri file e invio per posta elettronica in un unico messaggio
            If FileZip.Count > 0 Then

                ' When zipping is on, mail goes out only if this flag turns True.
                Dim ZipCreato As Boolean = False
                ' FileXML is a copy of FileZip, so it keeps holding the XML paths after either zip
                ' branch changes the attachments.
                Dim FileXML As New List(Of String)(FileZip)
                Dim Sql As String = ""
                Dim FileZipUnico As String = ""
                Dim EsitoInvio As String = ""
                Dim QueryZIP As String = ""
                Dim EsitoZip As String = ""

                ' Separate-zip mode archives every queued XML again through the list overload, and
                ' on success swaps each attachment path for the matching .zip path.
                If ChkZipFile.Checked And Not ChkZipUnico.Checked Then

                    ' Zip singoli
                    SfondoBloccato(Me, True, 500, "Zip di ogni file XML separato in corso ...")
                    Debug.LOG("Creazione di tanti file zip quanti sono i documenti XML selezionati")

                    If Classe_Zip1.Zip(FileZip, ZipFileMode.AllFilesSeparate, "", False) Then

                        For y As Integer = 0 To FileZip.Count - 1
                            ' Cambio il file da allegare con lo zip creato singolarmente
                            FileZip(y) = FileZip(y).Replace(".xml", ".zip")

                        Next

                        SfondoBloccato(Me, True, 1000, "Creazione dei file zip separati completato")

                        ' FileInviatiPerPEC is a SQL fragment that the later UPDATE statements
                        ' splice in to set esitoZip; it stays empty when nothing is zipped.
                        FileInviatiPerPEC = "esitoZip = 'OK', "
                        EsitoZip = "1"

                        ZipCreato = True

                    Else
                        ' On failure, ZipCreato stays False, so no mail is sent and every ID in
                        ' ElencoIDs is reset as not sent with an empty log_invio.
                        SfondoBloccato(Me, True, 2000, "ERRORE in fase creazione di almeno un file zip")

                        FileInviatiPerPEC = "esitoZip = 'Errore', "
                        EsitoZip = "0"
                        Debug.LOG("ERRORE InviaFileXML -Errore nella creazione di uno dei file Zip; uno o più file non sono stati trovati nel percorso specificato")
                        ' The database computes each row's zip name itself, by replacing .xml with
                        ' .zip in NomefileXlm.
                        Sql = "UPDATE FAT_EL SET inviatoXlm = '0', " & FileInviatiPerPEC &
                       "percheesitoerr = " &
                       "'Errore nella creazione del file ' + REPLACE(NomefileXlm, '.xml', '.zip') + '; uno o più file non sono stati trovati nel percorso specificato'" &
                       ", modalitadiinvio = '', " &
                       "nomedelfilezip = '', log_invio = @File WHERE ditta = " & Ditta.ToString & " AND id IN (" & ElencoIDs & ")"
                        ' An empty byte array is bound to @File, so log_invio is cleared instead
                        ' of receiving log text.
                        If Not ConnDB.EseguiQuerySenzaRisultato(Sql, Nothing, New Classe_SQL.Parametro("@File", New Byte(-1) {}), Nothing) Then
                            SfondoBloccato(Me, True, 2000, "ERRORE di salvataggio dati nel database")
                            Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & Sql)
                        End If
                    End If

                ElseIf ChkZipFile.Checked And ChkZipUnico.Checked Then

                    SfondoBloccato(Me, True, 500, "Zip di tutti gli XML in un unico file in corso ...")
                    Debug.LOG("Creazione di un solo file zip con tutti i documenti XML selezionati")
                    ' All queued XML files go into one archive whose name comes from the first
                    ' path. With a.xml and b.xml queued, the archive is a.zip.
                    If Classe_Zip1.Zip(FileZip, ZipFileMode.AllFilesInOne, "", False) Then

                        FileZipUnico = FileZip(0).Replace(".xml", ".zip")

                        ' After this, FileZip holds only the archive; FileXML still holds the XML
                        ' paths used in the log messages.
                        FileZip = New List(Of String)
                        FileZip.Add(FileZipUnico)

                        SfondoBloccato(Me, True, 1000, "Creazione del file zip unico completato")

                        FileInviatiPerPEC = "esitoZip = 'OK', "
                        EsitoZip = "1"

                        ZipCreato = True

                    Else
                        SfondoBloccato(Me, True, 2000, "ERRORE in fase creazione del file zip")
                        ' Unlike the separate-zip failure, EsitoZip is left empty here.
                        FileInviatiPerPEC = "esitoZip = 'Errore', "
                        Debug.LOG("ERRORE InviaFileXML -Errore nella creazione del file " & FileZip(0).Replace(".xml", ".zip") & "; uno o più file non sono stati trovati nel percorso specificato")
                        ' The file name is placed inside a SQL literal, so its single quotes are
                        ' doubled.
                        Sql = "UPDATE FAT_EL SET inviatoXlm = '0', " & FileInviatiPerPEC &
                            "percheesitoerr = '" &
                            "Errore nella creazione del file " & FileZip(0).Replace(".xml", ".zip").Replace("'", "''") & "; uno o più file non sono stati trovati nel percorso specificato" &
                            "', modalitadiinvio = '', " &
                            "nomedelfilezip = '', log_invio = @File WHERE ditta = " & Ditta.ToString & " AND id IN (" & ElencoIDs & ")"
                        If Not ConnDB.EseguiQuerySenzaRisultato(Sql, Nothing, New Classe_SQL.Parametro("@File", New Byte(-1) {}), Nothing) Then
                            SfondoBloccato(Me, True, 2000, "ERRORE di salvataggio dati nel database")
                            Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & Sql)
                        End If
                    End If

                Else

                    'Nessuno zip
                    SfondoBloccato(Me, True, 500, "Caricamento di tutti i file in corso ...")
                    Debug.LOG("Caricamento dei documenti XML selezionati")
                    ' With no zipping, no esitoZip fragment goes into the updates.
                    FileInviatiPerPEC = ""

                End If

                ' Mail is sent when zipping is off, or when it is on and the archives were
                ' created.
                If Not ChkZipFile.Checked Or (ChkZipFile.Checked And ZipCreato) Then


                    SfondoBloccato(Me, True, 300, "Invio File XML tramite PEC in corso ...")
                    ' Every queued path becomes one attachment of the single PEC message, so all
                    ' documents share one outcome.
                    Dim ElencoAllegati As New List(Of Object)

                    For Each item As String In FileZip
                        ElencoAllegati.Add(New Net.Mail.Attachment(item))
                    Next

                    ' Under a debugger nothing is mailed: execution breaks and the result is faked
                    ' as "True", which the code below treats as a completed send.
                    If Not Diagnostics.Debugger.IsAttached Then
                        EsitoInvio = Classe_Email1.SendEmail(TipoMail.PEC,
                                                             TxtSMTPHost.Text, TxtSMTPPort.Text, TxtPECAccount.Text, TxtPECPassword.Text, ChkSSL.Checked,
                                                             MailFormat.HTML,
                                                             TxtEmailMittente.Text, DestinatariEmail, TxtNomeVisualizzato.Text, "", ElencoAllegati)
                    Else
                        Diagnostics.Debugger.Break()
                        EsitoInvio = "True"
                    End If
                    ' Each attachment keeps its file open until disposed, and a resend rewrites and renames that file.
                    For Each Allegato As Net.Mail.Attachment In ElencoAllegati
                        Allegato.Dispose()
                    Next


                    ' A result whose first space-separated word is "True" counts as accepted. It
                    ' is replaced with "Esito non ricevuto", the text the update loop checks for
                    ' success.
                    If EsitoInvio.Split(" ")(0).Trim = "True" Then
                        EsitoInvio = "Esito non ricevuto"
                    End If

                    ' Aggiornamento dei dati locali e nel database
                    For X As Integer = 0 To IDs.Count - 1

                        ' Only documents marked True get their outcome written; the others keep
                        ' their rows untouched.
                        If FileInviati(X) Then

                            Dim Row As DataGridViewRow = FindRow(GridFE1.Rows.Cast(Of DataGridViewRow).ToList, GridFE1.Columns("id").Index, IDs(X))
                            ' The LED image is sized from column 4's width minus 20 pixels and the
                            ' template row height.
                            Dim WidthImage As Integer = GridFE1.Columns(4).Width - 20
                            Dim HeightImage As Integer = GridFE1.RowTemplate.Height
                            Dim EsitoImmagine As Image
                            ' In single-zip mode FileZip holds only the one zip, so index 0 is
                            ' used for every row. Otherwise it holds the files of the rows sent,
                            ' so the index counts the rows sent before this one.
                            Dim Y As Integer = IIf(ChkZipUnico.Checked, 0, FileInviati.Take(X).Count(Function(f) f))
                            Dim IndiceOF As Integer = HeaderFE.Find({Ditta, IDs(X)})

                            ' The send counter is advanced for rows being resent (Tag 5), whose file
                            ' took its number, whether the mail was accepted or not. A failed save is
                            ' logged but does not stop the update.
                            If Row.Cells("BtnEsito").Tag = 5 AndAlso Not SalvaParametro(15, Convert.ToString(Val(LeggiParametro(15, False)) + 1)) Then
                                ' The message names the parameter table, choosing the text from
                                ' parameter 16 read as a Boolean.
                                Debug.LOG("ERRORE GeneraFileXML -Errore nel salvataggio del progressivo nella tabella " & IIf(Convert.ToBoolean(LeggiParametro(16, False)), "''FATEL_PARAP'', ID parametro 15", "''parap'' di Windistri"))
                            End If

                            ' Success branch: orange LED, row tag 4, and the send date stored as
                            ' text in dd/MM/yyyy HH:mm format.
                            If EsitoInvio = "Esito non ricevuto" Then

                                EsitoImmagine = ResizeImage(My.Resources.LedArancio, WidthImage, HeightImage, False)
                                SfondoBloccato(Me, True, 500, "Invio File XML completato")

                                ' nomedelfilezip takes only the text after the last backslash of
                                ' the attachment path.
                                Sql = "UPDATE FAT_EL SET inviatoXlm = '1', percheesitoerr = '', esitoXlm = '', dataeorainvioxlm = '" &
                                    Now.ToString("dd/MM/yyyy HH:mm") &
                                    "', modalitadiinvio = 'Trasmissione tramite PEC', nomefilexlm = '" & HeaderFE(IndiceOF).Item("nomefilexlm").Trim.Replace("'", "''") & "', " & FileInviatiPerPEC &
                                    "nomedelfilezip = '" & IIf(ChkZipUnico.Checked, FileZipUnico, FileZip(Y)).Substring(FileZip(Y).LastIndexOf("\") + 1).Replace("'", "''") &
                                    "', log_invio = @File WHERE ditta = " & Ditta.ToString & " AND id = " & IDs(X).ToString
                                ' QueryZIP is the tail of the FAT_ELLOG INSERT: the tipo_oper code
                                ' and the log text, with quotes doubled.
                                If ChkZipFile.Checked Then
                                    QueryZIP = ", 'INVIA_OK', 'Invio completato del file " & FileXML(Y).Substring(FileXML(Y).LastIndexOf("\") + 1).Replace("'", "''") & " che è stato allegato nello zip " &
                   IIf(ChkZipUnico.Checked, FileZipUnico.Substring(FileZipUnico.LastIndexOf("\") + 1), FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1)).Replace("'", "''") & "'"
                                    Debug.LOG("Invio del file " & FileXML(Y).Substring(FileXML(Y).LastIndexOf("\") + 1) & " eseguito correttamente; allegato nel file zip " & IIf(ChkZipUnico.Checked, FileZipUnico.Substring(FileZipUnico.LastIndexOf("\") + 1), FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1)))
                                Else
                                    QueryZIP = ", 'INVIA_OK', 'Invio completato del file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1).Replace("'", "''") & "'"
                                    Debug.LOG("Invio del file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1) & " eseguito correttamente")
                                End If

                                ' Tag 4 keeps the row out of later sends, since only tags 3 and 5
                                ' are accepted.
                                Row.Cells("BtnEsito").Tag = 4

                                ' GRows1 is indexed by grid row index and gets the same values as
                                ' the HeaderFE row, so the grid and the header view stay in step.
                                GRows1(Row.Index).Item("inviatoXlm") = "1"
                                GRows1(Row.Index).Item("nomefilexlm") = HeaderFE(IndiceOF).Item("nomefilexlm")
                                GRows1(Row.Index).Item("percheesitoerr") = ""
                                GRows1(Row.Index).Item("esitoXlm") = ""
                                GRows1(Row.Index).Item("dataeorainvioxlm") = Now.ToString("dd/MM/yyyy HH:mm").ToString
                                GRows1(Row.Index).Item("modalitadiinvio") = "Trasmissione tramite PEC"
                                GRows1(Row.Index).Item("esitoZip") = EsitoZip
                                GRows1(Row.Index).Item("nomedelfilezip") = IIf(ChkZipUnico.Checked, FileZipUnico, FileZip(Y)).Substring(FileZip(Y).LastIndexOf("\") + 1)

                                HeaderFE(IndiceOF).Item("inviatoXlm") = "1"
                                HeaderFE(IndiceOF).Item("percheesitoerr") = ""
                                HeaderFE(IndiceOF).Item("esitoXlm") = ""
                                HeaderFE(IndiceOF).Item("dataeorainvioxlm") = Now.ToString("dd/MM/yyyy HH:mm").ToString
                                HeaderFE(IndiceOF).Item("modalitadiinvio") = "Trasmissione tramite PEC"
                                HeaderFE(IndiceOF).Item("esitoZip") = EsitoZip
                                HeaderFE(IndiceOF).Item("nomedelfilezip") = IIf(ChkZipUnico.Checked, FileZipUnico, FileZip(Y)).Substring(FileZip(Y).LastIndexOf("\") + 1)

                            Else

                                ' Failure branch: yellow LED and row tag 3, so the document can be
                                ' sent again.
                                EsitoImmagine = ResizeImage(My.Resources.LedGiallo, WidthImage, HeightImage, False)
                                SfondoBloccato(Me, True, 500, "Invio mail PEC non riuscito")
                                ' The error reason is the second space-separated word of the
                                ' result, with quotes removed and line breaks turned into spaces.
                                Sql = "UPDATE FAT_EL SET inviatoXlm = '0', esitoXlm = '', percheesitoerr = '" & EsitoInvio.Split(" ")(1).Trim.Replace("'", "").Replace(Environment.NewLine, " ") & "', modalitadiinvio = '', nomefilexlm = '" & HeaderFE(IndiceOF).Item("nomefilexlm").Trim.Replace("'", "''") & "', " & FileInviatiPerPEC & "nomedelfilezip = '', log_invio = @File WHERE ditta = " & Ditta.ToString & " AND id IN (" & IDs(X).ToString & ")"

                                If ChkZipFile.Checked Then
                                    QueryZIP = ", 'INVIA_ERR', 'Il file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1).Replace("'", "''") & " non è stato inviato per problemi di trasmissione; ID = " & IDs(X).ToString & "'"

                                    Debug.LOG("Il file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & IDs(X).ToString)
                                Else
                                    QueryZIP = ", 'INVIA_ERR', 'Il file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1).Replace("'", "''") & " non è stato inviato per problemi di trasmissione; ID = " & IDs(X).ToString & "'"

                                    Debug.LOG("Il file " & FileZip(Y).Substring(FileZip(Y).LastIndexOf("\") + 1) & " non è stato inviato per problemi di trasmissione; ID = " & IDs(X).ToString)
                                End If

                                Row.Cells("BtnEsito").Tag = 3

                                GRows1(Row.Index).Item("inviatoXlm") = "0"
                                GRows1(Row.Index).Item("nomefilexlm") = HeaderFE(IndiceOF).Item("nomefilexlm")
                                GRows1(Row.Index).Item("esitoXlm") = ""
                                GRows1(Row.Index).Item("percheesitoerr") = EsitoInvio.Split(" ")(1).Trim.Replace("'", "").Replace(Environment.NewLine, " ")
                                GRows1(Row.Index).Item("modalitadiinvio") = ""
                                GRows1(Row.Index).Item("esitoZip") = EsitoZip
                                GRows1(Row.Index).Item("nomedelfilezip") = ""

                                HeaderFE(IndiceOF).Item("inviatoXlm") = "0"
                                HeaderFE(IndiceOF).Item("esitoXlm") = ""
                                HeaderFE(IndiceOF).Item("percheesitoerr") = EsitoInvio.Split(" ")(1).Trim.Replace("'", "").Replace(Environment.NewLine, " ")
                                HeaderFE(IndiceOF).Item("modalitadiinvio") = ""
                                HeaderFE(IndiceOF).Item("esitoZip") = EsitoZip
                                HeaderFE(IndiceOF).Item("nomedelfilezip") = ""

                            End If

                            ' The LED image and outcome text go into both status cells, and
                            ' InvalidateRow repaints the row.
                            Row.Cells("DescEsito").Tag = EsitoImmagine
                            Row.Cells("DescEsito").Value = EsitoInvio
                            Row.Cells("DescEsito").ToolTipText = EsitoInvio
                            Row.Cells("BtnEsito").ToolTipText = EsitoInvio
                            Row.Cells("BtnEsito").Value = EsitoImmagine
                            GridFE1.InvalidateRow(Row.Index)


                            ' The file holds every log line produced during this one mail, so each
                            ' updated document stores the whole message log in log_invio.
                            If System.IO.File.Exists(Application.StartupPath & "\LogSpedizione.txt") Then
                                If Not ConnDB.EseguiQuerySenzaRisultato(Sql, Nothing,
                                                                        New Classe_SQL.Parametro("@File", ReadFile(Application.StartupPath & "\LogSpedizione.txt")), Nothing) Then
                                    Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & Sql)
                                End If
                            Else
                                If Not ConnDB.EseguiQuerySenzaRisultato(Sql, Nothing,
                                                                        New Classe_SQL.Parametro("@File", New Byte(-1) {}), Nothing) Then
                                    Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & Sql)
                                End If
                            End If

                            ' Salvataggio LOG
                            Dim FLogs As DataRowView() = GLogs1.FindRows({CboAzienda.SelectedItem.Value, 0, IDs(X)})

                            ' id_oper is one more than the logs already loaded in GLogs1 for this
                            ' document. With 2 existing entries, the new row gets 3.
                            Sql = "INSERT INTO FAT_ELLOG(ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) " &
            "VALUES(" & Ditta.ToString & ", " & IDs(X).ToString & ", " & Convert.ToString(FLogs.Length + 1) & ", 0" & QueryZIP & ", " &
            "'" & Now.ToString("dd/MM/yyyy") & "', '" & Now.ToString("HH.mm.ss") & "')"

                            ' A failed insert is only logged; the loop moves on to the next
                            ' document.
                            If Not ConnDB.EseguiQuerySenzaRisultato(Sql, Nothing, Nothing, Nothing) Then
                                Debug.LOG("ERRORE InviaFileXML -Errore nella query : " & Sql)
                            End If

                        End If

                    Next


                Else
                    ' Reached when zipping was requested but the archive step failed.
                    Debug.LOG("I file xml con ID " & ElencoIDs & " non sono stati elaborati perché già gestiti in precedenza")
                End If

            Else

                ' Reached when no ID passed the row and status checks, so nothing was queued.
                Debug.LOG("I file xml con ID " & ElencoIDs & " non sono stati elaborati perché non esistono file da inviare")

            End If

            ' Detaching here stops later mail objects from writing into this form's log.
            RemoveHandler Classe_Email1.NewLOG, AddressOf LogSpedizioneEmail
            Classe_Zip1 = Nothing
            Classe_Email1 = Nothing

            ' Shows the progressive counter as it is now stored, after any advances made for
            ' resends.
            TxtProgressivo.Text = LeggiParametro(15, False)
            CmdNessuno.PerformClick()

            ' Removes the blocking overlay shown during the steps above.
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

            GridFE1.Focus()

            Return True

        Catch ex As Exception

            ' Any exception from the file, grid or database steps ends here. The cleanup after the
            ' loop is skipped on this path, but Finally still deletes LogSpedizione.txt.
            Debug.LOG("ERRORE InviaFileXML -" & ex.Message)
            ' The overlay is removed on the error path too, so the form does not stay blocked.
            SfondoBloccato(Me, False, 0, "Caricamento in corso ...") ' Sfondo
            Return False

        Finally
            ' Cancello subito il file LOG
            If System.IO.File.Exists(Application.StartupPath & "\LogSpedizione.txt") Then
                ' The file is deleted at the end of every call, so the next send's log_invio holds
                ' only its own entries.
                System.IO.File.Delete(Application.StartupPath & "\LogSpedizione.txt")
            End If

        End Try

    End Function

    ''' <summary>
    ''' Handles NewLOG events during a send by appending a timestamped line to LogSpedizione.txt and
    ''' echoing the line to Debug.LOG.
    ''' </summary>
    Private Sub LogSpedizioneEmail(sender As Object, e As LogEventArgs)

        ' The name is relative to the startup folder, the same file InviaFileXML reads and
        ' deletes.
        Dim Percorso As String = "\LogSpedizione.txt"

        Try
            ' >> Aggiunge al file di LOG del software
            Using sw As IO.StreamWriter = IO.File.AppendText(Application.StartupPath & Percorso)
                ' AppendText creates the file if it is missing, and the Using block closes it
                ' after each line so InviaFileXML can read it.
                sw.WriteLine(Now.ToString & "  " & e.LOG)
            End Using

            Debug.LOG(e.LOG)

        Catch ex As Exception

            ' Write errors are logged and swallowed, so a logging problem does not interrupt the
            ' mail send that raised the event.
            Debug.LOG("ERRORE LogSpedizioneEmail -" & ex.Message)

        End Try

    End Sub

#End Region

End Class
