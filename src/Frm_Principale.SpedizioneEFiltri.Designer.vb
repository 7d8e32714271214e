Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Principale))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PanelAllegati.Controls.Add(Me.ChkInviaPDF)
        Me.PanelAllegati.Controls.Add(Me.ChkInviaXML)
        Me.PanelAllegati.Location = New System.Drawing.Point(13, 219)
        Me.PanelAllegati.Name = "PanelAllegati"
        Me.PanelAllegati.Size = New System.Drawing.Size(572, 30)
        Me.PanelAllegati.TabIndex = 7
        '
        'ChkInviaPDF
        '
        Me.ChkInviaPDF.AutoSize = True
        Me.ChkInviaPDF.Checked = True
        Me.ChkInviaPDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkInviaPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkInviaPDF.Location = New System.Drawing.Point(300, 4)
        Me.ChkInviaPDF.Name = "ChkInviaPDF"
        Me.ChkInviaPDF.Size = New System.Drawing.Size(194, 20)
        Me.ChkInviaPDF.TabIndex = 1
        Me.ChkInviaPDF.Text = "Invia file PDF del documento"
        Me.ChkInviaPDF.UseVisualStyleBackColor = True
        '
        'ChkInviaXML
        '
        Me.ChkInviaXML.AutoSize = True
        Me.ChkInviaXML.Checked = True
        Me.ChkInviaXML.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkInviaXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkInviaXML.Location = New System.Drawing.Point(25, 4)
        Me.ChkInviaXML.Name = "ChkInviaXML"
        Me.ChkInviaXML.Size = New System.Drawing.Size(193, 20)
        Me.ChkInviaXML.TabIndex = 0
        Me.ChkInviaXML.Text = "Invia file XML del documento"
        Me.ChkInviaXML.UseVisualStyleBackColor = True
        '
        'ChkIgnoraEsiti
        '
        Me.ChkIgnoraEsiti.AutoSize = True
        Me.ChkIgnoraEsiti.AutoCheck = False
        Me.ChkIgnoraEsiti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkIgnoraEsiti.Location = New System.Drawing.Point(13, 255)
        Me.ChkIgnoraEsiti.Name = "ChkIgnoraEsiti"
        Me.ChkIgnoraEsiti.Size = New System.Drawing.Size(197, 20)
        Me.ChkIgnoraEsiti.TabIndex = 8
        Me.ChkIgnoraEsiti.Tag = "Ignorare il controllo degli esiti"
        Me.ChkIgnoraEsiti.Text = "Ignorare il controllo degli esiti"
        Me.ChkIgnoraEsiti.UseVisualStyleBackColor = True
        '
        'ChkAltriDocInvio
        '
        Me.ChkAltriDocInvio.AutoSize = True
        Me.ChkAltriDocInvio.Location = New System.Drawing.Point(13, 219)
        Me.ChkAltriDocInvio.Name = "ChkAltriDocInvio"
        Me.ChkAltriDocInvio.Size = New System.Drawing.Size(487, 20)
        Me.ChkAltriDocInvio.TabIndex = 6
        Me.ChkAltriDocInvio.Tag = "Selezionare per inviare anche i file dei metadati ricevuti assieme ai documenti"
        Me.ChkAltriDocInvio.Text = "Selezionare per inviare anche i file dei metadati ricevuti assieme ai documenti"
        Me.ChkAltriDocInvio.UseVisualStyleBackColor = True
        Me.ChkAltriDocInvio.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 68)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(79, 16)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Descrizione"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 12)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(115, 16)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Email destinatario"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 40)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 16)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Oggetto"
        '
        'CmdAnnulla3
        '
        Me.CmdAnnulla3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdAnnulla3.BackColor = System.Drawing.Color.LightGray
        Me.CmdAnnulla3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdAnnulla3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAnnulla3.Location = New System.Drawing.Point(485, 255)
        Me.CmdAnnulla3.Name = "CmdAnnulla3"
        Me.CmdAnnulla3.Size = New System.Drawing.Size(100, 42)
        Me.CmdAnnulla3.TabIndex = 10
        Me.CmdAnnulla3.Tag = ""
        Me.CmdAnnulla3.Text = "Annulla"
        Me.CmdAnnulla3.UseVisualStyleBackColor = False
        '
        'TlpSoglia
        '
        Me.TlpSoglia.ColumnCount = 3
        Me.TlpSoglia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TlpSoglia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpSoglia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TlpSoglia.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TlpSoglia.Controls.Add(Me.TxtSoglia, 1, 0)
        Me.TlpSoglia.Controls.Add(Me.CmdSoglia, 0, 0)
        Me.TlpSoglia.Controls.Add(Me.CmdSogliaMeno, 2, 1)
        Me.TlpSoglia.Controls.Add(Me.CmdSogliaPiu, 2, 0)
        Me.TlpSoglia.Location = New System.Drawing.Point(327, 74)
        Me.TlpSoglia.Name = "TlpSoglia"
        Me.TlpSoglia.RowCount = 2
        Me.TlpSoglia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TlpSoglia.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TlpSoglia.Size = New System.Drawing.Size(195, 22)
        Me.TlpSoglia.TabIndex = 3
        Me.TlpSoglia.Tag = "0"
        '
        'TxtSoglia
        '
        Me.TxtSoglia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSoglia.BackColor = System.Drawing.Color.White
        Me.TxtSoglia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSoglia.ForeColor = System.Drawing.Color.Black
        Me.TxtSoglia.Location = New System.Drawing.Point(22, 0)
        Me.TxtSoglia.Margin = New System.Windows.Forms.Padding(0)
        Me.TxtSoglia.MaxLength = 20
        Me.TxtSoglia.Multiline = True
        Me.TxtSoglia.Name = "TxtSoglia"
        Me.TxtSoglia.ReadOnly = True
        Me.TlpSoglia.SetRowSpan(Me.TxtSoglia, 2)
        Me.TxtSoglia.Size = New System.Drawing.Size(151, 22)
        Me.TxtSoglia.TabIndex = 1
        Me.TxtSoglia.Tag = "Visualizza ultimi X mesi"
        Me.TxtSoglia.Text = "Visualizza ultimi X mesi"
        Me.TxtSoglia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdSogliaMeno
        '
        Me.CmdSogliaMeno.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdSogliaMeno.BackColor = System.Drawing.Color.LightGray
        Me.CmdSogliaMeno.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdSogliaMeno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSogliaMeno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSogliaMeno.Location = New System.Drawing.Point(173, 11)
        Me.CmdSogliaMeno.Margin = New System.Windows.Forms.Padding(0)
        Me.CmdSogliaMeno.Name = "CmdSogliaMeno"
        Me.CmdSogliaMeno.Size = New System.Drawing.Size(22, 11)
        Me.CmdSogliaMeno.TabIndex = 6
        Me.CmdSogliaMeno.Tag = ""
        Me.CmdSogliaMeno.UseVisualStyleBackColor = False
        '
        'CmdSogliaPiu
        '
        Me.CmdSogliaPiu.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdSogliaPiu.BackColor = System.Drawing.Color.LightGray
        Me.CmdSogliaPiu.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdSogliaPiu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSogliaPiu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSogliaPiu.Location = New System.Drawing.Point(173, 0)
        Me.CmdSogliaPiu.Margin = New System.Windows.Forms.Padding(0)
        Me.CmdSogliaPiu.Name = "CmdSogliaPiu"
        Me.CmdSogliaPiu.Size = New System.Drawing.Size(22, 11)
        Me.CmdSogliaPiu.TabIndex = 6
        Me.CmdSogliaPiu.Tag = ""
        Me.CmdSogliaPiu.UseVisualStyleBackColor = False
        '
        'PanelFiltri1
        '
        Me.PanelFiltri1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelFiltri1.Controls.Add(Me.GroupBox4)
        Me.PanelFiltri1.Controls.Add(Me.Label43)
        Me.PanelFiltri1.Controls.Add(Me.GroupBox3)
        Me.PanelFiltri1.Controls.Add(Me.GroupBox1)
        Me.PanelFiltri1.Controls.Add(Me.GroupBox2)
        Me.PanelFiltri1.Controls.Add(Me.CmdReset1)
        Me.PanelFiltri1.Controls.Add(Me.CmdOK1)
        Me.PanelFiltri1.Controls.Add(Me.CmdAnnulla1)
        Me.PanelFiltri1.Location = New System.Drawing.Point(20, 120)
        Me.PanelFiltri1.Name = "PanelFiltri1"
        Me.PanelFiltri1.Size = New System.Drawing.Size(648, 359)
        Me.PanelFiltri1.TabIndex = 11
        Me.PanelFiltri1.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TxtClienti)
        Me.GroupBox4.Controls.Add(Me.LsvClienti)
        Me.GroupBox4.Controls.Add(Me.Panel4)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 178)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(625, 137)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Clienti"
        '
        'LsvClienti
        '
        Me.LsvClienti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LsvClienti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.LsvClienti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LsvClienti.CheckBoxes = True
        Me.LsvClienti.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RagioneSocialeClienti, Me.CodiceClienti})
        Me.LsvClienti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LsvClienti.ForeColor = System.Drawing.Color.Black
        Me.LsvClienti.FullRowSelect = True
        Me.LsvClienti.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LsvClienti.HideSelection = False
        Me.LsvClienti.LabelWrap = False
        Me.LsvClienti.Location = New System.Drawing.Point(8, 41)
        Me.LsvClienti.MultiSelect = False
        Me.LsvClienti.Name = "LsvClienti"
        Me.LsvClienti.ShowGroups = False
        Me.LsvClienti.Size = New System.Drawing.Size(608, 86)
        Me.LsvClienti.TabIndex = 1
        Me.LsvClienti.UseCompatibleStateImageBehavior = False
        Me.LsvClienti.View = System.Windows.Forms.View.Details
        '
        'RagioneSocialeClienti
        '
        Me.RagioneSocialeClienti.Width = 435
        '
        'CodiceClienti
        '
        Me.CodiceClienti.Width = 150
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.GLabel1)
        Me.Panel4.Location = New System.Drawing.Point(8, 21)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(608, 106)
        Me.Panel4.TabIndex = 3
        Me.Panel4.TabStop = True
        '
        'GLabel1
        '
        Me.GLabel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GLabel1.ForeColor = System.Drawing.Color.OrangeRed
        Me.GLabel1.GlowColor = System.Drawing.Color.DarkRed
        Me.GLabel1.Location = New System.Drawing.Point(54, 34)
        Me.GLabel1.Name = "GLabel1"
        Me.GLabel1.ShadowColor = System.Drawing.Color.Black
        Me.GLabel1.ShadowOffset = New System.Drawing.Point(2, 2)
        Me.GLabel1.ShadowState = True
        Me.GLabel1.Size = New System.Drawing.Size(500, 40)
        Me.GLabel1.TabIndex = 0
        Me.GLabel1.Text = "Caricamento in corso ..."
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(161, 8)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(327, 18)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Selezionare i filtri desiderati e premere OK"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DtpA1)
        Me.GroupBox3.Controls.Add(Me.RbtPeriodo3)
        Me.GroupBox3.Controls.Add(Me.DtpDa1)
        Me.GroupBox3.Controls.Add(Me.RbtPeriodo1)
        Me.GroupBox3.Controls.Add(Me.RbtPeriodo2)
        Me.GroupBox3.Controls.Add(Me.Label45)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Location = New System.Drawing.Point(431, 35)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(204, 137)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Periodo"
        '
        'RbtPeriodo3
        '
        Me.RbtPeriodo3.AutoSize = True
        Me.RbtPeriodo3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo3.Location = New System.Drawing.Point(12, 61)
        Me.RbtPeriodo3.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo3.Name = "RbtPeriodo3"
        Me.RbtPeriodo3.Size = New System.Drawing.Size(139, 20)
        Me.RbtPeriodo3.TabIndex = 2
        Me.RbtPeriodo3.Tag = "Da data"
        Me.RbtPeriodo3.Text = "Filtrare per periodo"
        Me.RbtPeriodo3.UseVisualStyleBackColor = True
        '
        'RbtPeriodo1
        '
        Me.RbtPeriodo1.AutoSize = True
        Me.RbtPeriodo1.Checked = True
        Me.RbtPeriodo1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo1.Location = New System.Drawing.Point(12, 21)
        Me.RbtPeriodo1.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo1.Name = "RbtPeriodo1"
        Me.RbtPeriodo1.Size = New System.Drawing.Size(98, 20)
        Me.RbtPeriodo1.TabIndex = 0
        Me.RbtPeriodo1.TabStop = True
        Me.RbtPeriodo1.Text = "Nessun filtro"
        Me.RbtPeriodo1.UseVisualStyleBackColor = True
        '
        'RbtPeriodo2
        '
        Me.RbtPeriodo2.AutoSize = True
        Me.RbtPeriodo2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo2.Location = New System.Drawing.Point(12, 41)
        Me.RbtPeriodo2.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo2.Name = "RbtPeriodo2"
        Me.RbtPeriodo2.Size = New System.Drawing.Size(130, 20)
        Me.RbtPeriodo2.TabIndex = 1
        Me.RbtPeriodo2.Tag = "Giorno"
        Me.RbtPeriodo2.Text = "Filtrare per giorno"
        Me.RbtPeriodo2.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(108, 88)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(38, 13)
        Me.Label45.TabIndex = 5
        Me.Label45.Text = "A data"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(10, 88)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(45, 13)
        Me.Label44.TabIndex = 3
        Me.Label44.Tag = "Data di inizio periodo da filtrare"
        Me.Label44.Text = "Da data"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChkTipoDoc5)
        Me.GroupBox1.Controls.Add(Me.ChkTipoDoc4)
        Me.GroupBox1.Controls.Add(Me.ChkTipoDoc3)
        Me.GroupBox1.Controls.Add(Me.ChkTipoDoc2)
        Me.GroupBox1.Controls.Add(Me.ChkTipoDoc1)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 137)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "0"
        Me.GroupBox1.Text = "Tipo Documento"
        '
        'ChkTipoDoc5
        '
        Me.ChkTipoDoc5.AutoSize = True
        Me.ChkTipoDoc5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkTipoDoc5.Location = New System.Drawing.Point(11, 102)
        Me.ChkTipoDoc5.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTipoDoc5.Name = "ChkTipoDoc5"
        Me.ChkTipoDoc5.Size = New System.Drawing.Size(106, 20)
        Me.ChkTipoDoc5.TabIndex = 4
        Me.ChkTipoDoc5.Tag = "A|1"
        Me.ChkTipoDoc5.Text = "A - Autofatture"
        Me.ChkTipoDoc5.UseVisualStyleBackColor = True
        '
        'ChkTipoDoc4
        '
        Me.ChkTipoDoc4.AutoSize = True
        Me.ChkTipoDoc4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkTipoDoc4.Location = New System.Drawing.Point(11, 83)
        Me.ChkTipoDoc4.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTipoDoc4.Name = "ChkTipoDoc4"
        Me.ChkTipoDoc4.Size = New System.Drawing.Size(133, 20)
        Me.ChkTipoDoc4.TabIndex = 3
        Me.ChkTipoDoc4.Tag = "N"
        Me.ChkTipoDoc4.Text = "N - Note di Credito"
        Me.ChkTipoDoc4.UseVisualStyleBackColor = True
        '
        'ChkTipoDoc3
        '
        Me.ChkTipoDoc3.AutoSize = True
        Me.ChkTipoDoc3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkTipoDoc3.Location = New System.Drawing.Point(11, 64)
        Me.ChkTipoDoc3.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTipoDoc3.Name = "ChkTipoDoc3"
        Me.ChkTipoDoc3.Size = New System.Drawing.Size(195, 20)
        Me.ChkTipoDoc3.TabIndex = 2
        Me.ChkTipoDoc3.Tag = "E"
        Me.ChkTipoDoc3.Text = "E - Acconti/Anticipi su Fatture"
        Me.ChkTipoDoc3.UseVisualStyleBackColor = True
        '
        'ChkTipoDoc2
        '
        Me.ChkTipoDoc2.AutoSize = True
        Me.ChkTipoDoc2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkTipoDoc2.Location = New System.Drawing.Point(11, 45)
        Me.ChkTipoDoc2.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTipoDoc2.Name = "ChkTipoDoc2"
        Me.ChkTipoDoc2.Size = New System.Drawing.Size(139, 20)
        Me.ChkTipoDoc2.TabIndex = 1
        Me.ChkTipoDoc2.Tag = "F"
        Me.ChkTipoDoc2.Text = "F - Fatture ordinarie"
        Me.ChkTipoDoc2.UseVisualStyleBackColor = True
        '
        'ChkTipoDoc1
        '
        Me.ChkTipoDoc1.AutoSize = True
        Me.ChkTipoDoc1.Checked = True
        Me.ChkTipoDoc1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkTipoDoc1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkTipoDoc1.Location = New System.Drawing.Point(11, 26)
        Me.ChkTipoDoc1.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTipoDoc1.Name = "ChkTipoDoc1"
        Me.ChkTipoDoc1.Size = New System.Drawing.Size(120, 20)
        Me.ChkTipoDoc1.TabIndex = 0
        Me.ChkTipoDoc1.Tag = ""
        Me.ChkTipoDoc1.Text = "Tutti i documenti"
        Me.ChkTipoDoc1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkEsito2)
        Me.GroupBox2.Controls.Add(Me.ChkEsito7)
        Me.GroupBox2.Controls.Add(Me.ChkEsito6)
        Me.GroupBox2.Controls.Add(Me.ChkEsito5)
        Me.GroupBox2.Controls.Add(Me.ChkEsito4)
        Me.GroupBox2.Controls.Add(Me.ChkEsito3)
        Me.GroupBox2.Controls.Add(Me.ChkEsito1)
        Me.GroupBox2.Location = New System.Drawing.Point(230, 35)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(195, 137)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Esiti"
        '
        'ChkEsito2
        '
        Me.ChkEsito2.AutoSize = True
        Me.ChkEsito2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito2.Location = New System.Drawing.Point(11, 32)
        Me.ChkEsito2.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito2.Name = "ChkEsito2"
        Me.ChkEsito2.Size = New System.Drawing.Size(136, 20)
        Me.ChkEsito2.TabIndex = 1
        Me.ChkEsito2.Tag = "0000"
        Me.ChkEsito2.Text = "File XML &da creare"
        Me.ChkEsito2.UseVisualStyleBackColor = True
        '
        'ChkEsito7
        '
        Me.ChkEsito7.AutoSize = True
        Me.ChkEsito7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito7.Location = New System.Drawing.Point(11, 113)
        Me.ChkEsito7.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito7.Name = "ChkEsito7"
        Me.ChkEsito7.Size = New System.Drawing.Size(75, 20)
        Me.ChkEsito7.TabIndex = 6
        Me.ChkEsito7.Tag = "1110"
        Me.ChkEsito7.Text = "Esito &OK"
        Me.ChkEsito7.UseVisualStyleBackColor = True
        '
        'ChkEsito6
        '
        Me.ChkEsito6.AutoSize = True
        Me.ChkEsito6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito6.Location = New System.Drawing.Point(11, 97)
        Me.ChkEsito6.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito6.Name = "ChkEsito6"
        Me.ChkEsito6.Size = New System.Drawing.Size(113, 20)
        Me.ChkEsito6.TabIndex = 5
        Me.ChkEsito6.Tag = "1101"
        Me.ChkEsito6.Text = "Esito con &errori"
        Me.ChkEsito6.UseVisualStyleBackColor = True
        '
        'ChkEsito5
        '
        Me.ChkEsito5.AutoSize = True
        Me.ChkEsito5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito5.Location = New System.Drawing.Point(11, 81)
        Me.ChkEsito5.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito5.Name = "ChkEsito5"
        Me.ChkEsito5.Size = New System.Drawing.Size(129, 20)
        Me.ChkEsito5.TabIndex = 4
        Me.ChkEsito5.Tag = "1100"
        Me.ChkEsito5.Text = "Esito &non ricevuto"
        Me.ChkEsito5.UseVisualStyleBackColor = True
        '
        'ChkEsito4
        '
        Me.ChkEsito4.AutoSize = True
        Me.ChkEsito4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito4.Location = New System.Drawing.Point(11, 65)
        Me.ChkEsito4.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito4.Name = "ChkEsito4"
        Me.ChkEsito4.Size = New System.Drawing.Size(178, 20)
        Me.ChkEsito4.TabIndex = 3
        Me.ChkEsito4.Tag = "1000"
        Me.ChkEsito4.Text = "File XML creato da &inviare"
        Me.ChkEsito4.UseVisualStyleBackColor = True
        '
        'ChkEsito3
        '
        Me.ChkEsito3.AutoSize = True
        Me.ChkEsito3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito3.Location = New System.Drawing.Point(11, 49)
        Me.ChkEsito3.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito3.Name = "ChkEsito3"
        Me.ChkEsito3.Size = New System.Drawing.Size(134, 20)
        Me.ChkEsito3.TabIndex = 2
        Me.ChkEsito3.Tag = "0001"
        Me.ChkEsito3.Text = "File XML &con errori"
        Me.ChkEsito3.UseVisualStyleBackColor = True
        '
        'ChkEsito1
        '
        Me.ChkEsito1.AutoSize = True
        Me.ChkEsito1.Checked = True
        Me.ChkEsito1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkEsito1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkEsito1.Location = New System.Drawing.Point(11, 16)
        Me.ChkEsito1.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkEsito1.Name = "ChkEsito1"
        Me.ChkEsito1.Size = New System.Drawing.Size(125, 20)
        Me.ChkEsito1.TabIndex = 0
        Me.ChkEsito1.Text = "E&lenco completo"
        Me.ChkEsito1.UseVisualStyleBackColor = True
        '
        'CmdReset1
        '
        Me.CmdReset1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdReset1.BackColor = System.Drawing.Color.LightGray
        Me.CmdReset1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdReset1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdReset1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdReset1.Location = New System.Drawing.Point(205, 327)
        Me.CmdReset1.Name = "CmdReset1"
        Me.CmdReset1.Size = New System.Drawing.Size(86, 24)
        Me.CmdReset1.TabIndex = 5
        Me.CmdReset1.Tag = ""
        Me.CmdReset1.Text = "Reset filtri"
        Me.CmdReset1.UseVisualStyleBackColor = False
        '
        'CmdOK1
        '
        Me.CmdOK1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK1.BackColor = System.Drawing.Color.LightGray
        Me.CmdOK1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdOK1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK1.Location = New System.Drawing.Point(297, 327)
        Me.CmdOK1.Name = "CmdOK1"
        Me.CmdOK1.Size = New System.Drawing.Size(70, 24)
        Me.CmdOK1.TabIndex = 6
        Me.CmdOK1.Tag = ""
        Me.CmdOK1.Text = "OK"
        Me.CmdOK1.UseVisualStyleBackColor = False
        '
        'CmdAnnulla1
        '
        Me.CmdAnnulla1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdAnnulla1.BackColor = System.Drawing.Color.LightGray
        Me.CmdAnnulla1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdAnnulla1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAnnulla1.Location = New System.Drawing.Point(373, 327)
        Me.CmdAnnulla1.Name = "CmdAnnulla1"
        Me.CmdAnnulla1.Size = New System.Drawing.Size(70, 24)
        Me.CmdAnnulla1.TabIndex = 7
        Me.CmdAnnulla1.Tag = ""
        Me.CmdAnnulla1.Text = "Annulla"
        Me.CmdAnnulla1.UseVisualStyleBackColor = False
        '
        'PanelLegenda1
        '
        Me.PanelLegenda1.BackColor = System.Drawing.Color.Gray
        Me.PanelLegenda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLegenda1.Controls.Add(Me.PictureBox4)
        Me.PanelLegenda1.Controls.Add(Me.PictureBox8)
        Me.PanelLegenda1.Controls.Add(Me.PictureBox7)
        Me.PanelLegenda1.Controls.Add(Me.PictureBox5)
        Me.PanelLegenda1.Controls.Add(Me.Label41)
        Me.PanelLegenda1.Controls.Add(Me.PictureBox6)
        Me.PanelLegenda1.Controls.Add(Me.Label51)
        Me.PanelLegenda1.Controls.Add(Me.Label50)
        Me.PanelLegenda1.Controls.Add(Me.Label49)
        Me.PanelLegenda1.Location = New System.Drawing.Point(680, 430)
        Me.PanelLegenda1.Name = "PanelLegenda1"
        Me.PanelLegenda1.Size = New System.Drawing.Size(217, 93)
        Me.PanelLegenda1.TabIndex = 12
        Me.PanelLegenda1.Visible = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.BackColor = System.Drawing.Color.LightGreen
        Me.PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox8.Location = New System.Drawing.Point(139, 67)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(71, 20)
        Me.PictureBox8.TabIndex = 0
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox7.BackColor = System.Drawing.Color.GreenYellow
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox7.Location = New System.Drawing.Point(139, 46)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(71, 20)
        Me.PictureBox7.TabIndex = 0
        Me.PictureBox7.TabStop = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(3, 8)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(80, 12)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Fatture ordinarie"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.White
        Me.Label51.Location = New System.Drawing.Point(4, 71)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(56, 12)
        Me.Label51.TabIndex = 3
        Me.Label51.Text = "Autofatture"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.Color.White
        Me.Label50.Location = New System.Drawing.Point(3, 50)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(74, 12)
        Me.Label50.TabIndex = 2
        Me.Label50.Text = "Note di Credito"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.ForeColor = System.Drawing.Color.White
        Me.Label49.Location = New System.Drawing.Point(3, 29)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(120, 12)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "Acconti/Anticipi su Fatture"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(962, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(170, 20)
        Me.Label10.TabIndex = 7
        Me.Label10.Tag = "Numero di record ?"
        Me.Label10.Text = "Numero di record ?"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelGrid
        '
        Me.PanelGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelGrid.Controls.Add(Me.GridFE1)
        Me.PanelGrid.Location = New System.Drawing.Point(0, 100)
        Me.PanelGrid.Name = "PanelGrid"
        Me.PanelGrid.Size = New System.Drawing.Size(1139, 435)
        Me.PanelGrid.TabIndex = 8
        '
        'GridFE1
        '
        Me.GridFE1.AllowUserToAddRows = False
        Me.GridFE1.AllowUserToDeleteRows = False
        Me.GridFE1.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GridFE1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.GridFE1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridFE1.BackgroundColor = System.Drawing.Color.LightGray
        Me.GridFE1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridFE1.GridColor = System.Drawing.Color.Gray
        Me.GridFE1.Location = New System.Drawing.Point(0, 0)
        Me.GridFE1.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.GridFE1.MultiSelect = False
        Me.GridFE1.Name = "GridFE1"
        Me.GridFE1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
        Me.GridFE1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridFE1.Size = New System.Drawing.Size(1139, 435)
        Me.GridFE1.TabIndex = 0
        Me.GridFE1.VirtualMode = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(590, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Tag = "Selezionati ? record"
        Me.Label6.Text = "Selezionati ? record"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Sep1)
        Me.Panel1.Controls.Add(Me.Sep3)
        Me.Panel1.Controls.Add(Me.Sep2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.CboAzienda)
        Me.Panel1.Controls.Add(Me.CmdGeneraXML)
        Me.Panel1.Controls.Add(Me.CmdStampaSpedizione)
        Me.Panel1.Controls.Add(Me.CmdInviaDocumenti1)
        Me.Panel1.Controls.Add(Me.CmdInviaXML)
        Me.Panel1.Controls.Add(Me.CmdEsitoSpedizioni2)
        Me.Panel1.Controls.Add(Me.CmdEsitoSpedizioni1)
        Me.Panel1.Controls.Add(Me.CmdAggiornaSpedizioni)
        Me.Panel1.Controls.Add(Me.CmdCancellaFiltri)
        Me.Panel1.Controls.Add(Me.CmdFiltri)
        Me.Panel1.Location = New System.Drawing.Point(6, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(806, 62)
        Me.Panel1.TabIndex = 0
        '
        'Sep1
        '
        Me.Sep1.BackColor = System.Drawing.Color.Black
        Me.Sep1.Location = New System.Drawing.Point(479, 2)
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(2, 56)
        Me.Sep1.TabIndex = 6
        Me.Sep1.TabStop = True
        '
        'Sep3
        '
        Me.Sep3.BackColor = System.Drawing.Color.Black
        Me.Sep3.Location = New System.Drawing.Point(736, 2)
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(2, 56)
        Me.Sep3.TabIndex = 13
        Me.Sep3.TabStop = True
        '
        'Sep2
        '
        Me.Sep2.BackColor = System.Drawing.Color.Black
        Me.Sep2.Location = New System.Drawing.Point(674, 2)
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(2, 56)
        Me.Sep2.TabIndex = 11
        Me.Sep2.TabStop = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Selezione Azienda"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(4, 36)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(95, 16)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "Selezione Filtri"
        '
        'CboAzienda
        '
        Me.CboAzienda.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboAzienda.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboAzienda.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboAzienda.BackColor = System.Drawing.Color.White
        Me.CboAzienda.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboAzienda.ForeColor = System.Drawing.Color.Black
        Me.CboAzienda.FormattingEnabled = True
        Me.CboAzienda.Location = New System.Drawing.Point(137, 4)
        Me.CboAzienda.Margin = New System.Windows.Forms.Padding(4)
        Me.CboAzienda.Name = "CboAzienda"
        Me.CboAzienda.Size = New System.Drawing.Size(280, 24)
        Me.CboAzienda.TabIndex = 1
        Me.CboAzienda.Tag = "4"
        '
        'CmdEsitoSpedizioni2
        '
        Me.CmdEsitoSpedizioni2.BackColor = System.Drawing.Color.LightGray
        Me.CmdEsitoSpedizioni2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsitoSpedizioni2.Location = New System.Drawing.Point(651, 3)
        Me.CmdEsitoSpedizioni2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.CmdEsitoSpedizioni2.Name = "CmdEsitoSpedizioni2"
        Me.CmdEsitoSpedizioni2.Size = New System.Drawing.Size(20, 54)
        Me.CmdEsitoSpedizioni2.TabIndex = 10
        Me.CmdEsitoSpedizioni2.Tag = "0"
        Me.CmdEsitoSpedizioni2.UseVisualStyleBackColor = False
        '
        'CmdEsci1
        '
        Me.CmdEsci1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdEsci1.AutoEllipsis = True
        Me.CmdEsci1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdEsci1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEsci1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdEsci1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdEsci1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsci1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEsci1.Image = CType(resources.GetObject("CmdEsci1.Image"), System.Drawing.Image)
        Me.CmdEsci1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdEsci1.Location = New System.Drawing.Point(1017, 7)
        Me.CmdEsci1.Margin = New System.Windows.Forms.Padding(7)
        Me.CmdEsci1.Name = "CmdEsci1"
        Me.CmdEsci1.Size = New System.Drawing.Size(115, 42)
        Me.CmdEsci1.TabIndex = 15
        Me.CmdEsci1.Tag = "CboAzienda1"
        Me.CmdEsci1.Text = "  &Esci"
        Me.CmdEsci1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdEsci1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEsci1.UseVisualStyleBackColor = False
        '
        'PanelINFO
        '
        Me.PanelINFO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelINFO.AutoScroll = True
        Me.PanelINFO.BackColor = System.Drawing.Color.DimGray
        Me.PanelINFO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelINFO.Controls.Add(Me.TabInformazioni)
        Me.PanelINFO.Location = New System.Drawing.Point(391, 0)
        Me.PanelINFO.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelINFO.Name = "PanelINFO"
        Me.PanelINFO.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelINFO.Size = New System.Drawing.Size(449, 555)
        Me.PanelINFO.TabIndex = 13
        Me.PanelINFO.Visible = False
        '
        'TabInformazioni
        '
        Me.TabInformazioni.Controls.Add(Me.TabPage1)
        Me.TabInformazioni.Controls.Add(Me.TabPage2)
        Me.TabInformazioni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabInformazioni.ItemSize = New System.Drawing.Size(48, 31)
        Me.TabInformazioni.Location = New System.Drawing.Point(1, 1)
        Me.TabInformazioni.Name = "TabInformazioni"
        Me.TabInformazioni.SelectedIndex = 0
        Me.TabInformazioni.Size = New System.Drawing.Size(445, 551)
        Me.TabInformazioni.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 35)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(437, 512)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.XmlTreeView)
        Me.TabPage2.Location = New System.Drawing.Point(4, 35)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(437, 512)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'XmlTreeView
        '
        Me.XmlTreeView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.XmlTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XmlTreeView.ForeColor = System.Drawing.Color.Black
        Me.XmlTreeView.Location = New System.Drawing.Point(3, 3)
        Me.XmlTreeView.MinimumSize = New System.Drawing.Size(500, 300)
        Me.XmlTreeView.Name = "XmlTreeView"
        Me.XmlTreeView.Size = New System.Drawing.Size(500, 506)
        Me.XmlTreeView.TabIndex = 0
        '
        'TabRicezione
        '
        Me.TabRicezione.BackColor = System.Drawing.Color.Silver
        Me.TabRicezione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabRicezione.Controls.Add(Me.PanelFiltriEmail)
        Me.TabRicezione.Controls.Add(Me.PanelLegenda2)
        Me.TabRicezione.Controls.Add(Me.PanelFiltri2)
        Me.TabRicezione.Controls.Add(Me.Panel2)
        Me.TabRicezione.Controls.Add(Me.CmdEsci2)
        Me.TabRicezione.Controls.Add(Me.PanelFRic)
        Me.TabRicezione.Controls.Add(Me.PanelLOG)
        Me.TabRicezione.Controls.Add(Me.PanelXML)
        Me.TabRicezione.Location = New System.Drawing.Point(4, 42)
        Me.TabRicezione.Name = "TabRicezione"
        Me.TabRicezione.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRicezione.Size = New System.Drawing.Size(1141, 537)
        Me.TabRicezione.TabIndex = 3
        Me.TabRicezione.Text = "TabPage3"
        '
        'PanelLegenda2
        '
        Me.PanelLegenda2.BackColor = System.Drawing.Color.Gray
        Me.PanelLegenda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLegenda2.Controls.Add(Me.PictureBox2)
        Me.PanelLegenda2.Controls.Add(Me.PictureBox3)
        Me.PanelLegenda2.Controls.Add(Me.Label36)
        Me.PanelLegenda2.Controls.Add(Me.PictureBox1)
        Me.PanelLegenda2.Controls.Add(Me.Label39)
        Me.PanelLegenda2.Location = New System.Drawing.Point(220, 356)
        Me.PanelLegenda2.Name = "PanelLegenda2"
        Me.PanelLegenda2.Size = New System.Drawing.Size(250, 51)
        Me.PanelLegenda2.TabIndex = 12
        Me.PanelLegenda2.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(3, 8)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(140, 12)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Documenti ricevuti senza errori"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(3, 22)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(170, 27)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Documenti ricevuti con la NOSTRA Partita IVA e/o Codice Fiscale errati"
        '
        'PanelFiltri2
        '
        Me.PanelFiltri2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelFiltri2.Controls.Add(Me.Label46)
        Me.PanelFiltri2.Controls.Add(Me.GroupBox6)
        Me.PanelFiltri2.Controls.Add(Me.GroupBox5)
        Me.PanelFiltri2.Controls.Add(Me.CmdReset2)
        Me.PanelFiltri2.Controls.Add(Me.CmdOK2)
        Me.PanelFiltri2.Controls.Add(Me.CmdAnnulla2)
        Me.PanelFiltri2.Location = New System.Drawing.Point(220, 140)
        Me.PanelFiltri2.Name = "PanelFiltri2"
        Me.PanelFiltri2.Size = New System.Drawing.Size(665, 210)
        Me.PanelFiltri2.TabIndex = 11
        Me.PanelFiltri2.Visible = False
        '
        'Label46
        '
        Me.Label46.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(159, 8)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(327, 18)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Selezionare i filtri desiderati e premere OK"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DtpA2)
        Me.GroupBox6.Controls.Add(Me.RbtPeriodo6)
        Me.GroupBox6.Controls.Add(Me.DtpDa2)
        Me.GroupBox6.Controls.Add(Me.RbtPeriodo4)
        Me.GroupBox6.Controls.Add(Me.RbtPeriodo5)
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Location = New System.Drawing.Point(450, 35)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(204, 137)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Periodo"
        '
        'RbtPeriodo6
        '
        Me.RbtPeriodo6.AutoSize = True
        Me.RbtPeriodo6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo6.Location = New System.Drawing.Point(12, 61)
        Me.RbtPeriodo6.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo6.Name = "RbtPeriodo6"
        Me.RbtPeriodo6.Size = New System.Drawing.Size(139, 20)
        Me.RbtPeriodo6.TabIndex = 2
        Me.RbtPeriodo6.Tag = "Da data"
        Me.RbtPeriodo6.Text = "Filtrare per periodo"
        Me.RbtPeriodo6.UseVisualStyleBackColor = True
        '
        'RbtPeriodo4
        '
        Me.RbtPeriodo4.AutoSize = True
        Me.RbtPeriodo4.Checked = True
        Me.RbtPeriodo4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo4.Location = New System.Drawing.Point(12, 21)
        Me.RbtPeriodo4.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo4.Name = "RbtPeriodo4"
        Me.RbtPeriodo4.Size = New System.Drawing.Size(98, 20)
        Me.RbtPeriodo4.TabIndex = 0
        Me.RbtPeriodo4.TabStop = True
        Me.RbtPeriodo4.Text = "Nessun filtro"
        Me.RbtPeriodo4.UseVisualStyleBackColor = True
        '
        'RbtPeriodo5
        '
        Me.RbtPeriodo5.AutoSize = True
        Me.RbtPeriodo5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtPeriodo5.Location = New System.Drawing.Point(12, 41)
        Me.RbtPeriodo5.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtPeriodo5.Name = "RbtPeriodo5"
        Me.RbtPeriodo5.Size = New System.Drawing.Size(130, 20)
        Me.RbtPeriodo5.TabIndex = 1
        Me.RbtPeriodo5.Tag = "Giorno"
        Me.RbtPeriodo5.Text = "Filtrare per giorno"
        Me.RbtPeriodo5.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(108, 88)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(38, 13)
        Me.Label48.TabIndex = 5
        Me.Label48.Text = "A data"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(10, 88)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(45, 13)
        Me.Label47.TabIndex = 3
        Me.Label47.Tag = "Data di inizio periodo da filtrare"
        Me.Label47.Text = "Da data"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TxtFornitori)
        Me.GroupBox5.Controls.Add(Me.LsvFornitori)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 35)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(435, 137)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Fornitori"
        '
        'LsvFornitori
        '
        Me.LsvFornitori.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LsvFornitori.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.LsvFornitori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LsvFornitori.CheckBoxes = True
        Me.LsvFornitori.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RagioneSocialeFornitori, Me.CodiceFornitori})
        Me.LsvFornitori.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LsvFornitori.ForeColor = System.Drawing.Color.Black
        Me.LsvFornitori.FullRowSelect = True
        Me.LsvFornitori.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LsvFornitori.HideSelection = False
        Me.LsvFornitori.LabelWrap = False
        Me.LsvFornitori.Location = New System.Drawing.Point(8, 41)
        Me.LsvFornitori.MultiSelect = False
        Me.LsvFornitori.Name = "LsvFornitori"
        Me.LsvFornitori.ShowGroups = False
        Me.LsvFornitori.Size = New System.Drawing.Size(419, 86)
        Me.LsvFornitori.TabIndex = 1
        Me.LsvFornitori.UseCompatibleStateImageBehavior = False
        Me.LsvFornitori.View = System.Windows.Forms.View.Details
        '
        'RagioneSocialeFornitori
        '
        Me.RagioneSocialeFornitori.Width = 255
        '
        'CodiceFornitori
        '
        Me.CodiceFornitori.Width = 140
        '
        'CmdReset2
        '
        Me.CmdReset2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdReset2.BackColor = System.Drawing.Color.LightGray
        Me.CmdReset2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdReset2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdReset2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdReset2.Location = New System.Drawing.Point(213, 178)
        Me.CmdReset2.Name = "CmdReset2"
        Me.CmdReset2.Size = New System.Drawing.Size(86, 24)
        Me.CmdReset2.TabIndex = 3
        Me.CmdReset2.Tag = ""
        Me.CmdReset2.Text = "Reset filtri"
        Me.CmdReset2.UseVisualStyleBackColor = False
        '
        'CmdOK2
        '
        Me.CmdOK2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK2.BackColor = System.Drawing.Color.LightGray
        Me.CmdOK2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdOK2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK2.Location = New System.Drawing.Point(305, 178)
        Me.CmdOK2.Name = "CmdOK2"
        Me.CmdOK2.Size = New System.Drawing.Size(70, 24)
        Me.CmdOK2.TabIndex = 4
        Me.CmdOK2.Tag = ""
        Me.CmdOK2.Text = "OK"
        Me.CmdOK2.UseVisualStyleBackColor = False
        '
        'CmdAnnulla2
        '
        Me.CmdAnnulla2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdAnnulla2.BackColor = System.Drawing.Color.LightGray
        Me.CmdAnnulla2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdAnnulla2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAnnulla2.Location = New System.Drawing.Point(381, 178)
        Me.CmdAnnulla2.Name = "CmdAnnulla2"
        Me.CmdAnnulla2.Size = New System.Drawing.Size(70, 24)
        Me.CmdAnnulla2.TabIndex = 5
        Me.CmdAnnulla2.Tag = ""
        Me.CmdAnnulla2.Text = "Annulla"
        Me.CmdAnnulla2.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Sep7)
        Me.Panel2.Controls.Add(Me.Sep6)
        Me.Panel2.Controls.Add(Me.CmdStampaRicezione)
        Me.Panel2.Controls.Add(Me.Sep5)
        Me.Panel2.Controls.Add(Me.Sep4)
        Me.Panel2.Controls.Add(Me.CmdEsitoRicezioni1)
        Me.Panel2.Controls.Add(Me.CmdEsitoRicezioni2)
        Me.Panel2.Controls.Add(Me.CmdAggiornaRicezioni)
        Me.Panel2.Controls.Add(Me.CmdInviaDocumenti2)
        Me.Panel2.Controls.Add(Me.CmdImportaXML)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Location = New System.Drawing.Point(6, 7)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(6, 6, 6, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(754, 62)
        Me.Panel2.TabIndex = 0
        '
        'Sep7
        '
        Me.Sep7.BackColor = System.Drawing.Color.Black
        Me.Sep7.Location = New System.Drawing.Point(684, 2)
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(2, 56)
        Me.Sep7.TabIndex = 13
        Me.Sep7.TabStop = True
        '
        'Sep6
        '
        Me.Sep6.BackColor = System.Drawing.Color.Black
        Me.Sep6.Location = New System.Drawing.Point(622, 2)
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(2, 56)
        Me.Sep6.TabIndex = 11
        Me.Sep6.TabStop = True
        '
        'Sep5
        '
        Me.Sep5.BackColor = System.Drawing.Color.Black
        Me.Sep5.Location = New System.Drawing.Point(560, 2)
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(2, 56)
        Me.Sep5.TabIndex = 9
        Me.Sep5.TabStop = True
        '
        'Sep4
        '
        Me.Sep4.BackColor = System.Drawing.Color.Black
        Me.Sep4.Location = New System.Drawing.Point(479, 2)
    End Sub

End Class
