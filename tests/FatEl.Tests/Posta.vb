Imports System.IO
Imports System.Reflection
Imports MimeKit
Imports Xunit

''' <summary>
''' Mail jobs against the PEC provider and SdI stand-ins: test mail, sending invoices,
''' reading outcomes and supplier invoices, forwarding documents. Each test gets a fresh database,
''' empty mailboxes and empty archive folders.
''' </summary>
Public Class Posta
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own environment, created after
    ''' the clean-up and disposed in Dispose.
    ''' </summary>
    Private ReadOnly Env As Ambiente

    Public Sub New()
        ' Every Maildir under the mail state folder is emptied: its own files, new and cur.
        For Each Casella As String In Directory.GetDirectories(Path.Combine(Ambiente.StatoPosta, "mail"), "Maildir", SearchOption.AllDirectories)
            ' Also dovecot's indexes, so that it rebuilds them from the empty folders
            For Each F As String In Directory.GetFiles(Casella).Concat(Directory.GetFiles(Path.Combine(Casella, "new"))).Concat(Directory.GetFiles(Path.Combine(Casella, "cur")))
                File.Delete(F)
            Next
        Next
        ' The archive folders as Sub Main creates them, empty
        For Each Cartella As String In {Application.StartupPath, Ambiente.CartellaTest}
            For Each Archivio As String In {"Archivio_Invio", "Archivio_Ricezione", "Archivio_FileInviati"}
                ' Each archive is deleted recursively and recreated, so files left by an earlier
                ' test can't be taken as already archived.
                If Directory.Exists(Path.Combine(Cartella, Archivio)) Then Directory.Delete(Path.Combine(Cartella, Archivio), True)
                Directory.CreateDirectory(Path.Combine(Cartella, Archivio))
            Next
            Directory.CreateDirectory(Path.Combine(Cartella, "Archivio_XSL"))
            ' The POP3_UIDs files are removed, so no mail counts as already downloaded.
            For Each Uids As String In Directory.GetFiles(Path.Combine(Cartella, "Archivio_XSL"), "POP3_UIDs*")
                File.Delete(Uids)
            Next
        Next
        ' Pooled connections to a stand-in stopped by an earlier test would fail
        Data.SqlClient.SqlConnection.ClearAllPools()
        ' Built last, so the environment starts on the emptied folders and cleared pools.
        Env = New Ambiente
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Env.Dispose()
        ' The pools are cleared again so the next test opens new connections.
        Data.SqlClient.SqlConnection.ClearAllPools()
    End Sub

    ''' <summary>Opens the main window with Alfa's PEC data and runs the test mail, as a user does before sending.</summary>
    Private Shared Function Apri() As Frm_Principale
        ' Selects RD3 and the PEC tab and company index 1 in CboAziende, then sends the test mail
        ' to the studio address. It leaves CboAzienda on index 0 for the tests.
        Dim F As Frm_Principale = Ambiente.ApriFinestra()
        F.RD3.Checked = True
        F.TabConfigurazione.SelectedTab = F.TabAziendePEC
        F.CboAziende.SelectedIndex = 1
        F.TxtEmailProva.Text = "studio@pec.studio.test"
        ' A successful test mail sets parameter 14 to True and puts OK in the Tag of grid column
        ' 2, as ProvaEmailVerificaLeImpostazioni checks.
        F.CmdTestMail.PerformClick()
        F.CboAzienda.SelectedIndex = 0
        Return F
    End Function

    ''' <summary>A left click as the mouse gives it.</summary>
    Private Shared Sub Clicca(C As Control, X As Integer, Y As Integer)
        ' One MouseEventArgs serves all three events, so they report the same point.
        Dim M As New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
        For Each Metodo As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            ' Each method is looked up on the runtime type with the MouseEventArgs signature and
            ' invoked in order: down, up, click.
            C.GetType.GetMethod(Metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(C, {M})
        Next
    End Sub

    Private Shared Function Riga(Grid As DataGridView, Id As Integer) As DataGridViewRow
        ' First throws when no row has that id, so a missing document fails the test at this
        ' point.
        Return Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("id").Value = Id)
    End Function

    ''' <summary>Clicks column Colonna of the grid row of document Id.</summary>
    Private Shared Sub CliccaCella(Grid As DataGridView, Colonna As Integer, Id As Integer)
        ' The click goes to the centre of the cell's displayed rectangle, so the cell must be on
        ' screen.
        Dim Cella As Rectangle = Grid.GetCellDisplayRectangle(Colonna, Riga(Grid, Id).Index, False)
        Clicca(Grid, Cella.X + Cella.Width \ 2, Cella.Y + Cella.Height \ 2)
    End Sub

    ''' <summary>Runs the SdI stand-in with the given arguments (none: answer the invoices received).</summary>
    Private Shared Sub SdI(ParamArray Argomenti As String())
        ' The SdI program is run with dotnet. The dll path and the maildir are quoted so spaces
        ' survive the single command line.
        Using P As Process = Process.Start(New ProcessStartInfo("dotnet", """" & Path.Combine(Ambiente.Radice, "stubs/SdI/bin/Debug/net10.0/SdI.dll") & """ --maildir """ & Ambiente.StatoPosta & """ " & String.Join(" ", Argomenti)) With {.UseShellExecute = False})
            ' Waiting for exit means the program's mail is in the boxes before the test goes on.
            P.WaitForExit()
        End Using
    End Sub

    ''' <summary>The SdI delivers to Alfa a supplier invoice of Beta, by default to Alfa as the buyer.</summary>
    Private Shared Sub FatturaFornitore(Optional Acquirente As String = "01234567890")
        ' A fixed temp name, which is also the name the reception checks look for in FAT_ARCARR
        ' and Archivio_Ricezione.
        Dim Nome As String = Path.Combine(Path.GetTempPath, "IT09876543210_000A1.xml")
        ' The buyer's VAT code is the only variable part. By default it is company 1's code, and
        ' LaFatturaPerBetaESegnalataSoloPerLeAltreAziende passes the seller's own code.
        Dim Fattura As XElement =
            <p:FatturaElettronica versione="FPR12" xmlns:p="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v1.2">
                <FatturaElettronicaHeader>
                    <DatiTrasmissione><IdTrasmittente><IdPaese>IT</IdPaese><IdCodice>09876543210</IdCodice></IdTrasmittente><ProgressivoInvio>000A1</ProgressivoInvio><FormatoTrasmissione>FPR12</FormatoTrasmissione><CodiceDestinatario>0000000</CodiceDestinatario></DatiTrasmissione>
                    <CedentePrestatore><DatiAnagrafici><IdFiscaleIVA><IdPaese>IT</IdPaese><IdCodice>09876543210</IdCodice></IdFiscaleIVA><Anagrafica><Denominazione>Beta Servizi Spa</Denominazione></Anagrafica><RegimeFiscale>RF01</RegimeFiscale></DatiAnagrafici>
                        <Sede><Indirizzo>Corso Umberto I</Indirizzo><CAP>80138</CAP><Comune>Napoli</Comune><Nazione>IT</Nazione></Sede></CedentePrestatore>
                    <CessionarioCommittente><DatiAnagrafici><IdFiscaleIVA><IdPaese>IT</IdPaese><IdCodice><%= Acquirente %></IdCodice></IdFiscaleIVA><Anagrafica><Denominazione>Alfa Forniture Srl</Denominazione></Anagrafica></DatiAnagrafici>
                        <Sede><Indirizzo>Via Roma</Indirizzo><CAP>20121</CAP><Comune>Milano</Comune><Nazione>IT</Nazione></Sede></CessionarioCommittente>
                </FatturaElettronicaHeader>
                <FatturaElettronicaBody>
                    <DatiGenerali><DatiGeneraliDocumento><TipoDocumento>TD01</TipoDocumento><Divisa>EUR</Divisa><Data>2026-12-01</Data><Numero>17</Numero></DatiGeneraliDocumento></DatiGenerali>
                    <DatiBeniServizi><DettaglioLinee><NumeroLinea>1</NumeroLinea><Descrizione>Assistenza</Descrizione><PrezzoUnitario>100.00</PrezzoUnitario><PrezzoTotale>100.00</PrezzoTotale><AliquotaIVA>22.00</AliquotaIVA></DettaglioLinee>
                        <DatiRiepilogo><AliquotaIVA>22.00</AliquotaIVA><ImponibileImporto>100.00</ImponibileImporto><Imposta>22.00</Imposta></DatiRiepilogo></DatiBeniServizi>
                </FatturaElettronicaBody>
            </p:FatturaElettronica>
        Fattura.Save(Nome)
        ' The file is quoted here because SdI joins its arguments with spaces.
        SdI("deliver", """" & Nome & """", "alfa@pec.alfa.test")
    End Sub

    ''' <summary>The messages in the mailbox of an address.</summary>
    Private Shared Function Messaggi(Indirizzo As String) As List(Of MimeMessage)
        ' The mailbox path is mail/domain/user/Maildir, built by splitting the address at @. An
        ' address without @ makes the index throw.
        Dim Casella As String = Path.Combine(Ambiente.StatoPosta, "mail", Indirizzo.Split("@"c)(1), Indirizzo.Split("@"c)(0), "Maildir")
        ' Both new and cur are read, so a message counts whether or not a mail client has marked
        ' it seen.
        Return Directory.GetFiles(Path.Combine(Casella, "new")).Concat(Directory.GetFiles(Path.Combine(Casella, "cur"))).Select(Function(F) MimeMessage.Load(F)).ToList
    End Function

    ''' <summary>The names of the files inside a zip attachment.</summary>
    Private Shared Function NomiNelloZip(Allegato As MimeEntity) As List(Of String)
        Using Flusso As New MemoryStream
            ' DecodeTo undoes the attachment's transfer encoding. Position is reset so the zip
            ' reader starts at the first byte.
            CType(Allegato, MimePart).Content.DecodeTo(Flusso)
            Flusso.Position = 0
            Using Zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(Flusso)
                Return Zip.EntryFileNames.ToList
            End Using
        End Using
    End Function

    ''' <summary>The file of invoice 1, which the sample data has as generated, without two mandatory elements.</summary>
    Private Shared Sub Fattura1Incompleta()
        ' Copies the sample file of invoice 1 into the program's send archive, with two elements
        ' removed so the SdI program has grounds to reject it.
        Dim Fattura As XDocument = XDocument.Load(Path.Combine(Ambiente.Radice, "stubs/SqlServer/Archivio_Invio/2026/IT01234567890_00001.xml"))
        ' Removing every Indirizzo under CessionarioCommittente and the document's Numero gives
        ' the two Errore 00200 entries that ScartoRegistraOgniErroreEIlReinvioIlNuovoNome expects.
        Fattura.Descendants("CessionarioCommittente").Descendants("Indirizzo").Remove()
        Fattura.Descendants("DatiGeneraliDocumento").Elements("Numero").Remove()
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Archivio_Invio", "2026"))
        Fattura.Save(Path.Combine(Application.StartupPath, "Archivio_Invio", "2026", "IT01234567890_00001.xml"))
    End Sub

    ''' <summary>Sends invoice 1 from the sending grid and downloads the SdI's rejection.</summary>
    Private Shared Sub Fattura1Scartata(F As Frm_Principale)
        F.RD1.Checked = True
        ' Column 2 sends document 1. SdI then answers it, and the outcome download reads the
        ' rejection.
        CliccaCella(F.GridFE1, 2, 1)
        SdI()
        F.CmdEsitoSpedizioni1.PerformClick()
    End Sub

    ''' <summary>Document 4 generated from the command line, with a failed send on record.</summary>
    Private Shared Sub Documento4NonInviato()
        ' Parameter 14 set to True marks the PEC settings as checked, which a successful test mail
        ' also does.
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAP SET valore = 'True' WHERE id = 14")
        Ambiente.Esegui("GENERA", "AZI1", "DOC4")
        ' Document 4 is then set back to not sent with a failure reason, so the next INVIA finds a
        ' failed send to repeat.
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET inviatoXlm = '0', percheesitoerr = 'Timeout' WHERE ditta = 1 AND id = 4")
    End Sub

    Private Shared Function Campo(Colonna As String, Id As Integer) As String
        ' The value comes back as a string, so the tests compare it with "1", "0" or "".
        Return Ambiente.Valore("SELECT " & Colonna & " FROM FAT_EL WHERE id = " & Id)
    End Function

    <Fact>
    Public Sub ProvaEmailVerificaLeImpostazioni()
        Using F As Frm_Principale = Apri()
            Assert.Equal("True", Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 14"))
            ' Column 2's Tag records the test mail result: OK here, NO with a wrong password.
            Assert.Equal("OK", F.GridFE1.Columns(2).Tag)
            Assert.Contains(Messaggi("studio@pec.studio.test"), Function(M) M.Subject = "Prova email" AndAlso M.From.Mailboxes(0).Address = "alfa@pec.alfa.test")
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FatturaInviataDallaGrigliaArrivaAlloSdIConIlSuoXml()
        Using F As Frm_Principale = Apri()
            F.RD1.Checked = True
            ' Column 1 generates the XML and column 2 sends it, in that order.
            CliccaCella(F.GridFE1, 1, 4)
            CliccaCella(F.GridFE1, 2, 4)
            Assert.Equal("1", Campo("inviatoXlm", 4))
            Assert.Equal("Trasmissione tramite PEC", Campo("modalitadiinvio", 4))
            Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 1 AND id = 4 AND tipo_oper = 'INVIA_OK'"))
            Dim Inviata As MimeMessage = Messaggi("sdi01@pec.fatturapa.it").Single
            ' Exactly one attachment, named as the file recorded for document 4.
            Assert.Equal({Campo("nomefilexlm", 4)}, Inviata.Attachments.Select(Function(A) A.ContentType.Name))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PiuFattureVannoInUnSoloZip()
        Using F As Frm_Principale = Apri()
            ' With both zip options on, the ticked invoices travel in one archive named after the
            ' file of document 3.
            F.ChkZipFile.Checked = True
            F.ChkZipUnico.Checked = True
            F.RD1.Checked = True
            For Each Id As Integer In {3, 4}
                CliccaCella(F.GridFE1, 1, Id)
            Next
            For Each Id As Integer In {3, 4}
                CliccaCella(F.GridFE1, 0, Id)
            Next
            F.CmdInviaXML.PerformClick()
            Dim Zip As MimeEntity = Messaggi("sdi01@pec.fatturapa.it").Single.Attachments.Single
            Assert.Equal(Campo("nomefilexlm", 3).Replace(".xml", ".zip"), Zip.ContentType.Name)
            ' The entries are sorted so the check does not depend on the order they were added.
            Assert.Equal({Campo("nomefilexlm", 3), Campo("nomefilexlm", 4)}, NomiNelloZip(Zip).OrderBy(Function(N) N))
            ' The zip's name is also stored on document 4.
            Assert.Equal(Zip.ContentType.Name, Campo("nomedelfilezip", 4))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IDocumentiSpuntatiGiaInviatiSonoSaltati()
        Using F As Frm_Principale = Apri()
            F.RD1.Checked = True
            CliccaCella(F.GridFE1, 1, 4)
            ' Of the two ticked ids, only 4 is generated and unsent. A single message with its one
            ' file shows that 2 was passed over.
            For Each Id As Integer In {2, 4}
                CliccaCella(F.GridFE1, 0, Id)
            Next
            F.CmdInviaXML.PerformClick()
            Assert.Equal("1", Campo("inviatoXlm", 4))
            Assert.Equal({Campo("nomefilexlm", 4)}, Messaggi("sdi01@pec.fatturapa.it").Single.Attachments.Select(Function(A) A.ContentType.Name))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InvioDaRigaDiComando()
        ' Impostazioni PEC già verificate con la prova email
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAP SET valore = 'True' WHERE id = 14")
        ' Generates document 4 for company 1 before INVIA runs, as a send needs the file.
        Ambiente.Esegui("GENERA", "AZI1", "DOC4")
        ' Document 2, sent already, is skipped
        Ambiente.Esegui("INVIA", "AZI1", "DOC2,4")
        Assert.Equal("1", Campo("inviatoXlm", 4))
        ' A send time must now be recorded.
        Assert.NotEqual("", Campo("dataeorainvioxlm", 4))
        Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 1 AND id = 4 AND tipo_oper = 'INVIA_OK'"))
        Assert.Equal({Campo("nomefilexlm", 4)}, Messaggi("sdi01@pec.fatturapa.it").Single.Attachments.Select(Function(A) A.ContentType.Name))
    End Sub

    <Fact>
    Public Sub ReinvioDaRigaDiComandoDopoUnInvioFallito()
        Documento4NonInviato()
        ' A second failed document in the same batch takes the next number
        Ambiente.Esegui("GENERA", "AZI1", "DOC3")
        ' Document 3 gets the same failed-send state as document 4.
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET inviatoXlm = '0', percheesitoerr = 'Timeout' WHERE ditta = 1 AND id = 3")
        Dim Primo As String = Campo("nomefilexlm", 4)
        Ambiente.Esegui("INVIA", "AZI1", "DOC3,4")
        ' The resend renames document 4's file, so its recorded name differs from the one before.
        Assert.NotEqual(Primo, Campo("nomefilexlm", 4))
        ' Both resent files go in one message, 3 before 4.
        Assert.Equal({Campo("nomefilexlm", 3), Campo("nomefilexlm", 4)}, Messaggi("sdi01@pec.fatturapa.it").Single.Attachments.Select(Function(A) A.ContentType.Name))
    End Sub

    <Fact>
    Public Sub UnReinvioFallitoLasciaIlNomeDelFileRinominato()
        Documento4NonInviato()
        ' With pec_Porta set to 1, the send can't reach the mail server on 2525, so inviatoXlm
        ' stays 0.
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAM SET pec_Porta = 1 WHERE id_ditta = 1")
        Ambiente.Esegui("INVIA", "AZI1", "DOC4")
        Assert.Equal("0", Campo("inviatoXlm", 4))
        ' The renamed file's number is not handed to the next invoice generated
        Ambiente.Esegui("GENERA", "AZI1", "DOC3")
        ' The name taken by the failed resend is not given to document 3.
        Assert.NotEqual(Campo("nomefilexlm", 4), Campo("nomefilexlm", 3))
        ' The renamed file in the test folder still carries number 4 in DatiGeneraliDocumento.
        Assert.Equal("4", XDocument.Load(Path.Combine(Ambiente.CartellaTest, "Archivio_Invio", "2026", Campo("nomefilexlm", 4))).Descendants("DatiGeneraliDocumento").Elements("Numero").Single.Value)
        ' Back on port 2525, the resend reaches the mail server.
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAM SET pec_Porta = 2525 WHERE id_ditta = 1")
        Ambiente.Esegui("INVIA", "AZI1", "DOC4")
        ' Only one message is sent, carrying the name now recorded for document 4.
        Assert.Equal({Campo("nomefilexlm", 4)}, Messaggi("sdi01@pec.fatturapa.it").Single.Attachments.Select(Function(A) A.ContentType.Name))
    End Sub

    <Fact>
    Public Sub EsitoEFatturaFornitoreConPop3FiltratiPerData()
        Using F As Frm_Principale = Apri()
            F.RD1.Checked = True
            CliccaCella(F.GridFE1, 1, 4)
            CliccaCella(F.GridFE1, 2, 4)
            SdI()
            ' SdI answers the sent invoice, then delivers a supplier invoice, so one download
            ' brings both an outcome and an incoming invoice.
            FatturaFornitore()
            F.RD2.Checked = True
            F.CmdEsitoRicezioni2.PerformClick()
            ' The mail filter menu with RbtFiltroEmail1 and CmdOK4 runs the POP3 download with
            ' date filtering.
            F.MenuFiltroPosta.PerformClick()
            F.RbtFiltroEmail1.Checked = True
            F.CmdOK4.PerformClick()
            Assert.Equal("1", Campo("esitoXlm", 4))
            ' The receipt file name is the sent name with _RC_001 before .xml.
            Assert.Equal(Campo("nomefilexlm", 4).Replace(".xml", "_RC_001.xml"), Campo("nomefilediritorno", 4))
            ' Exactly one row for the supplier invoice, with no error and the seller's name as
            ' sender.
            Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A1.xml' AND errore = '' AND mittente = 'Beta Servizi Spa'"))
            Assert.True(File.Exists(Path.Combine(Application.StartupPath, "Archivio_Ricezione", "2026", "IT09876543210_000A1.xml")))
            Assert.Equal(1, F.GridFE2.RowCount)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LaFatturaPerBetaESegnalataSoloPerLeAltreAziende()
        Using F As Frm_Principale = Apri()
            ' The seller's own code is given as buyer: company 2's record has no error and company
            ' 1's has one.
            FatturaFornitore("09876543210")
            F.RD2.Checked = True
            F.CmdEsitoRicezioni1.PerformClick()
            Assert.Equal("", Ambiente.Valore("SELECT errore FROM FAT_ARCARR WHERE ditta = 2"))
            Assert.StartsWith("Errore nei dati indicati nella fattura", Ambiente.Valore("SELECT errore FROM FAT_ARCARR WHERE ditta = 1"))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EsitoEFatturaFornitoreConImap()
        Fattura1Incompleta()
        Using F As Frm_Principale = Apri()
            ' Protocol index 1 with port 1143 makes the outcome download use IMAP, the same port
            ' the Classe_Email test uses.
            F.CboProtocollo.SelectedIndex = 1
            F.TxtReceiveHost.Text = "127.0.0.1"
            F.TxtReceivePort.Text = "1143"
            F.RD1.Checked = True
            ' Il primo scaricamento IMAP segna da quale email partire; poi si genera e si invia
            F.CmdEsitoSpedizioni1.PerformClick()
            CliccaCella(F.GridFE1, 1, 4)
            CliccaCella(F.GridFE1, 2, 4)
            SdI()
            FatturaFornitore()
            F.CmdEsitoSpedizioni1.PerformClick()
            Assert.Equal("1", Campo("esitoXlm", 4))
            ' Delivered document 4 shows Tag 6, a Byte, on its outcome button. A rejected document
            ' shows 5.
            Assert.Equal(CByte(6), F.GridFE1.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("id").Value = 4).Cells("BtnEsito").Tag)
            Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ARCARR WHERE ditta = 1 AND nomefilexlm = 'IT09876543210_000A1.xml'"))
            ' Re-read up to today with the filter: the mail already read is skipped, the new rejection is recorded
            CliccaCella(F.GridFE1, 2, 1)
            SdI()
            F.MenuFiltroPosta.PerformClick()
            F.RbtFiltroEmail2.Checked = True
            ' A range from yesterday to today covers all the mail of this test.
            F.DtpDa3.Value = Today.AddDays(-1)
            F.DtpA3.Value = Today
            F.CmdOK4.PerformClick()
            Assert.Equal("IT01234567890_00001_NS_001.xml", Campo("nomefilediritorno", 1))
            ' Company 1 still has one supplier invoice, not two.
            Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ARCARR WHERE ditta = 1"))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScartoRegistraOgniErroreEIlReinvioIlNuovoNome()
        Fattura1Incompleta()
        Using F As Frm_Principale = Apri()
            Fattura1Scartata(F)
            ' A rejection leaves esitoXlm empty and stores each reason in percheesitoerr, one
            ' Errore 00200 per missing element.
            Assert.Equal("", Campo("esitoXlm", 1))
            Assert.StartsWith("Esito con errori Notifica di scarto:  Errore 00200 File non conforme al formato : elemento FatturaElettronicaHeader/CessionarioCommittente/Sede/Indirizzo", Campo("percheesitoerr", 1))
            Assert.Contains("Errore 00200 File non conforme al formato : elemento FatturaElettronicaBody/DatiGenerali/DatiGeneraliDocumento/Numero", Campo("percheesitoerr", 1))
            ' The rejection file name is the sent name with _NS_001.
            Assert.Equal("IT01234567890_00001_NS_001.xml", Campo("nomefilediritorno", 1))
            ' The rejected document's outcome button carries Tag 5.
            Assert.Equal(CByte(5), F.GridFE1.Rows.Cast(Of DataGridViewRow).First(Function(R) R.Cells("id").Value = 1).Cells("BtnEsito").Tag)
            ' Column 4 shows the rejected file as a tree with the errors
            CliccaCella(F.GridFE1, 4, 1)
            Assert.True(F.PanelINFO.Visible)
            ' The tree's label names the sent file, not the rejection.
            Assert.Contains("IT01234567890_00001.xml", F.XmlTreeView.Controls.Find("LabelFileName", True)(0).Text)
            F.CmdChiudiAnteprima.PerformClick()
            ' Sent again under a new number, the SdI's answer finds it
            Dim Nuovo As String = "IT01234567890_" & New Classe_FatturaXML().Base36Encode(Val(Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 15"))) & ".xml"
            CliccaCella(F.GridFE1, 2, 1)
            Assert.Equal(Nuovo, Campo("nomefilexlm", 1))
            SdI()
            F.CmdEsitoSpedizioni1.PerformClick()
            ' The answer is matched to the new name, which gets _NS_001.
            Assert.Equal(Nuovo.Replace(".xml", "_NS_001.xml"), Campo("nomefilediritorno", 1))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnaFatturaScartataRigenerataNonCedeIlSuoNumero()
        Fattura1Incompleta()
        Using F As Frm_Principale = Apri()
            Fattura1Scartata(F)
            ' The responder is set before the clicks so the message box raised while generating is
            ' answered with CmdSI.
            Fatture.Rispondi(Sub(M) CType(M, Frm_MsgBox).CmdSI.PerformClick())
            CliccaCella(F.GridFE1, 1, 1)
            CliccaCella(F.GridFE1, 1, 3)
            ' After regenerating invoice 1, generating invoice 3 must not reuse invoice 1's file
            ' name.
            Assert.NotEqual(Campo("nomefilexlm", 1), Campo("nomefilexlm", 3))
            F.Close()
        End Using
        ' The same from the command line, after the SdI rejected invoice 3
        Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET inviatoXlm = '1', percheesitoerr = 'Scarto', nomefilediritorno = 'IT01234567890_00002_NS_001.xml' WHERE ditta = 1 AND id = 3")
        ' Invoice 3 is set as rejected in the database and then regenerated, and the next
        ' generation of 4 must not get its name.
        Ambiente.Esegui("GENERA", "AZI1", "DOC3")
        Ambiente.Esegui("GENERA", "AZI1", "DOC4")
        Assert.NotEqual(Campo("nomefilexlm", 3), Campo("nomefilexlm", 4))
    End Sub

    <Fact>
    Public Sub UnReinvioFallitoDallaGrigliaNonCedeIlSuoNumero()
        Fattura1Incompleta()
        Using F As Frm_Principale = Apri()
            Fattura1Scartata(F)
            ' Port 1 in the SMTP box makes the resend fail.
            F.TxtSMTPPort.Text = "1"
            CliccaCella(F.GridFE1, 2, 1)
            Assert.Equal("0", Campo("inviatoXlm", 1))
            ' After the failure, the grid and the database agree on document 1's file name.
            Assert.Equal(Campo("nomefilexlm", 1), Riga(F.GridFE1, 1).Cells("nomefilexlm").Value)
            CliccaCella(F.GridFE1, 1, 3)
            Assert.NotEqual(Campo("nomefilexlm", 1), Campo("nomefilexlm", 3))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InoltroDalPannelloArrivaConLoZip()
        Fattura1Incompleta()
        Using F As Frm_Principale = Apri()
            ' Dopo un passaggio dal tab di ricezione
            F.RD2.Checked = True
            ' RD2 then RD1 brings the sending tab back after a pass through the receiving one.
            F.RD1.Checked = True
            Ambiente.Attendi(500)
            CliccaCella(F.GridFE1, 0, 1)
            ' Invoice 3, ticked too, is hidden by the customer filter and left out
            CliccaCella(F.GridFE1, 0, 3)
            F.CmdFiltri.PerformClick()
            F.LsvClienti.FindItemWithText("Gamma Costruzioni Srl").Checked = True
            F.CmdOK1.PerformClick()
            Ambiente.Attendi(500)
            F.CmdInviaDocumenti1.PerformClick()
            F.TxtDestinatarioInvio.Text = "studio@pec.studio.test"
            F.TxtOggettoInvio.Text = "Fatture di novembre"
            F.ChkInviaPDF.Checked = False
            ' Sul tab di spedizione l'inoltro chiede il controllo degli esiti disattivato (3 click) e la conferma
            For I As Integer = 1 To 3
                Clicca(F.ChkIgnoraEsiti, 5, 5)
            Next
            ' The confirmation is modal, so a 300 ms UI timer presses CmdSI on the first
            ' Frm_MsgBox it finds. Its ticks run inside the modal loop.
            Dim Conferma As New Timer With {.Interval = 300}
            AddHandler Conferma.Tick, Sub()
                                          For Each Finestra As Form In Application.OpenForms
                                              If TypeOf Finestra Is Frm_MsgBox Then CType(Finestra, Frm_MsgBox).CmdSI.PerformClick() : Exit For
                                          Next
                                      End Sub
            Conferma.Start()
            F.CmdOK3.PerformClick()
            ' Disposing stops the timer once the forwarding has returned.
            Conferma.Dispose()
            Dim Inoltro As MimeMessage = Messaggi("studio@pec.studio.test").Single(Function(M) M.Subject = "Fatture di novembre")
            Assert.Equal("XML_Documenti.zip", Inoltro.Attachments.Single.ContentType.Name)
            ' The zip holds only the XML, because sending PDFs was switched off.
            Assert.Equal({"IT01234567890_00001.xml"}, NomiNelloZip(Inoltro.Attachments.Single))
            ' The log row needs operation 2, INOLTRO_OK and text ending with the zip's name.
            Assert.Equal("1", Ambiente.Valore("SELECT COUNT(*) FROM FAT_ELLOG WHERE ditta = 1 AND id = 1 AND id_oper = 2 AND tipo_oper = 'INOLTRO_OK' AND [log] LIKE '%XML_Documenti.zip inviato correttamente'"))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InoltroDaRigaDiComandoPerIlGestionale()
        ' Gestionale Oligest: dati SMTP in Parametri_Veloci, PDF stampati dal gestionale in PDF\<anno>
        Ambiente.ScriviConfigurazione(Ambiente.CartellaTest, "Conf.ini", "127.0.0.1," & Ambiente.PortaSQL & vbLf & "sa" & vbLf & "fatel" & vbLf & "-" & vbLf & "FATEL" & vbLf)
        Try
            Directory.CreateDirectory(Path.Combine(Ambiente.CartellaTest, "PDF", "2026"))
            ' The file holds only a PDF header and sits where this mode expects the PDF printed
            ' for document 1001.
            File.WriteAllText(Path.Combine(Ambiente.CartellaTest, "PDF", "2026", "1001 - Fattura 1.pdf"), "%PDF-1.4")
            Directory.CreateDirectory(Path.Combine(Ambiente.CartellaTest, "Archivio_Invio", "2026"))
            File.Copy(Path.Combine(Ambiente.Radice, "stubs/SqlServer/Archivio_Invio/2026/IT01234567890_00001.xml"), Path.Combine(Ambiente.CartellaTest, "Archivio_Invio", "2026", "IT01234567890_00001.xml"))
            ' A single pipe-separated argument: 1001, the recipient, subject, body and a final 3.
            Ambiente.Esegui("INOLTRA_EMAIL_PROGRAMMA", "1001|studio@pec.studio.test|Fattura 1|In allegato la fattura|3")
            Dim Inoltro As MimeMessage = Messaggi("studio@pec.studio.test").Single
            ' The subject arrives upper-cased.
            Assert.Equal("FATTURA 1", Inoltro.Subject)
            ' The XML comes first, then the PDF.
            Assert.Equal({"IT01234567890_00001.xml", "1001 - Fattura 1.pdf"}, Inoltro.Attachments.Select(Function(A) A.ContentType.Name))
        Finally
            Ambiente.ScriviOliged(Ambiente.CartellaTest)
        End Try
    End Sub

    <Fact>
    Public Sub LaPostaInTestoSempliceSiRiceveSenzaFiltriEConLUltimoUidSparito()
        ' Uids starts as Nothing and is filled by the first ReceiveEmail, since the list is added
        ' to afterwards.
        Dim Email As New Classe_Email, Uids As List(Of String) = Nothing
        Dim Invia = Sub(Oggetto As String, Numero As Integer)
                        ' SendEmail reports success as the string True.
                        Assert.Equal("True", Email.SendEmail(TipoMail.PEC, "127.0.0.1", 2525, "alfa@pec.alfa.test", "alfa2026", False, MailFormat.Normale, "alfa@pec.alfa.test", New List(Of String)({"studio@pec.studio.test"}), Oggetto, "Testo semplice", Nothing))
                        Dim Limite As Date = Now.AddSeconds(20)
                        ' Waits until the box holds Numero messages, for at most 20 seconds,
                        ' before anything reads it.
                        Do While Messaggi("studio@pec.studio.test").Count < Numero AndAlso Now < Limite
                            Ambiente.Attendi(100)
                        Loop
                    End Sub
        Invia("Primo", 1)
        ' POP3 without date filters and without UIDs read before
        Assert.True(Email.ReceiveEmail(TipoRicezione.POP3, "127.0.0.1", 1110, "studio@pec.studio.test", "studio2026", False, Uids))
        Assert.Equal(MailFormat.Normale, Email.MailingList.Single.FormatEmail)
        Assert.Equal("Testo semplice", Email.MailingList.Single.Body.Trim)
        ' The last UID seen is no longer on the server: only the new mail is read
        Uids.Add("sparito")
        Invia("Secondo", 2)
        Email.ReceiveEmail(TipoRicezione.POP3, "127.0.0.1", 1110, "studio@pec.studio.test", "studio2026", False, Uids)
        ' Both mails are read, in order.
        Assert.Equal({"Primo", "Secondo"}, Email.MailingList.Select(Function(M) M.Subject))
        ' IMAP from the first UID without date filters, then with today's dates
        Email.ReceiveEmail(TipoRicezione.IMAP, "127.0.0.1", 1143, "studio@pec.studio.test", "studio2026", False, New List(Of String)({"1"}))
        ' The last list passes the date range, today to today.
        Email.ReceiveEmail(TipoRicezione.IMAP, "127.0.0.1", 1143, "studio@pec.studio.test", "studio2026", False, New List(Of String)({"1"}), "", "", New List(Of Object)({Today, Today}))
        Assert.Equal(6, Email.MailingList.Count)
    End Sub

    <Fact>
    Public Sub PasswordErrataSegnalata()
        Using F As Frm_Principale = Apri()
            F.TxtPECPassword.Text = "sbagliata"
            F.TxtEmailProva.Text = "studio@pec.studio.test"
            Dim Avvisi As New List(Of String)
            ' Warnings shown during the test mail are collected every 50 ms by a UI timer whose
            ' ticks run while the click is in progress.
            Dim Lettura As New Timer With {.Interval = 50}
            AddHandler Lettura.Tick, Sub() Ambiente.LeggiAvvisi(F, Avvisi)
            Lettura.Start()
            F.CmdTestMail.PerformClick()
            Lettura.Dispose()
            Assert.Contains("Invio non riuscito", Avvisi)
            Assert.Equal("NO", F.GridFE1.Columns(2).Tag)
            ' A failed test mail sets parameter 14 back to False.
            Assert.Equal("False", Ambiente.Valore("SELECT valore FROM FAT_ELPARAP WHERE id = 14"))
            F.RD1.Checked = True
            F.CmdEsitoSpedizioni1.PerformClick()
            ' The outcome download then reports a POP3 reading problem in LsvINFO.
            Assert.Contains(F.LsvINFO.Items.Cast(Of ListViewItem), Function(R) R.Text = "Problemi in fase di lettura delle email della casella di posta POP3. Vedere i LOG del programma")
            F.Close()
        End Using
    End Sub

End Class
