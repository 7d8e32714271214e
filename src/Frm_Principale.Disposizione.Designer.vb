Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        GroupBox13.Controls.Add(Me.TxtNomeVisualizzato)
        GroupBox13.Controls.Add(Me.Label20)
        GroupBox13.Controls.Add(Me.Label27)
        GroupBox13.Controls.Add(Me.TxtEmailDestinatario)
        GroupBox13.Location = New System.Drawing.Point(624, 6)
        GroupBox13.Margin = New System.Windows.Forms.Padding(6)
        GroupBox13.Name = "GroupBox13"
        GroupBox13.Size = New System.Drawing.Size(495, 123)
        GroupBox13.TabIndex = 2
        GroupBox13.TabStop = False
        GroupBox13.Text = "Dati per la creazione della mail"
        '
        'Label20
        '
        Label20.AutoSize = True
        Label20.Location = New System.Drawing.Point(12, 27)
        Label20.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(183, 16)
        Label20.TabIndex = 0
        Label20.Tag = ""
        Label20.Text = "Nome visualizzato su oggetto"
        '
        'Label27
        '
        Label27.AutoSize = True
        Label27.Location = New System.Drawing.Point(12, 61)
        Label27.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label27.Name = "Label27"
        Label27.Size = New System.Drawing.Size(139, 16)
        Label27.TabIndex = 2
        Label27.Tag = ""
        Label27.Text = "Indirizzo di spedizione"
        '
        'GroupBox12
        '
        GroupBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GroupBox12.Controls.Add(Me.Label19)
        GroupBox12.Controls.Add(Me.CboProtocollo)
        GroupBox12.Controls.Add(Me.TxtReceivePort)
        GroupBox12.Controls.Add(Me.Label25)
        GroupBox12.Controls.Add(Me.Label26)
        GroupBox12.Controls.Add(Me.Label37)
        GroupBox12.Controls.Add(Me.Label38)
        GroupBox12.Controls.Add(Me.TxtReceiveHost)
        GroupBox12.Controls.Add(Me.TxtFiltroEmail)
        GroupBox12.Controls.Add(Me.TxtFiltroEstensioni)
        GroupBox12.Location = New System.Drawing.Point(6, 224)
        GroupBox12.Margin = New System.Windows.Forms.Padding(6)
        GroupBox12.Name = "GroupBox12"
        GroupBox12.Size = New System.Drawing.Size(606, 168)
        GroupBox12.TabIndex = 1
        GroupBox12.TabStop = False
        GroupBox12.Text = "Dati di connessione per ricezione PEC"
        '
        'Label19
        '
        Label19.AutoSize = True
        Label19.BackColor = System.Drawing.Color.Gainsboro
        Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label19.Location = New System.Drawing.Point(21, 28)
        Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(188, 16)
        Label19.TabIndex = 0
        Label19.Text = "Selezione protocollo ricezione"
        '
        'TxtReceivePort
        '
        TxtReceivePort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TxtReceivePort.BackColor = System.Drawing.Color.White
        TxtReceivePort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        TxtReceivePort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtReceivePort.ForeColor = System.Drawing.Color.Black
        TxtReceivePort.Location = New System.Drawing.Point(540, 62)
        TxtReceivePort.Margin = New System.Windows.Forms.Padding(9, 9, 18, 9)
        TxtReceivePort.MaxLength = 5
        TxtReceivePort.Name = "TxtReceivePort"
        TxtReceivePort.Size = New System.Drawing.Size(45, 21)
        TxtReceivePort.TabIndex = 5
        TxtReceivePort.Tag = "110"
        TxtReceivePort.Text = "110"
        TxtReceivePort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Label25.AutoSize = True
        Label25.Location = New System.Drawing.Point(21, 103)
        Label25.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label25.Name = "Label25"
        Label25.Size = New System.Drawing.Size(158, 16)
        Label25.TabIndex = 6
        Label25.Text = "Filtro email da controllare"
        '
        'Label26
        '
        Label26.AutoSize = True
        Label26.Location = New System.Drawing.Point(21, 137)
        Label26.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(198, 16)
        Label26.TabIndex = 8
        Label26.Text = "Filtro estensione allegati ricevuti"
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.Location = New System.Drawing.Point(21, 64)
        Label37.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(58, 16)
        Label37.TabIndex = 2
        Label37.Tag = "Server ?"
        Label37.Text = "Server ?"
        '
        'Label38
        '
        Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label38.AutoSize = True
        Label38.Location = New System.Drawing.Point(447, 64)
        Label38.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label38.Name = "Label38"
        Label38.Size = New System.Drawing.Size(50, 16)
        Label38.TabIndex = 4
        Label38.Tag = "Porta ?"
        Label38.Text = "Porta ?"
        '
        'TxtReceiveHost
        '
        TxtReceiveHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TxtReceiveHost.BackColor = System.Drawing.Color.White
        TxtReceiveHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        TxtReceiveHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtReceiveHost.ForeColor = System.Drawing.Color.Black
        TxtReceiveHost.Location = New System.Drawing.Point(128, 62)
        TxtReceiveHost.Margin = New System.Windows.Forms.Padding(9)
        TxtReceiveHost.MaxLength = 100
        TxtReceiveHost.Name = "TxtReceiveHost"
        TxtReceiveHost.Size = New System.Drawing.Size(292, 21)
        TxtReceiveHost.TabIndex = 3
        TxtReceiveHost.Tag = "<Inserire l'indirizzo IP o il nome dell'host IMAP>"
        TxtReceiveHost.Text = "<Inserire l'indirizzo IP o il nome dell'host IMAP>"
        '
        'TabAziendeSFTP
        '
        TabAziendeSFTP.BackColor = System.Drawing.Color.Gainsboro
        TabAziendeSFTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        TabAziendeSFTP.Controls.Add(GroupBox21)
        TabAziendeSFTP.Location = New System.Drawing.Point(4, 42)
        TabAziendeSFTP.Name = "TabAziendeSFTP"
        TabAziendeSFTP.Padding = New System.Windows.Forms.Padding(3)
        TabAziendeSFTP.Size = New System.Drawing.Size(1125, 483)
        TabAziendeSFTP.TabIndex = 3
        TabAziendeSFTP.Text = "Configurazione SFTP"
        '
        'GroupBox21
        '
        GroupBox21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        GroupBox21.Controls.Add(Me.TxtSFTPPort)
        GroupBox21.Controls.Add(Me.TxtSSHKey)
        GroupBox21.Controls.Add(Me.Label13)
        GroupBox21.Controls.Add(Me.TxtSFTPPassword)
        GroupBox21.Controls.Add(Me.Label14)
        GroupBox21.Controls.Add(Me.TxtSFTPAccount)
        GroupBox21.Controls.Add(Me.Label40)
        GroupBox21.Controls.Add(Me.Label16)
        GroupBox21.Controls.Add(Me.TxtSFTPHost)
        GroupBox21.Controls.Add(Me.Label18)
        GroupBox21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        GroupBox21.Location = New System.Drawing.Point(9, 49)
        GroupBox21.Margin = New System.Windows.Forms.Padding(6)
        GroupBox21.Name = "GroupBox21"
        GroupBox21.Size = New System.Drawing.Size(583, 176)
        GroupBox21.TabIndex = 1
        GroupBox21.TabStop = False
        GroupBox21.Text = "Dati di connessione per invio SFTP"
        '
        'Label13
        '
        Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label13.AutoSize = True
        Label13.Location = New System.Drawing.Point(418, 27)
        Label13.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(78, 16)
        Label13.TabIndex = 2
        Label13.Text = "Porta SFTP"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Location = New System.Drawing.Point(260, 105)
        Label14.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(68, 16)
        Label14.TabIndex = 6
        Label14.Text = "Password"
        '
        'Label40
        '
        Label40.AutoSize = True
        Label40.Location = New System.Drawing.Point(260, 66)
        Label40.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label40.Name = "Label40"
        Label40.Size = New System.Drawing.Size(71, 16)
        Label40.TabIndex = 4
        Label40.Text = "Username"
        '
        'Label16
        '
        Label16.AutoSize = True
        Label16.Location = New System.Drawing.Point(21, 144)
        Label16.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label16.Name = "Label16"
        Label16.Size = New System.Drawing.Size(81, 16)
        Label16.TabIndex = 8
        Label16.Text = "Chiave SSH"
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(21, 27)
        Label18.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(86, 16)
        Label18.TabIndex = 0
        Label18.Text = "Server SFTP"
        '
        'TabLogs
        '
        TabLogs.BackColor = System.Drawing.Color.Gainsboro
        TabLogs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        TabLogs.Controls.Add(Label2)
        TabLogs.Controls.Add(TxtDettagliLog)
        TabLogs.Controls.Add(LsvLOGS)
        TabLogs.Location = New System.Drawing.Point(4, 42)
        TabLogs.Name = "TabLogs"
        TabLogs.Size = New System.Drawing.Size(1125, 483)
        TabLogs.TabIndex = 4
        TabLogs.Text = "Visualizza LOGs"
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.Location = New System.Drawing.Point(260, 26)
        Label2.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(530, 16)
        Label2.TabIndex = 1
        Label2.Tag = "Selezionare un file dall'elenco per visualizzare i LOG del giorno selezionato"
        Label2.Text = "Selezionare un file dall'elenco per visualizzare i LOG del giorno selezionato"
        '
        'TxtDettagliLog
        '
        TxtDettagliLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TxtDettagliLog.BackColor = System.Drawing.Color.WhiteSmoke
        TxtDettagliLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        TxtDettagliLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtDettagliLog.ForeColor = System.Drawing.Color.Black
        TxtDettagliLog.Location = New System.Drawing.Point(257, 54)
        TxtDettagliLog.Margin = New System.Windows.Forms.Padding(6)
        TxtDettagliLog.Multiline = True
        TxtDettagliLog.Name = "TxtDettagliLog"
        TxtDettagliLog.ReadOnly = True
        TxtDettagliLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        TxtDettagliLog.Size = New System.Drawing.Size(860, 421)
        TxtDettagliLog.TabIndex = 2
        '
        'LsvLOGS
        '
        LsvLOGS.Alignment = System.Windows.Forms.ListViewAlignment.Left
        LsvLOGS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        LsvLOGS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LsvLOGS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LsvLOGS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        LsvLOGS.ForeColor = System.Drawing.Color.Black
        LsvLOGS.FullRowSelect = True
        LsvLOGS.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        LsvLOGS.HideSelection = False
        LsvLOGS.LabelWrap = False
        LsvLOGS.Location = New System.Drawing.Point(6, 6)
        LsvLOGS.Margin = New System.Windows.Forms.Padding(6)
        LsvLOGS.MultiSelect = False
        LsvLOGS.Name = "LsvLOGS"
        LsvLOGS.OwnerDraw = True
        LsvLOGS.Size = New System.Drawing.Size(245, 469)
        LsvLOGS.SmallImageList = ImageList
        LsvLOGS.TabIndex = 0
        LsvLOGS.UseCompatibleStateImageBehavior = False
        LsvLOGS.View = System.Windows.Forms.View.Details
        '
        'StatusStrip
        '
        StatusStrip.Dock = System.Windows.Forms.DockStyle.Fill
        StatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StatusStrip.ImageScalingSize = New System.Drawing.Size(8, 8)
        StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {StatusLabelVersione, StatusLabelDatabase})
        StatusStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        StatusStrip.Location = New System.Drawing.Point(0, 583)
        StatusStrip.Name = "StatusStrip"
        StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        StatusStrip.Size = New System.Drawing.Size(1149, 18)
        StatusStrip.Stretch = False
        StatusStrip.TabIndex = 1
        StatusStrip.Text = "StatusStrip"
        '
        'StatusLabelVersione
        '
        StatusLabelVersione.AutoSize = False
        StatusLabelVersione.BackColor = System.Drawing.Color.Transparent
        StatusLabelVersione.Name = "StatusLabelVersione"
        StatusLabelVersione.Size = New System.Drawing.Size(300, 14)
        StatusLabelVersione.Text = "StatusLabelVersione"
        StatusLabelVersione.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'StatusLabelDatabase
        '
        StatusLabelDatabase.AutoSize = False
        StatusLabelDatabase.BackColor = System.Drawing.Color.Transparent
        StatusLabelDatabase.Name = "StatusLabelDatabase"
        StatusLabelDatabase.Size = New System.Drawing.Size(132, 14)
        StatusLabelDatabase.Text = "StatusLabelDatabase"
        StatusLabelDatabase.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblTitolo
        '
        LblTitolo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LblTitolo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(92, Byte), Integer))
        LblTitolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LblTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        LblTitolo.ForeColor = System.Drawing.Color.Red
        LblTitolo.Location = New System.Drawing.Point(0, 0)
        LblTitolo.Name = "LblTitolo"
        LblTitolo.Size = New System.Drawing.Size(1149, 38)
        LblTitolo.TabIndex = 0
        LblTitolo.Text = "Gestione della Fattura Elettronica"
        LblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkEsitiRicevuti
        '
        ChkEsitiRicevuti.AutoSize = True
        ChkEsitiRicevuti.Checked = True
        ChkEsitiRicevuti.CheckState = System.Windows.Forms.CheckState.Checked
        ChkEsitiRicevuti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        ChkEsitiRicevuti.Location = New System.Drawing.Point(51, 93)
        ChkEsitiRicevuti.Name = "ChkEsitiRicevuti"
        ChkEsitiRicevuti.Size = New System.Drawing.Size(173, 20)
        ChkEsitiRicevuti.TabIndex = 7
        ChkEsitiRicevuti.Text = "Esiti dei documenti inviati"
        ToolTip.SetToolTip(ChkEsitiRicevuti, "Deselezionare se NON si intende acquisire i messaggi")
        ChkEsitiRicevuti.UseVisualStyleBackColor = True
        '
        'ChkDocumentiRicevuti
        '
        ChkDocumentiRicevuti.AutoSize = True
        ChkDocumentiRicevuti.Checked = True
        ChkDocumentiRicevuti.CheckState = System.Windows.Forms.CheckState.Checked
        ChkDocumentiRicevuti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        ChkDocumentiRicevuti.Location = New System.Drawing.Point(52, 116)
        ChkDocumentiRicevuti.Name = "ChkDocumentiRicevuti"
        ChkDocumentiRicevuti.Size = New System.Drawing.Size(236, 20)
        ChkDocumentiRicevuti.TabIndex = 8
        ChkDocumentiRicevuti.Text = "Ricezione dei documenti da fornitori"
        ToolTip.SetToolTip(ChkDocumentiRicevuti, "Deselezionare se NON si intende acquisire i messaggi")
        ChkDocumentiRicevuti.UseVisualStyleBackColor = True
        '
        'Frm_Principale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(1276, 601)
        Me.Controls.Add(Me.SplitContainerMain)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Frm_Principale"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fattura Elettronica"
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox05.ResumeLayout(False)
        GroupBox05.PerformLayout()
        MenuPosta.ResumeLayout(False)
        MenuCopiaDati.ResumeLayout(False)
        MenuDoc.ResumeLayout(False)
        SplitContainerMain.Panel1.ResumeLayout(False)
        SplitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.ResumeLayout(False)
        PanelMenu.ResumeLayout(False)
        FlowMenu.ResumeLayout(False)
        TlpMain.ResumeLayout(False)
        TlpMain.PerformLayout()
        TabControlMain.ResumeLayout(False)
        TabSpedizione.ResumeLayout(False)
        TabSpedizione.PerformLayout()
        PanelDOC.ResumeLayout(False)
        PanelDOC.PerformLayout()
        PanelAllegati.ResumeLayout(False)
        PanelAllegati.PerformLayout()
        TlpSoglia.ResumeLayout(False)
        TlpSoglia.PerformLayout()
        PanelFiltri1.ResumeLayout(False)
        PanelFiltri1.PerformLayout()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        Panel4.ResumeLayout(False)
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        PanelLegenda1.ResumeLayout(False)
        PanelLegenda1.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        PanelGrid.ResumeLayout(False)
        CType(Me.GridFE1, System.ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        PanelINFO.ResumeLayout(False)
        TabInformazioni.ResumeLayout(False)
        TabPage2.ResumeLayout(False)
        TabRicezione.ResumeLayout(False)
        PanelLegenda2.ResumeLayout(False)
        PanelLegenda2.PerformLayout()
        PanelFiltri2.ResumeLayout(False)
        PanelFiltri2.PerformLayout()
        GroupBox6.ResumeLayout(False)
        GroupBox6.PerformLayout()
        GroupBox5.ResumeLayout(False)
        GroupBox5.PerformLayout()
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        PanelFiltriEmail.ResumeLayout(False)
        PanelFiltriEmail.PerformLayout()
        PanelFRic.ResumeLayout(False)
        CType(Me.GridFE2, System.ComponentModel.ISupportInitialize).EndInit()
        PanelLOG.ResumeLayout(False)
        PanelXML.ResumeLayout(False)
        TabAnteprima.ResumeLayout(False)
        TabXSL.ResumeLayout(False)
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        TlpLog.ResumeLayout(False)
        TlpLog.PerformLayout()
        TabPDF.ResumeLayout(False)
        TlpPDF.ResumeLayout(False)
        TlpPDF.PerformLayout()
        PanelCerca.ResumeLayout(False)
        PanelCerca.PerformLayout()
        TabXML.ResumeLayout(False)
        TabImpostazioni.ResumeLayout(False)
        TabConfigurazione.ResumeLayout(False)
        TabGenerale.ResumeLayout(False)
        TabGenerale.PerformLayout()
        TlpGenerale.ResumeLayout(False)
        GroupBox01.ResumeLayout(False)
        GroupBox01.PerformLayout()
        GroupBox02.ResumeLayout(False)
        GroupBox02.PerformLayout()
        GroupBox021.ResumeLayout(False)
        GroupBox021.PerformLayout()
        GroupBox03.ResumeLayout(False)
        GroupBox03.PerformLayout()
        GroupBox031.ResumeLayout(False)
        GroupBox031.PerformLayout()
        TlpAltro.ResumeLayout(False)
        GroupBox04.ResumeLayout(False)
        GroupBox04.PerformLayout()
        GroupBox06.ResumeLayout(False)
        GroupBox06.PerformLayout()
        GroupBox061.ResumeLayout(False)
        GroupBox061.PerformLayout()
        TabAziendePEC.ResumeLayout(False)
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        TlpPEC.ResumeLayout(False)
        GroupBox11.ResumeLayout(False)
        GroupBox11.PerformLayout()
        GroupBox13.ResumeLayout(False)
        GroupBox13.PerformLayout()
        GroupBox12.ResumeLayout(False)
        GroupBox12.PerformLayout()
        TabAziendeSFTP.ResumeLayout(False)
        GroupBox21.ResumeLayout(False)
        GroupBox21.PerformLayout()
        TabLogs.ResumeLayout(False)
        TabLogs.PerformLayout()
        StatusStrip.ResumeLayout(False)
        StatusStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
