Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Principale))
        Me.ChkZipUnico.AutoSize = True
        Me.ChkZipUnico.Enabled = False
        Me.ChkZipUnico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkZipUnico.Location = New System.Drawing.Point(26, 161)
        Me.ChkZipUnico.Name = "ChkZipUnico"
        Me.ChkZipUnico.Size = New System.Drawing.Size(264, 20)
        Me.ChkZipUnico.TabIndex = 4
        Me.ChkZipUnico.Tag = "13"
        Me.ChkZipUnico.Text = "Compattazione dei file in un unico file ZIP"
        Me.ToolTip.SetToolTip(Me.ChkZipUnico, "I file dei documenti verranno compattati in un unico file Zip")
        Me.ChkZipUnico.UseVisualStyleBackColor = True
        '
        'ChkZipFile
        '
        Me.ChkZipFile.AutoSize = True
        Me.ChkZipFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkZipFile.Location = New System.Drawing.Point(6, 136)
        Me.ChkZipFile.Name = "ChkZipFile"
        Me.ChkZipFile.Size = New System.Drawing.Size(149, 20)
        Me.ChkZipFile.TabIndex = 3
        Me.ChkZipFile.Tag = "12"
        Me.ChkZipFile.Text = "Compattare i file XML"
        Me.ToolTip.SetToolTip(Me.ChkZipFile, "I file dei documenti verranno compattati")
        Me.ChkZipFile.UseVisualStyleBackColor = True
        '
        'ChkSoloGen
        '
        Me.ChkSoloGen.AutoSize = True
        Me.ChkSoloGen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkSoloGen.Location = New System.Drawing.Point(6, 20)
        Me.ChkSoloGen.Name = "ChkSoloGen"
        Me.ChkSoloGen.Size = New System.Drawing.Size(258, 20)
        Me.ChkSoloGen.TabIndex = 0
        Me.ChkSoloGen.Tag = "11"
        Me.ChkSoloGen.Text = "Generare i file XML senza la spedizione"
        Me.ToolTip.SetToolTip(Me.ChkSoloGen, "I file XML verranno creati e sarà cura dell'operatore inviarli attraverso altri c" &
        "anali")
        Me.ChkSoloGen.UseVisualStyleBackColor = True
        '
        'CmdPathReceivedFiles
        '
        Me.CmdPathReceivedFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPathReceivedFiles.BackColor = System.Drawing.Color.LightGray
        Me.CmdPathReceivedFiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPathReceivedFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPathReceivedFiles.Location = New System.Drawing.Point(466, 24)
        Me.CmdPathReceivedFiles.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.CmdPathReceivedFiles.Name = "CmdPathReceivedFiles"
        Me.CmdPathReceivedFiles.Size = New System.Drawing.Size(26, 22)
        Me.CmdPathReceivedFiles.TabIndex = 1
        Me.CmdPathReceivedFiles.Text = "..."
        Me.CmdPathReceivedFiles.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip.SetToolTip(Me.CmdPathReceivedFiles, "Selezionare un percorso dove archiviare i file")
        Me.CmdPathReceivedFiles.UseVisualStyleBackColor = False
        '
        'RB3
        '
        Me.RB3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RB3.BackColor = System.Drawing.Color.Gainsboro
        Me.RB3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB3.Location = New System.Drawing.Point(6, 76)
        Me.RB3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 6)
        Me.RB3.Name = "RB3"
        Me.RB3.Size = New System.Drawing.Size(498, 50)
        Me.RB3.TabIndex = 2
        Me.RB3.Tag = "10"
        Me.RB3.Text = "Invio dei file attraverso il WebService dell'Agenzia delle Entrate oppure utilizz" &
    "ando un programma di terze parti"
        Me.ToolTip.SetToolTip(Me.RB3, "Selezionare per poter inviare i file utilizzando altri canali")
        Me.RB3.UseVisualStyleBackColor = False
        '
        'RB2
        '
        Me.RB2.AutoSize = True
        Me.RB2.Enabled = False
        Me.RB2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB2.Location = New System.Drawing.Point(6, 56)
        Me.RB2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 0)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(176, 20)
        Me.RB2.TabIndex = 1
        Me.RB2.Tag = "10"
        Me.RB2.Text = "Invio dei file tramite SFTP"
        Me.ToolTip.SetToolTip(Me.RB2, "Selezionare per poter inviare i file via SFTP")
        Me.RB2.UseVisualStyleBackColor = True
        '
        'RB1
        '
        Me.RB1.AutoSize = True
        Me.RB1.Checked = True
        Me.RB1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB1.Location = New System.Drawing.Point(6, 24)
        Me.RB1.Margin = New System.Windows.Forms.Padding(6)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(300, 20)
        Me.RB1.TabIndex = 0
        Me.RB1.TabStop = True
        Me.RB1.Tag = "10"
        Me.RB1.Text = "Invio dei file tramite posta elettronica certificata"
        Me.ToolTip.SetToolTip(Me.RB1, "Selezionare per poter inviare i file via PEC")
        Me.RB1.UseVisualStyleBackColor = True
        '
        'GroupBox05
        '
        Me.GroupBox05.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox05.Controls.Add(Me.TxtGiorniLimiteLOGS)
        Me.GroupBox05.Controls.Add(Me.Label8)
        Me.GroupBox05.Location = New System.Drawing.Point(6, 111)
        Me.GroupBox05.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox05.Name = "GroupBox05"
        Me.GroupBox05.Size = New System.Drawing.Size(388, 53)
        Me.GroupBox05.TabIndex = 1
        Me.GroupBox05.TabStop = False
        Me.GroupBox05.Text = "Gestione LOGS"
        Me.ToolTip.SetToolTip(Me.GroupBox05, "Se viene fatta la variazione questa sarà attiva al riavvio successivo del program" &
        "ma")
        '
        'TxtGiorniLimiteLOGS
        '
        Me.TxtGiorniLimiteLOGS.BackColor = System.Drawing.Color.White
        Me.TxtGiorniLimiteLOGS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtGiorniLimiteLOGS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGiorniLimiteLOGS.ForeColor = System.Drawing.Color.Black
        Me.TxtGiorniLimiteLOGS.Location = New System.Drawing.Point(336, 18)
        Me.TxtGiorniLimiteLOGS.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtGiorniLimiteLOGS.MaxLength = 3
        Me.TxtGiorniLimiteLOGS.Name = "TxtGiorniLimiteLOGS"
        Me.TxtGiorniLimiteLOGS.Size = New System.Drawing.Size(40, 21)
        Me.TxtGiorniLimiteLOGS.TabIndex = 1
        Me.TxtGiorniLimiteLOGS.Tag = "0"
        Me.TxtGiorniLimiteLOGS.Text = "0"
        Me.TxtGiorniLimiteLOGS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtGiorniLimiteLOGS, "Numero giorni di mantenimento dei LOG (0 = no cancellazione)")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 20)
        Me.Label8.Margin = New System.Windows.Forms.Padding(9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(232, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Limite giorni di mantenimento dei LOG"
        '
        'CmdConnessione
        '
        Me.CmdConnessione.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdConnessione.BackColor = System.Drawing.Color.LightGray
        Me.CmdConnessione.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConnessione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConnessione.Location = New System.Drawing.Point(296, 39)
        Me.CmdConnessione.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.CmdConnessione.Name = "CmdConnessione"
        Me.CmdConnessione.Size = New System.Drawing.Size(46, 21)
        Me.CmdConnessione.TabIndex = 2
        Me.CmdConnessione.Text = "Test"
        Me.CmdConnessione.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip.SetToolTip(Me.CmdConnessione, "Test connessione al database")
        Me.CmdConnessione.UseVisualStyleBackColor = False
        '
        'CmdTestMail
        '
        Me.CmdTestMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdTestMail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTestMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdTestMail.Location = New System.Drawing.Point(444, 172)
        Me.CmdTestMail.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.CmdTestMail.Name = "CmdTestMail"
        Me.CmdTestMail.Size = New System.Drawing.Size(141, 23)
        Me.CmdTestMail.TabIndex = 13
        Me.CmdTestMail.Text = "Invio email di prova"
        Me.ToolTip.SetToolTip(Me.CmdTestMail, "Comando per fare il test di invio email")
        Me.CmdTestMail.UseVisualStyleBackColor = True
        '
        'ChkSSL
        '
        Me.ChkSSL.AutoSize = True
        Me.ChkSSL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkSSL.Checked = True
        Me.ChkSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSSL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkSSL.Location = New System.Drawing.Point(21, 135)
        Me.ChkSSL.Name = "ChkSSL"
        Me.ChkSSL.Size = New System.Drawing.Size(116, 20)
        Me.ChkSSL.TabIndex = 6
        Me.ChkSSL.Tag = "33"
        Me.ChkSSL.Text = "Protezione SSL"
        Me.ToolTip.SetToolTip(Me.ChkSSL, "Selezionare se il server richieda la protezione SSL")
        Me.ChkSSL.UseVisualStyleBackColor = True
        '
        'ChkInviaAMittente
        '
        Me.ChkInviaAMittente.AutoSize = True
        Me.ChkInviaAMittente.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkInviaAMittente.Checked = True
        Me.ChkInviaAMittente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkInviaAMittente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkInviaAMittente.Location = New System.Drawing.Point(12, 92)
        Me.ChkInviaAMittente.Name = "ChkInviaAMittente"
        Me.ChkInviaAMittente.Size = New System.Drawing.Size(304, 20)
        Me.ChkInviaAMittente.TabIndex = 4
        Me.ChkInviaAMittente.Tag = "21"
        Me.ChkInviaAMittente.Text = "Inviare una email anche all'indirizzo del mittente"
        Me.ToolTip.SetToolTip(Me.ChkInviaAMittente, "Spedire una email anche all'indirizzo del mittente")
        Me.ChkInviaAMittente.UseVisualStyleBackColor = True
        '
        'CboProtocollo
        '
        Me.CboProtocollo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboProtocollo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboProtocollo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboProtocollo.BackColor = System.Drawing.Color.White
        Me.CboProtocollo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboProtocollo.ForeColor = System.Drawing.Color.Black
        Me.CboProtocollo.FormattingEnabled = True
        Me.CboProtocollo.Location = New System.Drawing.Point(237, 25)
        Me.CboProtocollo.Margin = New System.Windows.Forms.Padding(9, 7, 9, 9)
        Me.CboProtocollo.Name = "CboProtocollo"
        Me.CboProtocollo.Size = New System.Drawing.Size(348, 24)
        Me.CboProtocollo.TabIndex = 1
        Me.CboProtocollo.Tag = "36"
        Me.ToolTip.SetToolTip(Me.CboProtocollo, "Selezionare il protocollo di ricezione desiderato")
        '
        'TxtDescrizioneInvio
        '
        Me.TxtDescrizioneInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.TxtDescrizioneInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDescrizioneInvio.ForeColor = System.Drawing.Color.Black
        Me.TxtDescrizioneInvio.Location = New System.Drawing.Point(13, 91)
        Me.TxtDescrizioneInvio.MaxLength = 2000
        Me.TxtDescrizioneInvio.Multiline = True
        Me.TxtDescrizioneInvio.Name = "TxtDescrizioneInvio"
        Me.TxtDescrizioneInvio.Size = New System.Drawing.Size(572, 122)
        Me.TxtDescrizioneInvio.TabIndex = 5
        Me.TxtDescrizioneInvio.Tag = "<Inserire la descrizione della mail>"
        Me.TxtDescrizioneInvio.Text = "<Inserire la descrizione della mail>"
        Me.ToolTip.SetToolTip(Me.TxtDescrizioneInvio, "Se il campo non viene compilato, l'email verrà spedita senza il corpo del messaggi" &
        "o")
        '
        'TxtOggettoInvio
        '
        Me.TxtOggettoInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.TxtOggettoInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtOggettoInvio.ForeColor = System.Drawing.Color.Black
        Me.TxtOggettoInvio.Location = New System.Drawing.Point(147, 38)
        Me.TxtOggettoInvio.MaxLength = 150
        Me.TxtOggettoInvio.Name = "TxtOggettoInvio"
        Me.TxtOggettoInvio.Size = New System.Drawing.Size(438, 22)
        Me.TxtOggettoInvio.TabIndex = 3
        Me.TxtOggettoInvio.Tag = "<Inserire l'oggetto della mail>"
        Me.TxtOggettoInvio.Text = "<Inserire l'oggetto della mail>"
        Me.ToolTip.SetToolTip(Me.TxtOggettoInvio, "Se il campo non viene compilato, l'email verrà spedita senza oggetto")
        '
        'TxtDestinatarioInvio
        '
        Me.TxtDestinatarioInvio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.TxtDestinatarioInvio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDestinatarioInvio.ForeColor = System.Drawing.Color.Black
        Me.TxtDestinatarioInvio.Location = New System.Drawing.Point(147, 10)
        Me.TxtDestinatarioInvio.MaxLength = 100
        Me.TxtDestinatarioInvio.Name = "TxtDestinatarioInvio"
        Me.TxtDestinatarioInvio.Size = New System.Drawing.Size(300, 22)
        Me.TxtDestinatarioInvio.TabIndex = 1
        Me.TxtDestinatarioInvio.Tag = "<Inserire l'email del destinatario>"
        Me.TxtDestinatarioInvio.Text = "<Inserire l'email del destinatario>"
        Me.ToolTip.SetToolTip(Me.TxtDestinatarioInvio, "E' possibile inserire più indirizzi separati da "";""  Campo obbligatorio")
        '
        'TxtRicercaDati
        '
        Me.TxtRicercaDati.BackColor = System.Drawing.Color.White
        Me.TxtRicercaDati.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtRicercaDati.ForeColor = System.Drawing.Color.Black
        Me.TxtRicercaDati.Location = New System.Drawing.Point(121, 74)
        Me.TxtRicercaDati.MaxLength = 20
        Me.TxtRicercaDati.Name = "TxtRicercaDati"
        Me.TxtRicercaDati.Size = New System.Drawing.Size(200, 22)
        Me.TxtRicercaDati.TabIndex = 2
        Me.TxtRicercaDati.Tag = "<Inserire un valore da ricercare>"
        Me.TxtRicercaDati.Text = "<Inserire un valore da ricercare>"
        Me.ToolTip.SetToolTip(Me.TxtRicercaDati, "Digitare del testo per cercare un valore nella tabella")
        '
        'TxtPaginaPDF
        '
        Me.TxtPaginaPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPaginaPDF.BackColor = System.Drawing.Color.White
        Me.TxtPaginaPDF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPaginaPDF.ForeColor = System.Drawing.Color.Black
        Me.TxtPaginaPDF.Location = New System.Drawing.Point(334, 4)
        Me.TxtPaginaPDF.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtPaginaPDF.MaxLength = 2
        Me.TxtPaginaPDF.Name = "TxtPaginaPDF"
        Me.TxtPaginaPDF.Size = New System.Drawing.Size(26, 22)
        Me.TxtPaginaPDF.TabIndex = 10
        Me.TxtPaginaPDF.Tag = "1"
        Me.TxtPaginaPDF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip.SetToolTip(Me.TxtPaginaPDF, "Vai alla pagina")
        '
        'TxtCercaPDF
        '
        Me.TxtCercaPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCercaPDF.BackColor = System.Drawing.Color.White
        Me.TxtCercaPDF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCercaPDF.ForeColor = System.Drawing.Color.Black
        Me.TxtCercaPDF.Location = New System.Drawing.Point(0, 0)
        Me.TxtCercaPDF.Margin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.TxtCercaPDF.MaxLength = 20
        Me.TxtCercaPDF.Name = "TxtCercaPDF"
        Me.TxtCercaPDF.Size = New System.Drawing.Size(152, 22)
        Me.TxtCercaPDF.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.TxtCercaPDF, "Ricerca testo nel documento")
        '
        'TxtPathSentXML
        '
        Me.TxtPathSentXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPathSentXML.BackColor = System.Drawing.Color.White
        Me.TxtPathSentXML.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPathSentXML.ForeColor = System.Drawing.Color.Black
        Me.TxtPathSentXML.Location = New System.Drawing.Point(6, 24)
        Me.TxtPathSentXML.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.TxtPathSentXML.Name = "TxtPathSentXML"
        Me.TxtPathSentXML.Size = New System.Drawing.Size(454, 22)
        Me.TxtPathSentXML.TabIndex = 0
        Me.TxtPathSentXML.Tag = "5"
        Me.ToolTip.SetToolTip(Me.TxtPathSentXML, "Lasciare vuoto per usare la cartella predefinita del programma")
        '
        'TxtPathReceivedFiles
        '
        Me.TxtPathReceivedFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPathReceivedFiles.BackColor = System.Drawing.Color.White
        Me.TxtPathReceivedFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPathReceivedFiles.ForeColor = System.Drawing.Color.Black
        Me.TxtPathReceivedFiles.Location = New System.Drawing.Point(6, 24)
        Me.TxtPathReceivedFiles.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.TxtPathReceivedFiles.Name = "TxtPathReceivedFiles"
        Me.TxtPathReceivedFiles.Size = New System.Drawing.Size(454, 22)
        Me.TxtPathReceivedFiles.TabIndex = 0
        Me.TxtPathReceivedFiles.Tag = "6"
        Me.ToolTip.SetToolTip(Me.TxtPathReceivedFiles, "Lasciare vuoto per usare la cartella predefinita del programma")
        '
        'TxtRigheVisualizzate
        '
        Me.TxtRigheVisualizzate.BackColor = System.Drawing.Color.White
        Me.TxtRigheVisualizzate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtRigheVisualizzate.Enabled = False
        Me.TxtRigheVisualizzate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtRigheVisualizzate.ForeColor = System.Drawing.Color.Black
        Me.TxtRigheVisualizzate.Location = New System.Drawing.Point(336, 55)
        Me.TxtRigheVisualizzate.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtRigheVisualizzate.MaxLength = 4
        Me.TxtRigheVisualizzate.Name = "TxtRigheVisualizzate"
        Me.TxtRigheVisualizzate.Size = New System.Drawing.Size(40, 21)
        Me.TxtRigheVisualizzate.TabIndex = 3
        Me.TxtRigheVisualizzate.Tag = "0"
        Me.TxtRigheVisualizzate.Text = "0"
        Me.TxtRigheVisualizzate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtRigheVisualizzate, "Numero totale di righe visualizzate nelle grid (0 = tutte visibili)")
        '
        'TxtSogliaMesi
        '
        Me.TxtSogliaMesi.BackColor = System.Drawing.Color.White
        Me.TxtSogliaMesi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSogliaMesi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSogliaMesi.ForeColor = System.Drawing.Color.Black
        Me.TxtSogliaMesi.Location = New System.Drawing.Point(336, 18)
        Me.TxtSogliaMesi.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtSogliaMesi.MaxLength = 2
        Me.TxtSogliaMesi.Name = "TxtSogliaMesi"
        Me.TxtSogliaMesi.Size = New System.Drawing.Size(40, 21)
        Me.TxtSogliaMesi.TabIndex = 1
        Me.TxtSogliaMesi.Tag = "1"
        Me.TxtSogliaMesi.Text = "0"
        Me.TxtSogliaMesi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtSogliaMesi, "Mesi da tenere visibili (Min 1 - Max 15)")
        '
        'TxtProgressivo
        '
        Me.TxtProgressivo.BackColor = System.Drawing.Color.White
        Me.TxtProgressivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProgressivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtProgressivo.ForeColor = System.Drawing.Color.Black
        Me.TxtProgressivo.Location = New System.Drawing.Point(311, 133)
        Me.TxtProgressivo.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtProgressivo.MaxLength = 8
        Me.TxtProgressivo.Name = "TxtProgressivo"
        Me.TxtProgressivo.Size = New System.Drawing.Size(65, 21)
        Me.TxtProgressivo.TabIndex = 4
        Me.TxtProgressivo.Tag = "0"
        Me.TxtProgressivo.Text = "0"
        Me.TxtProgressivo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtProgressivo, "Progressivo dell'ultimo documento inviato all'Agenzia delle Entrate")
        '
        'TxtConnessione
        '
        Me.TxtConnessione.BackColor = System.Drawing.Color.White
        Me.TxtConnessione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConnessione.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtConnessione.ForeColor = System.Drawing.Color.Black
        Me.TxtConnessione.Location = New System.Drawing.Point(6, 39)
        Me.TxtConnessione.MaxLength = 200
        Me.TxtConnessione.Name = "TxtConnessione"
        Me.TxtConnessione.Size = New System.Drawing.Size(286, 21)
        Me.TxtConnessione.TabIndex = 1
        Me.TxtConnessione.Tag = "<Impostare la stringa di connessione a Windistri>"
        Me.TxtConnessione.Text = "<Impostare la stringa di connessione a Windistri>"
        Me.ToolTip.SetToolTip(Me.TxtConnessione, "Stringa di connessione al database di Windistri")
        '
        'TxtSMTPPort
        '
        Me.TxtSMTPPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSMTPPort.BackColor = System.Drawing.Color.White
        Me.TxtSMTPPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSMTPPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSMTPPort.ForeColor = System.Drawing.Color.Black
        Me.TxtSMTPPort.Location = New System.Drawing.Point(540, 25)
        Me.TxtSMTPPort.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtSMTPPort.MaxLength = 5
        Me.TxtSMTPPort.Name = "TxtSMTPPort"
        Me.TxtSMTPPort.Size = New System.Drawing.Size(45, 21)
        Me.TxtSMTPPort.TabIndex = 3
        Me.TxtSMTPPort.Tag = "25"
        Me.TxtSMTPPort.Text = "25"
        Me.TxtSMTPPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtSMTPPort, "Porta server SMTP")
        '
        'TxtEmailProva
        '
        Me.TxtEmailProva.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEmailProva.BackColor = System.Drawing.Color.White
        Me.TxtEmailProva.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtEmailProva.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEmailProva.ForeColor = System.Drawing.Color.Black
        Me.TxtEmailProva.Location = New System.Drawing.Point(216, 173)
        Me.TxtEmailProva.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtEmailProva.MaxLength = 100
        Me.TxtEmailProva.Name = "TxtEmailProva"
        Me.TxtEmailProva.Size = New System.Drawing.Size(198, 21)
        Me.TxtEmailProva.TabIndex = 12
        Me.ToolTip.SetToolTip(Me.TxtEmailProva, "Destinatario email per verificare se i parametri sono corretti")
        '
        'TxtPECPassword
        '
        Me.TxtPECPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPECPassword.BackColor = System.Drawing.Color.White
        Me.TxtPECPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPECPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPECPassword.ForeColor = System.Drawing.Color.Black
        Me.TxtPECPassword.Location = New System.Drawing.Point(309, 134)
        Me.TxtPECPassword.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtPECPassword.MaxLength = 50
        Me.TxtPECPassword.Name = "TxtPECPassword"
        Me.TxtPECPassword.Size = New System.Drawing.Size(276, 21)
        Me.TxtPECPassword.TabIndex = 10
        Me.TxtPECPassword.Tag = "<Immettere la password del server SMTP>"
        Me.TxtPECPassword.Text = "<Immettere la password del server SMTP>"
        Me.ToolTip.SetToolTip(Me.TxtPECPassword, "Password del server SMTP")
        '
        'TxtPECAccount
        '
        Me.TxtPECAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPECAccount.BackColor = System.Drawing.Color.White
        Me.TxtPECAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPECAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPECAccount.ForeColor = System.Drawing.Color.Black
        Me.TxtPECAccount.Location = New System.Drawing.Point(309, 98)
        Me.TxtPECAccount.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtPECAccount.MaxLength = 50
        Me.TxtPECAccount.Name = "TxtPECAccount"
        Me.TxtPECAccount.Size = New System.Drawing.Size(276, 21)
        Me.TxtPECAccount.TabIndex = 8
        Me.TxtPECAccount.Tag = "<Immettere lo username del server SMTP>"
        Me.TxtPECAccount.Text = "<Immettere lo username del server SMTP>"
        Me.ToolTip.SetToolTip(Me.TxtPECAccount, "Account del server SMTP")
        '
        'TxtEmailMittente
        '
        Me.TxtEmailMittente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEmailMittente.BackColor = System.Drawing.Color.White
        Me.TxtEmailMittente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtEmailMittente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEmailMittente.ForeColor = System.Drawing.Color.Black
        Me.TxtEmailMittente.Location = New System.Drawing.Point(202, 59)
        Me.TxtEmailMittente.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtEmailMittente.MaxLength = 100
        Me.TxtEmailMittente.Name = "TxtEmailMittente"
        Me.TxtEmailMittente.Size = New System.Drawing.Size(383, 21)
        Me.TxtEmailMittente.TabIndex = 5
        Me.TxtEmailMittente.Tag = "<Immettere l'indirizzo del mittente>"
        Me.TxtEmailMittente.Text = "<Immettere l'indirizzo del mittente>"
        Me.ToolTip.SetToolTip(Me.TxtEmailMittente, "Email del mittente")
        '
        'TxtSMTPHost
        '
        Me.TxtSMTPHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSMTPHost.BackColor = System.Drawing.Color.White
        Me.TxtSMTPHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSMTPHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSMTPHost.ForeColor = System.Drawing.Color.Black
        Me.TxtSMTPHost.Location = New System.Drawing.Point(128, 25)
        Me.TxtSMTPHost.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtSMTPHost.MaxLength = 100
        Me.TxtSMTPHost.Name = "TxtSMTPHost"
        Me.TxtSMTPHost.Size = New System.Drawing.Size(292, 21)
        Me.TxtSMTPHost.TabIndex = 1
        Me.TxtSMTPHost.Tag = "<Inserire l'indirizzo IP o il nome dell'host SMTP>"
        Me.TxtSMTPHost.Text = "<Inserire l'indirizzo IP o il nome dell'host SMTP>"
        Me.ToolTip.SetToolTip(Me.TxtSMTPHost, "Indirizzo server SMTP")
        '
        'TxtNomeVisualizzato
        '
        Me.TxtNomeVisualizzato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNomeVisualizzato.BackColor = System.Drawing.Color.White
        Me.TxtNomeVisualizzato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNomeVisualizzato.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNomeVisualizzato.ForeColor = System.Drawing.Color.Black
        Me.TxtNomeVisualizzato.Location = New System.Drawing.Point(213, 25)
        Me.TxtNomeVisualizzato.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtNomeVisualizzato.MaxLength = 30
        Me.TxtNomeVisualizzato.Name = "TxtNomeVisualizzato"
        Me.TxtNomeVisualizzato.Size = New System.Drawing.Size(270, 21)
        Me.TxtNomeVisualizzato.TabIndex = 1
        Me.TxtNomeVisualizzato.Tag = "<Immettere il nome da visualizzare>"
        Me.TxtNomeVisualizzato.Text = "<Immettere il nome da visualizzare>"
        Me.ToolTip.SetToolTip(Me.TxtNomeVisualizzato, "Immettere il nome da visualizzare sulla email")
        '
        'TxtEmailDestinatario
        '
        Me.TxtEmailDestinatario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEmailDestinatario.BackColor = System.Drawing.Color.White
        Me.TxtEmailDestinatario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtEmailDestinatario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtEmailDestinatario.ForeColor = System.Drawing.Color.Black
        Me.TxtEmailDestinatario.Location = New System.Drawing.Point(213, 59)
        Me.TxtEmailDestinatario.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtEmailDestinatario.MaxLength = 100
        Me.TxtEmailDestinatario.Name = "TxtEmailDestinatario"
        Me.TxtEmailDestinatario.Size = New System.Drawing.Size(270, 21)
        Me.TxtEmailDestinatario.TabIndex = 3
        Me.TxtEmailDestinatario.Tag = "<Immettere l'indirizzo di spedizione>"
        Me.TxtEmailDestinatario.Text = "<Immettere l'indirizzo di spedizione>"
        Me.ToolTip.SetToolTip(Me.TxtEmailDestinatario, "Indirizzo di spedizione verso l'agenzia delle entrate")
        '
        'TxtFiltroEmail
        '
        Me.TxtFiltroEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFiltroEmail.BackColor = System.Drawing.Color.White
        Me.TxtFiltroEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFiltroEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFiltroEmail.ForeColor = System.Drawing.Color.Black
        Me.TxtFiltroEmail.Location = New System.Drawing.Point(237, 101)
        Me.TxtFiltroEmail.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtFiltroEmail.MaxLength = 100
        Me.TxtFiltroEmail.Name = "TxtFiltroEmail"
        Me.TxtFiltroEmail.Size = New System.Drawing.Size(348, 21)
        Me.TxtFiltroEmail.TabIndex = 7
        Me.TxtFiltroEmail.Tag = ""
        Me.ToolTip.SetToolTip(Me.TxtFiltroEmail, "Immettere le parole chiave delle email da controllare separati dal punto e virgola" &
        " (;)")
        '
        'TxtFiltroEstensioni
        '
        Me.TxtFiltroEstensioni.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFiltroEstensioni.BackColor = System.Drawing.Color.White
        Me.TxtFiltroEstensioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFiltroEstensioni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFiltroEstensioni.ForeColor = System.Drawing.Color.Black
        Me.TxtFiltroEstensioni.Location = New System.Drawing.Point(237, 135)
        Me.TxtFiltroEstensioni.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtFiltroEstensioni.MaxLength = 100
        Me.TxtFiltroEstensioni.Name = "TxtFiltroEstensioni"
        Me.TxtFiltroEstensioni.Size = New System.Drawing.Size(348, 21)
        Me.TxtFiltroEstensioni.TabIndex = 9
        Me.TxtFiltroEstensioni.Tag = "*"
        Me.TxtFiltroEstensioni.Text = "*"
        Me.ToolTip.SetToolTip(Me.TxtFiltroEstensioni, "Immettere l'estensione degli allegati da importare separati dal punto e virgola (""" &
        ";)")
        '
        'TxtSFTPPort
        '
        Me.TxtSFTPPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSFTPPort.BackColor = System.Drawing.Color.White
        Me.TxtSFTPPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSFTPPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSFTPPort.ForeColor = System.Drawing.Color.Black
        Me.TxtSFTPPort.Location = New System.Drawing.Point(517, 25)
        Me.TxtSFTPPort.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtSFTPPort.MaxLength = 5
        Me.TxtSFTPPort.Name = "TxtSFTPPort"
        Me.TxtSFTPPort.Size = New System.Drawing.Size(45, 21)
        Me.TxtSFTPPort.TabIndex = 3
        Me.TxtSFTPPort.Tag = "22"
        Me.TxtSFTPPort.Text = "22"
        Me.TxtSFTPPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip.SetToolTip(Me.TxtSFTPPort, "Porta server SFTP")
        '
        'TxtSSHKey
        '
        Me.TxtSSHKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSSHKey.BackColor = System.Drawing.Color.White
        Me.TxtSSHKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSSHKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSSHKey.ForeColor = System.Drawing.Color.Black
        Me.TxtSSHKey.Location = New System.Drawing.Point(128, 142)
        Me.TxtSSHKey.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtSSHKey.MaxLength = 200
        Me.TxtSSHKey.Name = "TxtSSHKey"
        Me.TxtSSHKey.Size = New System.Drawing.Size(434, 21)
        Me.TxtSSHKey.TabIndex = 9
        Me.ToolTip.SetToolTip(Me.TxtSSHKey, "Destinatario email per verificare se i parametri sono corretti")
        '
        'TxtSFTPPassword
        '
        Me.TxtSFTPPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSFTPPassword.BackColor = System.Drawing.Color.White
        Me.TxtSFTPPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSFTPPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSFTPPassword.ForeColor = System.Drawing.Color.Black
        Me.TxtSFTPPassword.Location = New System.Drawing.Point(346, 103)
        Me.TxtSFTPPassword.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtSFTPPassword.MaxLength = 50
        Me.TxtSFTPPassword.Name = "TxtSFTPPassword"
        Me.TxtSFTPPassword.Size = New System.Drawing.Size(216, 21)
        Me.TxtSFTPPassword.TabIndex = 7
        Me.TxtSFTPPassword.Tag = "<Immettere la password del server SFTP>"
        Me.TxtSFTPPassword.Text = "<Immettere la password del server SFTP>"
        Me.ToolTip.SetToolTip(Me.TxtSFTPPassword, "Password del server SFTP")
        '
        'TxtSFTPAccount
        '
        Me.TxtSFTPAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSFTPAccount.BackColor = System.Drawing.Color.White
        Me.TxtSFTPAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSFTPAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSFTPAccount.ForeColor = System.Drawing.Color.Black
        Me.TxtSFTPAccount.Location = New System.Drawing.Point(346, 64)
        Me.TxtSFTPAccount.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        Me.TxtSFTPAccount.MaxLength = 50
        Me.TxtSFTPAccount.Name = "TxtSFTPAccount"
        Me.TxtSFTPAccount.Size = New System.Drawing.Size(216, 21)
        Me.TxtSFTPAccount.TabIndex = 5
        Me.TxtSFTPAccount.Tag = "<Immettere lo username del server SFTP>"
        Me.TxtSFTPAccount.Text = "<Immettere lo username del server SFTP>"
        Me.ToolTip.SetToolTip(Me.TxtSFTPAccount, "Account del server SFTP")
        '
        'TxtSFTPHost
        '
        Me.TxtSFTPHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSFTPHost.BackColor = System.Drawing.Color.White
        Me.TxtSFTPHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSFTPHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSFTPHost.ForeColor = System.Drawing.Color.Black
        Me.TxtSFTPHost.Location = New System.Drawing.Point(128, 25)
        Me.TxtSFTPHost.Margin = New System.Windows.Forms.Padding(9)
        Me.TxtSFTPHost.MaxLength = 100
        Me.TxtSFTPHost.Name = "TxtSFTPHost"
        Me.TxtSFTPHost.Size = New System.Drawing.Size(263, 21)
        Me.TxtSFTPHost.TabIndex = 1
        Me.TxtSFTPHost.Tag = "<Immettere l'indirizzo IP o il nome del server SFTP>"
        Me.TxtSFTPHost.Text = "<Immettere l'indirizzo IP o il nome del server SFTP>"
        Me.ToolTip.SetToolTip(Me.TxtSFTPHost, "Indirizzo server SFTP")
        '
        'CmdInviaDocumenti2
        '
        Me.CmdInviaDocumenti2.BackColor = System.Drawing.Color.LightGray
        Me.CmdInviaDocumenti2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdInviaDocumenti2.Image = CType(resources.GetObject("CmdInviaDocumenti2.Image"), System.Drawing.Image)
        Me.CmdInviaDocumenti2.Location = New System.Drawing.Point(627, 3)
        Me.CmdInviaDocumenti2.Name = "CmdInviaDocumenti2"
        Me.CmdInviaDocumenti2.Size = New System.Drawing.Size(54, 54)
        Me.CmdInviaDocumenti2.TabIndex = 12
        Me.CmdInviaDocumenti2.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdInviaDocumenti2, "Inoltro documenti")
        Me.CmdInviaDocumenti2.UseVisualStyleBackColor = False
        '
        'TimerSegnalazioni
        '
        Me.TimerSegnalazioni.Interval = 1000
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ImageList.Images.SetKeyName(0, "logs.png")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 35)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Selezione Fornitore"
        '
        'MenuPosta
        '
        Me.MenuPosta.BackColor = System.Drawing.Color.LightGray
        Me.MenuPosta.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPosta30giorni, Me.MenuTuttaLaPosta, Me.MenuFiltroPosta})
        Me.MenuPosta.Name = "MenuVari"
        Me.MenuPosta.Size = New System.Drawing.Size(349, 82)
        '
        'MenuPosta30giorni
        '
        Me.MenuPosta30giorni.BackColor = System.Drawing.Color.Silver
        Me.MenuPosta30giorni.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuPosta30giorni.ForeColor = System.Drawing.Color.Black
        Me.MenuPosta30giorni.Name = "MenuPosta30giorni"
        Me.MenuPosta30giorni.Size = New System.Drawing.Size(348, 26)
        Me.MenuPosta30giorni.Text = "Email già ricevute degli ultimi 30 giorni"
        Me.MenuPosta30giorni.Visible = False
        '
        'MenuTuttaLaPosta
        '
        Me.MenuTuttaLaPosta.BackColor = System.Drawing.Color.DarkGray
        Me.MenuTuttaLaPosta.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTuttaLaPosta.ForeColor = System.Drawing.Color.Black
        Me.MenuTuttaLaPosta.Name = "MenuTuttaLaPosta"
        Me.MenuTuttaLaPosta.Size = New System.Drawing.Size(348, 26)
        Me.MenuTuttaLaPosta.Text = "Email già ricevute dal 01/01/2019"
        Me.MenuTuttaLaPosta.Visible = False
        '
        'MenuFiltroPosta
        '
        Me.MenuFiltroPosta.BackColor = System.Drawing.Color.Silver
        Me.MenuFiltroPosta.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuFiltroPosta.ForeColor = System.Drawing.Color.Black
        Me.MenuFiltroPosta.Image = CType(resources.GetObject("MenuFiltroPosta.Image"), System.Drawing.Image)
        Me.MenuFiltroPosta.Name = "MenuFiltroPosta"
        Me.MenuFiltroPosta.Size = New System.Drawing.Size(348, 26)
        Me.MenuFiltroPosta.Text = "Email già ricevute in base a un filtro"
        '
        'MenuCopiaDati
        '
        Me.MenuCopiaDati.BackColor = System.Drawing.Color.LightGray
        Me.MenuCopiaDati.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuCopiaDati.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCopiaCella, Me.MenuCopiaRiga})
        Me.MenuCopiaDati.Name = "MenuGrids"
        Me.MenuCopiaDati.Size = New System.Drawing.Size(156, 56)
        '
        'MenuCopiaCella
        '
        Me.MenuCopiaCella.ForeColor = System.Drawing.Color.Black
        Me.MenuCopiaCella.Image = CType(resources.GetObject("MenuCopiaCella.Image"), System.Drawing.Image)
        Me.MenuCopiaCella.Name = "MenuCopiaCella"
        Me.MenuCopiaCella.Size = New System.Drawing.Size(155, 26)
        Me.MenuCopiaCella.Text = "Copia &cella"
        '
        'MenuCopiaRiga
        '
        Me.MenuCopiaRiga.ForeColor = System.Drawing.Color.Black
        Me.MenuCopiaRiga.Image = CType(resources.GetObject("MenuCopiaRiga.Image"), System.Drawing.Image)
        Me.MenuCopiaRiga.Name = "MenuCopiaRiga"
        Me.MenuCopiaRiga.Size = New System.Drawing.Size(155, 26)
        Me.MenuCopiaRiga.Text = "Copia &riga"
        '
        'PrintXML
        '
        Me.PrintXML.AllowCurrentPage = True
        Me.PrintXML.AllowPrintToFile = False
        Me.PrintXML.AllowSomePages = True
        Me.PrintXML.UseEXDialog = True
        '
        'BkwAutomatismi
        '
        Me.BkwAutomatismi.WorkerSupportsCancellation = True
        '
        'BkwCaricaGrid
        '
        Me.BkwCaricaGrid.WorkerSupportsCancellation = True
        '
        'MenuDoc
        '
        Me.MenuDoc.BackColor = System.Drawing.Color.LightGray
        Me.MenuDoc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDoc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuDocDaGen, Me.MenuDocDaInv, Me.MenuDocNoEsito, Me.MenuDocOK})
        Me.MenuDoc.Name = "MenuDoc"
        Me.MenuDoc.Size = New System.Drawing.Size(369, 108)
        '
        'MenuDocDaGen
        '
        Me.MenuDocDaGen.BackColor = System.Drawing.Color.LightGray
        Me.MenuDocDaGen.Image = CType(resources.GetObject("MenuDocDaGen.Image"), System.Drawing.Image)
        Me.MenuDocDaGen.Name = "MenuDocDaGen"
        Me.MenuDocDaGen.Size = New System.Drawing.Size(368, 26)
        Me.MenuDocDaGen.Text = "Sbloccare documento (da g&enerare)"
        '
        'MenuDocDaInv
        '
        Me.MenuDocDaInv.BackColor = System.Drawing.Color.LightGray
        Me.MenuDocDaInv.Image = CType(resources.GetObject("MenuDocDaInv.Image"), System.Drawing.Image)
        Me.MenuDocDaInv.Name = "MenuDocDaInv"
        Me.MenuDocDaInv.Size = New System.Drawing.Size(368, 26)
        Me.MenuDocDaInv.Text = "Sbloccare documento (da &inviare)"
        '
        'MenuDocNoEsito
        '
        Me.MenuDocNoEsito.Image = CType(resources.GetObject("MenuDocNoEsito.Image"), System.Drawing.Image)
        Me.MenuDocNoEsito.Name = "MenuDocNoEsito"
        Me.MenuDocNoEsito.Size = New System.Drawing.Size(368, 26)
        Me.MenuDocNoEsito.Text = "Sbloccare documento (esito non ricevuto)"
        '
        'MenuDocOK
        '
        Me.MenuDocOK.Image = CType(resources.GetObject("MenuDocOK.Image"), System.Drawing.Image)
        Me.MenuDocOK.Name = "MenuDocOK"
        Me.MenuDocOK.Size = New System.Drawing.Size(368, 26)
        Me.MenuDocOK.Text = "Rendere documento registrato (OK)"
        '
        'BkwCaricaTabelle
        '
        Me.BkwCaricaTabelle.WorkerSupportsCancellation = True
        '
        'TimerAutomatismi
        '
        Me.TimerAutomatismi.Interval = 10000
        '
        'PrintGrid
        '
        Me.PrintGrid.AllowCurrentPage = True
        Me.PrintGrid.AllowPrintToFile = False
        Me.PrintGrid.AllowSomePages = True
        Me.PrintGrid.UseEXDialog = True
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        '
        'SplitContainerMain.Panel1
        '
        Me.SplitContainerMain.Panel1.Controls.Add(Me.PanelMenu)
        '
        'SplitContainerMain.Panel2
        '
        Me.SplitContainerMain.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainerMain.Panel2.Controls.Add(Me.TlpMain)
        Me.SplitContainerMain.Panel2.Controls.Add(Me.LblTitolo)
        Me.SplitContainerMain.Size = New System.Drawing.Size(1276, 601)
        Me.SplitContainerMain.SplitterDistance = 123
        Me.SplitContainerMain.TabIndex = 0
        '
        'PanelMenu
        '
        Me.PanelMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMenu.Controls.Add(Me.CmdEsci)
        Me.PanelMenu.Controls.Add(Me.FlowMenu)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(123, 601)
        Me.PanelMenu.TabIndex = 0
        '
        'CmdEsci
        '
        Me.CmdEsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdEsci.AutoEllipsis = True
        Me.CmdEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdEsci.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEsci.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdEsci.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdEsci.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsci.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEsci.Image = CType(resources.GetObject("CmdEsci.Image"), System.Drawing.Image)
        Me.CmdEsci.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdEsci.Location = New System.Drawing.Point(3, 554)
        Me.CmdEsci.Name = "CmdEsci"
        Me.CmdEsci.Size = New System.Drawing.Size(115, 42)
        Me.CmdEsci.TabIndex = 39
        Me.CmdEsci.Text = "  &Esci"
        Me.CmdEsci.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdEsci.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEsci.UseVisualStyleBackColor = False
        '
        'FlowMenu
        '
        Me.FlowMenu.AutoScroll = True
        Me.FlowMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowMenu.Controls.Add(Me.RD1)
        Me.FlowMenu.Controls.Add(Me.RD2)
        Me.FlowMenu.Controls.Add(Me.RD3)
        Me.FlowMenu.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowMenu.Location = New System.Drawing.Point(-1, -1)
        Me.FlowMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowMenu.Name = "FlowMenu"
        Me.FlowMenu.Size = New System.Drawing.Size(121, 552)
        Me.FlowMenu.TabIndex = 0
        Me.FlowMenu.WrapContents = False
        '
        'RD1
        '
        Me.RD1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RD1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RD1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Yellow
        Me.RD1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.RD1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.RD1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RD1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RD1.Image = CType(resources.GetObject("RD1.Image"), System.Drawing.Image)
        Me.RD1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RD1.Location = New System.Drawing.Point(3, 3)
        Me.RD1.Name = "RD1"
        Me.RD1.Size = New System.Drawing.Size(113, 82)
        Me.RD1.TabIndex = 0
        Me.RD1.Text = "Documenti in spedizione"
        Me.RD1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RD1.UseVisualStyleBackColor = True
        '
        'RD2
        '
        Me.RD2.Appearance = System.Windows.Forms.Appearance.Button
        Me.RD2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RD2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Yellow
        Me.RD2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.RD2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.RD2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RD2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RD2.Image = CType(resources.GetObject("RD2.Image"), System.Drawing.Image)
        Me.RD2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RD2.Location = New System.Drawing.Point(3, 91)
        Me.RD2.Name = "RD2"
        Me.RD2.Size = New System.Drawing.Size(113, 82)
        Me.RD2.TabIndex = 1
        Me.RD2.Text = "Documenti ricevuti"
        Me.RD2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RD2.UseVisualStyleBackColor = True
        '
        'RD3
        '
        Me.RD3.Appearance = System.Windows.Forms.Appearance.Button
        Me.RD3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RD3.FlatAppearance.CheckedBackColor = System.Drawing.Color.Yellow
        Me.RD3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.RD3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Yellow
        Me.RD3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RD3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RD3.Image = CType(resources.GetObject("RD3.Image"), System.Drawing.Image)
        Me.RD3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RD3.Location = New System.Drawing.Point(3, 179)
        Me.RD3.Name = "RD3"
        Me.RD3.Size = New System.Drawing.Size(113, 82)
        Me.RD3.TabIndex = 2
        Me.RD3.Text = "Impostazioni"
        Me.RD3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RD3.UseVisualStyleBackColor = True
        '
        'TlpMain
        '
        Me.TlpMain.BackColor = System.Drawing.Color.Gainsboro
        Me.TlpMain.ColumnCount = 1
        Me.TlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMain.Controls.Add(Me.TabControlMain, 0, 0)
        Me.TlpMain.Controls.Add(Me.StatusStrip, 0, 1)
        Me.TlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpMain.Location = New System.Drawing.Point(0, 0)
        Me.TlpMain.Name = "TlpMain"
        Me.TlpMain.RowCount = 2
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TlpMain.Size = New System.Drawing.Size(1149, 601)
        Me.TlpMain.TabIndex = 1
        '
        'TabControlMain
        '
        Me.TabControlMain.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControlMain.Controls.Add(Me.TabMain)
        Me.TabControlMain.Controls.Add(Me.TabSpedizione)
        Me.TabControlMain.Controls.Add(Me.TabRicezione)
        Me.TabControlMain.Controls.Add(Me.TabImpostazioni)
        Me.TabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlMain.ItemSize = New System.Drawing.Size(49, 38)
        Me.TabControlMain.Location = New System.Drawing.Point(0, 0)
        Me.TabControlMain.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.Padding = New System.Drawing.Point(0, 0)
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(1149, 583)
        Me.TabControlMain.TabIndex = 0
        '
        'TabMain
        '
        Me.TabMain.BackColor = System.Drawing.Color.Silver
        Me.TabMain.Location = New System.Drawing.Point(4, 42)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMain.Size = New System.Drawing.Size(1141, 537)
        Me.TabMain.TabIndex = 0
        Me.TabMain.Text = "TabPage1"
        '
        'TabSpedizione
        '
        Me.TabSpedizione.BackColor = System.Drawing.Color.Silver
        Me.TabSpedizione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabSpedizione.Controls.Add(Me.PanelDOC)
        Me.TabSpedizione.Controls.Add(Me.TlpSoglia)
        Me.TabSpedizione.Controls.Add(Me.CmdLegenda)
        Me.TabSpedizione.Controls.Add(Me.PanelFiltri1)
        Me.TabSpedizione.Controls.Add(Me.PanelLegenda1)
        Me.TabSpedizione.Controls.Add(Me.Label10)
        Me.TabSpedizione.Controls.Add(Me.PanelGrid)
        Me.TabSpedizione.Controls.Add(Me.Label6)
        Me.TabSpedizione.Controls.Add(Me.Panel1)
        Me.TabSpedizione.Controls.Add(Me.CmdTutti)
        Me.TabSpedizione.Controls.Add(Me.CmdNessuno)
        Me.TabSpedizione.Controls.Add(Me.CmdEsci1)
        Me.TabSpedizione.Controls.Add(Me.PanelINFO)
        Me.TabSpedizione.Controls.Add(Me.TxtRicercaDati)
        Me.TabSpedizione.Location = New System.Drawing.Point(4, 42)
        Me.TabSpedizione.Name = "TabSpedizione"
        Me.TabSpedizione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSpedizione.Size = New System.Drawing.Size(1141, 537)
        Me.TabSpedizione.TabIndex = 2
        Me.TabSpedizione.Text = "TabPage2"
        Me.TabSpedizione.UseVisualStyleBackColor = True
        '
        'PanelDOC
        '
        Me.PanelDOC.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelDOC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDOC.Controls.Add(Me.PanelAllegati)
        Me.PanelDOC.Controls.Add(Me.ChkIgnoraEsiti)
        Me.PanelDOC.Controls.Add(Me.ChkAltriDocInvio)
        Me.PanelDOC.Controls.Add(Me.Label28)
        Me.PanelDOC.Controls.Add(Me.Label23)
        Me.PanelDOC.Controls.Add(Me.Label24)
        Me.PanelDOC.Controls.Add(Me.CmdOK3)
        Me.PanelDOC.Controls.Add(Me.CmdAnnulla3)
        Me.PanelDOC.Controls.Add(Me.TxtDescrizioneInvio)
        Me.PanelDOC.Controls.Add(Me.TxtOggettoInvio)
        Me.PanelDOC.Controls.Add(Me.TxtDestinatarioInvio)
        Me.PanelDOC.Location = New System.Drawing.Point(510, 120)
        Me.PanelDOC.Name = "PanelDOC"
        Me.PanelDOC.Padding = New System.Windows.Forms.Padding(10)
        Me.PanelDOC.Size = New System.Drawing.Size(600, 312)
        Me.PanelDOC.TabIndex = 10
        Me.PanelDOC.Tag = "Selezionare per inviare anche i file degli esiti ricevuti per i documenti inviati"
        Me.PanelDOC.Visible = False
        '
        'PanelAllegati
        '
        Me.PanelAllegati.BackColor = System.Drawing.Color.DarkGray
        Me.PanelAllegati.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub

End Class
