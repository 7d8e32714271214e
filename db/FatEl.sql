-- FatEl: the tables it reads and writes in the host ERP's SQL Server database, and the program
-- parameters (FAT_ELPARAP) with their default values. The host ERP fills FAT_EL and its detail
-- tables, FAT_ELPARAM and Parametri_Veloci; FatEl writes FAT_ELLOG and FAT_ARCARR and updates the
-- status columns of FAT_EL. Numbers and dates held as text use the Italian format (1220,50 and
-- dd/MM/yyyy). Table parap belongs to the Windistri database (used when parameter 16 is False).

CREATE TABLE FAT_ELPARAP (id int NOT NULL PRIMARY KEY, valore nvarchar(1000) NOT NULL DEFAULT '');

CREATE TABLE FAT_ELPARAM (id_ditta int NOT NULL PRIMARY KEY,
  Denominazione_tras nvarchar(80) NOT NULL DEFAULT '', Titolo_tras nvarchar(10) NOT NULL DEFAULT '',
  Cognome_tras nvarchar(60) NOT NULL DEFAULT '', Nome_tras nvarchar(60) NOT NULL DEFAULT '',
  IdCodicetrasmittente nvarchar(28) NOT NULL DEFAULT '', idcodfisc_tras nvarchar(16) NOT NULL DEFAULT '',
  IdCodice_tras nvarchar(28) NOT NULL DEFAULT '', IdPaese_tras nchar(2) NOT NULL DEFAULT '',
  IdPaese nchar(2) NOT NULL DEFAULT '', telefonotras nchar(12) NOT NULL DEFAULT '',
  emailtras nvarchar(256) NOT NULL DEFAULT '', faxtras nchar(12) NOT NULL DEFAULT '',
  pec_ServerSMTP nvarchar(100) NOT NULL DEFAULT '', pec_Porta int NOT NULL DEFAULT 465,
  pec_UserName nvarchar(100) NOT NULL DEFAULT '', pec_Password nvarchar(200) NOT NULL DEFAULT '',
  pec_NomeVisualizzato nvarchar(100) NOT NULL DEFAULT '', pec_EMailMittente nvarchar(256) NOT NULL DEFAULT '',
  pec_emaildovesped nvarchar(256) NOT NULL DEFAULT '', pec_ancheame bit NULL,
  ftp_password nvarchar(200) NOT NULL DEFAULT '');

CREATE TABLE FAT_EL (ditta int NOT NULL, id int NOT NULL, IDDocumentoOligest int NULL,
  annoriferimento nchar(4) NOT NULL DEFAULT '', tipodoc nvarchar(40) NOT NULL DEFAULT '',
  numerodoc nvarchar(20) NOT NULL DEFAULT '', datadoc nvarchar(10) NOT NULL DEFAULT '',
  oradoc nvarchar(8) NOT NULL DEFAULT '', descrizdoc_causale nvarchar(200) NOT NULL DEFAULT '',
  AutoFatturaFE bit NOT NULL DEFAULT 0,
  IdPaese nchar(2) NOT NULL DEFAULT '', IdCodicetrasmittente nvarchar(28) NOT NULL DEFAULT '',
  idcodfisc_tras nvarchar(16) NOT NULL DEFAULT '', FormatoTrasmissione nvarchar(5) NOT NULL DEFAULT '',
  telefonotrasmittente nchar(12) NOT NULL DEFAULT '', emailtrasmittente nvarchar(256) NOT NULL DEFAULT '',
  idirizzoPECdestinatario nvarchar(256) NOT NULL DEFAULT '', CodiceDestinatario nvarchar(7) NOT NULL DEFAULT '',
  Denominazione_tras nvarchar(80) NOT NULL DEFAULT '', Titolo_tras nvarchar(10) NOT NULL DEFAULT '',
  Cognome_tras nvarchar(60) NOT NULL DEFAULT '', Nome_tras nvarchar(60) NOT NULL DEFAULT '',
  CodEORI_tras nvarchar(17) NOT NULL DEFAULT '', RegimeFiscale_tras nvarchar(4) NOT NULL DEFAULT '',
  sede_tras_Indirizzo nvarchar(60) NOT NULL DEFAULT '', sede_tras_NumeroCivico nvarchar(8) NOT NULL DEFAULT '',
  sede_tras_CAP nvarchar(5) NOT NULL DEFAULT '', sede_tras_Comune nvarchar(60) NOT NULL DEFAULT '',
  sede_tras_Nazione nvarchar(2) NOT NULL DEFAULT '', sede_tras_Provincia nvarchar(2) NOT NULL DEFAULT '',
  Denominazione_dest nvarchar(80) NOT NULL DEFAULT '', Titolo_dest nvarchar(10) NOT NULL DEFAULT '',
  Cognome_dest nvarchar(60) NOT NULL DEFAULT '', Nome_dest nvarchar(60) NOT NULL DEFAULT '',
  CodEORI_dest nvarchar(17) NOT NULL DEFAULT '', pivadestinatario nvarchar(28) NOT NULL DEFAULT '',
  cfisdestinatario nvarchar(16) NOT NULL DEFAULT '', sede_dest_Indirizzo nvarchar(60) NOT NULL DEFAULT '',
  sede_dest_NumeroCivico nvarchar(8) NOT NULL DEFAULT '', sede_dest_CAP nvarchar(5) NOT NULL DEFAULT '',
  sede_dest_Comune nvarchar(60) NOT NULL DEFAULT '', sede_dest_Nazione nvarchar(2) NOT NULL DEFAULT '',
  sede_dest_Provincia nvarchar(2) NOT NULL DEFAULT '',
  RitenutaTipo nvarchar(4) NOT NULL DEFAULT '', RitenutaImporto nvarchar(20) NOT NULL DEFAULT '0',
  RitenutaAliquota nvarchar(20) NOT NULL DEFAULT '0', RitenutaCausalePagamento nvarchar(2) NOT NULL DEFAULT '',
  NumeroDDT nvarchar(20) NOT NULL DEFAULT '', DataDDT nvarchar(10) NOT NULL DEFAULT '',
  Tipo_sconto nvarchar(2) NOT NULL DEFAULT '', Importo_sconto nvarchar(20) NOT NULL DEFAULT '',
  Percentuale_sconto nvarchar(20) NOT NULL DEFAULT '', Art73 nvarchar(2) NOT NULL DEFAULT '',
  arrotondamento nvarchar(20) NOT NULL DEFAULT '0', totale nvarchar(20) NOT NULL DEFAULT '0',
  BolloVirtuale nvarchar(2) NOT NULL DEFAULT '', ImportoBollo nvarchar(20) NOT NULL DEFAULT '',
  NomeAttachment nvarchar(60) NOT NULL DEFAULT '', AlgoritmoCompressione nvarchar(10) NOT NULL DEFAULT '',
  FormatoAttachment nvarchar(10) NOT NULL DEFAULT '', DescrizioneAttachment nvarchar(100) NOT NULL DEFAULT '',
  Attachment varbinary(max) NULL,
  creatoXlm nvarchar(1) NOT NULL DEFAULT '', inviatoXlm nvarchar(1) NOT NULL DEFAULT '',
  esitoXlm nvarchar(1) NOT NULL DEFAULT '', esitoZip nvarchar(10) NOT NULL DEFAULT '',
  percheesitoerr nvarchar(max) NOT NULL DEFAULT '', modalitadiinvio nvarchar(60) NOT NULL DEFAULT '',
  dataeorainvioxlm nvarchar(16) NOT NULL DEFAULT '', nomefilexlm nvarchar(260) NOT NULL DEFAULT '',
  nomedelfilezip nvarchar(260) NOT NULL DEFAULT '', nomefilediritorno nvarchar(260) NOT NULL DEFAULT '',
  filexlm varbinary(max) NULL, log_invio varbinary(max) NOT NULL DEFAULT 0x,
  copiaricdiritorno varbinary(max) NULL,
  PRIMARY KEY (ditta, id));

CREATE TABLE FAT_ELDET (ditta int NOT NULL, id int NOT NULL, numeroriga int NOT NULL,
  Descrizione nvarchar(1000) NOT NULL DEFAULT '', Quantita nvarchar(25) NOT NULL DEFAULT '0',
  PrezzoUnitario nvarchar(25) NOT NULL DEFAULT '0', prezzoTotale nvarchar(25) NOT NULL DEFAULT '0',
  AliquotaIVA nvarchar(10) NOT NULL DEFAULT '0', Natura nvarchar(4) NOT NULL DEFAULT '',
  TipoCessionePrestazione nvarchar(2) NOT NULL DEFAULT '', CodiceArticolo_CodiceTipo nvarchar(35) NOT NULL DEFAULT '',
  CodiceArticolo_CodiceValore nvarchar(35) NOT NULL DEFAULT '', ScontoMaggiorazioneTipo nvarchar(2) NOT NULL DEFAULT '',
  ScontoMaggiorazioneImporto nvarchar(25) NOT NULL DEFAULT '', ScontoMaggiorazionePercentuale nvarchar(10) NOT NULL DEFAULT '',
  ScontoMaggiorazioneTipo2 nvarchar(2) NOT NULL DEFAULT '', ScontoMaggiorazioneImporto2 nvarchar(25) NOT NULL DEFAULT '',
  ScontoMaggiorazionePercentuale2 nvarchar(10) NOT NULL DEFAULT '',
  PRIMARY KEY (ditta, id, numeroriga));

CREATE TABLE FAT_ELIVA (ditta int NOT NULL, id int NOT NULL, aliquotaiva nvarchar(10) NOT NULL,
  Natura nvarchar(4) NOT NULL DEFAULT '', imponibile nvarchar(25) NOT NULL DEFAULT '0',
  imposta nvarchar(25) NOT NULL DEFAULT '0', EsigibilitaIVA nvarchar(1) NOT NULL DEFAULT '',
  percheivazero nvarchar(100) NOT NULL DEFAULT '');

CREATE TABLE FAT_ELDDT (ditta int NOT NULL, id int NOT NULL, NumeroDDT nvarchar(20) NOT NULL, DataDDT nvarchar(10) NOT NULL);

CREATE TABLE FAT_ELTRA (ditta int NOT NULL, id int NOT NULL, Denominazione nvarchar(80) NOT NULL DEFAULT '',
  Titolo nvarchar(10) NOT NULL DEFAULT '', Cognome nvarchar(60) NOT NULL DEFAULT '', Nome nvarchar(60) NOT NULL DEFAULT '',
  IdCodice nvarchar(28) NOT NULL DEFAULT '', IdPaese nvarchar(2) NOT NULL DEFAULT '', CodEORI nvarchar(17) NOT NULL DEFAULT '',
  CodiceFiscale nvarchar(16) NOT NULL DEFAULT '', NumeroLicenzaGuida nvarchar(20) NOT NULL DEFAULT '',
  MezzoTrasporto nvarchar(80) NOT NULL DEFAULT '', CausaleTrasporto nvarchar(100) NOT NULL DEFAULT '',
  NumeroColli nvarchar(4) NOT NULL DEFAULT '0', Descrizione nvarchar(100) NOT NULL DEFAULT '',
  UnitaMisuraPeso nvarchar(10) NOT NULL DEFAULT '', PesoLordo nvarchar(10) NOT NULL DEFAULT '0',
  PesoNetto nvarchar(10) NOT NULL DEFAULT '0', DataOraRitiro nvarchar(19) NOT NULL DEFAULT '',
  DataInizioTrasporto nvarchar(10) NOT NULL DEFAULT '', TipoResa nvarchar(3) NOT NULL DEFAULT '',
  Indirizzo nvarchar(60) NOT NULL DEFAULT '', NumeroCivico nvarchar(8) NOT NULL DEFAULT '', CAP nvarchar(5) NOT NULL DEFAULT '',
  Comune nvarchar(60) NOT NULL DEFAULT '', Provincia nvarchar(2) NOT NULL DEFAULT '', Nazione nvarchar(2) NOT NULL DEFAULT '',
  DataOraConsegna nvarchar(19) NOT NULL DEFAULT '', NumeroFatturaPrincipale nvarchar(20) NOT NULL DEFAULT '',
  DataFatturaPrincipale nvarchar(10) NOT NULL DEFAULT '');

CREATE TABLE FAT_ELPAG (ditta int NOT NULL, id int NOT NULL, CondizioniPagamento nvarchar(4) NOT NULL DEFAULT '',
  Beneficiario nvarchar(200) NOT NULL DEFAULT '', ModalitaPagamento nvarchar(4) NOT NULL DEFAULT '',
  DataRiferimentoTerminiPagamento nvarchar(10) NOT NULL DEFAULT '', GiorniTerminiPagamento int NULL,
  DataScadenzaPagamento nvarchar(10) NOT NULL, ImportoPagamento decimal(15,2) NOT NULL,
  CodUfficioPostale nvarchar(20) NOT NULL DEFAULT '', CognomeQuietanzante nvarchar(60) NOT NULL DEFAULT '',
  NomeQuietanzante nvarchar(60) NOT NULL DEFAULT '', CFQuietanzante nvarchar(16) NOT NULL DEFAULT '',
  TitoloQuietanzante nvarchar(10) NOT NULL DEFAULT '', IstitutoFinanziario nvarchar(80) NOT NULL DEFAULT '',
  IBAN nvarchar(34) NOT NULL DEFAULT '', ABI nvarchar(5) NOT NULL DEFAULT '', CAB nvarchar(5) NOT NULL DEFAULT '',
  BIC nvarchar(11) NOT NULL DEFAULT '', ScontoPagamentoAnticipato nvarchar(15) NOT NULL DEFAULT '',
  DataLimitePagamentoAnticipato nvarchar(10) NOT NULL DEFAULT '', PenalitaPagamentiRitardati nvarchar(15) NOT NULL DEFAULT '',
  DataDecorrenzaPenale nvarchar(10) NOT NULL DEFAULT '', CodicePagamento nvarchar(60) NOT NULL DEFAULT '');

-- tipo_file 0 = sent, 1 = received. No key: FatEl numbers id_oper itself.
CREATE TABLE FAT_ELLOG (ditta int NOT NULL, id int NOT NULL, id_oper int NOT NULL, tipo_file int NOT NULL,
  tipo_oper nvarchar(30) NOT NULL DEFAULT '', [log] nvarchar(max) NOT NULL DEFAULT '',
  data nvarchar(10) NOT NULL DEFAULT '', ora nvarchar(8) NOT NULL DEFAULT '');

CREATE TABLE FAT_ARCARR (id int IDENTITY(1,1) NOT NULL PRIMARY KEY, ditta int NOT NULL,
  mittente nvarchar(200) NOT NULL DEFAULT '', tipo nvarchar(4) NOT NULL DEFAULT '', data nvarchar(10) NOT NULL DEFAULT '',
  numero nvarchar(20) NOT NULL DEFAULT '', filexml varbinary(max) NULL, archiviata bit NOT NULL DEFAULT 0,
  errore nvarchar(max) NOT NULL DEFAULT '', nomefilexlm nvarchar(260) NOT NULL DEFAULT '',
  allegato nvarchar(260) NOT NULL DEFAULT '', indirizzo nvarchar(200) NOT NULL DEFAULT '',
  partitaiva nvarchar(28) NOT NULL DEFAULT '', codicefiscale nvarchar(16) NOT NULL DEFAULT '');

CREATE TABLE Parametri_Veloci (NomeForm nvarchar(50) NOT NULL, ID int NOT NULL, Parametro nvarchar(255) NOT NULL DEFAULT '',
  PRIMARY KEY (NomeForm, ID));

CREATE TABLE parap (parap_nomeprogramma nvarchar(30) NOT NULL PRIMARY KEY, parap_parametro nvarchar(255) NOT NULL DEFAULT '0');

-- Program parameters. Booleans are exactly True/False; 10 and 36 are integers.
INSERT INTO FAT_ELPARAP (id, valore) VALUES
  (0, 'False'),       -- open the settings at start
  (1, 'False'),       -- confirm leaving a page
  (2, 'False'),       -- confirm closing the program
  (3, 'False'),       -- custom mail configuration (30-35, 20, 21, 27) instead of FAT_ELPARAM's
  (5, ''),            -- folder of sent XML ('' = Archivio_Invio beside the program)
  (6, ''),            -- folder of received files ('' = Archivio_Ricezione)
  (7, '30'),          -- days of logs kept (command line)
  (8, '30'),          -- days of logs kept
  (9, '6'),           -- months shown in the grids
  (10, '0'),          -- channel: 0 PEC, 1 SFTP, 2 save XML only
  (11, 'False'),      -- generate only
  (12, 'False'),      -- zip each XML
  (13, 'False'),      -- one zip for all
  (14, 'False'),      -- mail settings verified
  (15, '1'),          -- progressive of the next XML file name (base 36)
  (16, 'True'),       -- internal progressive (False: Windistri's parap)
  (17, ''),           -- Windistri connection string
  (18, 'False'),      -- Windistri connection tested
  (19, 'True'),       -- year subfolders
  (20, ''),           -- display name
  (21, 'False'),      -- copy to the sender
  (25, ''),           -- sender filter for received mail
  (26, '*'),          -- extensions of received attachments
  (27, 'sdi01@pec.fatturapa.it'), -- recipient (the SdI)
  (30, '127.0.0.1'),  -- SMTP host
  (31, '2525'),       -- SMTP port
  (32, ''),           -- sender address
  (33, 'False'),      -- SSL
  (34, ''),           -- account
  (35, ''),           -- password (encrypted)
  (36, '0'),          -- receive protocol: 0 POP3, 1 IMAP
  (37, '127.0.0.1'),  -- receive host
  (38, '1110'),       -- receive port
  (39, '');           -- last IMAP UID
