<?xml version="1.0" encoding="utf-8"?>
<!-- FatturaPA 1.2 invoice (FPA12/FPR12) as a readable HTML page. XSLT 1.0.
     Elements are matched by local name, so a root in the v1.2 namespace, with or without prefix, is read. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" indent="yes"/>

  <!-- Passed by Classe_FatturaXML.ConvertXML_XSL; DDT data are always shown with the document data. -->
  <xsl:param name="r" select="'DatiDDT'"/>
  <xsl:param name="DatiDDT" select="'posASWRELSTD'"/>

  <xsl:template match="/">
    <html>
      <head>
        <title>Fattura elettronica</title>
        <style type="text/css">
          body { font-family: Arial, sans-serif; font-size: 9pt; margin: 10px; }
          h1 { font-size: 13pt; margin: 0 0 6px 0; }
          h2 { font-size: 10pt; background-color: #dde4ee; padding: 3px; margin: 10px 0 4px 0; }
          table { border-collapse: collapse; width: 100%; margin-bottom: 6px; }
          th { background-color: #eeeeee; text-align: left; }
          th, td { border: 1px solid #999999; padding: 2px 4px; vertical-align: top; }
          td.n { text-align: right; }
          table.parti td { border: none; width: 50%; }
        </style>
      </head>
      <body>
        <xsl:apply-templates select="*[local-name()='FatturaElettronica']"/>
      </body>
    </html>
  </xsl:template>

  <xsl:template match="*[local-name()='FatturaElettronica']">
    <xsl:variable name="h" select="FatturaElettronicaHeader"/>
    <h1>Fattura elettronica <xsl:value-of select="@versione"/></h1>

    <h2>Dati di trasmissione</h2>
    <xsl:for-each select="$h/DatiTrasmissione">
      <table>
        <tr><th>Trasmittente</th><th>Progressivo invio</th><th>Formato</th><th>Codice destinatario</th><th>PEC destinatario</th><th>Contatti trasmittente</th></tr>
        <tr>
          <td><xsl:value-of select="concat(IdTrasmittente/IdPaese, IdTrasmittente/IdCodice)"/></td>
          <td><xsl:value-of select="ProgressivoInvio"/></td>
          <td><xsl:value-of select="FormatoTrasmissione"/></td>
          <td><xsl:value-of select="CodiceDestinatario"/></td>
          <td><xsl:value-of select="PECDestinatario"/></td>
          <td><xsl:value-of select="ContattiTrasmittente/Telefono"/><xsl:text> </xsl:text><xsl:value-of select="ContattiTrasmittente/Email"/></td>
        </tr>
      </table>
    </xsl:for-each>

    <table class="parti">
      <tr>
        <td>
          <h2>Cedente / prestatore</h2>
          <xsl:apply-templates select="$h/CedentePrestatore"/>
        </td>
        <td>
          <h2>Cessionario / committente</h2>
          <xsl:apply-templates select="$h/CessionarioCommittente"/>
        </td>
      </tr>
    </table>
    <xsl:if test="$h/TerzoIntermediarioOSoggettoEmittente">
      <h2>Terzo intermediario o soggetto emittente<xsl:if test="$h/SoggettoEmittente"> (soggetto emittente: <xsl:value-of select="$h/SoggettoEmittente"/>)</xsl:if></h2>
      <xsl:apply-templates select="$h/TerzoIntermediarioOSoggettoEmittente"/>
    </xsl:if>

    <xsl:apply-templates select="FatturaElettronicaBody"/>
  </xsl:template>

  <!-- A party: name, tax ids, address, contacts. -->
  <xsl:template match="CedentePrestatore | CessionarioCommittente | TerzoIntermediarioOSoggettoEmittente">
    <xsl:for-each select="DatiAnagrafici">
      <b>
        <xsl:value-of select="Anagrafica/Denominazione"/>
        <xsl:value-of select="normalize-space(concat(Anagrafica/Titolo, ' ', Anagrafica/Nome, ' ', Anagrafica/Cognome))"/>
      </b><br/>
      <xsl:if test="IdFiscaleIVA">Partita IVA: <xsl:value-of select="concat(IdFiscaleIVA/IdPaese, IdFiscaleIVA/IdCodice)"/><br/></xsl:if>
      <xsl:if test="CodiceFiscale">Codice fiscale: <xsl:value-of select="CodiceFiscale"/><br/></xsl:if>
      <xsl:if test="RegimeFiscale">Regime fiscale: <xsl:value-of select="RegimeFiscale"/><br/></xsl:if>
      <xsl:if test="Anagrafica/CodEORI">Codice EORI: <xsl:value-of select="Anagrafica/CodEORI"/><br/></xsl:if>
    </xsl:for-each>
    <xsl:for-each select="Sede">
      <xsl:value-of select="Indirizzo"/><xsl:if test="NumeroCivico">, <xsl:value-of select="NumeroCivico"/></xsl:if><br/>
      <xsl:value-of select="concat(CAP, ' ', Comune)"/><xsl:if test="Provincia"> (<xsl:value-of select="Provincia"/>)</xsl:if>
      <xsl:text> </xsl:text><xsl:value-of select="Nazione"/><br/>
    </xsl:for-each>
    <xsl:for-each select="IscrizioneREA">REA: <xsl:value-of select="concat(Ufficio, ' ', NumeroREA)"/><br/></xsl:for-each>
    <xsl:for-each select="Contatti">
      <xsl:if test="Telefono">Tel. <xsl:value-of select="Telefono"/><xsl:text> </xsl:text></xsl:if>
      <xsl:if test="Fax">Fax <xsl:value-of select="Fax"/><xsl:text> </xsl:text></xsl:if>
      <xsl:value-of select="Email"/>
    </xsl:for-each>
  </xsl:template>

  <xsl:template match="FatturaElettronicaBody">
    <xsl:variable name="d" select="DatiGenerali/DatiGeneraliDocumento"/>
    <h2>Documento <xsl:value-of select="$d/TipoDocumento"/> n. <xsl:value-of select="$d/Numero"/> del <xsl:call-template name="data"><xsl:with-param name="v" select="$d/Data"/></xsl:call-template></h2>
    <table>
      <tr><th>Tipo documento</th><th>Divisa</th><th>Data</th><th>Numero</th><th>Importo totale</th><th>Arrotondamento</th><th>Art. 73</th></tr>
      <tr>
        <td><xsl:value-of select="$d/TipoDocumento"/></td>
        <td><xsl:value-of select="$d/Divisa"/></td>
        <td><xsl:call-template name="data"><xsl:with-param name="v" select="$d/Data"/></xsl:call-template></td>
        <td><xsl:value-of select="$d/Numero"/></td>
        <td class="n"><xsl:value-of select="$d/ImportoTotaleDocumento"/></td>
        <td class="n"><xsl:value-of select="$d/Arrotondamento"/></td>
        <td><xsl:value-of select="$d/Art73"/></td>
      </tr>
    </table>
    <xsl:for-each select="$d/Causale"><xsl:if test="position()=1">Causale: </xsl:if><xsl:value-of select="."/><xsl:text> </xsl:text></xsl:for-each>
    <xsl:for-each select="$d/DatiRitenuta"><br/>Ritenuta <xsl:value-of select="TipoRitenuta"/>: <xsl:value-of select="ImportoRitenuta"/> (aliquota <xsl:value-of select="AliquotaRitenuta"/>%, causale <xsl:value-of select="CausalePagamento"/>)</xsl:for-each>
    <xsl:for-each select="$d/DatiBollo"><br/>Bollo virtuale: <xsl:value-of select="BolloVirtuale"/><xsl:if test="ImportoBollo">, importo <xsl:value-of select="ImportoBollo"/></xsl:if></xsl:for-each>
    <xsl:for-each select="$d/DatiCassaPrevidenziale"><br/>Cassa previdenziale <xsl:value-of select="TipoCassa"/>: <xsl:value-of select="ImportoContributoCassa"/> (<xsl:value-of select="AlCassa"/>%)</xsl:for-each>
    <xsl:for-each select="$d/ScontoMaggiorazione"><br/><xsl:apply-templates select="."/></xsl:for-each>
    <xsl:for-each select="DatiGenerali/DatiOrdineAcquisto | DatiGenerali/DatiContratto | DatiGenerali/DatiConvenzione | DatiGenerali/DatiFattureCollegate">
      <br/><xsl:value-of select="local-name()"/>: <xsl:value-of select="IdDocumento"/><xsl:if test="Data"> del <xsl:call-template name="data"><xsl:with-param name="v" select="Data"/></xsl:call-template></xsl:if>
    </xsl:for-each>
    <xsl:for-each select="DatiGenerali/DatiDDT"><br/>DDT n. <xsl:value-of select="NumeroDDT"/> del <xsl:call-template name="data"><xsl:with-param name="v" select="DataDDT"/></xsl:call-template></xsl:for-each>
    <xsl:for-each select="DatiGenerali/DatiTrasporto">
      <br/>Trasporto:
      <xsl:value-of select="DatiAnagraficiVettore/Anagrafica/Denominazione"/>
      <xsl:for-each select="MezzoTrasporto | CausaleTrasporto | NumeroColli | Descrizione | PesoLordo | PesoNetto | DataOraRitiro | DataInizioTrasporto | TipoResa | DataOraConsegna">
        <xsl:text>; </xsl:text><xsl:value-of select="local-name()"/>: <xsl:value-of select="."/>
      </xsl:for-each>
      <xsl:for-each select="IndirizzoResa">; resa: <xsl:value-of select="concat(Indirizzo, ' ', NumeroCivico, ' ', CAP, ' ', Comune, ' ', Provincia, ' ', Nazione)"/></xsl:for-each>
    </xsl:for-each>
    <xsl:for-each select="DatiGenerali/FatturaPrincipale"><br/>Fattura principale n. <xsl:value-of select="NumeroFatturaPrincipale"/> del <xsl:call-template name="data"><xsl:with-param name="v" select="DataFatturaPrincipale"/></xsl:call-template></xsl:for-each>

    <h2>Dettaglio linee</h2>
    <table>
      <tr><th>Nr.</th><th>Codice</th><th>Descrizione</th><th>Quantità</th><th>U.M.</th><th>Prezzo unitario</th><th>Sconti / maggiorazioni</th><th>Prezzo totale</th><th>IVA %</th><th>Natura</th></tr>
      <xsl:for-each select="DatiBeniServizi/DettaglioLinee">
        <tr>
          <td><xsl:value-of select="NumeroLinea"/></td>
          <td><xsl:for-each select="CodiceArticolo"><xsl:value-of select="concat(CodiceTipo, ' ', CodiceValore)"/><br/></xsl:for-each></td>
          <td><xsl:value-of select="Descrizione"/><xsl:if test="TipoCessionePrestazione"> (<xsl:value-of select="TipoCessionePrestazione"/>)</xsl:if></td>
          <td class="n"><xsl:value-of select="Quantita"/></td>
          <td><xsl:value-of select="UnitaMisura"/></td>
          <td class="n"><xsl:value-of select="PrezzoUnitario"/></td>
          <td><xsl:for-each select="ScontoMaggiorazione"><xsl:apply-templates select="."/><br/></xsl:for-each></td>
          <td class="n"><xsl:value-of select="PrezzoTotale"/></td>
          <td class="n"><xsl:value-of select="AliquotaIVA"/></td>
          <td><xsl:value-of select="Natura"/></td>
        </tr>
      </xsl:for-each>
    </table>

    <h2>Riepilogo IVA</h2>
    <table>
      <tr><th>IVA %</th><th>Natura</th><th>Imponibile</th><th>Imposta</th><th>Esigibilità</th><th>Riferimento normativo</th></tr>
      <xsl:for-each select="DatiBeniServizi/DatiRiepilogo">
        <tr>
          <td class="n"><xsl:value-of select="AliquotaIVA"/></td>
          <td><xsl:value-of select="Natura"/></td>
          <td class="n"><xsl:value-of select="ImponibileImporto"/></td>
          <td class="n"><xsl:value-of select="Imposta"/></td>
          <td><xsl:value-of select="EsigibilitaIVA"/></td>
          <td><xsl:value-of select="RiferimentoNormativo"/></td>
        </tr>
      </xsl:for-each>
    </table>

    <xsl:if test="DatiPagamento">
      <h2>Pagamento</h2>
      <table>
        <tr><th>Condizioni</th><th>Modalità</th><th>Beneficiario</th><th>Scadenza</th><th>Importo</th><th>Istituto / IBAN</th></tr>
        <xsl:for-each select="DatiPagamento/DettaglioPagamento">
          <tr>
            <td><xsl:value-of select="../CondizioniPagamento"/></td>
            <td><xsl:value-of select="ModalitaPagamento"/></td>
            <td><xsl:value-of select="Beneficiario"/></td>
            <td><xsl:call-template name="data"><xsl:with-param name="v" select="DataScadenzaPagamento"/></xsl:call-template></td>
            <td class="n"><xsl:value-of select="ImportoPagamento"/></td>
            <td><xsl:value-of select="IstitutoFinanziario"/><xsl:text> </xsl:text><xsl:value-of select="IBAN"/></td>
          </tr>
        </xsl:for-each>
      </table>
    </xsl:if>

    <xsl:if test="Allegati">
      <h2>Allegati</h2>
      <xsl:for-each select="Allegati">
        <xsl:value-of select="NomeAttachment"/>
        <xsl:if test="FormatoAttachment"> (<xsl:value-of select="FormatoAttachment"/>)</xsl:if>
        <xsl:if test="DescrizioneAttachment"> - <xsl:value-of select="DescrizioneAttachment"/></xsl:if><br/>
      </xsl:for-each>
    </xsl:if>
  </xsl:template>

  <xsl:template match="ScontoMaggiorazione">
    <xsl:choose><xsl:when test="Tipo='MG'">Maggiorazione</xsl:when><xsl:otherwise>Sconto</xsl:otherwise></xsl:choose>
    <xsl:if test="Percentuale"><xsl:text> </xsl:text><xsl:value-of select="Percentuale"/>%</xsl:if>
    <xsl:if test="Importo"><xsl:text> </xsl:text><xsl:value-of select="Importo"/></xsl:if>
  </xsl:template>

  <!-- yyyy-MM-dd[Thh:mm:ss] as dd/MM/yyyy -->
  <xsl:template name="data">
    <xsl:param name="v"/>
    <xsl:if test="string-length($v) &gt;= 10">
      <xsl:value-of select="concat(substring($v, 9, 2), '/', substring($v, 6, 2), '/', substring($v, 1, 4))"/>
    </xsl:if>
  </xsl:template>

</xsl:stylesheet>
