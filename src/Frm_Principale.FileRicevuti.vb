Imports System.Data.SqlClient
Imports System.IO, IO = System.IO
Imports System.Xml
Imports Ionic.Zip
Imports MimeKit

Partial Public Class Frm_Principale
    Inherits Form

    ''' <summary>
    ''' Brings each received file into the receiving folder and records it in the database.
    ''' LeggiFattureXML produces the working file name, and the number of underscore-separated parts
    ''' in that name picks the branch. Two parts means an invoice: rows go into FAT_ARCARR and the
    ''' files move into a year subfolder. Four parts means either a metadata file (MT) or a
    ''' notification about a sent invoice, which updates FAT_EL and is moved to the sent folder. Any
    ''' exception is logged and stops the files that remain, and Codice is returned on both paths.
    ''' </summary>
    Private Function CaricaFileRicevuti(Files As List(Of AttacchedFile), Optional Manuale As Boolean = False) As Integer
        ' Destination root for notification files that match a sent invoice; their year subfolder
        ' sits under this path.
        Dim Percorso As String = SetPercorso(Me.TxtPathSentXML.Text, Cartella.Spedizione)
        ' File names are appended to this string directly, and it is compared with a directory
        ' name plus a trailing backslash, so it is used as a folder path that ends in a separator.
        Dim PercorsoRicezione As String = SetPercorso(Me.TxtPathReceivedFiles.Text, Cartella.Ricezione) '17/07
        ' Viste proprie sulle stesse tabelle: l'ordinamento per nome file non tocca quello di HeaderFE e DocumentiFE
        Dim myDV As DataView = If(HeaderFE Is Nothing, Nothing, New DataView(HeaderFE.Table))
        Dim myDVDettaglio As DataView = If(DocumentiFE Is Nothing, Nothing, New DataView(DocumentiFE.Table))
        ' LeggiFattureXML returns the name of the file it leaves in the receiving folder, or an
        ' empty string; an empty result makes the file skip every database step.
        Dim xmlParse As New Classe_FatturaXML
        Dim SQL As String = ""
        ' A single parameter object is reused for every query in the batch; whenever a statement
        ' is run, @File carries the raw bytes of the current file.
        Dim Par As New Classe_SQL.Parametro
        ' Carries the name of an MT metadata file from its own iteration to the next two-part
        ' invoice iteration, which moves it into that invoice's year folder. The metadata file
        ' must therefore come before its invoice in Files.
        Dim cFileXlmScaricato As String = ""
        Dim Codice As Integer = 0

        Try
            If HeaderFE IsNot Nothing Then
                ' DataView.Find searches the Sort column, so the views must be sorted by
                ' nomefilexlm. The filter is cleared so that Find looks at every row of the table.
                myDV.RowFilter = ""
                myDV.Sort = "nomefilexlm ASC"
            End If

            If DocumentiFE IsNot Nothing Then
                myDVDettaglio.RowFilter = ""
                myDVDettaglio.Sort = "nomefilexlm ASC"
            End If

            ' Files are handled strictly in list order, because state set for one file
            ' (cFileXlmScaricato, year folders) is read while handling a later one.
            For IndFile As Integer = 0 To Files.Count - 1
                Dim FileName = Files(IndFile).File
                ' The part count drives the Select Case below. For example, "A_B.xml" splits into
                ' 2 parts, and "A_B_MT_001.xml" splits into 4 parts with "MT" at index 2.
                Dim arFileName() As String = FileName.Split("_")
                Dim NomeFileMetadato = FileName
                Dim Dati As Byte() = Nothing
                ' Only a lowercase comparison with "p7m" is done on this value, so the signed and
                ' unsigned branches depend on how CheckEstensioni reports the extension.
                Dim Estensione As String = CheckEstensioni(FileName)
                Dim SaltaElaborazione As Boolean = False
                ' The search covers every subfolder, so a copy already moved into a year folder is
                ' still found. The result is the first full path, or Nothing. Later code uses it
                ' both as a flag and as an alternative source for Xml.Load.
                Dim tmpP7M = IO.Directory.GetFiles(PercorsoRicezione, FileName, SearchOption.AllDirectories).FirstOrDefault()
                ' Defaults to the current year for folder creation. It is replaced by the invoice
                ' date year or by annoriferimento before files are moved.
                Dim Anno = Now.Year
                NewLOG(Me.LsvLOGS, New LogEventArgs("Controllo del file """ & FileName & """ ..."))
                ' This branch handles a file that is not yet on disk. Year subfolders are created
                ' in both roots only when ChkNoSottocartelle is unchecked.
                If Not Files(IndFile).FileExists Then
                    If Not ChkNoSottocartelle.Checked AndAlso Not Directory.Exists(Percorso & Anno.ToString) Then Directory.CreateDirectory(Percorso & Anno.ToString)
                    If Not ChkNoSottocartelle.Checked AndAlso Not Directory.Exists(PercorsoRicezione & Anno.ToString) Then Directory.CreateDirectory(PercorsoRicezione & Anno.ToString)
                    ' The file is taken in when any one of these holds: a non-p7m copy exists on
                    ' disk with a length different from the attachment stream; a p7m with this
                    ' name already sits in the receiving root; the name is missing from the
                    ' HeaderFE view; or it is missing from the DocumentiFE view. In every other
                    ' case, including both tables being Nothing with no size mismatch, the file is
                    ' reported as already existing and skipped.
                    If (tmpP7M IsNot Nothing AndAlso Estensione.ToLower() <> "p7m" AndAlso Files(IndFile).FileInfo.Length <> Files(IndFile).Attachment.ContentStream.Length) OrElse (File.Exists(PercorsoRicezione & FileName) AndAlso Estensione.ToLower = "p7m") OrElse (HeaderFE IsNot Nothing AndAlso myDV.Find(FileName) < 0) OrElse (DocumentiFE IsNot Nothing AndAlso myDVDettaglio.Find(FileName) < 0) Then 'regola il problema del riallineamento del file trasmesso dal commercialista di file già ricevuti dalla piattaforma 3.0 e spostati
                        'Trasferisco tutti i file nella cartella definitiva
                        If Files(IndFile).FileInfo.Length > 0 AndAlso Estensione.ToLower <> "p7m" AndAlso Files(IndFile).FileInfo(0).Length <> Files(IndFile).Attachment.ContentStream.Length Then IO.File.Delete(PercorsoRicezione & FileName)
                        ' The attachment is passed as well as the folder, and the returned name
                        ' replaces the split so the part count follows the produced file.
                        NomeFileMetadato = xmlParse.LeggiFattureXML(PercorsoRicezione, Files(IndFile).Attachment)
                        If NomeFileMetadato <> "" Then arFileName = NomeFileMetadato.Split("_")
                    Else
                        EditLOG(Me.LsvLOGS, New LogEventArgs(" saltato perché file già esistente!"))
                        Debug.LOG("Il file """ & FileName & """ esiste già!")
                        ' A skipped file goes through no database step and no move.
                        SaltaElaborazione = True
                    End If
                Else
                    ' This branch handles a file already on disk at FileInfo(0), which is moved
                    ' into the receiving root under its own name, replacing any file there.
                    If Estensione.ToLower = "p7m" Then
                        Dim NomeFileOriginale As String = Files(IndFile).FileInfo(0).FullName.Trim()
                        ' GetFullPath normalizes both sides. The move happens only when the file
                        ' sits outside the receiving root itself, for example in a year subfolder.
                        If Path.GetFullPath(PercorsoRicezione) <> Path.GetFullPath(Files(IndFile).FileInfo(0).DirectoryName & "\") Then
                            If IO.File.Exists(PercorsoRicezione & NomeFileMetadato) Then IO.File.Delete(PercorsoRicezione & NomeFileMetadato)
                            IO.File.Move(Files(IndFile).FileInfo(0).FullName, PercorsoRicezione & NomeFileMetadato)
                            ' Strips the last extension to reach the unsigned sibling next to the
                            ' original, e.g. "X.xml.p7m" becomes "X.xml".
                            If IO.File.Exists(NomeFileOriginale.Substring(0, NomeFileOriginale.LastIndexOf("."))) Then
                                ' The sibling's creation time is captured before deletion, so the
                                ' file regenerated from the attachment keeps the original
                                ' creation, write and access times.
                                Dim dataCreazioneFile As DateTime = File.GetCreationTimeUtc(NomeFileOriginale.Substring(0, NomeFileOriginale.LastIndexOf(".")))
                                IO.File.Delete(NomeFileOriginale.Substring(0, NomeFileOriginale.LastIndexOf(".")))
                                NomeFileMetadato = xmlParse.LeggiFattureXML(PercorsoRicezione, Files(IndFile).Attachment)
                                File.SetCreationTimeUtc(PercorsoRicezione & NomeFileMetadato, dataCreazioneFile)
                                File.SetLastWriteTimeUtc(PercorsoRicezione & NomeFileMetadato, dataCreazioneFile)
                                File.SetLastAccessTimeUtc(PercorsoRicezione & NomeFileMetadato, dataCreazioneFile)
                            Else
                                NomeFileMetadato = xmlParse.LeggiFattureXML(PercorsoRicezione, Files(IndFile).Attachment)
                            End If
                            If NomeFileMetadato <> "" Then arFileName = NomeFileMetadato.Split("_")
                            ' Clearing tmpP7M makes the later loads and reads use the file in the
                            ' receiving root instead of the searched path.
                            tmpP7M = Nothing
                        End If
                        ' This covers the case where the p7m already sat in the receiving root but
                        ' its unsigned sibling is missing; the sibling is rebuilt from the
                        ' attachment.
                        If tmpP7M IsNot Nothing AndAlso Not IO.File.Exists(NomeFileOriginale.Substring(0, NomeFileOriginale.LastIndexOf("."))) Then
                            NomeFileMetadato = xmlParse.LeggiFattureXML(PercorsoRicezione, Files(IndFile).Attachment)
                            If NomeFileMetadato <> "" Then arFileName = NomeFileMetadato.Split("_")
                            tmpP7M = Nothing
                        End If
                        ' The lowercase path minus ".p7m" points at the unsigned sibling. Xml.Load
                        ' uses it only if no "p7m" remains in the string.
                        If tmpP7M IsNot Nothing Then tmpP7M = tmpP7M.ToLowerInvariant().Replace(".p7m", "")
                        ' This replace is case-sensitive, so "X.xml.p7m" becomes "X.xml" but
                        ' "X.xml.P7M" is left as is. When the name changes, FileName differs from
                        ' NomeFileMetadato and the signed original is moved separately later.
                        NomeFileMetadato = NomeFileMetadato.Replace(".p7m", "")
                    Else
                        ' A non-signed file found outside the receiving root is moved in,
                        ' overwriting any file there with the same name.
                        If Path.GetFullPath(PercorsoRicezione) <> Path.GetFullPath(Files(IndFile).FileInfo(0).DirectoryName & "\") Then
                            If IO.File.Exists(PercorsoRicezione & NomeFileMetadato) Then IO.File.Delete(PercorsoRicezione & NomeFileMetadato)
                            IO.File.Move(Files(IndFile).FileInfo(0).FullName, PercorsoRicezione & NomeFileMetadato)
                            tmpP7M = Nothing
                        End If
                    End If
                End If

                If NomeFileMetadato <> "" And Not SaltaElaborazione Then
                    ' Part counts other than 2 and 4 leave the file in the receiving root with no
                    ' database change.
                    Select Case arFileName.Count

                        Case 2
                            ' Quotes are doubled for the SQL literal. A value of 0 is treated as
                            ' "no archived row yet", and only then are inserts done.
                            Dim idNotifica As Long = Val(ConnDB.EseguiQuerySingoloRisultato("SELECT id FROM FAT_ARCARR WHERE nomefilexlm = '" & NomeFileMetadato.Replace("'", "''") & "'", Nothing, Nothing))

                            'Inserisco nella tabella
                            Dim Xml As New XmlDocument
                            Dim tmpFattErr As String = ""

                            If idNotifica = 0 Then
                                EditLOG(Me.LsvLOGS, New LogEventArgs(" presenti dati di fatturazione"))
                                Debug.LOG("Il file """ & NomeFileMetadato & """ è nuovo e contiene fatture")
                            Else
                                EditLOG(Me.LsvLOGS, New LogEventArgs(" saltato perché il documento è già esistente"))
                                Debug.LOG("Il record relativo al file """ & NomeFileMetadato & """ è già presente nel database con ID = " & idNotifica.ToString)
                            End If

                            ' The bytes always come from the receiving root copy, even when the
                            ' XML is loaded from the unsigned sibling path.
                            Dati = IO.File.ReadAllBytes(PercorsoRicezione & NomeFileMetadato)

                            ' Loads the receiving root file when tmpP7M is Nothing or still
                            ' contains "p7m". Otherwise it loads the stripped path, e.g. a
                            ' lowercase "...\x.xml.p7m" becomes "...\x.xml".
                            Xml.Load(If(tmpP7M Is Nothing OrElse tmpP7M.IndexOf("p7m") >= 0, PercorsoRicezione & NomeFileMetadato, tmpP7M))
                            Dim DatiAzienda As Collections.Hashtable
                            Dim PARTITAIVA As String = ""
                            Dim CODICEFISCALE As String = ""
                            Dim NewData As DateTime
                            ' Every company in the combo is checked against the same XML. When
                            ' idNotifica is 0, each company gets its own rows, marked with an
                            ' error text if its identifiers do not match.
                            For I As Integer = 0 To Me.CboAzienda.Items.Count - 1
                                ' DatiAziende is keyed by "ID" followed by the item's Value, and
                                ' each entry is a Hashtable of that company's fiscal fields.
                                DatiAzienda = CType(DatiAziende("ID" & Me.CboAzienda.Items.Item(I).Value.ToString), Collections.Hashtable)
                                tmpFattErr = ""

                                ' PARTITAIVA receives the IdPaese text of the
                                ' CessionarioCommittente, and CODICEFISCALE its IdCodice. The
                                ' CodiceFiscale node is the fallback only when IdCodice is absent
                                ' or empty.
                                If Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdPaese") IsNot Nothing Then PARTITAIVA = Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdPaese").InnerText.Trim
                                If Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice") IsNot Nothing Then CODICEFISCALE = Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice").InnerText.Trim
                                If CODICEFISCALE = "" AndAlso Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/CodiceFiscale") IsNot Nothing Then CODICEFISCALE = Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/CodiceFiscale").InnerText.Trim

                                ' In manual loading the company check passes on any of three
                                ' tests: IdPaese plus IdCodice matching the company,
                                ' idcodfisc_tras matching, or the XML's own IdPaese/IdCodice or
                                ' CodiceFiscale nodes being equal to the values just read from
                                ' them.
                                If Manuale Then
                                    If Not ((DatiAzienda("IdPaese").Trim = PARTITAIVA And DatiAzienda("IdCodice_tras").Trim = CODICEFISCALE) OrElse DatiAzienda("idcodfisc_tras").Trim = CODICEFISCALE OrElse (Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdPaese")?.InnerText.Trim() = PARTITAIVA And Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice")?.InnerText.Trim() = CODICEFISCALE OrElse Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/CodiceFiscale")?.InnerText.Trim() = CODICEFISCALE)) Then
                                        ' A 16-character CODICEFISCALE selects the codice fiscale
                                        ' message; any other length selects the partita IVA
                                        ' message, e.g. 11 characters. The row is still inserted,
                                        ' with this text in the errore column.
                                        tmpFattErr = "Errore nei dati indicati nella fattura; " & If(CODICEFISCALE.Length = 16, "il codice fiscale è errato", "la partita IVA è errata")
                                        NewLOG(Me.LsvLOGS, New LogEventArgs("Il file """ & NomeFileMetadato & """ è stato salvato ed evidenziato perché vi sono informazioni (Partita IVA o Codice Fiscale) non corrette"))
                                        Debug.LOG("Il file """ & NomeFileMetadato & """ non contiene fatture per la ditta " & DatiAzienda("Denominazione_tras").Trim & "; verificare il contenuto del file XML ricevuto perché vi sono informazioni (Partita IVA o Codice Fiscale) non corrette!")
                                    End If
                                ElseIf Not ((DatiAzienda("IdPaese").Trim = PARTITAIVA And DatiAzienda("IdCodice_tras").Trim = CODICEFISCALE) OrElse DatiAzienda("idcodfisc_tras").Trim = CODICEFISCALE) Then
                                    tmpFattErr = "Errore nei dati indicati nella fattura; " & If(CODICEFISCALE.Length = 16, "il codice fiscale è errato", "la partita IVA è errata")
                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Il file """ & NomeFileMetadato & """ è stato salvato ed evidenziato perché vi sono informazioni (Partita IVA o Codice Fiscale) non corrette"))
                                    Debug.LOG("Il file """ & NomeFileMetadato & """ non contiene fatture per la ditta " & DatiAzienda("Denominazione_tras").Trim & "; verificare il contenuto del file XML ricevuto perché vi sono informazioni (Partita IVA o Codice Fiscale) non corrette!")
                                End If

                                ' Reset for each company because Par is shared with other
                                ' statements; the value is the same file bytes each time.
                                Par.Name = "@File"
                                Par.Value = Dati '17/07

                                'Start loop on FatturaElettronicaBody node
                                For Each FatturaNode As XmlNode In Xml.SelectNodes("//FatturaElettronicaBody")
                                    Dim Denominazione As String = ""
                                    Dim Allegato As String = ""
                                    Dim Indirizzo As String = ""
                                    Dim Data As String = ""
                                    Dim DocumentoTipo As String = ""
                                    Dim DocumentoNumero As String = ""
                                    Dim IdCodice As String = ""
                                    Dim CodiceFiscaleCedente As String = ""

                                    If Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/Anagrafica/Denominazione") IsNot Nothing Then Xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/Anagrafica/Denominazione").InnerText.Trim.Replace("'", "''")
                                    ' When the supplier has no Denominazione, the name is built as
                                    ' Cognome followed by a space and Nome. Either part may be
                                    ' missing and becomes empty, and quotes are doubled for the
                                    ' SQL literal.
                                    If Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Denominazione") Is Nothing Then
                                        Denominazione = IIf(Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Cognome") Is Nothing, "", Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Cognome").InnerText.Trim.Replace("'", "''"))
                                        Denominazione = Denominazione & IIf(Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Nome") Is Nothing, "", " " & Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Nome").InnerText.Trim.Replace("'", "''"))
                                    Else
                                        Denominazione = Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/Anagrafica/Denominazione").InnerText.Trim.Replace("'", "''")
                                    End If

                                    ' Quotes are doubled here because Indirizzo is placed into the
                                    ' INSERT without a further Replace.
                                    If Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/Sede/Indirizzo") IsNot Nothing Then Indirizzo = Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/Sede/Indirizzo").InnerText.Trim.Replace("'", "''")
                                    ' The date is reformatted with ToShortDateString, which
                                    ' follows the current culture. If a body has no Data, the year
                                    ' conversion below throws and the catch stops the batch.
                                    If FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/Data") IsNot Nothing Then Data = Convert.ToDateTime(FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/Data").InnerText.Trim()).ToShortDateString
                                    If FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/TipoDocumento") IsNot Nothing Then DocumentoTipo = FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/TipoDocumento").InnerText.Trim
                                    If FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/Numero") IsNot Nothing Then DocumentoNumero = FatturaNode.SelectSingleNode("DatiGenerali/DatiGeneraliDocumento/Numero").InnerText.Trim
                                    If Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdCodice") IsNot Nothing Then IdCodice = Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdCodice").InnerText.Trim
                                    If Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/CodiceFiscale") IsNot Nothing Then CodiceFiscaleCedente = Xml.SelectSingleNode("//FatturaElettronicaHeader/CedentePrestatore/DatiAnagrafici/CodiceFiscale").InnerText.Trim

                                    ' An Allegati node without NomeAttachment yields
                                    ' "Documento.pdf". With no Allegati node, Allegato stays
                                    ' empty.
                                    If FatturaNode.SelectSingleNode("Allegati") IsNot Nothing Then
                                        Allegato = "Documento.pdf"
                                        If FatturaNode.SelectSingleNode("Allegati/NomeAttachment") IsNot Nothing Then Allegato = FatturaNode.SelectSingleNode("Allegati/NomeAttachment").InnerText.Trim
                                    End If
                                    ' After the loops, Anno holds the year of the last body
                                    ' processed, and that year selects the folder the files move
                                    ' into.
                                    Anno = Convert.ToDateTime(Data).Year

                                    ' idNotifica does not change inside the loops, so a new file
                                    ' inserts one row per company per body. For example, 2
                                    ' companies and 3 bodies give 6 rows.
                                    If idNotifica = 0 Then
                                        ' The file bytes go in through the @File parameter. The
                                        ' text values are spliced in as literals with quotes
                                        ' doubled. A failed insert is only logged and the loops
                                        ' continue.
                                        SQL = "INSERT INTO FAT_ARCARR(ditta, mittente, tipo, data, numero, filexml, archiviata, errore, nomefilexlm, allegato, indirizzo, partitaiva, codicefiscale) VALUES(" & Me.CboAzienda.Items.Item(I).Value & ", '" & Denominazione & "', '" & DocumentoTipo.Replace("'", "''") & "', '" & Data & "', '" & DocumentoNumero.Replace("'", "''") & "', " & "@File" & ", 0, '" & tmpFattErr & "', '" & NomeFileMetadato.Replace("'", "''") & "', '" & Allegato.Replace("'", "''") & "', '" & Indirizzo & "', '" & IdCodice.Replace("'", "''") & "', '" & CodiceFiscaleCedente.Replace("'", "''") & "')"
                                        Debug.LOG("Salvataggio del file """ & NomeFileMetadato & """ nel database")
                                        If Not ConnDB.EseguiQuerySenzaRisultato(SQL, Nothing, Par, Nothing) Then
                                            Debug.LOG("ERRORE CaricareFileRicevuti -Errore nella query : " & SQL)
                                        End If
                                    End If
                                Next
                            Next
                            Xml = Nothing

                            ' Re-read after inserting, so the moves below can replace existing
                            ' year-folder copies and restore their timestamps.
                            If idNotifica = 0 Then idNotifica = Val(ConnDB.EseguiQuerySingoloRisultato("SELECT id FROM FAT_ARCARR WHERE nomefilexlm = '" & NomeFileMetadato.Replace("'", "''") & "'", Nothing, Nothing))

                            ' Handles an MT metadata file left by an earlier iteration, placing it
                            ' in the year folder of the invoice it precedes.
                            If cFileXlmScaricato <> "" Then
                                ' Takes the creation time of any copy already in the year folder
                                ' before it is replaced. For a missing file .NET returns a fixed
                                ' early default, which fails the cutoff check below, so no
                                ' timestamps are set.
                                NewData = File.GetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato)
                                If IO.File.Exists(PercorsoRicezione & cFileXlmScaricato) Then
                                    ' The existing destination is deleted only when a database row
                                    ' exists. If it exists while idNotifica is 0, File.Move throws
                                    ' and the catch ends the batch.
                                    If (idNotifica > 0 And IO.File.Exists(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato)) Then IO.File.Delete(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato)
                                    'spostarmilo nella cartella dell'anno corrispondente al documento, evitando di archivarlo!
                                    IO.File.Move(PercorsoRicezione & cFileXlmScaricato, PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato)
                                End If

                                ' Copies the replaced file's times onto the moved file only when a
                                ' row exists and the captured time is later than the fixed cutoff.
                                If idNotifica > 0 AndAlso DateDiff(DateInterval.Month, Convert.ToDateTime("01/01/1980"), NewData) > 0 Then
                                    File.SetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato, NewData)
                                    File.SetLastWriteTimeUtc(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato, NewData)
                                    File.SetLastAccessTimeUtc(PercorsoRicezione & Anno.ToString & "\" & cFileXlmScaricato, NewData)
                                End If
                                ' Cleared so the next invoice does not move the same metadata file
                                ' again.
                                cFileXlmScaricato = ""
                            End If
                            ' The names differ when ".p7m" was stripped or LeggiFattureXML
                            ' returned another name. The signed original is then moved into the
                            ' same year folder too.
                            If FileName <> NomeFileMetadato Then
                                'Rename del file originale (p7m)
                                NewData = File.GetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & FileName)
                                If IO.File.Exists(PercorsoRicezione & FileName) Then
                                    If (idNotifica > 0 And IO.File.Exists(PercorsoRicezione & Anno.ToString & "\" & FileName)) Then IO.File.Delete(PercorsoRicezione & Anno.ToString & "\" & FileName)
                                    'spostarmilo nella cartella dell'anno corrispondente al documento, evitando di archivarlo!
                                    IO.File.Move(PercorsoRicezione & FileName, PercorsoRicezione & Anno.ToString & "\" & FileName)
                                End If
                                If idNotifica > 0 AndAlso DateDiff(DateInterval.Month, Convert.ToDateTime("01/01/1980"), NewData) > 0 Then
                                    File.SetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & FileName, NewData)
                                    File.SetLastWriteTimeUtc(PercorsoRicezione & Anno.ToString & "\" & FileName, NewData)
                                    File.SetLastAccessTimeUtc(PercorsoRicezione & Anno.ToString & "\" & FileName, NewData)
                                End If
                            End If
                            'Rename del file metadato
                            NewData = File.GetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato)
                            ' The working file itself moves last, following the same
                            ' replace-and-restore-times rules as the files above.
                            If IO.File.Exists(PercorsoRicezione & NomeFileMetadato) Then
                                If idNotifica > 0 And IO.File.Exists(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato) Then IO.File.Delete(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato)
                                'spostarmilo nella cartella dell'anno corrispondente al documento, evitando di archivarlo!
                                IO.File.Move(PercorsoRicezione & NomeFileMetadato, PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato)
                            End If
                            ' With no row, or no earlier time worth keeping, the timestamps from
                            ' the move stay as they are and the next file starts.
                            If idNotifica <= 0 OrElse DateDiff(DateInterval.Month, Convert.ToDateTime("01/01/1980"), NewData) <= 0 Then Continue For
                            File.SetCreationTimeUtc(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato, NewData)
                            File.SetLastWriteTimeUtc(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato, NewData)
                            File.SetLastAccessTimeUtc(PercorsoRicezione & Anno.ToString & "\" & NomeFileMetadato, NewData)
                            Continue For

                        ' Four-part names are either metadata ("MT" at index 2) or notifications
                        ' whose code sits at index 2.
                        Case 4   'File originale (fateltest_Xx01000000gore.p7m.pdf) e metadato (fateltest_Xx01000000gore.pdf_MT)
                            ' The bytes come from the searched path when one was kept, otherwise
                            ' from the receiving root copy.
                            If tmpP7M IsNot Nothing Then
                                Dati = IO.File.ReadAllBytes(tmpP7M)
                            End If

                            If tmpP7M Is Nothing Then
                                Dati = IO.File.ReadAllBytes(PercorsoRicezione & NomeFileMetadato)
                            End If

                            ' Metadata is not written to the database here. Its name is kept only
                            ' so the following two-part invoice iteration can move it.
                            If arFileName(2) = "MT" Then  'Il file originale risulta essere il metadato
                                Dim Xml As New XmlDocument
                                Dim pdfOriginale As String = ""

                                cFileXlmScaricato = NomeFileMetadato

                                Xml.Load(If(tmpP7M Is Nothing, PercorsoRicezione & NomeFileMetadato, tmpP7M))

                                EditLOG(Me.LsvLOGS, New LogEventArgs(" file metadati"))

                                ' NomeFile inside the metadata names the invoice file that
                                ' follows; it is logged only.
                                If Xml.SelectSingleNode("//NomeFile") IsNot Nothing Then
                                    pdfOriginale = Xml.SelectSingleNode("//NomeFile").InnerText.Trim
                                    EditLOG(Me.LsvLOGS, New LogEventArgs("; segue fattura " & pdfOriginale))
                                    Debug.LOG("Ricezione del file metadati """ & NomeFileMetadato & """; il file fattura fornitore è """ & pdfOriginale & """")
                                End If
                                Xml = Nothing

                            Else  'Il file metadato è notifiche di scarto o in "ric" ricevuta e consegna
                                ' Notifications are matched only against the company currently
                                ' selected, unlike the invoice branch, which loops over every
                                ' company.
                                Dim Ditta As Integer = CboAzienda.SelectedItem.Value
                                ' Rebuilds the sent invoice name from the first two parts, e.g.
                                ' "A_B_RC_001.xml" gives "A_B.xml". That name is then looked up in
                                ' the sorted HeaderFE view.
                                Dim nomeFileFatturaPA As String = arFileName(0) & "_" & arFileName(1) & ".xml"
                                Dim infoEsito As String = ""

                                EditLOG(Me.LsvLOGS, New LogEventArgs(" esito " & arFileName(2)))
                                Debug.LOG("Ricezione del file di esito """ & NomeFileMetadato & """ per la fattura " & nomeFileFatturaPA & ": esito """ & arFileName(2) & """")

                                'recupera l'id della fatture se presente

                                If myDV IsNot Nothing Then
                                    Dim pos As Integer

                                    pos = myDV.Find(nomeFileFatturaPA)
                                    If pos >= 0 Then
                                        ' The update applies only to an invoice that was created
                                        ' and sent and whose esitoXlm reads as 0 through Val. For
                                        ' example, '' or '0' are processed, while '1' or '4' are
                                        ' left unchanged.
                                        If Val(myDV.Item(pos).Item("creatoXlm")) > 0 AndAlso Val(myDV.Item(pos).Item("inviatoXlm")) > 0 AndAlso Val(myDV.Item(pos).Item("esitoXlm")) = 0 Then
                                            ' The year now comes from the invoice record, so the
                                            ' notification moves into that year's folder under the
                                            ' sent root.
                                            Anno = CInt(myDV.Item(pos).Item("annoriferimento"))
                                            Par.Name = "@File"
                                            Par.Value = Dati '17/07

                                            ' esitoXlm values written: NS and NE leave it empty,
                                            ' SE and DT set '0', RC '1', MC '2', NR '3' and EC
                                            ' '4'. SE and DT set it back to '0', so a later
                                            ' notification for the same invoice still passes the
                                            ' check above.
                                            Select Case arFileName(2)   'Si elaborano tutte le notifiche solo se la fattura principale è stata inviata
                                                Case "NS"   'notifica di scarto
                                                    Dim Xml As New XmlDocument
                                                    Dim msg As String = ""
                                                    ' Every Errore node is expected to have Codice,
                                                    ' Descrizione and Suggerimento children. A missing
                                                    ' one throws, and the catch stops the batch.
                                                    Xml.Load(PercorsoRicezione & NomeFileMetadato)
                                                    Dim list As XmlNodeList = Xml.SelectNodes("//ListaErrori/Errore")
                                                    For Each Nodo As XmlNode In list
                                                        msg = msg & "Errore " & Nodo.SelectSingleNode("Codice").InnerText.Trim & " " & Nodo.SelectSingleNode("Descrizione").InnerText.Trim & "; Suggerimento: " & Nodo.SelectSingleNode("Suggerimento").InnerText.Trim & Environment.NewLine
                                                    Next
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Ricezione della notifica di scarto per il documento """ & nomeFileFatturaPA & """:" & Environment.NewLine & "vedere dettagli dell'errore dalla colonna Esito della tabella"))
                                                    infoEsito = "Esito con errori" & Environment.NewLine & "Notifica di scarto: " & Environment.NewLine & msg
                                                    ' Newlines are replaced with spaces in the stored
                                                    ' text and quotes are doubled. SE and DT remove
                                                    ' quotes instead of doubling them.
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '" & infoEsito.Replace("'", "''").Replace(Environment.NewLine, " ") & "', esitoXlm = '', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")

                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (NS) = notifica di scarto: " & msg)
                                                Case "NE"   'notifica di esito committente XKfMach00000_001_MT_20160309122420640.xml_NE
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Notifica di esito committente ricevuto per il documento """ & nomeFileFatturaPA & """"))
                                                    infoEsito = "Esito del file ricevuto dal committente"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '', esitoXlm = '', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (NE) = notifica di esito committente per il file ricevuto")
                                                Case "SE"   'notifica di scarto esito committente
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Ricezione della notifica di scarto esito committente per il documento """ & nomeFileFatturaPA & """:" & Environment.NewLine & "vedere dettagli dell'errore dalla colonna Esito della tabella"))
                                                    infoEsito = "Esito con errori" & Environment.NewLine & "Notifica di scarto esito committente"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '" & infoEsito.Replace("'", "").Replace(Environment.NewLine, " ") & "', esitoXlm = '0', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (SE) = notifica di scarto esito committente")
                                                Case "DT"   'notifica di decorrenza dei termini clhwO0002000_00007_DT_20090522001.xml.zip
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Ricezione della notifica di decorrenza dei termini per il documento """ & nomeFileFatturaPA & """:" & Environment.NewLine & "vedere dettagli dell'errore dalla colonna Esito della tabella"))
                                                    infoEsito = "Esito con errori" & Environment.NewLine & "Notifica di decorrenza del termine limite per la comunicazione di accettazione\rifiuto"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '" & infoEsito.Replace("'", "").Replace(Environment.NewLine, " ") & "', esitoXlm = '0', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (DT) = notifica di decorrenza del termine limite per la comunicazione di accettazione\rifiuto")
                                                Case "RC"   'ricevuta documento (Consegna del file al destinatario 001_000_RC) xxfjpoXmesso0001_00101_RC_20141210041452987.xml
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Il documento """ & nomeFileFatturaPA & """ è stato ricevuto dal destinatario"))
                                                    infoEsito = "Esito OK - Ricevuta di consegna del file al destinatario"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '', esitoXlm = '1', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (RC) = notifica di documento ricevuto dal committente (destinatario)")
                                                Case "MC"   'Mancata consegna di file "Mancata consegna del file al destinatario 001_001_MC"
                                                    'notifica di mancata consegna xHrV0003000_00003_MC_20170501041334.xml.xml
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Notifica positiva ma mancata consegna del documento """ & nomeFileFatturaPA & """"))
                                                    infoEsito = "Esito OK - Mancata consegna del file al destinatario"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '', esitoXlm = '2', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (MC) = notifica di mancata consegna al destinatario")
                                                Case "NR"   'File non recapitabile 001_002_NR cpDnF0002000_00120_NR_20161024004737.xml
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Notifica positiva ma file non recapitabile per il documento """ & nomeFileFatturaPA & """"))
                                                    infoEsito = "Esito OK - File non recapitabile al destinatario"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '', esitoXlm = '3', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (NR) = notifica di file non recapitabile")
                                                Case "EC"   'Un committente ha accettato o meno un documento preso in carico
                                                    NewLOG(Me.LsvLOGS, New LogEventArgs("Notifica positiva di esito cessionario\committente per il documento """ & nomeFileFatturaPA & """"))
                                                    infoEsito = "Esito ---"
                                                    SQL = "UPDATE FAT_EL SET percheesitoerr = '', esitoXlm = '4', copiaricdiritorno = @File, nomefilediritorno = '" & NomeFileMetadato.Replace("'", "''") & "' WHERE ditta = " & Ditta.ToString & " AND ID = " & myDV.Item(pos).Item("id")
                                                    Debug.LOG("Ricezione del documento """ & nomeFileFatturaPA & """ : (EC) = notifica esito cessionario\committente")
                                            End Select
                                            ' The update stores the notification bytes through
                                            ' @File, together with the notification's file name. A
                                            ' failure is only logged.
                                            If Not ConnDB.EseguiQuerySenzaRisultato(SQL, Nothing, Par, Nothing) Then
                                                Debug.LOG("ERRORE CaricaFileRicevuti -Errore nella query : " & SQL)
                                            End If
                                        End If
                                        ' Runs for any notification matched in the view, even when
                                        ' the status check skipped the update. The move needs the
                                        ' year folder under the sent root to exist, and that
                                        ' folder is created only for files that were not already
                                        ' on disk.
                                        If tmpP7M Is Nothing Then
                                            If IO.File.Exists(Percorso & Anno.ToString & "\" & NomeFileMetadato) Then IO.File.Delete(Percorso & Anno.ToString & "\" & NomeFileMetadato)
                                            ' The source is the original FileName in the receiving
                                            ' root, and the destination keeps NomeFileMetadato as
                                            ' the name, replacing any earlier copy.
                                            IO.File.Move(PercorsoRicezione & FileName, Percorso & Anno.ToString & "\" & NomeFileMetadato)
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                End If
            Next
            Return Codice
        Catch ex As Exception
            ' Only the message is logged; files already moved or inserted stay as they are, and
            ' the files after the failing one are not processed.
            Debug.LOG("ERRORE CaricaFileRicevuti -" & ex.Message)
            Return Codice
        End Try
    End Function
End Class
