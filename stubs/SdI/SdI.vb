' Stand-in for the SdI (Sistema di Interscambio), the Italian exchange system for electronic invoices, as
' reached by PEC (certified mail). It reads the invoice files that reached the SdI's mailbox
' sdi01@pec.fatturapa.it, checks each one and answers the sender with a delivery receipt (RC) or a
' rejection (NS); on request it delivers a supplier invoice with its metadata file (MT) to a company.
' Mail is read from and written to the Maildirs of the sample PEC provider (stubs/mail/start.sh), and
' every message goes out in a PEC envelope (daticert.xml + postacert.eml) as a PEC provider builds it.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports MimeKit
Imports <xmlns:ns3="http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/messaggi/v1.0">

Module SdI
    Const SdIAddress As String = "sdi01@pec.fatturapa.it"
    Const EnvelopeSender As String = "posta-certificata@pec.fatturapa.it"
    Const InvoiceNamespace As String = "http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v1.2"

    ' Elements a FatturaPA 1.2 invoice must have, below FatturaElettronicaHeader and below each FatturaElettronicaBody.
    ReadOnly HeaderParts As String() = {
        "DatiTrasmissione/IdTrasmittente/IdPaese", "DatiTrasmissione/IdTrasmittente/IdCodice", "DatiTrasmissione/ProgressivoInvio",
        "DatiTrasmissione/FormatoTrasmissione", "DatiTrasmissione/CodiceDestinatario",
        "CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdPaese", "CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdCodice",
        "CedentePrestatore/DatiAnagrafici/Anagrafica", "CedentePrestatore/DatiAnagrafici/RegimeFiscale",
        "CedentePrestatore/Sede/Indirizzo", "CedentePrestatore/Sede/CAP", "CedentePrestatore/Sede/Comune", "CedentePrestatore/Sede/Nazione",
        "CessionarioCommittente/DatiAnagrafici/Anagrafica",
        "CessionarioCommittente/Sede/Indirizzo", "CessionarioCommittente/Sede/CAP", "CessionarioCommittente/Sede/Comune", "CessionarioCommittente/Sede/Nazione"}
    ReadOnly BodyParts As String() = {
        "DatiGenerali/DatiGeneraliDocumento/TipoDocumento", "DatiGenerali/DatiGeneraliDocumento/Divisa",
        "DatiGenerali/DatiGeneraliDocumento/Data", "DatiGenerali/DatiGeneraliDocumento/Numero",
        "DatiBeniServizi/DettaglioLinee/NumeroLinea", "DatiBeniServizi/DettaglioLinee/Descrizione",
        "DatiBeniServizi/DettaglioLinee/PrezzoUnitario", "DatiBeniServizi/DettaglioLinee/PrezzoTotale",
        "DatiBeniServizi/DettaglioLinee/AliquotaIVA", "DatiBeniServizi/DatiRiepilogo/AliquotaIVA",
        "DatiBeniServizi/DatiRiepilogo/ImponibileImporto", "DatiBeniServizi/DatiRiepilogo/Imposta"}

    Private StateFolder As String
    ' IdentificativoSdI and MessageId values: a counter started from the clock.
    Private LastId As Long = CLng((DateTime.UtcNow - New DateTime(2020, 1, 1)).TotalSeconds) * 100

    ' One file received by the SdI: name, bytes as sent, the invoice read from it and its errors.
    Private Class ReceivedFile
        Public Name As String
        Public Data As Byte()
        Public Invoice As XElement
        Public Errors As New List(Of String())   ' Codice, Descrizione, Suggerimento
    End Class

    Function Main(args As String()) As Integer
        Dim Arguments As New List(Of String)(args)
        StateFolder = If(Environment.GetEnvironmentVariable("FATEL_MAIL_STATE"), "/tmp/fatel-mail")
        Dim i As Integer = Arguments.IndexOf("--maildir")
        If i >= 0 AndAlso i + 1 < Arguments.Count Then
            StateFolder = Arguments(i + 1)
            Arguments.RemoveRange(i, 2)
        End If
        If Arguments.Count = 0 Then Return ProcessMailbox()
        If Arguments.Count = 3 AndAlso Arguments(0) = "deliver" Then Return DeliverInvoice(Arguments(1), Arguments(2))
        Console.Error.WriteLine("usage: SdI [--maildir <mail state folder>] [deliver <invoice file> <PEC address>]")
        Return 2
    End Function

    ' Answers every message of the SdI's mailbox that was not answered before.
    Function ProcessMailbox() As Integer
        Dim Mailbox As String = MaildirOf(SdIAddress)
        Dim Journal As String = Path.Combine(StateFolder, "sdi-processed.txt")
        Dim Done As New HashSet(Of String)(If(File.Exists(Journal), File.ReadAllLines(Journal), {}))
        Dim Messages = Directory.GetFiles(Path.Combine(Mailbox, "new")).Concat(Directory.GetFiles(Path.Combine(Mailbox, "cur"))).OrderBy(Function(f) Path.GetFileName(f))
        For Each MessageFile As String In Messages
            ' The Maildir base name stays the same when the mail server moves the file or changes its flags.
            Dim Key As String = Path.GetFileName(MessageFile).Split(":"c)(0)
            If Done.Contains(Key) Then Continue For
            Dim Message As MimeMessage, Received As DateTime
            Try
                Received = File.GetLastWriteTime(MessageFile)
                Message = MimeMessage.Load(MessageFile)
            Catch ex As IOException
                Continue For   ' moved by the mail server meanwhile: taken on the next run
            End Try
            Dim Sender As String = Message.From.Mailboxes.FirstOrDefault()?.Address
            Try
                For Each Invoice As ReceivedFile In InvoiceFiles(Message)
                    Check(Invoice)
                    Dim Id As Long = NextId()
                    Dim Kind As String = If(Invoice.Errors.Count = 0, "RC", "NS")
                    ' A file without errors gets an RC at once. The real SdI first forwards the
                    ' invoice to the recipient. It sends RC only after that delivery, or a
                    ' failed-delivery notice (MC) when it cannot deliver. This stub never forwards
                    ' the file here and never sends MC.
                    Dim Notification As XElement = If(Kind = "RC", DeliveryReceipt(Invoice, Id, Received), RejectionNotice(Invoice, Id, Received))
                    Dim NotificationName As String = Invoice.Name.Split("."c)(0) & "_" & Kind & "_001.xml"
                    Deliver(Sender, If(Kind = "RC", "Ricevuta di consegna ", "Notifica di scarto ") & Id,
                            {(NotificationName, XmlBytes(Notification))})
                    Console.WriteLine("{0} from {1}: {2}", Invoice.Name, Sender, NotificationName)
                    For Each e As String() In Invoice.Errors
                        Console.WriteLine("  {0} {1}", e(0), e(1))
                    Next
                Next
            Catch ex As Exception
                Console.Error.WriteLine("message {0} from {1} not answered: {2}", Key, Sender, ex.Message)
            End Try
            File.AppendAllLines(Journal, {Key})
            Done.Add(Key)
        Next
        Return 0
    End Function

    ' Delivers a supplier invoice to a company as the SdI does: the file and its metadata file.
    Function DeliverInvoice(InvoiceFile As String, Recipient As String) As Integer
        Dim Invoice As New ReceivedFile With {.Name = Path.GetFileName(InvoiceFile), .Data = File.ReadAllBytes(InvoiceFile)}
        Check(Invoice)
        If Invoice.Errors.Count > 0 Then
            For Each e As String() In Invoice.Errors
                Console.Error.WriteLine("{0}: {1} {2}", Invoice.Name, e(0), e(1))
            Next
            Return 1
        End If
        Dim Id As Long = NextId()
        Dim Metadata As XElement =
            <ns3:FileMetadati versione="1.0">
                <IdentificativoSdI><%= Id %></IdentificativoSdI>
                <NomeFile><%= Invoice.Name %></NomeFile>
                <Hash><%= Fingerprint(Invoice.Data) %></Hash>
                <CodiceDestinatario><%= Part(Invoice.Invoice, "FatturaElettronicaHeader/DatiTrasmissione/CodiceDestinatario").Value %></CodiceDestinatario>
                <Formato><%= CStr(Invoice.Invoice.Attribute("versione")) %></Formato>
                <TentativiInvio>1</TentativiInvio>
                <MessageId><%= NextId() %></MessageId>
            </ns3:FileMetadati>
        Dim MetadataName As String = Invoice.Name.Split("."c)(0) & "_MT_001.xml"
        Deliver(Recipient, "Invio File " & Id, {(Invoice.Name, Invoice.Data), (MetadataName, XmlBytes(Metadata))})
        Console.WriteLine("{0} + {1} -> {2}", Invoice.Name, MetadataName, Recipient)
        Return 0
    End Function

    ' The invoice files of a message: attached .xml and .xml.p7m files, and every file inside an attached .zip.
    Private Function InvoiceFiles(Message As MimeMessage) As List(Of ReceivedFile)
        Dim Files As New List(Of ReceivedFile)
        For Each Attachment As MimePart In Message.BodyParts.OfType(Of MimePart)()
            Dim Name As String = Attachment.FileName
            If Name Is Nothing Then Continue For
            Dim Data As Byte()
            Using Buffer As New MemoryStream
                Attachment.Content.DecodeTo(Buffer)
                Data = Buffer.ToArray()
            End Using
            If Name.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) Then
                Try
                    Using Archive As New ZipArchive(New MemoryStream(Data))
                        For Each Entry As ZipArchiveEntry In Archive.Entries
                            If Entry.Name = "" Then Continue For
                            Using Content As Stream = Entry.Open(), Buffer As New MemoryStream
                                Content.CopyTo(Buffer)
                                Files.Add(New ReceivedFile With {.Name = Entry.Name, .Data = Buffer.ToArray()})
                            End Using
                        Next
                    End Using
                Catch ex As InvalidDataException
                    Dim Broken As New ReceivedFile With {.Name = Name, .Data = Data}
                    Broken.Errors.Add({"00200", "File non conforme al formato : archivio ZIP non leggibile (" & ex.Message & ")", "Comprimere i file fattura in un archivio ZIP valido"})
                    Files.Add(Broken)
                End Try
            ElseIf Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) OrElse Name.EndsWith(".p7m", StringComparison.OrdinalIgnoreCase) Then
                Files.Add(New ReceivedFile With {.Name = Name, .Data = Data})
            End If
        Next
        Return Files
    End Function

    ' The SdI's checks: file name, signature of a .p7m, and a FatturaPA 1.2 invoice with its mandatory parts.
    Private Sub Check(F As ReceivedFile)
        If F.Errors.Count > 0 Then Return
        ' No name already received is rejected here; the real SdI rejects a duplicate file name
        ' with code 00002.
        If Not Regex.IsMatch(F.Name, "^[A-Z]{2}[A-Z0-9]{2,28}_[A-Z0-9]{1,5}\.xml(\.p7m)?$", RegexOptions.IgnoreCase) Then
            F.Errors.Add({"00001", "Nome file non valido", "Il nome del file deve essere IdPaese e identificativo fiscale del trasmittente, '_' e un progressivo di 5 caratteri alfanumerici, con estensione .xml o .xml.p7m"})
            Return
        End If
        Dim Content As Byte() = F.Data
        If F.Name.EndsWith(".p7m", StringComparison.OrdinalIgnoreCase) Then
            Try
                If Content(0) <> &H30 Then Content = Convert.FromBase64String(Encoding.ASCII.GetString(Content))
                Dim Signed As New SignedCms()
                Signed.Decode(Content)
                ' With True, CheckSignature verifies only the signature and not the signer's
                ' certificate. An expired, revoked or untrusted certificate therefore passes here,
                ' while the real SdI rejects those cases with error codes of their own instead of
                ' 00102.
                Signed.CheckSignature(True)
                Content = Signed.ContentInfo.Content
            Catch ex As Exception
                F.Errors.Add({"00102", "File non integro (firma non valida)", "Firmare il file in formato CAdES-BES con un certificato valido"})
                Return
            End Try
        End If
        Try
            F.Invoice = XDocument.Load(New MemoryStream(Content)).Root
        Catch ex As Exception
            F.Errors.Add({"00200", "File non conforme al formato : " & ex.Message, "Il file deve essere un documento XML ben formato"})
            Return
        End Try
        If F.Invoice.Name <> XName.Get("FatturaElettronica", InvoiceNamespace) Then
            F.Errors.Add({"00200", "File non conforme al formato : elemento radice " & F.Invoice.Name.ToString(), "L'elemento radice deve essere FatturaElettronica nel namespace " & InvoiceNamespace})
            Return
        End If
        Dim Version As String = CStr(F.Invoice.Attribute("versione"))
        If Version <> "FPA12" AndAlso Version <> "FPR12" Then
            F.Errors.Add({"00200", "File non conforme al formato : attributo versione '" & Version & "' non valido", "Indicare versione FPA12 o FPR12"})
        End If
        ' Only the presence of these elements is checked. The real SdI also validates the whole
        ' file against the schema and applies semantic checks left out here, such as
        ' ImponibileImporto and PrezzoTotale not matching the lines (00422, 00423).
        Dim Wanted As New List(Of String)(HeaderParts.Select(Function(p) "FatturaElettronicaHeader/" & p))
        If F.Invoice.Elements("FatturaElettronicaBody").Any() Then
            Wanted.AddRange(BodyParts.Select(Function(p) "FatturaElettronicaBody/" & p))
        Else
            Wanted.Add("FatturaElettronicaBody")
        End If
        ' Part searches all bodies together, so with two bodies an element missing from one still
        ' passes when the other has it. The FatturaPA schema requires these elements in every
        ' body.
        For Each Wanted_ As String In Wanted
            If Part(F.Invoice, Wanted_) Is Nothing Then
                F.Errors.Add({"00200", "File non conforme al formato : elemento " & Wanted_ & " mancante o vuoto", "Compilare l'elemento obbligatorio secondo le specifiche tecniche FatturaPA 1.2"})
            End If
        Next
    End Sub

    ' The first non-empty element along a path of unqualified names, or Nothing (every body is searched).
    Private Function Part(Parent As XElement, ElementPath As String) As XElement
        Dim Found As IEnumerable(Of XElement) = {Parent}
        For Each Name As String In ElementPath.Split("/"c)
            Found = Found.Elements(Name)
        Next
        Return Found.FirstOrDefault(Function(e) e.Value.Trim() <> "")
    End Function

    Private Function DeliveryReceipt(F As ReceivedFile, Id As Long, Received As DateTime) As XElement
        Dim Buyer As XElement = Part(F.Invoice, "FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/Anagrafica")
        Dim BuyerName As String = If(Buyer.Element("Denominazione")?.Value, (Buyer.Element("Nome")?.Value & " " & Buyer.Element("Cognome")?.Value).Trim())
        Return <ns3:RicevutaConsegna versione="1.0">
                   <IdentificativoSdI><%= Id %></IdentificativoSdI>
                   <NomeFile><%= F.Name %></NomeFile>
                   <Hash><%= Fingerprint(F.Data) %></Hash>
                   <DataOraRicezione><%= Timestamp(Received) %></DataOraRicezione>
                   <DataOraConsegna><%= Timestamp(DateTime.Now) %></DataOraConsegna>
                   <Destinatario>
                       <Codice><%= Part(F.Invoice, "FatturaElettronicaHeader/DatiTrasmissione/CodiceDestinatario").Value %></Codice>
                       <Descrizione><%= BuyerName %></Descrizione>
                   </Destinatario>
                   <MessageId><%= NextId() %></MessageId>
               </ns3:RicevutaConsegna>
    End Function

    Private Function RejectionNotice(F As ReceivedFile, Id As Long, Received As DateTime) As XElement
        Return <ns3:NotificaScarto versione="1.0">
                   <IdentificativoSdI><%= Id %></IdentificativoSdI>
                   <NomeFile><%= F.Name %></NomeFile>
                   <Hash><%= Fingerprint(F.Data) %></Hash>
                   <DataOraRicezione><%= Timestamp(Received) %></DataOraRicezione>
                   <ListaErrori>
                       <%= From e In F.Errors Select
                           <Errore>
                               <Codice><%= e(0) %></Codice>
                               <Descrizione><%= e(1) %></Descrizione>
                               <Suggerimento><%= e(2) %></Suggerimento>
                           </Errore> %>
                   </ListaErrori>
                   <MessageId><%= NextId() %></MessageId>
               </ns3:NotificaScarto>
    End Function

    ' Puts a message of the SdI, holding the given files, into the recipient's Maildir inside a PEC envelope:
    ' multipart/mixed with a text/plain + text/html notice, daticert.xml and postacert.eml (the SdI's message).
    Private Sub Deliver(Recipient As String, Subject As String, Files As IEnumerable(Of (Name As String, Data As Byte())))
        Dim Sent As DateTimeOffset = DateTimeOffset.Now
        Dim Original As New MimeMessage()
        Original.From.Add(MailboxAddress.Parse(SdIAddress))
        Original.To.Add(MailboxAddress.Parse(Recipient))
        Original.Subject = Subject
        Original.Date = Sent
        Original.MessageId = Utils.MimeUtils.GenerateMessageId("pec.fatturapa.it")
        Dim Builder As New BodyBuilder With {.TextBody = "Messaggio del Sistema di Interscambio: " & Subject}
        For Each F In Files
            Builder.Attachments.Add(F.Name, F.Data, ContentType.Parse(If(F.Name.EndsWith(".p7m", StringComparison.OrdinalIgnoreCase), "application/pkcs7-mime", "application/xml")))
        Next
        Original.Body = Builder.ToMessageBody()

        Dim Day As String = Sent.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), Hour As String = Sent.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
        Dim Zone As String = Sent.ToString("zzz", CultureInfo.InvariantCulture).Replace(":", "")
        Dim Notice As String = String.Format("Il giorno {0} alle ore {1} ({2}) il messaggio ""{3}"" è stato inviato da ""{4}"" indirizzato a: {5}. Il messaggio originale è incluso in allegato.",
                                             Day, Hour, Zone, Subject, SdIAddress, Recipient)
        Dim Certificate As XElement =
            <postacert tipo="posta-certificata" errore="nessuno">
                <intestazione>
                    <mittente><%= SdIAddress %></mittente>
                    <destinatari tipo="certificato"><%= Recipient %></destinatari>
                    <risposte><%= SdIAddress %></risposte>
                    <oggetto><%= Subject %></oggetto>
                </intestazione>
                <dati>
                    <gestore-emittente>PEC di prova</gestore-emittente>
                    <data zona=<%= Zone %>>
                        <giorno><%= Day %></giorno>
                        <ora><%= Hour %></ora>
                    </data>
                    <identificativo><%= Original.MessageId %></identificativo>
                    <msgid><%= "<" & Original.MessageId & ">" %></msgid>
                </dati>
            </postacert>

        Dim Envelope As New MimeMessage()
        Envelope.From.Add(New MailboxAddress("Per conto di: " & SdIAddress, EnvelopeSender))
        Envelope.ReplyTo.Add(MailboxAddress.Parse(SdIAddress))
        Envelope.To.Add(MailboxAddress.Parse(Recipient))
        Envelope.Subject = "POSTA CERTIFICATA: " & Subject
        Envelope.MessageId = Utils.MimeUtils.GenerateMessageId("pec.fatturapa.it")
        Envelope.Date = Sent
        Envelope.Headers.Add("X-Trasporto", "posta-certificata")
        Envelope.Headers.Add("X-Riferimento-Message-ID", "<" & Original.MessageId & ">")
        Dim DatiCert As New MimePart("application", "xml") With {
            .Content = New MimeContent(New MemoryStream(XmlBytes(Certificate))), .ContentTransferEncoding = ContentEncoding.Base64, .FileName = "daticert.xml"}
        Dim PostaCert As New MessagePart() With {.Message = Original, .ContentDisposition = New ContentDisposition(ContentDisposition.Attachment) With {.FileName = "postacert.eml"}}
        PostaCert.ContentType.Name = "postacert.eml"
        Envelope.Body = New Multipart("mixed") From {
            New MultipartAlternative From {
                New TextPart("plain") With {.Text = "Messaggio di posta certificata" & vbLf & vbLf & Notice},
                New TextPart("html") With {.Text = "<html><body><h3>Messaggio di posta certificata</h3><p>" & Net.WebUtility.HtmlEncode(Notice) & "</p></body></html>"}},
            DatiCert, PostaCert}

        ' Maildir delivery: write into tmp/, then move into new/; readable by the mail server's user.
        Dim Mailbox As String = MaildirOf(Recipient)
        For Each Folder As String In {"tmp", "new", "cur"}
            Directory.CreateDirectory(Path.Combine(Mailbox, Folder))
        Next
        Dim Name As String = String.Format("{0}.M{1}P{2}.sdi", DateTimeOffset.UtcNow.ToUnixTimeSeconds(), Diagnostics.Stopwatch.GetTimestamp(), Environment.ProcessId)
        Dim Temporary As String = Path.Combine(Mailbox, "tmp", Name)
        Envelope.WriteTo(Temporary)
        If OperatingSystem.IsLinux() Then File.SetUnixFileMode(Temporary, UnixFileMode.UserRead Or UnixFileMode.UserWrite Or UnixFileMode.GroupRead Or UnixFileMode.OtherRead)
        File.Move(Temporary, Path.Combine(Mailbox, "new", Name))
    End Sub

    ' The Maildir of an address, laid out as stubs/mail/start.sh makes it: <state>/mail/<domain>/<user>/Maildir.
    Private Function MaildirOf(Address As String) As String
        Dim Parts As String() = Address.ToLowerInvariant().Split("@"c)
        Return Path.Combine(StateFolder, "mail", Parts(1), Parts(0), "Maildir")
    End Function

    Private Function NextId() As Long
        LastId += 1
        Return LastId
    End Function

    Private Function Fingerprint(Data As Byte()) As String
        Return Convert.ToHexString(SHA256.HashData(Data)).ToLowerInvariant()
    End Function

    Private Function Timestamp(Value As DateTime) As String
        Return Value.ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", CultureInfo.InvariantCulture)
    End Function

    ' UTF-8 without byte order mark, with the XML declaration, as the SdI writes its files.
    Private Function XmlBytes(Root As XElement) As Byte()
        Using Buffer As New MemoryStream
            Using Writer As XmlWriter = XmlWriter.Create(Buffer, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = True})
                Root.Save(Writer)
            End Using
            Return Buffer.ToArray()
        End Using
    End Function
End Module
