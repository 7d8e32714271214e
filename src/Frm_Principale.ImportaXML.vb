Imports FatturaElettronica.Ordinaria
Imports System.IO
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports Spire.Pdf
Imports gLabel.Elements
Imports Spire.Pdf.Widget
Imports Spire.Pdf.Fields

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Procedura per l'import manuale dei files XML della fatturazione elettronica
    ''' Gestione:
    ''' 1. Aperura OpenFileDialog per la ricerca dei files delle fatture
    ''' 2. Caricamento dei files su database
    ''' 3. Aggiornamento del griglia delle fatture passive
    ''' 4. Reload DataView globale
    ''' </summary>
    Private Sub ImportFilesXML()

        ' For example, "xml;eml;p7m" becomes "xml;;p7m" and then "xml;p7m", so email files are not
        ' offered.
        Dim fattureEstensione() As String = Me.TxtFiltroEstensioni.Text.Replace("eml", "").Replace(";;", ";").Split(";")

        Dim filter As String = "File delle fatture|"

        Dim allegatiList As New List(Of AttacchedFile)

        Dim strPathRicezione As String = SetPercorso(Me.TxtPathReceivedFiles.Text, Cartella.Ricezione)

        Try

            Debug.LOG("Caricamento in manuale dei file di fattura elettronica per l'azienda " & Me.CboAzienda.SelectedItem.Text)

            For Each ext As String In fattureEstensione

                filter &= "*." & ext & ";"

            Next

            Dim fileChosen As New OpenFileDialog() With {.Multiselect = True, .InitialDirectory = Application.StartupPath, _
                                                         .Filter = filter, .SupportMultiDottedExtensions = True}

            fileChosen.ShowDialog(Me)

            If fileChosen.FileNames.Length > 0 Then

                For Each str As String In fileChosen.FileNames

                    Debug.LOG("Caricamento del file " & str)

                    ' Come per i file ricevuti via mail, il FileInfo descrive il file nella cartella di ricezione
                    Dim fileList() As FileInfo = {New FileInfo(strPathRicezione & Path.GetFileName(str))}

                    ' The bytes are read into memory before the file is moved away from its
                    ' original path.
                    Dim attach As New Attachment(New MemoryStream(File.ReadAllBytes(str)), New ContentType("application/octet-stream; name=" &
                                             Path.GetFileName(str)))

                    Dim att As New AttacchedFile With {.File = Path.GetFileName(str), .Attachment = attach, _
                                                       .FileInfo = fileList}

                    ' A failed move, such as when the name already exists in the receiving folder,
                    ' leaves that file where it is and out of the load; the others go on.
                    ' The path must end with a separator because the name is appended directly.
                    Try
                        File.Move(str, strPathRicezione & Path.GetFileName(str))
                    Catch ex As Exception
                        Debug.LOG("ERRORE ImportFilesXML -" & ex.Message)
                        Continue For
                    End Try

                    allegatiList.Add(att)


                Next

                SfondoBloccato(Me, True, 500, "Caricamento dei file in corso ...")

                Me.CaricaFileRicevuti(allegatiList, True)

                SfondoBloccato(Me, True, 0, "Caricamento in corso ...")

                DocumentiFE = CaricaDataView(TabelleFE.FAT_ARCARR)

                FornitoriFE = Nothing

                CaricaFornitori(Me.CboAzienda.SelectedItem.Value)

                ' ToTable copies the rows, so this filter leaves DocumentiFE unfiltered.
                GRows2 = New DataView(Me.DocumentiFE.ToTable())

                If Me.CmdSoglia.Tag = 0 Then

                    GRows2.RowFilter = "ditta = " & Me.CboAzienda.SelectedItem.Value.ToString()

                Else

                    ' With a Tag of 3, only invoices dated later than three months before today
                    ' are kept.
                    Dim DtB As Date = Convert.ToDateTime(DateAdd(DateInterval.Month, -Me.TlpSoglia.Tag, Now.Date))

                    GRows2.RowFilter = "ditta = " & Me.CboAzienda.SelectedItem.Value.ToString() & " AND datafe > #" & DtB.ToString("yyyy-MM-dd") & "#"

                End If

                Me.Label10.Text = Me.Label10.Tag.Replace("?", Convert.ToString(GRows2.Count))

                Me.GridFE2.Rows.Clear()

                If Me.GRows2.Count > 0 Then

                    ' This adds that many empty rows. Their values are not set here.
                    Me.GridFE2.Rows.Add(Me.GRows2.Count)

                End If

                If DocumentiFE.Count = 100 Then

                    Me.BkwCaricaTabelle.CancelAsync()

                    ' RunWorkerAsync throws while the worker is still busy, so this waits for the
                    ' cancelled run to end. DoEvents keeps the UI thread pumping so the worker's
                    ' completion can be processed.
                    While Me.BkwCaricaTabelle.IsBusy

                        Application.DoEvents()

                    End While

                    Me.BkwCaricaTabelle.RunWorkerAsync(New String() {"Ricezione", Me.CboAzienda.SelectedItem.Value.ToString()})

                End If

            End If

            ' This also runs when the dialog returns no files.
            Me.DocumentiFE.Sort = "ditta ASC, id DESC"

            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

        Catch ex As Exception

            Debug.LOG("ERRORE ImportFilesXML -" & ex.Message)

            SfondoBloccato(Me, False, 0, "Caricamento in corso ...")

        End Try

    End Sub

End Class
