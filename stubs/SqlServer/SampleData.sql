-- Sample host data for FatEl, as the host ERP would hold it (SQL Server dialect).
-- Company 1 Alfa Forniture Srl: invoice 1 generated (file _00001), 2 sent awaiting the outcome
-- (_00002), 3 to generate with DDT and transport rows, 4 to generate, 5 to generate without the
-- buyer's street (the validator must refuse it), 6 to generate but dated 2025 (hidden by the
-- month threshold). Company 2 Beta Servizi Spa: 7 to generate (with a VAT-exempt line), 8
-- generated (_00003), 9 sent awaiting the outcome (_00004).

-- pec_Password must hold the program's encrypted form of alfa2026 / beta2026.
INSERT INTO FAT_ELPARAM (id_ditta, Denominazione_tras, IdCodicetrasmittente, idcodfisc_tras, IdCodice_tras, IdPaese_tras, IdPaese,
  telefonotras, emailtras, faxtras, pec_ServerSMTP, pec_Porta, pec_UserName, pec_Password, pec_NomeVisualizzato,
  pec_EMailMittente, pec_emaildovesped, pec_ancheame, ftp_password) VALUES
  (1, 'Alfa Forniture Srl', '01234567890', '01234567890', '01234567890', 'IT', 'IT', '0212345678', 'amministrazione@alfa.test',
   '0212345679', '127.0.0.1', 2525, 'alfa@pec.alfa.test', '0O763X1zX3qtGwoZ9fhTWgf3Idf64Yy6cBHb+nBvUW+7azONx78hzCeQGRmKxUhH', 'Alfa Forniture Srl', 'alfa@pec.alfa.test',
   'sdi01@pec.fatturapa.it', 0, ''),
  (2, 'Beta Servizi Spa', '09876543210', '09876543210', '09876543210', 'IT', 'IT', '0819876543', 'amministrazione@beta.test',
   '0819876544', '127.0.0.1', 2525, 'beta@pec.beta.test', '0O763X1zX3qtGwoZ9fhTWrZ1XUN1ms/bnoKjfWHLQaYarQuTfyvn102B6vuf/2N2', 'Beta Servizi Spa', 'beta@pec.beta.test',
   'sdi01@pec.fatturapa.it', 0, '');

INSERT INTO FAT_EL (ditta, id, IDDocumentoOligest, annoriferimento, tipodoc, numerodoc, datadoc, oradoc, descrizdoc_causale,
  IdPaese, IdCodicetrasmittente, idcodfisc_tras, FormatoTrasmissione, telefonotrasmittente, emailtrasmittente,
  idirizzoPECdestinatario, CodiceDestinatario, Denominazione_tras, RegimeFiscale_tras, sede_tras_Indirizzo,
  sede_tras_NumeroCivico, sede_tras_CAP, sede_tras_Comune, sede_tras_Nazione, sede_tras_Provincia, Denominazione_dest,
  pivadestinatario, cfisdestinatario, sede_dest_Indirizzo, sede_dest_NumeroCivico, sede_dest_CAP, sede_dest_Comune,
  sede_dest_Nazione, sede_dest_Provincia, totale, creatoXlm, inviatoXlm, esitoXlm, nomefilexlm, dataeorainvioxlm,
  modalitadiinvio, nomedelfilezip, log_invio) VALUES
  (1, 1, 1001, '2026', 'Fattura', '1', '03/11/2026', '09:30', 'Fornitura materiale di cancelleria',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', '', 'M5UXCR1',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Gamma Costruzioni Srl', '03456789019', '03456789019', 'Via Garibaldi', '25', '10121', 'Torino', 'IT', 'TO',
   '244,00', '1', '', '', 'IT01234567890_00001.xml', '', '', '', 0x),
  (1, 2, 1002, '2026', 'Fattura', '2', '10/11/2026', '11:00', 'Fornitura arredi per ufficio',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', 'delta@pec.delta.test', '0000000',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Delta Ufficio Snc', '04567890126', '04567890126', 'Corso Italia', '8', '50123', 'Firenze', 'IT', 'FI',
   '585,60', '1', '1', '', 'IT01234567890_00002.xml', '10/11/2026 11:15', 'Trasmissione tramite PEC', 'IT01234567890_00002.xml',
   0x496e76696f207472616d697465205045432061207364693031407065632e6661747475726170612e69742064656c2066696c6520495430313233343536373839305f30303030322e786d6c),
  (1, 3, 1003, '2026', 'Fattura', '3', '20/11/2026', '15:45', 'Fornitura scaffalature con trasporto',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', '', 'KRRH6B9',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Epsilon Logistica Spa', '05678901231', '05678901231', 'Viale Europa', '120', '40127', 'Bologna', 'IT', 'BO',
   '366,00', '', '', '', '', '', '', '', 0x),
  (1, 4, 1004, '2026', 'Fattura', '4', '01/12/2026', '10:00', 'Fornitura cancelleria assortita',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', '', 'M5UXCR1',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Gamma Costruzioni Srl', '03456789019', '03456789019', 'Via Garibaldi', '25', '10121', 'Torino', 'IT', 'TO',
   '183,00', '', '', '', '', '', '', '', 0x),
  (1, 5, 1005, '2026', 'Fattura', '5', '05/12/2026', '12:00', 'Fornitura lampade da scrivania',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', 'delta@pec.delta.test', '0000000',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Delta Ufficio Snc', '04567890126', '04567890126', '', '', '50123', 'Firenze', 'IT', 'FI',
   '85,40', '', '', '', '', '', '', '', 0x),
  (1, 6, 998, '2025', 'Fattura', '45', '14/10/2025', '17:20', 'Fornitura armadio archivio',
   'IT', '01234567890', '01234567890', 'FPR12', '0212345678', 'amministrazione@alfa.test', '', 'KRRH6B9',
   'Alfa Forniture Srl', 'RF01', 'Via Roma', '10', '20121', 'Milano', 'IT', 'MI',
   'Epsilon Logistica Spa', '05678901231', '05678901231', 'Viale Europa', '120', '40127', 'Bologna', 'IT', 'BO',
   '488,00', '', '', '', '', '', '', '', 0x),
  (2, 7, 2001, '2026', 'Fattura', '1', '05/11/2026', '09:00', 'Consulenza sistemistica e formazione',
   'IT', '09876543210', '09876543210', 'FPR12', '0819876543', 'amministrazione@beta.test', 'zeta@pec.zeta.test', '0000000',
   'Beta Servizi Spa', 'RF01', 'Corso Umberto I', '45', '80138', 'Napoli', 'IT', 'NA',
   'Zeta Informatica Srl', '06789012348', '06789012348', 'Via Verdi', '3', '00184', 'Roma', 'IT', 'RM',
   '885,60', '', '', '', '', '', '', '', 0x),
  (2, 8, 2002, '2026', 'Fattura', '2', '12/11/2026', '10:30', 'Manutenzione impianto',
   'IT', '09876543210', '09876543210', 'FPR12', '0819876543', 'amministrazione@beta.test', '', 'T04ZHR3',
   'Beta Servizi Spa', 'RF01', 'Corso Umberto I', '45', '80138', 'Napoli', 'IT', 'NA',
   'Eta Consulenze Sas', '07890123453', '07890123453', 'Piazza Duomo', '1', '20122', 'Milano', 'IT', 'MI',
   '305,00', '1', '', '', 'IT09876543210_00003.xml', '', '', '', 0x),
  (2, 9, 2003, '2026', 'Fattura', '3', '19/11/2026', '16:00', 'Assistenza tecnica mensile',
   'IT', '09876543210', '09876543210', 'FPR12', '0819876543', 'amministrazione@beta.test', 'zeta@pec.zeta.test', '0000000',
   'Beta Servizi Spa', 'RF01', 'Corso Umberto I', '45', '80138', 'Napoli', 'IT', 'NA',
   'Zeta Informatica Srl', '06789012348', '06789012348', 'Via Verdi', '3', '00184', 'Roma', 'IT', 'RM',
   '219,60', '1', '1', '', 'IT09876543210_00004.xml', '19/11/2026 16:10', 'Trasmissione tramite PEC', 'IT09876543210_00004.xml',
   0x496e76696f207472616d697465205045432061207364693031407065632e6661747475726170612e69742064656c2066696c6520495430393837363534333231305f30303030342e786d6c);

INSERT INTO FAT_ELDET (ditta, id, numeroriga, Descrizione, Quantita, PrezzoUnitario, prezzoTotale, AliquotaIVA, Natura) VALUES
  (1, 1, 1, 'Risma carta A4 80 g', '20,00', '4,50', '90,00', '22,00', ''),
  (1, 1, 2, 'Toner per stampante laser', '2,00', '55,00', '110,00', '22,00', ''),
  (1, 2, 1, 'Sedia ergonomica da ufficio', '4,00', '120,00', '480,00', '22,00', ''),
  (1, 3, 1, 'Scaffale metallico a 5 ripiani', '3,00', '85,00', '255,00', '22,00', ''),
  (1, 3, 2, 'Trasporto e montaggio', '1,00', '45,00', '45,00', '22,00', ''),
  (1, 4, 1, 'Cancelleria assortita', '1,00', '150,00', '150,00', '22,00', ''),
  (1, 5, 1, 'Lampada da scrivania a LED', '2,00', '35,00', '70,00', '22,00', ''),
  (1, 6, 1, 'Armadio archivio in metallo', '1,00', '400,00', '400,00', '22,00', ''),
  (2, 7, 1, 'Consulenza sistemistica (ore)', '8,00', '60,00', '480,00', '22,00', ''),
  (2, 7, 2, 'Corso di formazione del personale', '1,00', '300,00', '300,00', '0,00', 'N4'),
  (2, 8, 1, 'Manutenzione impianto di rete', '1,00', '250,00', '250,00', '22,00', ''),
  (2, 9, 1, 'Assistenza tecnica mensile', '1,00', '180,00', '180,00', '22,00', '');

INSERT INTO FAT_ELIVA (ditta, id, aliquotaiva, Natura, imponibile, imposta, EsigibilitaIVA, percheivazero) VALUES
  (1, 1, '22,00', '', '200,00', '44,00', 'I', ''),
  (1, 2, '22,00', '', '480,00', '105,60', 'I', ''),
  (1, 3, '22,00', '', '300,00', '66,00', 'I', ''),
  (1, 4, '22,00', '', '150,00', '33,00', 'I', ''),
  (1, 5, '22,00', '', '70,00', '15,40', 'I', ''),
  (1, 6, '22,00', '', '400,00', '88,00', 'I', ''),
  (2, 7, '22,00', '', '480,00', '105,60', 'I', ''),
  (2, 7, '0,00', 'N4', '300,00', '0,00', 'I', 'Esente art. 10 DPR 633/72'),
  (2, 8, '22,00', '', '250,00', '55,00', 'I', ''),
  (2, 9, '22,00', '', '180,00', '39,60', 'I', '');

INSERT INTO FAT_ELPAG (ditta, id, CondizioniPagamento, Beneficiario, ModalitaPagamento, DataScadenzaPagamento, ImportoPagamento,
  IstitutoFinanziario, IBAN, ABI, CAB) VALUES
  (1, 1, 'TP02', 'Alfa Forniture Srl', 'MP05', '03/12/2026', 244.00, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (1, 2, 'TP02', 'Alfa Forniture Srl', 'MP05', '10/12/2026', 585.60, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (1, 3, 'TP02', 'Alfa Forniture Srl', 'MP05', '20/12/2026', 366.00, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (1, 4, 'TP02', 'Alfa Forniture Srl', 'MP05', '31/12/2026', 183.00, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (1, 5, 'TP02', 'Alfa Forniture Srl', 'MP05', '05/01/2027', 85.40, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (1, 6, 'TP02', 'Alfa Forniture Srl', 'MP05', '13/11/2025', 488.00, 'Banca Popolare di Milano', 'IT60X0542811101000000123456', '05428', '11101'),
  (2, 7, 'TP02', 'Beta Servizi Spa', 'MP05', '05/12/2026', 885.60, 'Banco di Napoli', 'IT02L1234512345123456789012', '12345', '12345'),
  (2, 8, 'TP02', 'Beta Servizi Spa', 'MP05', '12/12/2026', 305.00, 'Banco di Napoli', 'IT02L1234512345123456789012', '12345', '12345'),
  (2, 9, 'TP02', 'Beta Servizi Spa', 'MP05', '19/12/2026', 219.60, 'Banco di Napoli', 'IT02L1234512345123456789012', '12345', '12345');

INSERT INTO FAT_ELDDT (ditta, id, NumeroDDT, DataDDT) VALUES
  (1, 3, '15', '18/11/2026'),
  (1, 3, '16', '19/11/2026');

INSERT INTO FAT_ELTRA (ditta, id, Denominazione, IdCodice, IdPaese, MezzoTrasporto, CausaleTrasporto, NumeroColli, Descrizione,
  UnitaMisuraPeso, PesoLordo, PesoNetto, DataOraRitiro, DataInizioTrasporto, TipoResa, Indirizzo, NumeroCivico, CAP, Comune,
  Provincia, Nazione, DataOraConsegna) VALUES
  (1, 3, 'Trasporti Veloci Srl', '08901234560', 'IT', 'Autocarro', 'Vendita', '3', 'Scaffali imballati', 'KG', '95,50', '90,00',
   '18/11/2026 08:30', '18/11/2026', 'DAP', 'Viale Europa', '120', '40127', 'Bologna', 'BO', 'IT', '19/11/2026 14:00');

INSERT INTO FAT_ELLOG (ditta, id, id_oper, tipo_file, tipo_oper, [log], data, ora) VALUES
  (1, 1, 1, 0, 'GENERA_OK', 'Validazione completata con generazione del file IT01234567890_00001.xml', '03/11/2026', '09.40.12'),
  (1, 2, 1, 0, 'GENERA_OK', 'Validazione completata con generazione del file IT01234567890_00002.xml', '10/11/2026', '11.05.40'),
  (1, 2, 2, 0, 'INVIA_OK', 'Invio completato del file IT01234567890_00002.xml', '10/11/2026', '11.15.03'),
  (2, 8, 1, 0, 'GENERA_OK', 'Validazione completata con generazione del file IT09876543210_00003.xml', '12/11/2026', '10.41.27'),
  (2, 9, 1, 0, 'GENERA_OK', 'Validazione completata con generazione del file IT09876543210_00004.xml', '19/11/2026', '16.05.09'),
  (2, 9, 2, 0, 'INVIA_OK', 'Invio completato del file IT09876543210_00004.xml', '19/11/2026', '16.10.55');

-- The internal progressive gives the next file name: _00005. Windistri's counter holds the last one used.
UPDATE FAT_ELPARAP SET valore = '5' WHERE id = 15;
INSERT INTO parap (parap_nomeprogramma, parap_parametro) VALUES ('Prog_fael1', '4');

-- Oligest host: empty XML path, and the mail settings used by the forwarding job.
INSERT INTO Parametri_Veloci (NomeForm, ID, Parametro) VALUES
  ('Frm_ConfiguraFAEL', 7, ''),
  ('Frm_ConfiguraSMTP', 1, '127.0.0.1'),
  ('Frm_ConfiguraSMTP', 2, 'alfa@pec.alfa.test'),
  ('Frm_ConfiguraSMTP', 3, '2525'),
  ('Frm_ConfiguraSMTP', 4, 'alfa@pec.alfa.test'),
  ('Frm_ConfiguraSMTP', 5, 'alfa2026');
