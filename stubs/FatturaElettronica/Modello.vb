' Stand-in for the FatturaElettronica invoice library (FatturaElettronica.NET): the FatturaPA 1.2
' object graph, only as far as FatEl's Classe_FatturaXML fills it. Property order follows the
' element order of the FatturaPA 1.2 schema, because the XML writer walks the properties in
' declaration order. Every sub-object and list is created with its parent.

Namespace Global.FatturaElettronica.Common

    ''' <summary>
    ''' Base of every element. Keeps the child elements read from XML that have no property here,
    ''' each with the name of the known element before it, so WriteXml puts them back in place.
    ''' </summary>
    Public MustInherit Class ElementoBase
        Friend Altri As New List(Of KeyValuePair(Of String, XElement))
    End Class

    Public Class IdFiscaleIVA
        Inherits ElementoBase
        Public Property IdPaese As String
        Public Property IdCodice As String
    End Class

    ''' <summary>
    ''' Only Denominazione and CodEORI are here. The FatturaPA 1.2 schema, and the library's
    ''' Anagrafica with it, also has Nome, Cognome and Titolo, which name a person in place of
    ''' Denominazione; this stub has no property for them.
    ''' </summary>
    Public Class Anagrafica
        Inherits ElementoBase
        Public Property Denominazione As String
        Public Property CodEORI As String
    End Class

    Public Class DatiAnagrafici
        Inherits ElementoBase
        Public Property IdFiscaleIVA As New IdFiscaleIVA
        Public Property CodiceFiscale As String
        Public Property Anagrafica As New Anagrafica
    End Class

    Public Class DatiAnagraficiCedente
        Inherits DatiAnagrafici
        Public Property RegimeFiscale As String
    End Class

    Public Class DatiAnagraficiVettore
        Inherits DatiAnagrafici
        Public Property NumeroLicenzaGuida As String
    End Class

    Public Class Sede
        Inherits ElementoBase
        Public Property Indirizzo As String
        Public Property NumeroCivico As String
        Public Property CAP As String
        Public Property Comune As String
        Public Property Provincia As String
        Public Property Nazione As String
    End Class

    Public Class ScontoMaggiorazione
        Inherits ElementoBase
        Public Property Tipo As String
        Public Property Percentuale As Decimal?
        Public Property Importo As Decimal?
    End Class

    Public Class Allegati
        Inherits ElementoBase
        Public Property NomeAttachment As String
        Public Property AlgoritmoCompressione As String
        Public Property FormatoAttachment As String
        Public Property DescrizioneAttachment As String
        Public Property Attachment As Byte()
    End Class

End Namespace

Namespace Global.FatturaElettronica.Ordinaria.FatturaElettronicaHeader

    Public Class FatturaElettronicaHeader
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiTrasmissione As New DatiTrasmissione
        Public Property CedentePrestatore As New CedentePrestatore
        Public Property CessionarioCommittente As New CessionarioCommittente
        Public Property TerzoIntermediarioOSoggettoEmittente As New TerzoIntermediarioOSoggettoEmittente
        Public Property SoggettoEmittente As String
    End Class

    Public Class DatiTrasmissione
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property IdTrasmittente As New Global.FatturaElettronica.Common.IdFiscaleIVA
        Public Property ProgressivoInvio As String
        Public Property FormatoTrasmissione As String
        Public Property CodiceDestinatario As String
        Public Property ContattiTrasmittente As New ContattiTrasmittente
        Public Property PECDestinatario As String
    End Class

    Public Class ContattiTrasmittente
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property Telefono As String
        Public Property Email As String
    End Class

    Public Class CedentePrestatore
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiAnagrafici As New Global.FatturaElettronica.Common.DatiAnagraficiCedente
        Public Property Sede As New Global.FatturaElettronica.Common.Sede
        Public Property Contatti As New Contatti
    End Class

    Public Class Contatti
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property Telefono As String
        Public Property Fax As String
        Public Property Email As String
    End Class

    Public Class CessionarioCommittente
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiAnagrafici As New Global.FatturaElettronica.Common.DatiAnagrafici
        Public Property Sede As New Global.FatturaElettronica.Common.Sede
    End Class

    Public Class TerzoIntermediarioOSoggettoEmittente
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiAnagrafici As New Global.FatturaElettronica.Common.DatiAnagrafici
    End Class

End Namespace

Namespace Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody

    Public Class FatturaElettronicaBody
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiGenerali As New Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGenerali.DatiGenerali
        Public Property DatiBeniServizi As New Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi.DatiBeniServizi
        Public Property DatiPagamento As New List(Of Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiPagamento.DatiPagamento)
        Public Property Allegati As New List(Of Global.FatturaElettronica.Common.Allegati)
    End Class

End Namespace

Namespace Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiGenerali

    ''' <summary>
    ''' The schema, and the library's DatiGenerali with it, also has DatiOrdineAcquisto,
    ''' DatiContratto, DatiConvenzione, DatiRicezione, DatiFattureCollegate and DatiSAL between
    ''' DatiGeneraliDocumento and DatiDDT; this stub has no property for any of them.
    ''' </summary>
    Public Class DatiGenerali
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiGeneraliDocumento As New DatiGeneraliDocumento
        Public Property DatiDDT As New List(Of DatiDDT)
        Public Property DatiTrasporto As New DatiTrasporto
        Public Property FatturaPrincipale As New FatturaPrincipale
    End Class

    Public Class DatiGeneraliDocumento
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property TipoDocumento As String
        Public Property Divisa As String
        Public Property Data As Date
        Public Property Numero As String
        Public Property DatiRitenuta As New List(Of DatiRitenuta)
        Public Property DatiBollo As New DatiBollo
        Public Property ScontoMaggiorazione As New List(Of Global.FatturaElettronica.Common.ScontoMaggiorazione)
        Public Property ImportoTotaleDocumento As Decimal?
        Public Property Arrotondamento As Decimal?
        Public Property Causale As New List(Of String)
        Public Property Art73 As String
    End Class

    Public Class DatiRitenuta
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property TipoRitenuta As String
        Public Property ImportoRitenuta As Decimal
        Public Property AliquotaRitenuta As Decimal
        Public Property CausalePagamento As String
    End Class

    Public Class DatiBollo
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property BolloVirtuale As String
        Public Property ImportoBollo As Decimal?
    End Class

    Public Class DatiDDT
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property NumeroDDT As String
        Public Property DataDDT As Date
    End Class

    Public Class DatiTrasporto
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DatiAnagraficiVettore As New Global.FatturaElettronica.Common.DatiAnagraficiVettore
        Public Property MezzoTrasporto As String
        Public Property CausaleTrasporto As String
        Public Property NumeroColli As Integer?
        Public Property Descrizione As String
        Public Property UnitaMisuraPeso As String
        Public Property PesoLordo As Decimal?
        Public Property PesoNetto As Decimal?
        Public Property DataOraRitiro As Date
        Public Property DataInizioTrasporto As Date
        Public Property TipoResa As String
        Public Property IndirizzoResa As New Global.FatturaElettronica.Common.Sede
        Public Property DataOraConsegna As Date
    End Class

    Public Class FatturaPrincipale
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property NumeroFatturaPrincipale As String
        Public Property DataFatturaPrincipale As Date
    End Class

End Namespace

Namespace Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi

    Public Class DatiBeniServizi
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property DettaglioLinee As New List(Of DettaglioLinee)
        Public Property DatiRiepilogo As New List(Of DatiRiepilogo)
    End Class

    Public Class DettaglioLinee
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property NumeroLinea As Integer
        Public Property TipoCessionePrestazione As String
        Public Property CodiceArticolo As New List(Of CodiceArticolo)
        Public Property Descrizione As String
        Public Property Quantita As Decimal?
        Public Property PrezzoUnitario As Decimal
        Public Property ScontoMaggiorazione As New List(Of Global.FatturaElettronica.Common.ScontoMaggiorazione)
        Public Property PrezzoTotale As Decimal
        Public Property AliquotaIVA As Decimal
        Public Property Natura As String
    End Class

    Public Class CodiceArticolo
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property CodiceTipo As String
        Public Property CodiceValore As String
    End Class

    Public Class DatiRiepilogo
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property AliquotaIVA As Decimal
        Public Property Natura As String
        Public Property ImponibileImporto As Decimal
        Public Property Imposta As Decimal
        Public Property EsigibilitaIVA As String
        Public Property RiferimentoNormativo As String
    End Class

End Namespace

Namespace Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiPagamento

    Public Class DatiPagamento
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property CondizioniPagamento As String
        Public Property DettaglioPagamento As New List(Of DettaglioPagamento)
    End Class

    Public Class DettaglioPagamento
        Inherits Global.FatturaElettronica.Common.ElementoBase
        Public Property Beneficiario As String
        Public Property ModalitaPagamento As String
        Public Property DataRiferimentoTerminiPagamento As Date
        ' Object: FatEl assigns the raw database value, whatever its type; written as its text.
        Public Property GiorniTerminiPagamento As Object
        Public Property DataScadenzaPagamento As Date
        Public Property ImportoPagamento As Decimal
        Public Property CodUfficioPostale As String
        Public Property CognomeQuietanzante As String
        Public Property NomeQuietanzante As String
        Public Property CFQuietanzante As String
        Public Property TitoloQuietanzante As String
        Public Property IstitutoFinanziario As String
        Public Property IBAN As String
        Public Property ABI As String
        Public Property CAB As String
        Public Property BIC As String
        Public Property ScontoPagamentoAnticipato As Decimal?
        Public Property DataLimitePagamentoAnticipato As Date
        Public Property PenalitaPagamentiRitardati As Decimal?
        Public Property DataDecorrenzaPenale As Date
        Public Property CodicePagamento As String
    End Class

End Namespace

Namespace Global.FatturaElettronica.Core

    Public Enum JsonOptions
        None = 0
        Indented = 1
    End Enum

End Namespace
