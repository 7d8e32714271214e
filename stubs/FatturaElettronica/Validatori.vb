' Stand-in for the FatturaElettronica invoice library (FatturaElettronica.NET): FatturaOrdinariaValidator,
' FluentValidation rules for the FatturaPA 1.2 values FatEl fills. Missing or malformed values give
' SdI code 00200; the SdI semantic checks that apply keep their own codes (00400, 00401, 00417,
' 00427, 00429, 00430).
Imports System.Linq.Expressions
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports FluentValidation
Imports FatturaElettronica.Common
Imports FatturaElettronica.Ordinaria
Imports FatturaElettronica.Ordinaria.FatturaElettronicaBody.DatiBeniServizi

Namespace Global.FatturaElettronica.Validators

    Friend Module Regole

        <Extension()>
        Friend Sub Obbligatorio(Of T, P)(ByVal v As AbstractValidator(Of T), ByVal Campo As Expression(Of Func(Of T, P)))
            v.RuleFor(Campo).NotEmpty().WithMessage("Valore obbligatorio mancante").WithErrorCode("00200")
        End Sub

        ' Checked only when the value is filled in.
        <Extension()>
        Friend Sub Formato(Of T)(ByVal v As AbstractValidator(Of T), ByVal Campo As Expression(Of Func(Of T, String)), ByVal Modello As String)
            v.RuleFor(Campo).Must(Function(x) String.IsNullOrEmpty(x) OrElse Regex.IsMatch(x, Modello)).WithMessage("Valore non conforme al formato " & Modello).WithErrorCode("00200")
        End Sub

    End Module

    Public Class FatturaOrdinariaValidator
        Inherits AbstractValidator(Of FatturaOrdinaria)

        Public Sub New()
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdPaese)
            Me.Formato(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdPaese, "^[A-Z]{2}$")
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice)
            Me.Formato(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.IdTrasmittente.IdCodice, "^.{1,28}$")
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.ProgressivoInvio)
            Me.Formato(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.ProgressivoInvio, "^[A-Za-z0-9]{1,10}$")
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione)
            Me.Formato(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione, "^FP[AR]12$")
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.CodiceDestinatario)
            RuleFor(Function(f) f.FatturaElettronicaHeader.DatiTrasmissione.CodiceDestinatario).Must(Function(f, v) String.IsNullOrEmpty(v) OrElse v.Length = If(f.FatturaElettronicaHeader.DatiTrasmissione.FormatoTrasmissione = "FPA12", 6, 7)).WithMessage("Lunghezza non coerente con FormatoTrasmissione (6 per FPA12, 7 per FPR12)").WithErrorCode("00427")

            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdPaese)
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.IdFiscaleIVA.IdCodice)
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.Anagrafica.Denominazione)
            Me.Obbligatorio(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.RegimeFiscale)
            Me.Formato(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.DatiAnagrafici.RegimeFiscale, "^RF(0[1-9]|1[0-9])$")
            RuleFor(Function(f) f.FatturaElettronicaHeader.CedentePrestatore.Sede).SetValidator(New SedeValidator)

            RuleFor(Function(f) f.FatturaElettronicaHeader.CessionarioCommittente.DatiAnagrafici).SetValidator(New SoggettoValidator)
            RuleFor(Function(f) f.FatturaElettronicaHeader.CessionarioCommittente.Sede).SetValidator(New SedeValidator)

            RuleFor(Function(f) f.FatturaElettronicaHeader.TerzoIntermediarioOSoggettoEmittente.DatiAnagrafici).SetValidator(New SoggettoValidator).When(Function(f) Not String.IsNullOrEmpty(f.FatturaElettronicaHeader.SoggettoEmittente))
            Me.Formato(Function(f) f.FatturaElettronicaHeader.SoggettoEmittente, "^(CC|TZ)$")

            Me.Obbligatorio(Function(f) f.FatturaElettronicaBody)
            RuleForEach(Function(f) f.FatturaElettronicaBody).SetValidator(New CorpoValidator)
        End Sub
    End Class

    Friend Class SedeValidator
        Inherits AbstractValidator(Of Sede)

        Public Sub New()
            Me.Obbligatorio(Function(s) s.Indirizzo)
            Me.Obbligatorio(Function(s) s.CAP)
            Me.Formato(Function(s) s.CAP, "^[0-9]{5}$")
            Me.Obbligatorio(Function(s) s.Comune)
            Me.Formato(Function(s) s.Provincia, "^[A-Z]{2}$")
            Me.Obbligatorio(Function(s) s.Nazione)
            Me.Formato(Function(s) s.Nazione, "^[A-Z]{2}$")
        End Sub
    End Class

    ' Buyer or third party: VAT id or tax code, and a name.
    Friend Class SoggettoValidator
        Inherits AbstractValidator(Of DatiAnagrafici)

        Public Sub New()
            RuleFor(Function(d) d.IdFiscaleIVA.IdCodice).Must(Function(d, v) Not String.IsNullOrEmpty(v) OrElse Not String.IsNullOrEmpty(d.CodiceFiscale)).WithMessage("IdFiscaleIVA e CodiceFiscale non valorizzati (almeno uno dei due deve esserlo)").WithErrorCode("00417")
            RuleFor(Function(d) d.IdFiscaleIVA.IdPaese).NotEmpty().WithMessage("Valore obbligatorio mancante").WithErrorCode("00200").When(Function(d) Not String.IsNullOrEmpty(d.IdFiscaleIVA.IdCodice))
            Me.Formato(Function(d) d.IdFiscaleIVA.IdPaese, "^[A-Z]{2}$")
            Me.Formato(Function(d) d.CodiceFiscale, "^[A-Z0-9]{11,16}$")
            Me.Obbligatorio(Function(d) d.Anagrafica.Denominazione)
        End Sub
    End Class

    Friend Class CorpoValidator
        Inherits AbstractValidator(Of Global.FatturaElettronica.Ordinaria.FatturaElettronicaBody.FatturaElettronicaBody)

        Public Sub New()
            Me.Obbligatorio(Function(b) b.DatiGenerali.DatiGeneraliDocumento.TipoDocumento)
            ' Any TD followed by two digits passes here, such as TD99, while the FatturaPA 1.2
            ' schema allows only its own list of document type codes.
            Me.Formato(Function(b) b.DatiGenerali.DatiGeneraliDocumento.TipoDocumento, "^TD[0-9]{2}$")
            Me.Obbligatorio(Function(b) b.DatiGenerali.DatiGeneraliDocumento.Divisa)
            Me.Formato(Function(b) b.DatiGenerali.DatiGeneraliDocumento.Divisa, "^[A-Z]{3}$")
            Me.Obbligatorio(Function(b) b.DatiGenerali.DatiGeneraliDocumento.Data)
            Me.Obbligatorio(Function(b) b.DatiGenerali.DatiGeneraliDocumento.Numero)
            Me.Formato(Function(b) b.DatiGenerali.DatiGeneraliDocumento.Numero, "^.{1,20}$")
            RuleForEach(Function(b) b.DatiGenerali.DatiGeneraliDocumento.DatiRitenuta).ChildRules(
                Sub(r)
                    r.Obbligatorio(Function(x) x.TipoRitenuta)
                    r.Obbligatorio(Function(x) x.CausalePagamento)
                End Sub)
            Me.Formato(Function(b) b.DatiGenerali.DatiGeneraliDocumento.DatiBollo.BolloVirtuale, "^SI$")
            RuleForEach(Function(b) b.DatiGenerali.DatiGeneraliDocumento.ScontoMaggiorazione).SetValidator(New ScontoValidator)
            RuleForEach(Function(b) b.DatiGenerali.DatiDDT).ChildRules(
                Sub(d)
                    d.Obbligatorio(Function(x) x.NumeroDDT)
                    d.Obbligatorio(Function(x) x.DataDDT)
                End Sub)

            Me.Obbligatorio(Function(b) b.DatiBeniServizi.DettaglioLinee)
            RuleForEach(Function(b) b.DatiBeniServizi.DettaglioLinee).SetValidator(New LineaValidator)
            Me.Obbligatorio(Function(b) b.DatiBeniServizi.DatiRiepilogo)
            RuleForEach(Function(b) b.DatiBeniServizi.DatiRiepilogo).SetValidator(New RiepilogoValidator)

            RuleForEach(Function(b) b.DatiPagamento).ChildRules(
                Sub(p)
                    p.Obbligatorio(Function(x) x.CondizioniPagamento)
                    p.Formato(Function(x) x.CondizioniPagamento, "^TP0[1-3]$")
                    p.Obbligatorio(Function(x) x.DettaglioPagamento)
                    p.RuleForEach(Function(x) x.DettaglioPagamento).ChildRules(
                        Sub(d)
                            d.Obbligatorio(Function(x) x.ModalitaPagamento)
                            ' Any MP followed by two digits passes here, such as MP00, while the
                            ' schema allows only its own list of payment method codes.
                            d.Formato(Function(x) x.ModalitaPagamento, "^MP[0-9]{2}$")
                        End Sub)
                End Sub)

            RuleForEach(Function(b) b.Allegati).ChildRules(
                Sub(a)
                    a.Obbligatorio(Function(x) x.NomeAttachment)
                    a.Obbligatorio(Function(x) x.Attachment)
                End Sub)
        End Sub
    End Class

    Friend Class ScontoValidator
        Inherits AbstractValidator(Of ScontoMaggiorazione)

        Public Sub New()
            Me.Obbligatorio(Function(s) s.Tipo)
            Me.Formato(Function(s) s.Tipo, "^(SC|MG)$")
        End Sub
    End Class

    Friend Class LineaValidator
        Inherits AbstractValidator(Of DettaglioLinee)

        Public Sub New()
            ' Only a lower bound is set; the schema also caps NumeroLinea at 9999.
            RuleFor(Function(l) l.NumeroLinea).GreaterThan(0).WithMessage("Valore obbligatorio mancante").WithErrorCode("00200")
            Me.Obbligatorio(Function(l) l.Descrizione)
            Me.Formato(Function(l) l.TipoCessionePrestazione, "^(SC|PR|AB|AC)$")
            RuleForEach(Function(l) l.CodiceArticolo).ChildRules(
                Sub(c)
                    c.Obbligatorio(Function(x) x.CodiceTipo)
                    c.Obbligatorio(Function(x) x.CodiceValore)
                End Sub)
            RuleForEach(Function(l) l.ScontoMaggiorazione).SetValidator(New ScontoValidator)
            ' Natura is checked only for presence or absence against AliquotaIVA, so any text
            ' passes as its value, while the schema allows only its own list of Natura codes.
            RuleFor(Function(l) l.Natura).NotEmpty().WithMessage("Natura non presente a fronte di AliquotaIVA pari a zero").WithErrorCode("00400").When(Function(l) l.AliquotaIVA = 0)
            RuleFor(Function(l) l.Natura).Empty().WithMessage("Natura presente a fronte di AliquotaIVA diversa da zero").WithErrorCode("00401").When(Function(l) l.AliquotaIVA <> 0)
        End Sub
    End Class

    Friend Class RiepilogoValidator
        Inherits AbstractValidator(Of DatiRiepilogo)

        Public Sub New()
            RuleFor(Function(r) r.Natura).NotEmpty().WithMessage("Natura non presente a fronte di AliquotaIVA pari a zero").WithErrorCode("00429").When(Function(r) r.AliquotaIVA = 0)
            RuleFor(Function(r) r.Natura).Empty().WithMessage("Natura presente a fronte di AliquotaIVA diversa da zero").WithErrorCode("00430").When(Function(r) r.AliquotaIVA <> 0)
            Me.Formato(Function(r) r.EsigibilitaIVA, "^[IDS]$")
        End Sub
    End Class

End Namespace
