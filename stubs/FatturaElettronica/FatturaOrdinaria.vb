' Stand-in for the FatturaElettronica invoice library (FatturaElettronica.NET): FatturaOrdinaria with
' CreateInstance, FatturaPA 1.2 XML writing and reading, reading of CAdES (.p7m) signed files and
' ToJson, as FatEl's Classe_FatturaXML calls them.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Xml

Namespace Global.FatturaElettronica.Ordinaria

    Public Class FatturaOrdinaria
        Inherits Global.FatturaElettronica.Common.ElementoBase

        Friend Shared ReadOnly NS As XNamespace = "http://ivaservizi.agenziaentrate.gov.it/docs/xsd/fatture/v1.2"

        Private Versione As String

        Public Property FatturaElettronicaHeader As New Global.FatturaElettronica.Ordinaria.FatturaElettronicaHeader.FatturaElettronicaHeader
        Public Property FatturaElettronicaBody As New List(Of Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.FatturaElettronicaBody)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 1 = invoice to private parties (FPR12), any other value = to the public administration (FPA12).
        ''' </summary>
        Public Shared Function CreateInstance(ByVal Istanza As Integer) As FatturaOrdinaria
            Dim f As New FatturaOrdinaria
            f.Versione = If(Istanza = 1, "FPR12", "FPA12")
            f.FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione = f.Versione
            Return f
        End Function

        Public Sub WriteXml(ByVal Percorso As String)
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            Using w As XmlWriter = XmlWriter.Create(Percorso, settings)
                WriteXml(w)
            End Using
        End Sub

        Public Sub WriteXml(ByVal w As XmlWriter)
            Dim radice As XElement = Scrittore.Scrivi("FatturaElettronica", Me)
            If radice Is Nothing Then radice = New XElement("FatturaElettronica")
            radice.Name = NS + "FatturaElettronica"
            Dim formato As String = FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione
            radice.Add(New XAttribute(XNamespace.Xmlns + "p", NS.NamespaceName), New XAttribute("versione", If(String.IsNullOrWhiteSpace(formato), Versione, formato)))
            If w.WriteState = WriteState.Start Then w.WriteStartDocument()
            radice.WriteTo(w)
            w.Flush()
        End Sub

        Public Sub ReadXml(ByVal Percorso As String)
            Using fs As FileStream = File.OpenRead(Percorso)
                LeggiDocumento(XDocument.Load(fs))
            End Using
        End Sub

        ''' <summary>
        ''' Reads a CAdES signed file (DER, or the same encoded as base64 text) and loads the signed XML.
        ''' </summary>
        Public Sub ReadXmlSigned(ByVal Percorso As String)
            LeggiFirmato(File.ReadAllBytes(Percorso))
        End Sub

        Public Sub ReadXmlSigned(ByVal Flusso As Stream)
            Dim ms As New MemoryStream
            Flusso.CopyTo(ms)
            LeggiFirmato(ms.ToArray)
        End Sub

        Public Function ToJson(ByVal Opzioni As Global.FatturaElettronica.Core.JsonOptions) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Me, If(Opzioni = Global.FatturaElettronica.Core.JsonOptions.Indented, Newtonsoft.Json.Formatting.Indented, Newtonsoft.Json.Formatting.None))
        End Function

        Private Sub LeggiFirmato(ByVal Dati As Byte())
            ' A DER file starts with a SEQUENCE tag; anything else is taken as base64 text.
            If Dati.Length > 0 AndAlso Dati(0) <> &H30 Then Dati = Convert.FromBase64String(Encoding.ASCII.GetString(Dati))
            Dim cms As New SignedCms
            cms.Decode(Dati)
            LeggiDocumento(XDocument.Load(New MemoryStream(cms.ContentInfo.Content)))
        End Sub

        Private Sub LeggiDocumento(ByVal Documento As XDocument)
            FatturaElettronicaHeader = New Global.FatturaElettronica.Ordinaria.FatturaElettronicaHeader.FatturaElettronicaHeader
            FatturaElettronicaBody.Clear()
            Altri.Clear()
            Versione = CStr(Documento.Root.Attribute("versione"))
            Scrittore.Leggi(Documento.Root, Me)
        End Sub

    End Class

    ''' <summary>
    ''' Walks the graph by reflection, properties in declaration order (base class first).
    ''' Empty strings, DateTime.MinValue, Nothing and elements left without children are omitted.
    ''' </summary>
    Friend Module Scrittore

        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly Cache As New Dictionary(Of Type, List(Of PropertyInfo))
        ' Amount8DecimalType and QuantitaType allow up to 8 decimals; all other numbers have 2.
        Private ReadOnly Decimali8 As String() = {"Quantita", "PrezzoUnitario", "PrezzoTotale", "Importo"}
        Private ReadOnly DataOra As String() = {"DataOraRitiro", "DataOraConsegna"}

        Private Function Proprieta(ByVal t As Type) As List(Of PropertyInfo)
            SyncLock Cache
                If Not Cache.ContainsKey(t) Then
                    Dim l As New List(Of PropertyInfo)
                    If t.BaseType IsNot Nothing Then l.AddRange(Proprieta(t.BaseType))
                    l.AddRange(t.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).OrderBy(Function(p) p.MetadataToken))
                    Cache(t) = l
                End If
                Return Cache(t)
            End SyncLock
        End Function

        Friend Function Scrivi(ByVal Nome As String, ByVal Oggetto As Global.FatturaElettronica.Common.ElementoBase) As XElement
            Dim el As New XElement(Nome)
            ScriviAltri(el, Oggetto, "")
            For Each p As PropertyInfo In Proprieta(Oggetto.GetType)
                Dim v As Object = p.GetValue(Oggetto)
                If TypeOf v Is IList AndAlso Not TypeOf v Is Byte() Then
                    For Each x As Object In CType(v, IList)
                        el.Add(ScriviValore(p.Name, x))
                    Next
                Else
                    el.Add(ScriviValore(p.Name, v))
                End If
                ScriviAltri(el, Oggetto, p.Name)
            Next
            If el.HasElements Then Return el
            Return Nothing
        End Function

        Private Sub ScriviAltri(ByVal el As XElement, ByVal Oggetto As Global.FatturaElettronica.Common.ElementoBase, ByVal Dopo As String)
            For Each a As KeyValuePair(Of String, XElement) In Oggetto.Altri
                If a.Key = Dopo Then el.Add(New XElement(a.Value))
            Next
        End Sub

        Private Function ScriviValore(ByVal Nome As String, ByVal v As Object) As XElement
            Dim testo As String = Nothing
            If v Is Nothing Then Return Nothing
            If TypeOf v Is Global.FatturaElettronica.Common.ElementoBase Then Return Scrivi(Nome, v)
            If TypeOf v Is String Then
                If Not String.IsNullOrWhiteSpace(v) Then testo = v
            ElseIf TypeOf v Is Byte() Then
                If CType(v, Byte()).Length > 0 Then testo = Convert.ToBase64String(v)
            ElseIf TypeOf v Is Decimal Then
                testo = CDec(v).ToString(If(Decimali8.Contains(Nome), "0.00######", "0.00"), Inv)
            ElseIf TypeOf v Is Date Then
                If CDate(v) <> Date.MinValue Then testo = CDate(v).ToString(If(DataOra.Contains(Nome), "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd"), Inv)
            Else
                testo = Convert.ToString(v, Inv)
            End If
            If String.IsNullOrWhiteSpace(testo) Then Return Nothing
            Return New XElement(Nome, testo)
        End Function

        Friend Sub Leggi(ByVal el As XElement, ByVal Oggetto As Global.FatturaElettronica.Common.ElementoBase)
            Dim precedente As String = ""
            For Each figlio As XElement In el.Elements
                Dim nome As String = figlio.Name.LocalName
                Dim p As PropertyInfo = Proprieta(Oggetto.GetType).FirstOrDefault(Function(x) x.Name = nome)
                If p Is Nothing Then
                    Oggetto.Altri.Add(New KeyValuePair(Of String, XElement)(precedente, figlio))
                Else
                    precedente = p.Name
                    Dim v As Object = p.GetValue(Oggetto)
                    If TypeOf v Is IList AndAlso Not TypeOf v Is Byte() Then
                        CType(v, IList).Add(LeggiValore(figlio, p.PropertyType.GetGenericArguments()(0), Nothing))
                    Else
                        p.SetValue(Oggetto, LeggiValore(figlio, p.PropertyType, v))
                    End If
                End If
            Next
        End Sub

        Private Function LeggiValore(ByVal el As XElement, ByVal t As Type, ByVal Esistente As Object) As Object
            If GetType(Global.FatturaElettronica.Common.ElementoBase).IsAssignableFrom(t) Then
                If Esistente Is Nothing Then Esistente = Activator.CreateInstance(t)
                Leggi(el, Esistente)
                Return Esistente
            End If
            Dim testo As String = el.Value.Trim
            t = If(Nullable.GetUnderlyingType(t), t)
            If t Is GetType(Byte()) Then Return Convert.FromBase64String(testo)
            If t Is GetType(Decimal) Then Return Decimal.Parse(testo, NumberStyles.Number, Inv)
            If t Is GetType(Integer) Then Return Integer.Parse(testo, Inv)
            If t Is GetType(Date) Then Return XmlConvert.ToDateTime(testo, XmlDateTimeSerializationMode.Unspecified)
            Return el.Value
        End Function

    End Module

End Namespace
