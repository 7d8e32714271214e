Imports System.IO
Imports System.Reflection
Imports FatturaElettronica.Ordinaria
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Cms
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Generators
Imports Org.BouncyCastle.Crypto.Operators
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509
Imports Xunit

''' <summary>Invoice jobs: generate, import, previews, grid print, VISUALIZZA, status menu, Explorer.</summary>
Public Class Fatture
    Implements IClassFixture(Of Ambiente)

    ''' <summary>
    ''' The forms write under Application.StartupPath; the command-line runs write under the test
    ''' folder instead (see the read of CartellaTest below).
    ''' </summary>
    Private Shared ReadOnly Invio As String = Path.Combine(Application.StartupPath, "Archivio_Invio", "2026")
    Private Shared ReadOnly Ricezione As String = Path.Combine(Application.StartupPath, "Archivio_Ricezione")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the sample XML files are copied back before
    ''' every test, including files an earlier test deleted.
    ''' </summary>
    Public Sub New()
        ' As Sub Main at start, plus the XML files of the sample invoices already generated or sent.
        Ambiente.NuovoAvvio()
        Directory.CreateDirectory(Ricezione)
        Directory.CreateDirectory(Invio)
        For Each Xml As String In Directory.GetFiles(Path.Combine(Ambiente.Radice, "stubs/SqlServer/Archivio_Invio/2026"))
            File.Copy(Xml, Path.Combine(Invio, Path.GetFileName(Xml)), True)
        Next
    End Sub

    <Fact>
    Public Sub GeneraDaRigaDiComandoScriveLaFatturaESegnaLaRiga()
        ' The counter in parameter row 15 is read before the run. The expected file name is built
        ' from it, and afterwards it must be exactly one higher.
        Dim Progressivo As Long = Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15"))
        ' The AZI_ and DOC_ forms name the same company and document as AZI1 and DOC3
        Ambiente.Esegui("GENERA", "AZI_1", "DOC_3")
        Dim Nome As String = "IT01234567890_" & New Classe_FatturaXML().Base36Encode(Progressivo) & ".xml"
        Assert.Equal(Nome, Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 1 AND id = 3"))
        Assert.Equal("1", Ambiente.Valore("SELECT creatoXlm FROM FAT_EL WHERE ditta = 1 AND id = 3"))
        Assert.Equal("GENERA_OK", Ambiente.Valore("SELECT tipo_oper FROM FAT_ELLOG WHERE ditta = 1 AND id = 3"))
        Assert.Equal(Progressivo + 1, Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15")))
        ' The file reads back through the invoice library with the values of the document's rows.
        Dim Fattura As FatturaOrdinaria = FatturaOrdinaria.CreateInstance(1)
        ' Esegui runs FatEl.exe in the test folder, so the generated file is under CartellaTest,
        ' not StartupPath.
        Fattura.ReadXml(Path.Combine(Ambiente.CartellaTest, "Archivio_Invio", "2026", Nome))
        Dim Corpo = Fattura.FatturaElettronicaBody(0)
        Assert.Equal("Epsilon Logistica Spa", Fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.Denominazione)
        Assert.Equal("3", Corpo.DatiGenerali.DatiGeneraliDocumento.Numero)
        Assert.Equal(366D, CDec(Corpo.DatiGenerali.DatiGeneraliDocumento.ImportoTotaleDocumento))
        ' The DDT numbers are compared in order, 15 then 16.
        Assert.Equal({"15", "16"}, Corpo.DatiGenerali.DatiDDT.Select(Function(D) D.NumeroDDT))
        ' DettaglioLinee is zero-based, so this is the second line of the document.
        Assert.Equal("Trasporto e montaggio", Corpo.DatiBeniServizi.DettaglioLinee(1).Descrizione)
        Assert.Equal(66D, CDec(Corpo.DatiBeniServizi.DatiRiepilogo(0).Imposta))
    End Sub

    <Fact>
    Public Sub GeneraDallaGrigliaESegnaGliErroriDiConvalida()
        Dim Progressivo As Long = Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15"))
        Using F As Frm_Principale = Apri(True)
            ' Column 0 is clicked on the rows of documents 4 and 5, which the generate command
            ' then processes together.
            Clicca(F.GridFE1, 0, Riga(F.GridFE1, 4))
            Clicca(F.GridFE1, 0, Riga(F.GridFE1, 5))
            F.CmdGeneraXML.PerformClick()
            ' The pause lets the form handle the messages the generation queued before the grid is
            ' checked.
            Ambiente.Attendi(500)
            Dim Nome As String = "IT01234567890_" & New Classe_FatturaXML().Base36Encode(Progressivo) & ".xml"
            Assert.True(File.Exists(Path.Combine(Invio, Nome)))
            ' Column 4's Tag is 3 after a successful generation; the tests expect 2 after a
            ' validation failure and 4 after a manual "sent" status.
            Assert.Equal(3, CInt(F.GridFE1(4, Riga(F.GridFE1, 4)).Tag))
            Assert.Equal(Nome, Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 1 AND id = 4"))
            ' Invoice 5 has no buyer street: the validator refuses it and names the field.
            Assert.Equal(2, CInt(F.GridFE1(4, Riga(F.GridFE1, 5)).Tag))
            Assert.Contains("CessionarioCommittente.Sede.Indirizzo", Ambiente.Valore("SELECT percheesitoerr FROM FAT_EL WHERE ditta = 1 AND id = 5"))
            Assert.Equal("0", Ambiente.Valore("SELECT creatoXlm FROM FAT_EL WHERE ditta = 1 AND id = 5"))
            Assert.Equal("GENERA_ERR", Ambiente.Valore("SELECT tipo_oper FROM FAT_ELLOG WHERE ditta = 1 AND id = 5"))
            ' Two documents were processed but the counter rose by one only, so the refused
            ' document 5 took no number.
            Assert.Equal(Progressivo + 1, Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15")))
            ' Regenerated without the buyer's address, invoice 4 fails too: column 4 shows its file as a tree with the errors.
            ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET sede_dest_Indirizzo = '', sede_dest_NumeroCivico = '' WHERE ditta = 1 AND id = 4")
            ' The grid is reloaded so the blanked address is read, then column 1 of row 4 is
            ' clicked to generate it again.
            F.CmdAggiornaSpedizioni.PerformClick()
            Clicca(F.GridFE1, 1, Riga(F.GridFE1, 4))
            Assert.Equal(2, CInt(F.GridFE1(4, Riga(F.GridFE1, 4)).Tag))
            ' A click on the status column of a failed row opens PanelINFO with the file shown as
            ' a tree.
            Clicca(F.GridFE1, 4, Riga(F.GridFE1, 4))
            ' The file of the first, successful generation is removed so it does not stay in the
            ' shared year folder.
            File.Delete(Path.Combine(Invio, Nome))
            Assert.True(F.PanelINFO.Visible)
            ' Find(..., True)(0) throws if the tree view has no label of that name.
            Assert.Contains(Nome, F.XmlTreeView.Controls.Find("LabelFileName", True)(0).Text)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DopoIlCambioDAziendaGeneraSecondoLoStatoDiOgniRiga()
        Dim Progressivo As Long = Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15"))
        Using F As Frm_Principale = Apri(True)
            ' Index 1 is the second company, whose VAT prefix is IT09876543210; the pause lets its
            ' rows load before CmdTutti selects them all.
            F.CboAzienda.SelectedIndex = 1
            Ambiente.Attendi(1000)
            F.CmdTutti.PerformClick()
            F.CmdGeneraXML.PerformClick()
            ' 7 takes the next number, 8 is generated again under its own, 9 (sent) is left alone; each in the year folder.
            Dim Nome As String = "IT09876543210_" & New Classe_FatturaXML().Base36Encode(Progressivo) & ".xml"
            Assert.True(File.Exists(Path.Combine(Invio, Nome)))
            ' The year folder must have no subfolders: every file goes straight into it.
            Assert.Empty(Directory.GetDirectories(Invio))
            File.Delete(Path.Combine(Invio, Nome))
            Assert.Equal(Nome, Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 2 AND id = 7"))
            ' Document 8 keeps its earlier name, 00003, rather than taking a new number.
            Assert.Equal("IT09876543210_00003.xml", Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 2 AND id = 8"))
            Assert.Equal("2", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 2 AND id = 8"))
            Assert.Equal("2", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 2 AND id = 9"))
            ' Only document 7 used a number, so the counter rose by exactly one.
            Assert.Equal(Progressivo + 1, Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15")))
            ' Back on the company after another one, the rows keep the state of what was generated.
            F.CboAzienda.SelectedIndex = 0
            F.CboAzienda.SelectedIndex = 1
            Assert.Equal(3, CInt(F.GridFE1(4, Riga(F.GridFE1, 7)).Tag))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ImportaUnaFatturaFirmataEMostraLAnteprima()
        ' A supplier invoice to Alfa, signed here as a .p7m by the supplier.
        Dim Xml As String = File.ReadAllText(Path.Combine(Invio, "IT09876543210_00004.xml")).Replace("06789012348", "01234567890").Replace("Zeta Informatica Srl", "Alfa Forniture Srl")
        Dim Origine As String = Path.Combine(Path.GetTempPath(), "IT09876543210_000A2.xml.p7m")
        ' The signed bytes are written to a temporary .xml.p7m file. The import must move it (the
        ' source is gone afterwards) into the year folder of the receiving archive.
        File.WriteAllBytes(Origine, Firma(Text.Encoding.UTF8.GetBytes(Xml)))
        Dim Arrivo As String = Path.Combine(Ricezione, "2026")
        Try
            Using F As Frm_Principale = Apri(False)
                ' Rispondi is set up before the click because the file dialog is modal.
                ' PerformClick returns only after the dialog closes, and the answer's timer fires
                ' inside the dialog's message loop.
                Rispondi(Sub(D) ScegliFile(D, Origine))
                F.CmdImportaXML.PerformClick()
                Assert.False(File.Exists(Origine))
                Assert.True(File.Exists(Path.Combine(Arrivo, "IT09876543210_000A2.xml.p7m")))
                Assert.Equal("Beta Servizi Spa", Ambiente.Valore("SELECT mittente FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A2.xml'"))
                Assert.Equal("", Ambiente.Valore("SELECT errore FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A2.xml'"))
                ' The plain XML taken out of the signature holds the same invoice.
                Dim Fattura As FatturaOrdinaria = FatturaOrdinaria.CreateInstance(1)
                ' The plain XML is stored next to the .p7m under the same name without the .p7m
                ' ending.
                Fattura.ReadXml(Path.Combine(Arrivo, "IT09876543210_000A2.xml"))
                Assert.Equal("Alfa Forniture Srl", Fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.Denominazione)
                Assert.Equal(219.6D, CDec(Fattura.FatturaElettronicaBody(0).DatiGenerali.DatiGeneraliDocumento.ImportoTotaleDocumento))
                ' Column 1 of the received grid shows it through work_assosoftware.xsl.
                Clicca(F.GridFE2, 1, Riga(F.GridFE2, Val(Ambiente.Valore("SELECT id FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A2.xml'"))))
                Assert.True(F.PanelXML.Visible)
                Assert.Contains("Assistenza tecnica mensile", File.ReadAllText(Anteprima()))
                F.CmdChiudiAnteprima.PerformClick()
                ' Closing the preview must delete its temporary HTML file.
                Assert.False(File.Exists(Anteprima()))
                F.Close()
            End Using
        Finally
            ' Both the .p7m and the extracted .xml are removed so a later run imports into an
            ' empty place.
            For Each Nome As String In Directory.GetFiles(Arrivo, "IT09876543210_000A2*")
                File.Delete(Nome)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ImportaDueFattureInUnFileESaltaQuelloGiaRicevuto()
        ' A file of two invoices to a buyer known by tax code alone, and one whose name the receiving folder holds already.
        Dim Fattura As XDocument = XDocument.Load(Path.Combine(Invio, "IT09876543210_00004.xml"))
        ' Single throws unless the buyer has exactly one IdFiscaleIVA; a CodiceFiscale takes its
        ' place, so the buyer is known by tax code alone.
        Fattura.Descendants("CessionarioCommittente").Descendants("IdFiscaleIVA").Single.ReplaceWith(<CodiceFiscale>RSSMRA80A01H501U</CodiceFiscale>)
        ' The XElement copy constructor duplicates the whole body, and the copy gets number 32 so
        ' the two bodies can be told apart.
        Dim Seconda As New XElement(Fattura.Descendants("FatturaElettronicaBody").Single)
        Seconda.Descendants("DatiGeneraliDocumento").Elements("Numero").Single.Value = "32"
        Fattura.Root.Add(Seconda)
        Dim Doppia As String = Path.Combine(Path.GetTempPath(), "IT09876543210_000A3.xml")
        Fattura.Save(Doppia)
        Dim Ricevuta As String = Path.Combine(Path.GetTempPath(), "IT09876543210_000A4.xml")
        File.WriteAllText(Ricevuta, "")
        ' An empty file of the same name already in the receiving folder marks this one as
        ' received. It must be skipped and left in place, as the next assertions check.
        File.WriteAllText(Path.Combine(Ricezione, "IT09876543210_000A4.xml"), "")
        Try
            Using F As Frm_Principale = Apri(False)
                ' The dialog's name box takes several quoted paths separated by a space, so both
                ' files are chosen at once.
                Rispondi(Sub(D) ScegliFile(D, """" & Ricevuta & """ """ & Doppia & """"))
                F.CmdImportaXML.PerformClick()
                Assert.True(File.Exists(Ricevuta))
                ' Filtering out number 3 leaves the row of the added body, which shows that the
                ' second body of one file became its own row.
                Assert.Equal("32", Ambiente.Valore("SELECT numero FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A3.xml' AND numero <> '3'"))
                F.Close()
            End Using
        Finally
            ' The rows and every A-series file in the receiving folder and its year folders are
            ' removed, along with the skipped temporary file.
            ConnDB.EseguiQuerySenzaRisultato("DELETE FROM FAT_ARCARR WHERE nomefilexlm = 'IT09876543210_000A3.xml'")
            For Each Nome As String In Directory.GetFiles(Ricezione, "IT09876543210_000A*", SearchOption.AllDirectories).Concat({Ricevuta})
                File.Delete(Nome)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub MostraUnaFatturaInviataConIlLogDiSpedizione()
        Using F As Frm_Principale = Apri(True)
            ' Column 3 of a sent row opens its preview and fills the send log panel.
            Clicca(F.GridFE1, 3, Riga(F.GridFE1, 2))
            Assert.True(F.PanelXML.Visible)
            Dim Html As String = File.ReadAllText(Anteprima())
            Assert.Contains("Sedia ergonomica da ufficio", Html)
            Assert.Contains("585.60", Html)
            Assert.Contains("IT01234567890_00002.xml", F.TxtLOGSpedizione.Text)
            ' The log sits in the second panel of the split container, which must not be
            ' collapsed.
            Assert.False(F.SplitContainer1.Panel2Collapsed)
            F.CmdChiudiAnteprima.PerformClick()
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StampaLaGrigliaInUnPdfConLeSueRighe()
        Using F As Frm_Principale = Apri(True)
            F.CmdStampaSpedizione.PerformClick()
            Assert.True(F.PanelXML.Visible)
            Assert.Contains("IT01234567890_00002.xml", File.ReadAllText(Path.Combine(Application.StartupPath, "Archivio_XSL", "Tempfile_" & Process.GetCurrentProcess.Id & ".html")))
            ' The PDF the viewer shows holds every row of the grid, with its columns.
            Dim Parole As New List(Of String)
            ' _Pages is a private field of the Spire viewer read by reflection. It comes back as
            ' Object, so the loops below and the Words and Text members are resolved late-bound at
            ' run time.
            Dim Pagine = GetType(Spire.PdfViewer.Forms.PdfDocumentViewer).GetField("_Pages", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F.PDFDocumentViewer)
            For Each Pagina In Pagine
                For Each Parola In Pagina.Words
                    Parole.Add(Parola.Text)
                Next
            Next
            ' Every row of company 1 prints "Alfa" once, so its count must equal the grid's row
            ' count.
            Assert.Equal(F.GridFE1.RowCount, Parole.Where(Function(P) P = "Alfa").Count)
            Assert.Contains("Epsilon", Parole)
            Assert.Contains("IT01234567890_00002.xml", Parole)
            ' Label33.Tag is a template whose "?" stands for the page count: with a Tag of "di ?"
            ' and 2 pages the text must be "di 2".
            Assert.Equal(F.Label33.Tag.Replace("?", F.PDFDocumentViewer.PageCount), F.Label33.Text)
            F.CmdChiudiAnteprima.PerformClick()
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub VisualizzaMostraLaFatturaEConPiuDocumentiNonFaNulla()
        ' A run with two documents only has to end within Esegui's timeout; nothing else of it is
        ' checked.
        Ambiente.Esegui("VISUALIZZA", "AZI1", "DOC1,2")
        ' The same job then runs inside the test process for document 2 only, so the viewer it
        ' opens can be answered.
        Dim Visualizza As New Classe_Automatismi(Classe_Automatismi.Automatismi.Visualizza, 1, {"2"})
        Assert.True(Visualizza.Connessione())
        Dim Html As String = ""
        ' The answer may run while the viewer is still loading, so its own timer waits for the preview.
        Rispondi(Sub(V)
                     ' The timer is made inside the answer and polls every 300 ms until the
                     ' preview file exists. It is disposed on that tick so it stops firing.
                     Dim Lettura As New Timer With {.Interval = 300}
                     AddHandler Lettura.Tick, Sub()
                                                  If Not File.Exists(Anteprima()) Then Exit Sub
                                                  Lettura.Dispose()
                                                  Html = File.ReadAllText(Anteprima())
                                                  ' Closing the viewer lets Automatismo return; its
                                                  ' preview file must be gone by then.
                                                  V.Close()
                                              End Sub
                     Lettura.Start()
                 End Sub)
        ' Automatismo blocks while its modal viewer is open, and the answer above runs from inside
        ' that loop.
        Visualizza.Automatismo()
        Assert.Contains("Delta Ufficio Snc", Html)
        Assert.False(File.Exists(Anteprima()))
    End Sub

    <Fact>
    Public Sub IlMenuDelloStatoChiedeLaPasswordDelGiorno()
        Using F As Frm_Principale = Apri(True)
            ' A right click on the status column of document 1 opens the status menu.
            Clicca(F.GridFE1, 4, Riga(F.GridFE1, 1), MouseButtons.Right)
            Assert.True(F.MenuDocNoEsito.Visible)
            ' With a wrong password the menu changes nothing, so inviatoXlm stays empty.
            Rispondi(Sub(P) Password(P, "ABCDEFGH"))
            F.MenuDocNoEsito.PerformClick()
            Assert.Equal("", Ambiente.Valore("SELECT inviatoXlm FROM FAT_EL WHERE ditta = 1 AND id = 1"))
            Rispondi(Sub(P) Password(P, PasswordGiornaliera()))
            F.MenuDocNoEsito.PerformClick()
            Assert.Equal("1", Ambiente.Valore("SELECT inviatoXlm FROM FAT_EL WHERE ditta = 1 AND id = 1"))
            ' The manual "sent" status shows as Tag 4 in the status column.
            Assert.Equal(4, CInt(F.GridFE1(4, Riga(F.GridFE1, 1)).Tag))
            ' Back to "to generate": the row is cleared and its XML is deleted from the year folder.
            Clicca(F.GridFE1, 4, Riga(F.GridFE1, 1), MouseButtons.Right)
            Rispondi(Sub(P) Password(P, PasswordGiornaliera()))
            F.MenuDocDaGen.PerformClick()
            Assert.Equal("", Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 1 AND id = 1"))
            Assert.False(File.Exists(Path.Combine(Invio, "IT01234567890_00001.xml")))
            ' Registered by hand after two confirmations.
            Clicca(F.GridFE1, 4, Riga(F.GridFE1, 2), MouseButtons.Right)
            ' Two answers are queued, one for each confirmation box, and each presses Yes in turn.
            Rispondi(Sub(M) CType(M, Frm_MsgBox).CmdSI.PerformClick(), Sub(M) CType(M, Frm_MsgBox).CmdSI.PerformClick())
            F.MenuDocOK.PerformClick()
            Assert.Equal("4", Ambiente.Valore("SELECT esitoXlm FROM FAT_EL WHERE ditta = 1 AND id = 2"))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MostraIlFileInExplorer()
        ' Mono starts a managed explorer.exe from the working folder, as in the run folder.
        File.Copy(Path.Combine(Ambiente.Radice, "stubs/explorer/bin/Debug/net48/explorer.exe"), Path.Combine(Environment.CurrentDirectory, "explorer.exe"), True)
        Using F As Frm_Principale = Apri(True)
            ' Column 18 of document 2's row is the one the test expects to start explorer.exe with
            ' that document's file selected.
            Clicca(F.GridFE1, 18, Riga(F.GridFE1, 2))
            Ambiente.Attendi(1500)
            ' Each /proc entry is checked for a command line holding both the explorer arguments
            ' and the file name. Entries that are not processes give "" and are passed over.
            Dim Explorer As String = Directory.GetDirectories("/proc").FirstOrDefault(Function(P) Comando(P).Contains("explorer.exe /e, /select, ") AndAlso Comando(P).Contains("IT01234567890_00002.xml"))
            Assert.NotNull(Explorer)
            Process.GetProcessById(CInt(Path.GetFileName(Explorer))).Kill()
            F.Close()
        End Using
    End Sub

    ' --- helpers ---

    Private Shared Function Comando(Processo As String) As String
        ' A process can end between the directory listing and this read, and some entries have no
        ' cmdline; either failure yields "" instead of an exception.
        Try
            ' The arguments in cmdline are separated by NUL characters; they are turned into
            ' spaces so the Contains checks above match across arguments.
            Return File.ReadAllText(Processo & "/cmdline").Replace(ChrW(0), " ")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>Opens the main window on the sending (RD1) or receiving (RD2) tab of the first company.</summary>
    Private Shared Function Apri(Spedizione As Boolean) As Frm_Principale
        Dim F As Frm_Principale = Ambiente.ApriFinestra()
        ' RD1 selects the sending tab and RD2 the receiving one; the pause lets the grid fill for
        ' that tab.
        If Spedizione Then F.RD1.Checked = True Else F.RD2.Checked = True
        Ambiente.Attendi(1500)
        Return F
    End Function

    Friend Shared Function Riga(Grid As DataGridView, Id As Integer) As Integer
        ' The id cell is read with Val, so text and numbers both compare. First throws if no row
        ' has that id.
        Return Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells("id").Value) = Id).Index
    End Function

    ''' <summary>A mouse click on a grid cell, as the grid receives it.</summary>
    Friend Shared Sub Clicca(Grid As DataGridView, Colonna As Integer, RigaGrid As Integer, Optional Pulsante As MouseButtons = MouseButtons.Left)
        ' The click goes to the cell's centre: a cell at X=100 of width 80 gets X=140. A cell that
        ' is not displayed gives an empty rectangle, so the click lands at 0,0.
        Dim Cella As Rectangle = Grid.GetCellDisplayRectangle(Colonna, RigaGrid, False)
        Dim Mouse As New MouseEventArgs(Pulsante, 1, Cella.X + Cella.Width \ 2, Cella.Y + Cella.Height \ 2, 0)
        ' The protected handlers are invoked by reflection in the order a real click raises them:
        ' down, up, click.
        For Each Evento As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(Evento, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {Mouse})
        Next
        ' The pause lets the grid's handlers finish what the click started.
        Ambiente.Attendi(500)
    End Sub

    ''' <summary>Answers, in turn, the next modal windows that open (message box, password, file dialog, viewer).</summary>
    Friend Shared Sub Rispondi(ParamArray Risposte As Action(Of Form)())
        ' Answers run in queue order, one per new modal window. Ultima remembers the form last
        ' answered, so a window still open on the next tick is not answered twice.
        Dim Coda As New Queue(Of Action(Of Form))(Risposte), Ultima As Form = Nothing
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               ' LastOrDefault takes the most recently opened visible modal form.
                               Dim Modale As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(M) M.Modal AndAlso M.Visible)
                               If Modale Is Nothing OrElse Modale Is Ultima Then Exit Sub
                               Ultima = Modale
                               Coda.Dequeue()(Modale)
                               ' The timer is disposed once the last answer has been used.
                               If Coda.Count = 0 Then T.Dispose()
                           End Sub
        T.Start()
    End Sub

    Private Shared Sub Password(Finestra As Form, Testo As String)
        ' The cast throws if the open modal window is not the password form.
        CType(Finestra, Frm_Password).TxtPassword.Text = Testo
        CType(Finestra, Frm_Password).CmdOK.PerformClick()
    End Sub

    Private Shared Sub ScegliFile(Dialogo As Form, Percorso As String)
        ' The file dialog's name box is found as its first ComboBox with empty text, and the
        ' dialog is confirmed through its button labelled "Open".
        Dialogo.Controls.OfType(Of ComboBox).First(Function(C) C.Text = "").Text = Percorso
        Dialogo.Controls.OfType(Of Button).First(Function(B) B.Text = "Open").PerformClick()
    End Sub

    Private Shared Function Anteprima() As String
        ' The process id in the name keeps the preview of this test run apart from any other run.
        Return Path.Combine(Application.StartupPath, "Archivio_XSL", "TempFile_" & Process.GetCurrentProcess.Id & ".html")
    End Function

    ''' <summary>CAdES signature (.p7m, DER) of the data with a self-made certificate.</summary>
    Private Shared Function Firma(Dati As Byte()) As Byte()
        Dim Generatore As New RsaKeyPairGenerator()
        ' A 2048-bit RSA key is used. The certificate below is self-signed, with serial 1, and
        ' valid from a day ago to a year ahead.
        Generatore.Init(New KeyGenerationParameters(New SecureRandom(), 2048))
        Dim Chiavi As AsymmetricCipherKeyPair = Generatore.GenerateKeyPair()
        Dim Nome As New X509Name("CN=Beta Servizi Spa")
        Dim Certificato As New X509V3CertificateGenerator()
        Certificato.SetSerialNumber(Org.BouncyCastle.Math.BigInteger.One)
        Certificato.SetIssuerDN(Nome)
        Certificato.SetSubjectDN(Nome)
        Certificato.SetNotBefore(Now.AddDays(-1))
        Certificato.SetNotAfter(Now.AddYears(1))
        Certificato.SetPublicKey(Chiavi.Public)
        Dim Cms As New CmsSignedDataGenerator()
        Cms.AddSigner(Chiavi.Private, Certificato.Generate(New Asn1SignatureFactory("SHA256WITHRSA", Chiavi.Private)), CmsSignedGenerator.DigestSha256)
        ' The argument True embeds the data in the signature, so the .p7m carries the XML itself.
        Return Cms.Generate(New CmsProcessableByteArray(Dati), True).GetEncoded()
    End Function

End Class

''' <summary>GENERA ALL of the command line, on a database of its own.</summary>
Public Class GeneraTutto
    Implements IClassFixture(Of Ambiente)

    <Fact>
    Public Sub GeneraIDocumentiDaGenerareOgnunoNellaCartellaDelSuoAnno()
        Dim Invio As String = Path.Combine(Ambiente.CartellaTest, "Archivio_Invio")
        ' The whole send archive is removed, so the final check sees only the folders this run
        ' creates.
        If Directory.Exists(Invio) Then Directory.Delete(Invio, True)
        Ambiente.Esegui("GENERA", "AZI1", "ALL")
        ' 3, 4 and 6 are generated (5 fails its validation); 1, generated before, is left alone.
        For Each Id As Integer In {3, 4, 6}
            Assert.Equal("1", Ambiente.Valore("SELECT creatoXlm FROM FAT_EL WHERE ditta = 1 AND id = " & Id))
        Next
        Assert.Equal("GENERA_ERR", Ambiente.Valore("SELECT tipo_oper FROM FAT_ELLOG WHERE ditta = 1 AND id = 5"))
        ' Document 1 still has its single log row, so GENERA ALL did not process it again.
        Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 1 AND id = 1"))
        ' Document 6 goes into the 2025 folder and document 4 into the 2026 folder, so each file
        ' is placed by its own document's year.
        Assert.True(File.Exists(Path.Combine(Invio, "2025", Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 1 AND id = 6"))))
        Assert.True(File.Exists(Path.Combine(Invio, "2026", Ambiente.Valore("SELECT nomefilexlm FROM FAT_EL WHERE ditta = 1 AND id = 4"))))
        ' Exactly the two year folders may exist, with nothing nested below them.
        Assert.Equal({"2025", "2026"}, Directory.GetDirectories(Invio, "*", SearchOption.AllDirectories).Select(Function(D) Path.GetFileName(D)).OrderBy(Function(D) D))
    End Sub

End Class
