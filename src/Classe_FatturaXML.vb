' Builds, reads and checks electronic invoice XML with the FatturaElettronica library, and renders
' XML to HTML through XSLT stylesheets kept in the Archivio_XSL folder under the application's
' startup path. GeneraFatturaXML takes a header row plus detail, DDT, transport, payment and
' VAT-summary rows, fills one FatturaOrdinaria header and one body, and validates the result. It
' then either writes the file or keeps the validation messages in ErroriXML. LeggiFattureXML saves
' an e-mail attachment to disk and, for signed .p7m files, extracts the plain XML beside it.
' Base36Encode, Base36Decode, CheckDenominazioneFile and CheckProgressivo all work with the same
' short alphanumeric progressive code. Most failures are written through the Debug logger and
' turned into False, an empty string or an error text instead of being thrown.
Imports System.Runtime.InteropServices.Marshal
Imports System.Xml
Imports System.Text
Imports System.Xml.Serialization


Imports FatturaElettronica

''' <summary>
''' The only state kept between calls is the Log text and the ErroriXML array. One instance can
''' serve several invoices, as long as ErroriXML is read right after the GeneraFatturaXML call that
''' filled it.
''' </summary>
Public Class Classe_FatturaXML

    ''' <summary>
    ''' Logger named Debug, which hides System.Diagnostics.Debug inside this class. Each Catch block
    ''' passes it a message that starts with ERRORE and the method name.
    ''' </summary>
    Dim Debug As New Classe_LOG

    Private _Log As String

    Public Property Log() As String
        Get
            Return _Log
        End Get
        Set(ByVal value As String)
            _Log = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the validation messages from the last GeneraFatturaXML call that failed validation,
    ''' one "PropertyName|ErrorMessage|ErrorCode" string per error. It stays Nothing until the first
    ''' failure and a later successful call does not clear it, so callers should check the returned
    ''' status text before reading it.
    ''' </summary>
    Private _ErroriXML() As String
    Public Property ErroriXML() As String()
        Get
            Return _ErroriXML
        End Get
        Set(ByVal value As String())
            _ErroriXML = value
        End Set
    End Property

    ''' <summary>
    ''' Transforms the XML file FileXML with the stylesheet FileXSL and writes the result as
    ''' FileHTML. The stylesheet and the output are both looked up in Archivio_XSL under
    ''' Application.StartupPath, while FileXML is used as the caller gives it. Returns True on
    ''' success, and False after logging any exception, such as a missing stylesheet, an XSLT
    ''' compile error, unreadable XML or a locked output file.
    ''' </summary>
    Public Function ConvertXML_XSL(ByVal FileXSL As String, ByVal FileXML As String, Optional ByVal FileHTML As String = "TempFile.html") As Boolean
        Try
            Dim myXslTrans As New System.Xml.Xsl.XslCompiledTransform()
            Dim myArgsList As New System.Xml.Xsl.XsltArgumentList()

            ' The old output is removed before anything else. If Load fails below, no stale HTML
            ' is left behind that could pass for the new result.
            If System.IO.File.Exists(Application.StartupPath + "\Archivio_XSL\" + FileHTML) Then
                System.IO.File.Delete(Application.StartupPath + "\Archivio_XSL\" + FileHTML)
            End If

            ' The stylesheet is loaded before the writer is opened, so a broken stylesheet fails
            ' without leaving an empty output file.
            myXslTrans.Load(Application.StartupPath + "\Archivio_XSL\" + FileXSL)
            Using myWriter As New System.IO.StreamWriter(Application.StartupPath + "\Archivio_XSL\" + FileHTML)
                ' Both parameters use the empty namespace. The stylesheet sees a parameter r with
                ' the text DatiDDT and a parameter DatiDDT with the text posASWRELSTD. A
                ' stylesheet that declares neither of them simply ignores them.
                myArgsList.AddParam("r", "", "DatiDDT")
                myArgsList.AddParam("DatiDDT", "", "posASWRELSTD")
                myXslTrans.Transform(FileXML, myArgsList, myWriter)
                myWriter.Flush()
                myWriter.Close()
            End Using

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE ConvertXML_XSL -" + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the same transformation as the file-path overload, but reads the XML from an XmlReader
    ''' supplied by the caller and passes no stylesheet parameters. A stylesheet that relies on r or
    ''' DatiDDT therefore gets its declared defaults. This method does not close the reader.
    ''' </summary>
    Public Function ConvertXML_XSL(ByVal FileXSL As String, ByVal FileXML As XmlReader, Optional ByVal FileHTML As String = "TempFile.html") As Boolean
        Try
            Dim myXslTrans As New System.Xml.Xsl.XslCompiledTransform()
            Dim myArgsList As New System.Xml.Xsl.XsltArgumentList()

            If System.IO.File.Exists(Application.StartupPath + "\Archivio_XSL\" + FileHTML) Then
                System.IO.File.Delete(Application.StartupPath + "\Archivio_XSL\" + FileHTML)
            End If

            myXslTrans.Load(Application.StartupPath + "\Archivio_XSL\" + FileXSL)
            Using myWriter As New System.IO.StreamWriter(Application.StartupPath + "\Archivio_XSL\" + FileHTML)
                myXslTrans.Transform(FileXML, New System.Xml.Xsl.XsltArgumentList(), myWriter)
                myWriter.Flush()
                myWriter.Close()
            End Using

            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE ConvertXML_XSL -" + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores an e-mail invoice attachment under Path and returns the name of the plain XML file to
    ''' use next, or an empty string after logging a failure. Path is joined to the name by plain
    ''' concatenation, so it must already end with a directory separator. A signed .p7m is unwrapped
    ''' with ReadXmlSigned and its XML is written beside it. Any other attachment is copied byte for
    ''' byte unless a file with that name already exists.
    ''' </summary>
    Public Function LeggiFattureXML(ByVal Path As String, ByVal File As System.Net.Mail.Attachment) As String
        Try
            Dim fileXML As String = ""
            Dim fattura As FatturaElettronica.Ordinaria.FatturaOrdinaria
            ' The invoice object is filled only on the paths that call ReadXmlSigned or ReadXml. A
            ' plain attachment copied straight to disk never passes through it.
            fattura = FatturaElettronica.Ordinaria.FatturaOrdinaria.CreateInstance(1)
            ' Only the last segment of the attachment name is kept, so the saved file lands
            ' directly in Path.
            Dim nomeAllegato As String = System.IO.Path.GetFileName(File.Name)
            fileXML = nomeAllegato
            ' Case-insensitive search for .p7m anywhere in the name; its position marks where the
            ' inner file name ends. Example: "IT123_00001.xml.p7m" gives 15, and Substring(0, 15)
            ' is "IT123_00001.xml". A result of -1 means the attachment is not signed.
            Dim exportXML As Integer = nomeAllegato.IndexOf(".p7m", StringComparison.InvariantCultureIgnoreCase)

            If exportXML >= 0 Then

                ' When the signed file is already on disk it is read from there and the attachment
                ' stream is left untouched. Otherwise the signed envelope is read from the stream
                ' and the extracted XML is written at once.
                If System.IO.File.Exists(Path + nomeAllegato) Then
                    fattura.ReadXmlSigned(Path + nomeAllegato)
                Else
                    fattura.ReadXmlSigned(File.ContentStream)
                    fattura.WriteXml(Path + nomeAllegato.Substring(0, exportXML))
                End If

                fileXML = nomeAllegato.Substring(0, exportXML)
            Else
                If System.IO.File.Exists(Path + nomeAllegato) Then
                    fattura.ReadXml(Path + nomeAllegato)
                Else
                    ' VB array bounds are upper indexes, so Length - 1 gives a buffer of exactly
                    ' Length bytes. The stream is read in one call and written to a new file,
                    ' which FileShare.None locks while it is being written.
                    Dim bytes(File.ContentStream.Length - 1) As Byte
                    File.ContentStream.Read(bytes, 0, File.ContentStream.Length)
                    Dim Bw As New System.IO.BinaryWriter(New System.IO.FileStream((Path + nomeAllegato), System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None))
                    ' The attachment stream is closed here, so after a plain XML copy the caller
                    ' cannot read this Attachment's content again.
                    File.ContentStream.Close()
                    Bw.Write(bytes)
                    Bw.Close()
                End If
            End If

            ' Covers the case where the .p7m was already on disk but its extracted XML was not:
            ' the invoice read from disk is written out now. When the stream branch has already
            ' written the file, the existence check prevents a second write.
            If exportXML >= 0 Then
                If Not System.IO.File.Exists(Path + fileXML) Then
                    fattura.WriteXml(Path + fileXML)
                End If
            End If

            ' For a signed attachment this is the name without .p7m; for a plain one it is the
            ' attachment name itself. The caller gets only the name, without Path.
            Return fileXML
        Catch ex As Exception
            Debug.LOG("ERRORE LeggiFattureXML -" + ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns a non-negative number into upper-case base-36 digits, most significant first, padded
    ''' with zeros to at least five characters. Example: 36 gives remainders 0 then 1, builds "10"
    ''' and pads it to "00010"; 46655 gives "ZZZ" and then "00ZZZ". Zero skips the loop and returns
    ''' "0" unpadded. Values of 60466176 (36^5) or more produce more than five characters. A
    ''' negative value makes Mod negative, so Substring throws.
    ''' </summary>
    Public Function Base36Encode(ByVal ValueToConvert As Long) As String
        Dim Coding As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim ReturnVal As String = ""
        Do While (ValueToConvert <> 0)
            ' The least significant digit comes out first, so each remainder picks one character
            ' and is put in front of the text built so far. Integer division by 36 then drops that
            ' digit.
            ReturnVal = Coding.Substring((ValueToConvert Mod 36), 1) + ReturnVal
            ValueToConvert \= 36
        Loop

        If ReturnVal = "" Then
            Return "0"
        End If

        Return ReturnVal.PadLeft(5, "0")
    End Function

    ''' <summary>
    ''' Inverse of Base36Encode for one to five characters. Each digit is weighted by a power of 36:
    ''' 1296 = 36^2, 46656 = 36^3 and 1679616 = 36^4. Example: "00010" gives 1*36 = 36, and "00ZZZ"
    ''' gives 35*1296 + 35*36 + 35 = 46655. Nothing, an empty string or a string longer than five
    ''' characters all fall through to the function's default of 0. The parameter is ByRef but is
    ''' never changed.
    ''' </summary>
    Public Function Base36Decode(ByRef StringToConvert As String) As Long
        Dim Coding As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        If Not StringToConvert Is Nothing Then
            If StringToConvert = "" Then
                Base36Decode = 0
            Else
                Select Case Len(StringToConvert)
                    Case 1 ' One Digit
                        ' IndexOf is case-sensitive. A character outside Coding, including a
                        ' lower-case letter, counts as -1 in the sum, and no error is raised.
                        Base36Decode = Coding.IndexOf(StringToConvert, 0)
                    Case 2 ' Two Digits
                        Base36Decode = Coding.IndexOf(StringToConvert.Substring(0, 1), 0) * 36 + Coding.IndexOf(StringToConvert.Substring(1, 1), 0)
                    Case 3 ' Three Digits
                        Base36Decode = Coding.IndexOf(StringToConvert.Substring(0, 1), 0) * 1296 + Coding.IndexOf(StringToConvert.Substring(1, 1), 0) * 36 + Coding.IndexOf(StringToConvert.Substring(2, 1), 0)
                    Case 4
                        Base36Decode = Coding.IndexOf(StringToConvert.Substring(0, 1), 0) * 46656 + Coding.IndexOf(StringToConvert.Substring(1, 1), 0) * 1296 + Coding.IndexOf(StringToConvert.Substring(2, 1), 0) * 36 + Coding.IndexOf(StringToConvert.Substring(3, 1), 0)
                    Case 5
                        Base36Decode = Coding.IndexOf(StringToConvert.Substring(0, 1), 0) * 1679616 + Coding.IndexOf(StringToConvert.Substring(1, 1), 0) * 46656 + Coding.IndexOf(StringToConvert.Substring(2, 1), 0) * 1296 + Coding.IndexOf(StringToConvert.Substring(3, 1), 0) * 36 + Coding.IndexOf(StringToConvert.Substring(4, 1), 0)
                    Case Else
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds one invoice from a header row and its child rows, validates it and writes it to
    ''' NomeFile. The return value is a status text with three forms: "File XML creato da inviare"
    ''' on success; "File XML con errori" plus the validation lines (also kept in ErroriXML) when
    ''' validation fails; or "ERRORE: " plus the exception message when a lookup or conversion
    ''' throws. DettFE must not be Nothing, and neither may AliFE whenever there is at least one
    ''' detail line. DDTFE, TrsFE and PagFE may be Nothing or empty.
    ''' </summary>
    Public Function GeneraFatturaXML(ByVal DatiAzienda As Hashtable, ByVal HeadFE As DataRowView, ByVal DettFE() As DataRowView, ByVal DDTFE() As DataRowView, ByVal TrsFE() As DataRowView, ByVal PagFE() As DataRowView, ByVal AliFE() As DataRowView, ByVal Progressivo As Long, ByVal NomeFile As String) As String
        Try
            Dim fattura As FatturaElettronica.Ordinaria.FatturaOrdinaria
            fattura = FatturaElettronica.Ordinaria.FatturaOrdinaria.CreateInstance(1)

            ' A party name comes from the company-name field when it is filled. Otherwise title,
            ' surname and first name are joined with spaces and trimmed, so missing parts leave no
            ' stray spaces at either end. Example: empty Titolo, Cognome "C" and Nome "N" give "C
            ' N". IIf evaluates both branches, so every one of these columns is read even when it
            ' is not used.
            Dim Trasmittente As String = IIf(HeadFE("Denominazione_tras").Trim = "", (HeadFE("Titolo_tras").Trim & " " & HeadFE("Cognome_tras").Trim & " " & HeadFE("Nome_tras").Trim).Trim, HeadFE("Denominazione_tras").Trim)
            Dim Committente As String = IIf(HeadFE("Denominazione_dest").Trim = "", (HeadFE("Titolo_dest").Trim & " " & HeadFE("Cognome_dest").Trim & " " & HeadFE("Nome_dest").Trim).Trim, HeadFE("Denominazione_dest").Trim)

            ' The transmitter ID uses the idcodfisc_tras field only when it is filled and differs
            ' from IdCodicetrasmittente. If the two are equal, or idcodfisc_tras is empty,
            ' IdCodicetrasmittente is used.
            If HeadFE("idcodfisc_tras").Trim <> "" AndAlso HeadFE("idcodfisc_tras").Trim <> HeadFE("IdCodicetrasmittente").Trim Then
                fattura.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice = HeadFE("idcodfisc_tras").Trim
            Else
                fattura.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice = HeadFE("IdCodicetrasmittente").Trim
            End If
            fattura.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdPaese = HeadFE("IdPaese").Trim

            fattura.FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione = HeadFE("FormatoTrasmissione").Trim

            ' SubString(0, 12) needs the stored phone text to be at least 12 characters long. A
            ' shorter value throws, and the whole call ends with the ERRORE return. Trailing
            ' spaces are trimmed after the cut.
            fattura.FatturaElettronicaHeader.DatiTrasmissione.ContattiTrasmittente.Telefono = HeadFE("telefonotrasmittente").SubString(0, 12).Trim
            fattura.FatturaElettronicaHeader.DatiTrasmissione.ContattiTrasmittente.Email = HeadFE("emailtrasmittente").Trim

            fattura.FatturaElettronicaHeader.DatiTrasmissione.PECDestinatario = HeadFE("idirizzoPECdestinatario").Trim

            fattura.FatturaElettronicaHeader.DatiTrasmissione.CodiceDestinatario = HeadFE("CodiceDestinatario").Trim
            ' Example: Progressivo 36 becomes "00010". CheckProgressivo accepts at most five
            ' characters, so progressives from 60466176 upward would no longer pass it.
            fattura.FatturaElettronicaHeader.DatiTrasmissione.ProgressivoInvio = Base36Encode(Progressivo)

            ' When AutoFatturaFE is False, the transmitter is the seller (CedentePrestatore) and
            ' the destination party is the buyer. When it is True, the roles swap: the destination
            ' data fills the seller block, and the transmitter becomes the buyer and is also
            ' recorded as TerzoIntermediarioOSoggettoEmittente. RegimeFiscale comes from the
            ' transmitter's field in both branches.
            If HeadFE("AutoFatturaFE") = False Then

                ' With no IdCodicetrasmittente, the seller is identified by its fiscal code alone;
                ' otherwise it is identified by that VAT code and IdPaese.
                If HeadFE("IdCodicetrasmittente").Trim = "" Then
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.CodiceFiscale = HeadFE("idcodfisc_tras").Trim
                Else
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdCodice = HeadFE("IdCodicetrasmittente").Trim
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdPaese = HeadFE("IdPaese").Trim
                End If
                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.Anagrafica.Denominazione = Trasmittente

                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.Anagrafica.CodEORI = HeadFE("CodEORI_tras").Trim

                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.RegimeFiscale = HeadFE("RegimeFiscale_tras")

                ' The house number is appended after a comma only when it is present. Example:
                ' Indirizzo "Via X" and NumeroCivico "5" give "Via X, 5", and an empty number
                ' gives just "Via X".
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Indirizzo = HeadFE("sede_tras_Indirizzo").Trim & IIf(HeadFE("sede_tras_NumeroCivico").Trim <> "", ", " & HeadFE("sede_tras_NumeroCivico").Trim, "")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.CAP = HeadFE("sede_tras_CAP")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Comune = HeadFE("sede_tras_Comune").Trim
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Nazione = HeadFE("sede_tras_Nazione")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Provincia = HeadFE("sede_tras_Provincia")

                ' Only this branch reads the seller's contacts from DatiAzienda. Phone and fax use
                ' the same 12-character cut as the transmitter phone, so shorter values throw.
                fattura.FatturaElettronicaHeader.CedentePrestatore.Contatti.Telefono = DatiAzienda("telefonotras").SubString(0, 12).Trim
                fattura.FatturaElettronicaHeader.CedentePrestatore.Contatti.Email = DatiAzienda("emailtras").Trim
                fattura.FatturaElettronicaHeader.CedentePrestatore.Contatti.Fax = DatiAzienda("faxtras").SubString(0, 12).Trim

                ' The buyer is identified by its fiscal code alone when there is no VAT number.
                ' With a VAT number, the fiscal code is also written only when it differs, so the
                ' same value is never repeated in both elements.
                If HeadFE("pivadestinatario").Trim = "" Then
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.CodiceFiscale = HeadFE("cfisdestinatario").Trim
                Else
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.IdFiscaleIVA.IdCodice = HeadFE("pivadestinatario").Trim
                    ' The VAT country comes from the destination address's Nazione, not from a
                    ' separate ID country field.
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.IdFiscaleIVA.IdPaese = HeadFE("sede_dest_Nazione").Trim
                    If HeadFE("pivadestinatario").Trim <> HeadFE("cfisdestinatario").Trim Then
                        fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.CodiceFiscale = HeadFE("cfisdestinatario").Trim
                    End If
                End If
                fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.Denominazione = Committente

                fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.CodEORI = HeadFE("CodEORI_dest").Trim

                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Indirizzo = HeadFE("sede_dest_Indirizzo").Trim & IIf(HeadFE("sede_dest_NumeroCivico").Trim <> "", ", " & HeadFE("sede_dest_NumeroCivico").Trim, "")
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.CAP = HeadFE("sede_dest_CAP").Trim
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Comune = HeadFE("sede_dest_Comune").Trim
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Nazione = HeadFE("sede_dest_Nazione").Trim
                ' Provincia is set only when it is non-empty, so an address without a province
                ' leaves the element unset.
                If HeadFE("sede_dest_Provincia").Trim <> "" Then fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Provincia = HeadFE("sede_dest_Provincia").Trim
            Else
                If HeadFE("pivadestinatario").Trim = "" Then
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.CodiceFiscale = HeadFE("cfisdestinatario").Trim
                Else
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdCodice = HeadFE("pivadestinatario").Trim
                    fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdPaese = HeadFE("sede_dest_Nazione").Trim
                End If

                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.Anagrafica.Denominazione = Committente

                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.Anagrafica.CodEORI = HeadFE("CodEORI_dest").Trim

                fattura.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.RegimeFiscale = HeadFE("RegimeFiscale_tras")

                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Indirizzo = HeadFE("sede_dest_Indirizzo").Trim & IIf(HeadFE("sede_dest_NumeroCivico").Trim <> "", ", " & HeadFE("sede_dest_NumeroCivico").Trim, "")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.CAP = HeadFE("sede_dest_CAP")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Comune = HeadFE("sede_dest_Comune").Trim
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Nazione = HeadFE("sede_dest_Nazione")
                fattura.FatturaElettronicaHeader.CedentePrestatore.Sede.Provincia = HeadFE("sede_dest_Provincia")

                ' In the swapped case, the transmitter's identity follows the same rules as the
                ' buyer in the other branch: VAT code and country when IdCodicetrasmittente is
                ' filled, plus the fiscal code only when it differs from that code.
                If HeadFE("IdCodicetrasmittente").Trim = "" Then
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.CodiceFiscale = HeadFE("idcodfisc_tras").Trim
                Else
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.IdFiscaleIVA.IdCodice = HeadFE("IdCodicetrasmittente").Trim
                    fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.IdFiscaleIVA.IdPaese = HeadFE("IdPaese").Trim
                    If HeadFE("IdCodicetrasmittente").Trim <> HeadFE("idcodfisc_tras").Trim Then
                        fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.CodiceFiscale = HeadFE("idcodfisc_tras").Trim
                    End If
                End If

                fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.Denominazione = Trasmittente

                fattura.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici.Anagrafica.CodEORI = HeadFE("CodEORI_tras").Trim

                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Indirizzo = HeadFE("sede_tras_Indirizzo").Trim & IIf(HeadFE("sede_tras_NumeroCivico").Trim <> "", ", " & HeadFE("sede_tras_NumeroCivico").Trim, "")
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.CAP = HeadFE("sede_tras_CAP").Trim
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Comune = HeadFE("sede_tras_Comune").Trim
                fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Nazione = HeadFE("sede_tras_Nazione").Trim
                If HeadFE("sede_tras_Provincia").Trim <> "" Then fattura.FatturaElettronicaHeader.CessionarioCommittente.Sede.Provincia = HeadFE("sede_tras_Provincia").Trim

                ' The third-party block repeats the transmitter's identity, but without the extra
                ' fiscal code that the buyer block may carry.
                If HeadFE("IdCodicetrasmittente").Trim = "" Then
                    fattura.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici.CodiceFiscale = HeadFE("idcodfisc_tras").Trim
                Else
                    fattura.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici.IdFiscaleIVA.IdCodice = HeadFE("IdCodicetrasmittente").Trim
                    fattura.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici.IdFiscaleIVA.IdPaese = HeadFE("IdPaese").Trim
                End If

                fattura.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici.Anagrafica.Denominazione = Trasmittente

                fattura.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici.Anagrafica.CodEORI = HeadFE("CodEORI_tras").Trim

                ' This value is set only when AutoFatturaFE is True, together with the third-party
                ' block filled above.
                fattura.FatturaElettronicaHeader.SoggettoEmittente = "CC"

            End If

            ''Corpo fattura
            Dim corpofattura As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.FatturaElettronicaBody

            ''Dati generali file
            corpofattura.DatiGenerali.DatiGeneraliDocumento.TipoDocumento = CodTipoDocumento(HeadFE("tipodoc").Trim)
            ' The currency is always EUR, whatever the header holds.
            corpofattura.DatiGenerali.DatiGeneraliDocumento.Divisa = "EUR"
            ' The date and time texts are joined and parsed by CDate in the current culture. A
            ' combination that cannot be parsed throws, and the call ends with the ERRORE return.
            corpofattura.DatiGenerali.DatiGeneraliDocumento.Data = CDate(HeadFE("datadoc").Trim & " " & HeadFE("oradoc").Trim)
            corpofattura.DatiGenerali.DatiGeneraliDocumento.Numero = HeadFE("numerodoc").Trim
            ' Causale is a list, and this adds exactly one entry even when the text is empty.
            corpofattura.DatiGenerali.DatiGeneraliDocumento.Causale.Add(HeadFE("descrizdoc_causale").Trim)

            '' Dati Ritenuta
            If CDec(HeadFE("RitenutaImporto").Trim) <> 0 Then
                Dim ritenuta As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGenerali.DatiRitenuta
                ritenuta.TipoRitenuta = HeadFE("RitenutaTipo").Trim
                ritenuta.ImportoRitenuta = CDec(HeadFE("RitenutaImporto").Trim)
                ritenuta.AliquotaRitenuta = CDec(HeadFE("RitenutaAliquota").Trim)
                ritenuta.CausalePagamento = HeadFE("RitenutaCausalePagamento").Trim
                corpofattura.DatiGenerali.DatiGeneraliDocumento.DatiRitenuta.Add(ritenuta)
            End If

            ''Dati DDT
            If HeadFE("NumeroDDT").Trim <> "" Then
                Dim datoDDT As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGenerali.DatiDDT
                datoDDT.NumeroDDT = HeadFE("NumeroDDT").Trim
                datoDDT.DataDDT = CDate(HeadFE("DataDDT").Trim)
                corpofattura.DatiGenerali.DatiDDT.Add(datoDDT)
            End If

            If Not DDTFE Is Nothing Then
                If DDTFE.Length > 0 Then
                    For Each rw As DataRowView In DDTFE
                        ' DDTFE may hold rows for several invoices. Only rows whose id equals the
                        ' header id are attached, and they are compared as late-bound column
                        ' values.
                        If rw("id") = HeadFE("id") Then
                            Dim datoDDT As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGenerali.DatiDDT
                            datoDDT.NumeroDDT = rw("NumeroDDT").Trim
                            datoDDT.DataDDT = CDate(rw("DataDDT").Trim)
                            corpofattura.DatiGenerali.DatiDDT.Add(datoDDT)
                        End If
                    Next
                End If
            End If

            '' Dati trasporto
            If Not TrsFE Is Nothing Then
                If TrsFE.Length > 0 Then
                    ' Every transport row writes into the body's single DatiTrasporto and
                    ' FatturaPrincipale objects, so with several rows the last one wins field by
                    ' field. The exceptions are IndirizzoResa and FatturaPrincipale: they keep
                    ' earlier values when a later row leaves Indirizzo or NumeroFatturaPrincipale
                    ' empty.
                    For Each rw As DataRowView In TrsFE
                        Dim TitoloNome As String = IIf(rw("Denominazione").Trim = "", (rw("Titolo").Trim & " " & rw("Cognome").Trim & " " & rw("Nome").Trim).Trim, rw("Denominazione").Trim)

                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.IdFiscaleIVA.IdCodice = rw("IdCodice").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.IdFiscaleIVA.IdPaese = rw("IdPaese").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.Anagrafica.Denominazione = TitoloNome
                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.Anagrafica.CodEORI = rw("CodEORI").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.CodiceFiscale = rw("CodiceFiscale").Trim

                        corpofattura.DatiGenerali.DatiTrasporto.DatiAnagraficiVettore.NumeroLicenzaGuida = rw("NumeroLicenzaGuida").Trim

                        corpofattura.DatiGenerali.DatiTrasporto.MezzoTrasporto = rw("MezzoTrasporto").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.CausaleTrasporto = rw("CausaleTrasporto").Trim
                        ' NumeroColli, PesoLordo and PesoNetto are converted without an empty
                        ' check, so these columns must hold numbers.
                        corpofattura.DatiGenerali.DatiTrasporto.NumeroColli = CInt(rw("NumeroColli").Trim)
                        corpofattura.DatiGenerali.DatiTrasporto.Descrizione = rw("Descrizione").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.UnitaMisuraPeso = rw("UnitaMisuraPeso").Trim
                        corpofattura.DatiGenerali.DatiTrasporto.PesoLordo = CDec(rw("PesoLordo").Trim)
                        corpofattura.DatiGenerali.DatiTrasporto.PesoNetto = CDec(rw("PesoNetto").Trim)

                        ' CheckData turns an empty text into DateTime.MinValue instead of
                        ' throwing. The same applies to the other CheckData fields below.
                        corpofattura.DatiGenerali.DatiTrasporto.DataOraRitiro = CheckData(rw("DataOraRitiro"))

                        corpofattura.DatiGenerali.DatiTrasporto.DataInizioTrasporto = CheckData(rw("DataInizioTrasporto"))

                        corpofattura.DatiGenerali.DatiTrasporto.TipoResa = rw("TipoResa").Trim

                        If rw("Indirizzo").Trim <> "" Then
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.Indirizzo = rw("Indirizzo").Trim
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.NumeroCivico = rw("NumeroCivico").Trim
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.CAP = rw("CAP").Trim
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.Comune = rw("Comune").Trim
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.Provincia = rw("Provincia").Trim
                            corpofattura.DatiGenerali.DatiTrasporto.IndirizzoResa.Nazione = rw("Nazione").Trim
                        End If

                        corpofattura.DatiGenerali.DatiTrasporto.DataOraConsegna = CheckData(rw("DataOraConsegna"))

                        If rw("NumeroFatturaPrincipale").Trim <> "" Then
                            corpofattura.DatiGenerali.FatturaPrincipale.NumeroFatturaPrincipale = rw("NumeroFatturaPrincipale").Trim
                            corpofattura.DatiGenerali.FatturaPrincipale.DataFatturaPrincipale = CheckData(rw("DataFatturaPrincipale"))
                        End If
                    Next
                End If
            End If

            '' Dettaglio linee
            Dim Ali As New Hashtable
            ' Each detail row becomes one DettaglioLinee, in row order. At the same time, Ali
            ' gathers each distinct VAT rate used, keyed by "IVA" plus the rate and, for a zero
            ' rate, plus Natura, so zero-rate lines with different natures stay separate. Example:
            ' rows with rate texts 22, 22 and 0 with Natura N4 give the keys "IVA22" and "IVA0N4",
            ' each mapped to its rate.
            For Each rw As DataRowView In DettFE
                Dim dettaglio As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi.DettaglioLinee
                dettaglio.NumeroLinea = CInt(rw("numeroriga"))
                dettaglio.Descrizione = rw("Descrizione").Trim
                ' A zero quantity leaves Quantita unset instead of writing 0.
                If CDec(rw("Quantita").Trim) <> 0 Then dettaglio.Quantita = CDec(rw("Quantita").Trim)
                dettaglio.PrezzoUnitario = CDec(rw("PrezzoUnitario").Trim)
                dettaglio.PrezzoTotale = CDec(rw("prezzoTotale").Trim)
                dettaglio.AliquotaIVA = CDec(rw("AliquotaIVA").Trim)
                ' Natura is read only for zero-rate lines; taxed lines leave it unset.
                If CDec(dettaglio.AliquotaIVA) = 0 Then
                    dettaglio.Natura = rw("Natura").Trim
                    If Not Ali.Contains("IVA" + CStr(dettaglio.AliquotaIVA) + CStr(dettaglio.Natura)) Then Ali.Add("IVA" + CStr(dettaglio.AliquotaIVA) + CStr(dettaglio.Natura), dettaglio.AliquotaIVA)
                Else
                    If Not Ali.Contains("IVA" + CStr(dettaglio.AliquotaIVA)) Then Ali.Add("IVA" + CStr(dettaglio.AliquotaIVA), dettaglio.AliquotaIVA)
                End If

                If rw("TipoCessionePrestazione").Trim <> "" Then dettaglio.TipoCessionePrestazione = rw("TipoCessionePrestazione").Trim

                If rw("CodiceArticolo_CodiceTipo").Trim <> "" Then
                    Dim ar As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi.CodiceArticolo
                    ar.CodiceTipo = rw("CodiceArticolo_CodiceTipo").Trim
                    ar.CodiceValore = rw("CodiceArticolo_CodiceValore").Trim
                    dettaglio.CodiceArticolo.Add(ar)
                End If

                ' Each line can carry up to two discount or surcharge entries. Each entry uses the
                ' amount when its Importo column is filled and the percentage otherwise, so only
                ' one of the two is ever set.
                If rw("ScontoMaggiorazioneTipo").Trim <> "" Then
                    Dim sc As New FatturaElettronica.Common.ScontoMaggiorazione
                    sc.Tipo = rw("ScontoMaggiorazioneTipo").Trim
                    If rw("ScontoMaggiorazioneImporto").Trim = "" Then
                        sc.Percentuale = CDec(rw("ScontoMaggiorazionePercentuale").Trim)
                    Else
                        sc.Importo = CDec(rw("ScontoMaggiorazioneImporto").Trim)
                    End If
                    dettaglio.ScontoMaggiorazione.Add(sc)
                End If

                If rw("ScontoMaggiorazioneTipo2").Trim <> "" Then
                    Dim sc As New FatturaElettronica.Common.ScontoMaggiorazione
                    sc.Tipo = rw("ScontoMaggiorazioneTipo2").Trim
                    If rw("ScontoMaggiorazioneImporto2").Trim = "" Then
                        sc.Percentuale = CDec(rw("ScontoMaggiorazionePercentuale2").Trim)
                    Else
                        sc.Importo = CDec(rw("ScontoMaggiorazioneImporto2").Trim)
                    End If
                    dettaglio.ScontoMaggiorazione.Add(sc)
                End If

                corpofattura.DatiBeniServizi.DettaglioLinee.Add(dettaglio)
            Next

            '' Dati riepilogo
            For Each val As DictionaryEntry In Ali
                For Each rw As DataRowView In AliFE
                    ' The Natura test is a substring search in the key, so a Natura that forms the
                    ' start of a longer one stored in the key also matches. An empty or
                    ' non-numeric aliquotaiva column makes CDec throw.
                    If CDec(rw("aliquotaiva")) = val.Value And (rw("Natura").Trim = "" OrElse (rw("Natura").Trim <> "" And val.Key.IndexOf(rw("Natura").Trim) >= 0)) Then
                        Dim riep As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi.DatiRiepilogo
                        riep.AliquotaIVA = CDec(rw("aliquotaiva"))
                        If riep.AliquotaIVA = 0 Then riep.Natura = rw("Natura").Trim
                        ' Amounts are rounded to two decimals through FormatNumber and parsed back
                        ' with CDec, both in the current culture. Example: 100.456 becomes 100.46.
                        riep.ImponibileImporto = CDec(FormatNumber(CDec(rw("imponibile").Trim), 2))
                        riep.Imposta = CDec(FormatNumber(CDec(rw("imposta").Trim), 2))
                        riep.EsigibilitaIVA = rw("EsigibilitaIVA").Trim
                        ' RiferimentoNormativo is filled only when Natura was set just above,
                        ' which happens only for zero-rate rows.
                        If Not riep.Natura Is Nothing Then riep.RiferimentoNormativo = rw("percheivazero").Trim
                        corpofattura.DatiBeniServizi.DatiRiepilogo.Add(riep)
                        ' A rate without a nature needs a single summary row, so the scan for that
                        ' key stops at the first match. Rows with a Natura keep the scan going, so
                        ' several rows can be added for the same key.
                        If rw("Natura").Trim = "" Then Exit For
                    End If
                Next
            Next

            ''DatiScontoMaggiorazione Testata
            If HeadFE("Tipo_sconto").Trim <> "" Then
                Dim scTesta As New FatturaElettronica.Common.ScontoMaggiorazione
                scTesta.Tipo = HeadFE("Tipo_sconto").Trim
                If HeadFE("Importo_sconto").Trim = "" Then
                    scTesta.Percentuale = CDec(HeadFE("Percentuale_sconto").Trim)
                Else
                    scTesta.Importo = CDec(HeadFE("Importo_sconto").Trim)
                End If
                corpofattura.DatiGenerali.DatiGeneraliDocumento.ScontoMaggiorazione.Add(scTesta)
            End If

            ' Art73 and BolloVirtuale are written only when the header text is SI in any letter
            ' case. Art73 keeps the header's own casing, while BolloVirtuale is stored in upper
            ' case.
            If HeadFE("Art73").Trim.ToUpper = "SI" Then
                corpofattura.DatiGenerali.DatiGeneraliDocumento.Art73 = HeadFE("Art73").Trim
            End If

            ' Both arrotondamento and totale must be numeric. The total is rounded to two decimals
            ' in the same way as the summary amounts.
            corpofattura.DatiGenerali.DatiGeneraliDocumento.Arrotondamento = CDec(HeadFE("arrotondamento").Trim)
            corpofattura.DatiGenerali.DatiGeneraliDocumento.ImportoTotaleDocumento = CDec(FormatNumber(CDec(HeadFE("totale").Trim), 2))

            If HeadFE("BolloVirtuale").Trim.ToUpper = "SI" Then
                corpofattura.DatiGenerali.DatiGeneraliDocumento.DatiBollo.BolloVirtuale = HeadFE("BolloVirtuale").Trim.ToUpper
                corpofattura.DatiGenerali.DatiGeneraliDocumento.DatiBollo.ImportoBollo = CDec(HeadFE("ImportoBollo").Trim)
            End If

            ''   Dati pagamento
            If Not PagFE Is Nothing Then
                If PagFE.Length > 0 Then
                    ' Each payment row becomes its own DatiPagamento holding one
                    ' DettaglioPagamento. Several rows therefore give several payment blocks, not
                    ' several details inside one block.
                    For Each rw As DataRowView In PagFE
                        Dim pagamento As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiPagamento.DatiPagamento

                        pagamento.CondizioniPagamento = rw("CondizioniPagamento").Trim

                        Dim dettpagamento As New FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiPagamento.DettaglioPagamento
                        dettpagamento.Beneficiario = rw("Beneficiario").Trim
                        dettpagamento.ModalitaPagamento = rw("ModalitaPagamento").Trim

                        ' Payment dates are stored as day/month/year text and rewritten as
                        ' year-month-day. ParseExact with a null provider uses the current
                        ' culture's date separator, and any other layout throws.
                        ' GiorniTerminiPagamento is copied only together with the reference date.
                        If rw("DataRiferimentoTerminiPagamento").Trim <> "" Then
                            dettpagamento.DataRiferimentoTerminiPagamento = Date.ParseExact(rw("DataRiferimentoTerminiPagamento"), "dd/MM/yyyy", Nothing).ToString("yyyy-MM-dd")
                            dettpagamento.GiorniTerminiPagamento = rw("GiorniTerminiPagamento")
                        End If
                        ' The due date has no empty check, so every payment row must carry one in
                        ' dd/MM/yyyy form.
                        dettpagamento.DataScadenzaPagamento = Date.ParseExact(rw("DataScadenzaPagamento"), "dd/MM/yyyy", Nothing).ToString("yyyy-MM-dd")
                        dettpagamento.ImportoPagamento = rw("ImportoPagamento")
                        dettpagamento.CodUfficioPostale = rw("CodUfficioPostale").Trim
                        dettpagamento.CognomeQuietanzante = rw("CognomeQuietanzante").Trim
                        dettpagamento.NomeQuietanzante = rw("NomeQuietanzante").Trim
                        dettpagamento.CFQuietanzante = rw("CFQuietanzante").Trim
                        dettpagamento.TitoloQuietanzante = rw("TitoloQuietanzante").Trim
                        dettpagamento.IstitutoFinanziario = rw("IstitutoFinanziario").Trim
                        dettpagamento.IBAN = rw("IBAN").Trim
                        dettpagamento.ABI = rw("ABI").Trim
                        dettpagamento.CAB = rw("CAB").Trim
                        dettpagamento.BIC = rw("BIC").Trim
                        ' The early-payment discount and its limit date are set together. The
                        ' limit date is parsed with CDate, not with the fixed layout used for the
                        ' other payment dates.
                        If rw("ScontoPagamentoAnticipato").Trim <> "" Then
                            dettpagamento.ScontoPagamentoAnticipato = CDec(rw("ScontoPagamentoAnticipato").Trim)
                            dettpagamento.DataLimitePagamentoAnticipato = CDate(rw("DataLimitePagamentoAnticipato").Trim)
                        End If
                        If rw("PenalitaPagamentiRitardati").Trim <> "" Then dettpagamento.PenalitaPagamentiRitardati = CDec(rw("PenalitaPagamentiRitardati").Trim)

                        If rw("DataDecorrenzaPenale").Trim <> "" Then
                            dettpagamento.DataDecorrenzaPenale = Date.ParseExact(rw("DataDecorrenzaPenale"), "dd/MM/yyyy", Nothing).ToString("yyyy-MM-dd")
                        End If
                        dettpagamento.CodicePagamento = rw("CodicePagamento").Trim

                        pagamento.DettaglioPagamento.Add(dettpagamento)

                        '' fine
                        corpofattura.DatiPagamento.Add(pagamento)

                    Next
                End If
            End If

            ' The header can supply at most one attachment, and its Attachment value is passed
            ' through without conversion.
            If HeadFE("NomeAttachment").Trim <> "" Then
                Dim allegato As New FatturaElettronica.Common.Allegati
                allegato.NomeAttachment = HeadFE("NomeAttachment").Trim
                allegato.AlgoritmoCompressione = HeadFE("AlgoritmoCompressione").Trim
                allegato.FormatoAttachment = HeadFE("FormatoAttachment").Trim
                allegato.DescrizioneAttachment = HeadFE("DescrizioneAttachment").Trim
                allegato.Attachment = HeadFE("Attachment")
                corpofattura.Allegati.Add(allegato)
            End If

            '' Aggiunge al documento
            fattura.FatturaElettronicaBody.Add(corpofattura)

            '' controllo errori se esistono
            Dim errors = New FatturaElettronica.Validators.FatturaOrdinariaValidator().Validate(fattura)
            If errors.Errors.Count > 0 Then
                ' ReDim replaces the array with exactly one slot per error, discarding messages
                ' left by an earlier call.
                ReDim ErroriXML(errors.Errors.Count - 1)
                Dim cont As Integer = 0
                For Each er In errors.Errors
                    ' Each entry has the form PropertyName|ErrorMessage|ErrorCode. Splitting on
                    ' the pipe recovers the three parts only when the message itself contains no
                    ' pipe.
                    ErroriXML(cont) = er.PropertyName + "|" + er.ErrorMessage + "|" + er.ErrorCode
                    cont += 1
                Next
                Return "File XML con errori " + Environment.NewLine + String.Join(Environment.NewLine, ErroriXML)
            Else


                Dim filename As String = NomeFile
                Dim settings As New XmlWriterSettings
                settings.Indent = True
                ' The output is indented and goes to NomeFile exactly as given, overwriting any
                ' existing file. The Using block closes the writer before the success text is
                ' returned.
                Using writer As XmlWriter = XmlWriter.Create(filename, settings)
                    fattura.WriteXml(writer)

                End Using

                '' azzera oggetto
                fattura.ToJson(FatturaElettronica.Core.JsonOptions.Indented)
                fattura = Nothing
                Return "File XML creato da inviare"

            End If

        Catch ex As Exception
            Debug.LOG("ERRORE GeneraFatturaXML -" + ex.Message)
            Return "ERRORE: " + ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Converts a date text for the transport and main-invoice fields. Empty or blank text returns
    ''' Nothing, which for DateTime is DateTime.MinValue. Any other text is parsed by
    ''' Convert.ToDateTime in the current culture and throws if it is not a valid date.
    ''' </summary>
    Private Function CheckData(ByVal Data As String) As DateTime
        If Data.Trim = "" Then
            Return Nothing
        Else
            Return Convert.ToDateTime(Data)
        End If
    End Function

    ''' <summary>
    ''' Maps the header's tipodoc to a TipoDocumento code. Select compares only the first character,
    ''' so the one-letter labels decide the result. Example: "Nota di Credito" starts with N and
    ''' gives TD04, and "Fattura" gives TD01. An unknown letter returns an empty string. An empty
    ''' Codice makes Substring throw, which GeneraFatturaXML turns into its ERRORE return.
    ''' </summary>
    Private Function CodTipoDocumento(ByVal Codice As String) As String
        Dim RetDoc As String = ""
        Select Case Codice.Substring(0, 1)
            Case "F", "Fattura"
                RetDoc = "TD01"
            Case "E", "Acconto/Anticipo su Fattura"
                RetDoc = "TD02"
            Case "O", "Acconto/Anticipo su Parcella"
                RetDoc = "TD03"
            Case "N", "Nota di Credito"
                RetDoc = "TD04"
            Case "D", "Nota di Debito"
                RetDoc = "TD05"
            Case "P", "Parcella"
                RetDoc = "TD06"
            Case "I", "Integrazione fattura"
                RetDoc = "TD16"
            Case "G", "Integrazione/autofattura estero"
                RetDoc = "TD17"
            Case "B", "Integrazione acquisto beni"
                RetDoc = "TD18"
            Case "Q", "Integrazione/autofattura acquisto beni"
                RetDoc = "TD19"
            Case "A", "Autofattura regolarizzazione\integrazione fatture"
                RetDoc = "TD20"
            Case "S", "Autofattura splafonamento"
                RetDoc = "TD21"
            Case "Z", "Estrazione beni dep. IVA"
                RetDoc = "TD22"
            Case "V", "Estrazione beni dep. IVA vers. IVA"
                RetDoc = "TD23"
            Case "R", "Fattura differita lett. a"
                RetDoc = "TD24"
            Case "T", "Fattura differita lett. b"
                RetDoc = "TD25"
            Case "M", "Cessione beni ammortizzabili"
                RetDoc = "TD26"
            Case "U", "Fattura autoconsumo"
                RetDoc = "TD27"
        End Select
        Return RetDoc
    End Function

    ''' <summary>
    ''' Matches a payment-method description exactly, case included, to its MPxx code. Any other
    ''' text, including different spacing or letter case, returns an empty string.
    ''' </summary>
    Private Function CodModalitaPagamento(ByVal Codice As String) As String
        Dim RetMpd As String = ""
        Select Case Codice
            Case "Contanti" : RetMpd = "MP01"
            Case "Assegno" : RetMpd = "MP02"
            Case "Assegno circolare" : RetMpd = "MP03"
            Case "Contanti presso Tesoreria" : RetMpd = "MP04"
            Case "Bonifico" : RetMpd = "MP05"
            Case "Vaglia cambiario" : RetMpd = "MP06"
            Case "Bollettino bancario" : RetMpd = "MP07"
            Case "Carta di pagamento" : RetMpd = "MP08"
            Case "RID" : RetMpd = "MP09"
            Case "RID utenze" : RetMpd = "MP10"
            Case "RID veloce" : RetMpd = "MP11"
            Case "RIBA" : RetMpd = "MP12"
            Case "MAV" : RetMpd = "MP13"
            Case "Quietanza erario" : RetMpd = "MP14"
            Case "Giroconto su conti di contabilità speciale" : RetMpd = "MP15"
            Case "Domiciliazione bancaria" : RetMpd = "MP16"
            Case "Domiciliazione postale" : RetMpd = "MP17"
            Case "Bollettino di c/c postale" : RetMpd = "MP18"
            Case "SEPA Direct Debit" : RetMpd = "MP19"
            Case "SEPA Direct Debit CORE" : RetMpd = "MP20"
            Case "SEPA Direct Debit B2B" : RetMpd = "MP21"
            Case "Trattenuta su somme già riscosse" : RetMpd = "MP22"
            Case "PagoPA" : RetMpd = "MP23"
        End Select
        Return RetMpd
    End Function

    ''' <summary>
    ''' Checks a file name of the form prefix_progressive.extension. The text before the first dot
    ''' is split on underscores and must have at least two parts. The first part must start with a
    ''' two-letter code followed by an identifier of 2 to 28 characters, or 11 to 16 characters when
    ''' the code is IT. The second part must pass CheckProgressivo. Example:
    ''' "IT01234567890_00001.xml" has 11 identifier characters and the progressive "00001", so it
    ''' returns True.
    ''' </summary>
    Public Function CheckDenominazioneFile(ByVal DenominazioneFile As String) As Boolean
        ' A name without a dot makes IndexOf return -1, so Substring throws here, before the Try,
        ' and the exception reaches the caller instead of a False result.
        Dim Denominazione As String() = DenominazioneFile.Substring(0, DenominazioneFile.IndexOf(".")).Split("_")
        Dim Lung_Min As Integer = 2
        Dim Lung_Max As Integer = 28
        ' A single part means there is no underscore, so there is no progressive to check.
        If Denominazione.Length <= 1 Then
            Return False
        Else
            Try
                ' Only IT changes the length limits. Every other listed code keeps the defaults of
                ' 2 and 28, and so does any two-letter prefix not in the list, including
                ' lower-case "it", because there is no Case Else. A first part shorter than two
                ' characters makes Substring throw, which is caught below and returns False.
                Select Case Denominazione(0).Substring(0, 2)
                    Case "AD"
                    Case "AE"
                    Case "AF"
                    Case "AG"
                    Case "AI"
                    Case "AL"
                    Case "AM"
                    Case "AO"
                    Case "AQ"
                    Case "AR"
                    Case "AS"
                    Case "AT"
                    Case "AU"
                    Case "AW"
                    Case "AX"
                    Case "AZ"
                    Case "BA"
                    Case "BB"
                    Case "BD"
                    Case "BE"
                    Case "BF"
                    Case "BG"
                    Case "BH"
                    Case "BI"
                    Case "BJ"
                    Case "BL"
                    Case "BM"
                    Case "BN"
                    Case "BO"
                    Case "BQ"
                    Case "BR"
                    Case "BS"
                    Case "BT"
                    Case "BV"
                    Case "BW"
                    Case "BY"
                    Case "BZ"
                    Case "CA"
                    Case "CC"
                    Case "CD"
                    Case "CF"
                    Case "CG"
                    Case "CH"
                    Case "CI"
                    Case "CK"
                    Case "CL"
                    Case "CM"
                    Case "CN"
                    Case "CO"
                    Case "CR"
                    Case "CU"
                    Case "CV"
                    Case "CW"
                    Case "CX"
                    Case "CY"
                    Case "CZ"
                    Case "DE"
                    Case "DJ"
                    Case "DK"
                    Case "DM"
                    Case "DO"
                    Case "DZ"
                    Case "EC"
                    Case "EE"
                    Case "EG"
                    Case "EH"
                    Case "ER"
                    Case "ES"
                    Case "ET"
                    Case "FI"
                    Case "FJ"
                    Case "FK"
                    Case "FM"
                    Case "FO"
                    Case "FR"
                    Case "GA"
                    Case "GB"
                    Case "GD"
                    Case "GE"
                    Case "GF"
                    Case "GG"
                    Case "GH"
                    Case "GI"
                    Case "GL"
                    Case "GM"
                    Case "GN"
                    Case "GP"
                    Case "GQ"
                    Case "GR"
                    Case "GS"
                    Case "GT"
                    Case "GU"
                    Case "GW"
                    Case "GY"
                    Case "HK"
                    Case "HM"
                    Case "HN"
                    Case "HR"
                    Case "HT"
                    Case "HU"
                    Case "ID"
                    Case "IE"
                    Case "IL"
                    Case "IM"
                    Case "IN"
                    Case "IO"
                    Case "IQ"
                    Case "IR"
                    Case "IS"
                    Case "IT"
                        Lung_Min = 11
                        Lung_Max = 16
                    Case "JE"
                    Case "JM"
                    Case "JO"
                    Case "JP"
                    Case "KE"
                    Case "KG"
                    Case "KH"
                    Case "KI"
                    Case "KM"
                    Case "KN"
                    Case "KP"
                    Case "KR"
                    Case "KW"
                    Case "KY"
                    Case "KZ"
                    Case "LA"
                    Case "LB"
                    Case "LC"
                    Case "LI"
                    Case "LK"
                    Case "LR"
                    Case "LS"
                    Case "LT"
                    Case "LU"
                    Case "LV"
                    Case "LY"
                    Case "MA"
                    Case "MC"
                    Case "MD"
                    Case "ME"
                    Case "MF"
                    Case "MG"
                    Case "MH"
                    Case "MK"
                    Case "ML"
                    Case "MM"
                    Case "MN"
                    Case "MO"
                    Case "MP"
                    Case "MQ"
                    Case "MR"
                    Case "MS"
                    Case "MT"
                    Case "MU"
                    Case "MV"
                    Case "MW"
                    Case "MX"
                    Case "MY"
                    Case "MZ"
                    Case "NA"
                    Case "NC"
                    Case "NE"
                    Case "NF"
                    Case "NG"
                    Case "NI"
                    Case "NL"
                    Case "NO"
                    Case "NP"
                    Case "NR"
                    Case "NU"
                    Case "NZ"
                    Case "OM"
                    Case "PA"
                    Case "PE"
                    Case "PF"
                    Case "PG"
                    Case "PH"
                    Case "PK"
                    Case "PL"
                    Case "PM"
                    Case "PN"
                    Case "PR"
                    Case "PS"
                    Case "PT"
                    Case "PW"
                    Case "PY"
                    Case "QA"
                    Case "RE"
                    Case "RO"
                    Case "RS"
                    Case "RU"
                    Case "RW"
                    Case "SA"
                    Case "SB"
                    Case "SC"
                    Case "SD"
                    Case "SE"
                    Case "SG"
                    Case "SH"
                    Case "SI"
                    Case "SJ"
                    Case "SK"
                    Case "SL"
                    Case "SM"
                    Case "SN"
                    Case "SO"
                    Case "SR"
                    Case "SS"
                    Case "ST"
                    Case "SV"
                    Case "SX"
                    Case "SY"
                    Case "SZ"
                    Case "TC"
                    Case "TD"
                    Case "TF"
                    Case "TG"
                    Case "TH"
                    Case "TJ"
                    Case "TK"
                    Case "TL"
                    Case "TM"
                    Case "TN"
                    Case "TO"
                    Case "TR"
                    Case "TT"
                    Case "TV"
                    Case "TW"
                    Case "TZ"
                    Case "UA"
                    Case "UG"
                    Case "UM"
                    Case "US"
                    Case "UY"
                    Case "UZ"
                    Case "VA"
                    Case "VC"
                    Case "VE"
                    Case "VG"
                    Case "VI"
                    Case "VN"
                    Case "VU"
                    Case "WF"
                    Case "WS"
                    Case "YE"
                    Case "YT"
                    Case "ZA"
                    Case "ZM"
                    Case "ZW"
                End Select

                ' The length is measured after the two-letter prefix. Example: "IT123" leaves 3
                ' characters, below the IT minimum of 11, so the result is False. Parts after the
                ' second underscore are not examined.
                If Denominazione(0).Substring(2).Length >= Lung_Min And Denominazione(0).Substring(2).Length <= Lung_Max Then
                    If Not CheckProgressivo(Denominazione(1)) Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Debug.LOG("ERRORE CheckDenominazioneFile -" + ex.Message)
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns True when the whole text is 1 to 5 ASCII letters or digits. \A and \z anchor the
    ''' pattern to the full string, so "00001" passes while "000001", "" and "0001-" fail. A
    ''' whole-string pattern can match at most once, so Count is 0 or 1 and ToBoolean maps it to
    ''' False or True.
    ''' </summary>
    Private Function CheckProgressivo(ByVal Progressivo As String) As Boolean
        Dim pattern As String = "\A[A-Za-z0-9]{1,5}\z"
        Dim regex As New Text.RegularExpressions.Regex(pattern)
        Return Convert.ToBoolean(regex.Matches(Progressivo).Count)
    End Function

End Class
