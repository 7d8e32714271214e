' Downloads certified-mail messages over POP3 or IMAP, sorts their attachments against the sent
' and received folders, and hands the resulting list to CaricaFileRicevuti before reloading the
' grid of the active tab. The received-files handler drives the whole flow: it shows the log
' panel, loads the stored message UIDs, receives the mail, saves the UIDs back, filters each
' attachment, then refreshes the views. The mail class raises NewLOG and EditLOG events while it
' works, and the handler routes them into LsvINFO. The grid helpers restore the selection after a
' preview closes and copy a cell or a row to the clipboard.
Imports System.IO
Imports System.ComponentModel
Imports System.Reflection.MethodBase

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region " Dichiarazioni "

#End Region

#Region " ESITI "

    Private Sub EsitiXML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEsitoSpedizioni1.Click, CmdEsitoRicezioni1.Click

        ' Base path of the POP3 UID file; the real file name adds a per-company suffix read from
        ' parameter 7.
        Dim File_UIDs As String = Application.StartupPath & "\Archivio_XSL\POP3_UIDs"
        Dim Uids As New List(Of String)
        Dim ListaDate As New List(Of Object)

        ' A protocol value of 0 selects POP3; any other value selects IMAP.
        Dim TipoRic As TipoRicezione = CType(IIf(CboProtocollo.SelectedItem.Value = 0, TipoRicezione.POP3, TipoRicezione.IMAP), TipoRicezione)

        Dim MailClass As New Classe_Email
        Dim CartellaSpedizione = Modulo_Generale.SetPercorso(TxtPathSentXML.Text, Modulo_Generale.Cartella.Spedizione)
        Dim CartellaRicezione = Modulo_Generale.SetPercorso(TxtPathReceivedFiles.Text, Modulo_Generale.Cartella.Ricezione)
        ' Whichever grid belongs to the active tab is the one focused and refilled at the end, so
        ' the same handler serves both tabs.
        Dim Grid1 As DataGridView = CType(IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2), DataGridView)

        Dim FileClass As New Classe_FatturaXML

        Dim AllegatiRicevuti As New List(Of AttacchedFile)

        ' The log panel is reparented, centred and shown over a disabled tab, and the tab is
        ' enabled again near the end whether or not the Try block fails.
        PanelLOG.Parent = SplitContainerMain.Panel2
        TabControlMain.SelectedTab.Enabled = False
        PanelLOG.Location = New Point((TabControlMain.Width - PanelLOG.Width) \ 2, (Me.Height - PanelLOG.Height) \ 2 - SystemInformation.MenuHeight)

        LsvINFO.Columns(0).Width = LsvINFO.Width - SystemInformation.VerticalScrollBarWidth
        LsvINFO.Items.Clear()
        PanelLOG.Visible = True
        PanelLOG.BringToFront()
        PanelLOG.Focus()
        Modulo_Generale.Attesa(1000)

        If sender Is CmdEsitoSpedizioni1 Or sender Is CmdEsitoRicezioni1 Then ListaDate = New List(Of Object)

        ' A CmdOK4 sender adds a start date at midnight; when its Tag is 2 it also adds an end
        ' date at the last second of the day, giving ReceiveEmail a one- or two-item date list.
        If sender Is CmdOK4 = True Then
            ListaDate.Add(DateValue(DtpDa3.Value.ToShortDateString & " 0:00:00"))
            If CmdOK4.Tag = 2 Then ListaDate.Add(DateValue(DtpA3.Value.ToShortDateString & " 23:59:59"))
        End If

        Try

            ' MailClass progress events are written into LsvINFO through these handlers until they
            ' are removed after processing.
            AddHandler MailClass.NewLOG, AddressOf NewLOG
            AddHandler MailClass.EditLOG, AddressOf EditLOG

            '   (27/06/2022) - vecchia procedura MIGRAZIONE FILE_UIDS SOLO SE 1 AZIENDA
            If CboAzienda.Items.Count = 1 AndAlso File.Exists(File_UIDs) Then File.Move(File_UIDs, File_UIDs & Modulo_Generale.LeggiParametro(7, False))
            '   (25/05/2022) - MIGRAZIONE FILE_UIDS IN PARAMETRI
            If CboAzienda.Items.Count > 1 AndAlso File.Exists(File_UIDs) Then File.Move(File_UIDs, File_UIDs & CboAzienda.SelectedItem.value.ToString)


            ' POP3 reads the list of already-seen UIDs from the company's file, while IMAP passes
            ' a single UID stored in parameter 39.
            If TipoRic = TipoRicezione.POP3 Then
                Uids = MailClass.ReadUIDs(File_UIDs & Modulo_Generale.LeggiParametro(7, False))
            Else
                Uids.Add(Modulo_Generale.LeggiParametro(39, True))    ' (24/06/2022) - UID PECGateway
            End If

            If MailClass.ReceiveEmail(TipoRic, TxtReceiveHost.Text, Convert.ToInt32(TxtReceivePort.Text), TxtPECAccount.Text, TxtPECPassword.Text, ChkSSL.Checked, Uids, TxtFiltroEmail.Text, TxtEmailDestinatario.Text, ListaDate) = True Then

                ' The UID state is saved only when ReceiveEmail returns True, so after a failed
                ' receive the stored values stay as they were.
                If TipoRic = TipoRicezione.POP3 Then
                    MailClass.WriteUIDs(File_UIDs & Modulo_Generale.LeggiParametro(7, False), Uids)
                Else
                    Modulo_Generale.SalvaParametro(39, Uids(0)) ' (24/06/2022) - UID PECGateway
                End If


                For Each AMail In MailClass.MailingList
                    Dim DirectorySPED As DirectoryInfo = New DirectoryInfo(CartellaSpedizione)
                    Dim DirectoryRIC As DirectoryInfo = New DirectoryInfo(CartellaRicezione)
                    Dim NumAllegato As Integer = -1

                    NewLOG(LsvLOGS, New LogEventArgs("Ricevuta email da """ & AMail.EmailFrom & """ in data " & AMail.DataOra.ToShortDateString & " " & AMail.DataOra.ToShortTimeString))
                    Modulo_Generale.Debug.LOG("Email da parte di """ & AMail.EmailFrom & """ in data " & AMail.DataOra.ToShortDateString & " " & AMail.DataOra.ToShortTimeString)

                    ' Attachments are filtered one by one, and an attachment that fails a check is
                    ' skipped without stopping the rest.
                    For Each AnAttachedFile In AMail.Attachments

                        Dim SplittedValues As String() = AnAttachedFile.Name.Split("_")

                        ' With both boxes checked every attachment passes. With only outcomes
                        ' checked, the name must split on "_" into four parts whose third is not
                        ' "MT". With only documents checked, it must have four parts with "MT"
                        ' third, or exactly two parts. For example "A_B_MT_C.xml" counts as a
                        ' document and "A_B_XY_C.xml" as an outcome.
                        If ChkDocumentiRicevuti.Checked = True And ChkEsitiRicevuti.Checked = True Then
                        ElseIf ChkEsitiRicevuti.Checked = True And ChkDocumentiRicevuti.Checked = False And (SplittedValues.Length = 4 AndAlso SplittedValues(2) <> "MT") Then
                        ElseIf ChkEsitiRicevuti.Checked = False And ChkDocumentiRicevuti.Checked = True And ((SplittedValues.Length = 4 AndAlso SplittedValues(2) = "MT") OrElse SplittedValues.Length = 2) Then
                        Else
                            Continue For
                        End If

                        ' A name is rejected if it holds a directory part, fails
                        ' CheckDenominazioneFile or has an extension CheckEstensioni does not
                        ' accept.
                        If Path.GetFileName(AnAttachedFile.Name) = AnAttachedFile.Name AndAlso FileClass.CheckDenominazioneFile(AnAttachedFile.Name) And CheckEstensioni(AnAttachedFile.Name) <> "" Then

                            Dim ATempAttachment As New AttacchedFile
                            Dim Filetrovati As FileInfo() = DirectorySPED.GetFiles(AnAttachedFile.Name, SearchOption.AllDirectories)

                            ' When the name is missing from the sent tree, or only a zip copy is
                            ' there, the attachment is treated as new and looked up in the
                            ' received tree.
                            If Filetrovati.Length = 0 OrElse (Filetrovati.Length = 1 AndAlso Filetrovati(0).Extension = ".zip") Then

                                Filetrovati = DirectoryRIC.GetFiles(AnAttachedFile.Name, SearchOption.AllDirectories)

                                ' A local copy whose size differs from the attachment stream is
                                ' deleted so that it counts as absent and can be replaced.
                                If File.Exists(CartellaRicezione & AnAttachedFile.Name) AndAlso Filetrovati(0).Length <> AnAttachedFile.ContentStream.Length Then
                                    File.Delete(CartellaRicezione & AnAttachedFile.Name)
                                    Filetrovati = DirectoryRIC.GetFiles(AnAttachedFile.Name, SearchOption.AllDirectories)
                                End If

                                If CheckEstensioni(AnAttachedFile.Name).ToLower = "zip" Then

                                    Dim ZipObj As New Classe_ZIP

                                    ' Each file extracted from the zip is added with FileExists
                                    ' set to False, and Continue For then skips the counter and
                                    ' the add below, so the zip itself never enters the list.
                                    If ZipObj.UnZip(CartellaRicezione & AnAttachedFile.Name, True, "") = True Then

                                        For Each AnAttacchedFileInZip In ZipObj.FilesInZip
                                            Dim Filetrovatinellozip As FileInfo() = DirectoryRIC.GetFiles(AnAttacchedFileInZip, SearchOption.TopDirectoryOnly)
                                            AllegatiRicevuti.Add(New AttacchedFile With {.File = AnAttacchedFileInZip, .FileInfo = Filetrovatinellozip, .Attachment = New Mail.Attachment(CartellaRicezione & AnAttacchedFileInZip), .FileExists = False}) ' (03/06/2021)
                                        Next

                                    End If

                                    ZipObj = Nothing
                                    Continue For

                                ElseIf CheckEstensioni(AnAttachedFile.Name).ToLower = "p7m" Then

                                    ATempAttachment.FileInfo = Filetrovati
                                    ATempAttachment.Attachment = AnAttachedFile
                                    ATempAttachment.FileExists = IIf(Filetrovati.Length = 0, False, True)

                                    ' (25/03/2022) - Salvataggio in locale del file p7m
                                    If Filetrovati.Length = 0 Then
                                        ' A VB array bound is the upper index, so Length - 1 gives
                                        ' exactly Length bytes, and the p7m is saved to the
                                        ' received folder only when no copy was found.
                                        Dim bytes(AnAttachedFile.ContentStream.Length - 1) As Byte
                                        AnAttachedFile.ContentStream.Read(bytes, 0, System.Convert.ToInt32(AnAttachedFile.ContentStream.Length))
                                        Dim binWriter As New BinaryWriter(New FileStream(CartellaRicezione & AnAttachedFile.Name, FileMode.Create, FileAccess.Write, FileShare.None))
                                        AnAttachedFile.ContentStream.Close()
                                        binWriter.Write(bytes)
                                        binWriter.Close()
                                    End If

                                    ATempAttachment.File = AnAttachedFile.Name

                                Else

                                    ATempAttachment.FileInfo = Filetrovati
                                    ATempAttachment.File = AnAttachedFile.Name
                                    ATempAttachment.Attachment = AnAttachedFile
                                    ' Convert.ToBoolean turns any non-zero match count into True.
                                    ATempAttachment.FileExists = Convert.ToBoolean(Filetrovati.Length)

                                End If

                            Else

                                ' This branch is reached when the name already exists in the sent
                                ' tree (not only as a zip), and EditLOG appends the note to the
                                ' last log line.
                                EditLOG(LsvLOGS, New LogEventArgs(" saltato perché già esistente"))
                                Modulo_Generale.Debug.LOG("Il file """ & AnAttachedFile.Name & """ esiste già!")

                                ATempAttachment.File = Filetrovati(0).Name
                                ATempAttachment.FileInfo = Filetrovati
                                ' The attachment is rebuilt on the same content stream and content
                                ' type, and it is still added to the list, marked as existing.
                                ATempAttachment.Attachment = New Mail.Attachment(AnAttachedFile.ContentStream, AnAttachedFile.ContentType)
                                ATempAttachment.FileExists = True

                            End If

                            ' NumAllegato restarts at -1 for each email. With a date list over
                            ' POP3, each email's attachments are inserted from index 0 in order,
                            ' ahead of earlier emails: a and b from the first email, then c from
                            ' the second, give [c, a, b]. Zip entries are always appended at the
                            ' end.
                            NumAllegato += 1

                            If ListaDate.Count > 0 AndAlso TipoRic = TipoRicezione.POP3 Then
                                AllegatiRicevuti.Insert(NumAllegato, ATempAttachment)
                            Else
                                AllegatiRicevuti.Add(ATempAttachment)
                            End If

                        End If

                    Next

                Next AMail

                ' The list is handed over as a whole only after every email has been processed.
                CaricaFileRicevuti(AllegatiRicevuti, False) ' (24/06/2022)

                NewLOG(LsvLOGS, New LogEventArgs("Chiusura della gestione degli esiti in corso ..."))

            End If


            RemoveHandler MailClass.EditLOG, AddressOf EditLOG
            RemoveHandler MailClass.NewLOG, AddressOf NewLOG

            Modulo_Generale.Attesa(500)
            Modulo_Generale.SfondoBloccato(Me, True, 0, "Caricamento in corso ...")
            PanelLOG.Visible = False

            Grid1.Focus()

            ' The views are reloaded only when at least one email arrived. The sent tab reloads
            ' the log and headers, and the received tab rebuilds suppliers, the log and the
            ' documents.
            If MailClass.MailingList.Count > 0 Then

                Dim Vista As DataView

                If TabControlMain.SelectedTab Is TabSpedizione Then

                    LogFE = Modulo_Generale.CaricaDataView(Modulo_Generale.TabelleFE.FAT_ELLOG, 0, 0, 0, Nothing, True)
                    HeaderFE = Modulo_Generale.CaricaDataView(Modulo_Generale.TabelleFE.FAT_EL, 0, 0, -1, Nothing, True)
                    Vista = HeaderFE
                Else

                    FornitoriFE = Nothing
                    CaricaFornitori(CboAzienda.SelectedItem.Value)

                    LogFE = Modulo_Generale.CaricaDataView(Modulo_Generale.TabelleFE.FAT_ELLOG, 0, 0, 1, Nothing, True)
                    DocumentiFE = Modulo_Generale.CaricaDataView(Modulo_Generale.TabelleFE.FAT_ARCARR, 0, 0, -1, Nothing, True)
                    Vista = DocumentiFE

                End If

                ' A CmdSoglia Tag of 0 filters by company only; otherwise rows must also have
                ' datafe later than today minus TlpSoglia.Tag months, written in the #yyyy-MM-dd#
                ' form that DataView expressions accept.
                If CmdSoglia.Tag = 0 Then
                    Vista.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString
                Else
                    Dim Da As Date = Convert.ToDateTime(DateAdd(DateInterval.Month, -TlpSoglia.Tag, Now.Date))
                    Vista.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND datafe > #" & Da.ToString("yyyy-MM-dd") & "#"
                End If

                ' The "?" placeholder in the label's Tag template is replaced by the row count.
                Label10.Text = Label10.Tag.Replace("?", Convert.ToString(Vista.Count))
                ' Le griglie leggono le righe da GRows1/GRows2, che vanno ricostruite dalla vista ricaricata
                If Vista Is HeaderFE Then GRows1 = New DataView(Vista.ToTable) Else GRows2 = New DataView(Vista.ToTable)
                ' tipo_file 0 selects the sent tab's log rows, and 1 selects the received tab's.
                LogFE.RowFilter = "ditta = " & CboAzienda.SelectedItem.Value.ToString & " AND tipo_file = " & IIf(TabControlMain.SelectedTab Is TabSpedizione, "0", "1")

                Grid1.Rows.Clear()

                ' The grid gets one blank row for each row in the view, and Rows.Add is skipped at
                ' zero because it cannot take a count of 0.
                If Vista.Count > 0 Then Grid1.Rows.Add(Vista.Count)

                ' When exactly 100 rows came back, the background loader is cancelled and awaited
                ' with DoEvents, then restarted. It receives the tab name without its first three
                ' characters ("TabSpedizione" becomes "Spedizione") and the company id.
                If Vista.Count = 100 Then

                    BkwCaricaTabelle.CancelAsync()
                    While BkwCaricaTabelle.IsBusy = True
                        Application.DoEvents()
                    End While

                    BkwCaricaTabelle.RunWorkerAsync({TabControlMain.SelectedTab.Name.Substring(3), CboAzienda.SelectedItem.Value.ToString})

                End If

                Vista.Sort = "ditta ASC, id DESC"

            End If

            FileClass = Nothing
            MailClass = Nothing
            AllegatiRicevuti = Nothing

        Catch ex As Exception
            ' The error is logged with the sender control's name; the tab is re-enabled and the
            ' overlay removed after the Try block in both cases.
            Modulo_Generale.Debug.LOG("ERRORE EsitiXML_Click (" & sender.Name & ") -" & ex.Message)
            PanelLOG.Visible = False
            Grid1.Focus()
        End Try

        TabControlMain.SelectedTab.Enabled = True

        CmdNessuno.PerformClick()
        ' Removes the blocking overlay shown before the reload.
        Modulo_Generale.SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

    End Sub

    ''' <summary>
    ''' Appends a log line and moves the highlight: the previous last item gets the list's normal
    ''' colours back, and the new one is selected, coloured white on blue and scrolled into view.
    ''' </summary>
    Private Sub NewLOG(ByVal sender As Object, ByVal e As LogEventArgs)

        LsvINFO.Items.Add(e.LOG)
        If LsvINFO.Items.Count > 1 Then
            LsvINFO.Items(LsvINFO.Items.Count - 2).BackColor = LsvINFO.BackColor
            LsvINFO.Items(LsvINFO.Items.Count - 2).ForeColor = LsvINFO.ForeColor
        End If
        LsvINFO.Items(LsvINFO.Items.Count - 1).Selected = True
        LsvINFO.Items(LsvINFO.Items.Count - 1).BackColor = Color.FromArgb(24, 125, 207)
        LsvINFO.Items(LsvINFO.Items.Count - 1).ForeColor = Color.White
        LsvINFO.Items(LsvINFO.Items.Count - 1).EnsureVisible()
        Modulo_Generale.Attesa(20)

    End Sub

    ''' <summary>
    ''' Adds the text to the last existing item instead of creating one, so at least one NewLOG call
    ''' must come first or the index -1 fails.
    ''' </summary>
    Private Sub EditLOG(ByVal sender As Object, ByVal e As LogEventArgs)

        LsvINFO.Items(LsvINFO.Items.Count - 1).Text &= e.LOG
        LsvINFO.Items(LsvINFO.Items.Count - 1).EnsureVisible()
        Modulo_Generale.Attesa(20)

    End Sub

#End Region

#Region " CONTEXT MENU & GRID "

    Private Sub CmdChiudiAnteprima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdChiudiAnteprima.Click

        Dim Grid1 As DataGridView = CType(IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2), DataGridView)

        ' Deletes the temporary HTML preview named after the current process id; File.Delete does
        ' not throw when the file is absent.
        File.Delete(Application.StartupPath & "\Archivio_XSL\TempFile_" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString & ".html")

        PDFDocumentViewer.CloseDocument()
        PanelXML.Visible = False
        PanelINFO.Visible = False

        ' Restores the row selection and scroll position saved in RigaSelezionata and PrimaRiga
        ' before the preview opened.
        Grid1.Rows(RigaSelezionata).Selected = True

        Grid1.FirstDisplayedScrollingRowIndex = PrimaRiga
        Grid1.Focus()

    End Sub

    Private Sub MenuCopia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuCopiaCella.Click, MenuCopiaRiga.Click

        Dim Grid1 As DataGridView = CType(IIf(TabControlMain.SelectedTab Is TabSpedizione, GridFE1, GridFE2), DataGridView)

        If sender Is MenuCopiaCella Then
            ' The hit test uses the stored mouse coordinates of the right-click, and a cell is
            ' copied only when it is a text cell with a non-empty value, because Clipboard.SetText
            ' rejects an empty string.
            Dim Hit As DataGridView.HitTestInfo = Grid1.HitTest(MouseX, MouseY)
            If Hit.ColumnIndex >= 0 AndAlso Hit.RowIndex >= 0 AndAlso Grid1.Columns(Hit.ColumnIndex).CellType Is GetType(DataGridViewTextBoxCell) AndAlso Not String.IsNullOrEmpty(Convert.ToString(Grid1.Rows(Hit.RowIndex).Cells(Hit.ColumnIndex).Value)) Then Clipboard.SetText(Convert.ToString(Grid1.Rows(Hit.RowIndex).Cells(Hit.ColumnIndex).Value))
        Else
            Dim VLinneaCSV As String = ""
            ' The pointer must be on a row here; the values of its text cells are joined with
            ' tabs, and Trim drops the trailing tab, so "A" and "B" become "A<Tab>B".
            For Each ACellInTheRow As DataGridViewCell In Grid1.Rows(Grid1.HitTest(MouseX, MouseY).RowIndex).Cells
                If Grid1.Columns(ACellInTheRow.ColumnIndex).CellType Is GetType(DataGridViewTextBoxCell) Then VLinneaCSV &= ACellInTheRow.Value & ControlChars.Tab
            Next
            Clipboard.SetText(VLinneaCSV.Trim)
        End If

    End Sub

#End Region

End Class
