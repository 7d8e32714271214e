Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Principale))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(2, 56)
        Me.Sep4.TabIndex = 6
        Me.Sep4.TabStop = True
        Me.CmdEsitoRicezioni2.BackColor = System.Drawing.Color.LightGray
        Me.CmdEsitoRicezioni2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsitoRicezioni2.Location = New System.Drawing.Point(537, 3)
        Me.CmdEsitoRicezioni2.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.CmdEsitoRicezioni2.Name = "CmdEsitoRicezioni2"
        Me.CmdEsitoRicezioni2.Size = New System.Drawing.Size(20, 54)
        Me.CmdEsitoRicezioni2.TabIndex = 8
        Me.CmdEsitoRicezioni2.Tag = "0"
        Me.CmdEsitoRicezioni2.UseVisualStyleBackColor = False
        Me.CmdAggiornaRicezioni.BackColor = System.Drawing.Color.LightGray
        Me.CmdAggiornaRicezioni.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAggiornaRicezioni.Image = CType(resources.GetObject("CmdAggiornaRicezioni.Image"), System.Drawing.Image)
        Me.CmdAggiornaRicezioni.Location = New System.Drawing.Point(422, 3)
        Me.CmdAggiornaRicezioni.Name = "CmdAggiornaRicezioni"
        Me.CmdAggiornaRicezioni.Size = New System.Drawing.Size(54, 54)
        Me.CmdAggiornaRicezioni.TabIndex = 4
        Me.CmdAggiornaRicezioni.Tag = ""
        Me.CmdAggiornaRicezioni.UseVisualStyleBackColor = False
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(4, 36)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Selezione Filtri"
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 8)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Selezione Azienda"
        Me.CmdEsci2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdEsci2.AutoEllipsis = True
        Me.CmdEsci2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdEsci2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEsci2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdEsci2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdEsci2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsci2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEsci2.Image = CType(resources.GetObject("CmdEsci2.Image"), System.Drawing.Image)
        Me.CmdEsci2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdEsci2.Location = New System.Drawing.Point(1017, 7)
        Me.CmdEsci2.Margin = New System.Windows.Forms.Padding(7)
        Me.CmdEsci2.Name = "CmdEsci2"
        Me.CmdEsci2.Size = New System.Drawing.Size(115, 42)
        Me.CmdEsci2.TabIndex = 15
        Me.CmdEsci2.Tag = "CboAzienda2"
        Me.CmdEsci2.Text = "  &Esci"
        Me.CmdEsci2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdEsci2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEsci2.UseVisualStyleBackColor = False
        Me.PanelFiltriEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelFiltriEmail.Controls.Add(Me.ChkDocumentiRicevuti)
        Me.PanelFiltriEmail.Controls.Add(Me.ChkEsitiRicevuti)
        Me.PanelFiltriEmail.Controls.Add(Me.DtpA3)
        Me.PanelFiltriEmail.Controls.Add(Me.Label22)
        Me.PanelFiltriEmail.Controls.Add(Me.RbtFiltroEmail2)
        Me.PanelFiltriEmail.Controls.Add(Me.RbtFiltroEmail1)
        Me.PanelFiltriEmail.Controls.Add(Me.CmdOK4)
        Me.PanelFiltriEmail.Controls.Add(Me.CmdAnnulla4)
        Me.PanelFiltriEmail.Controls.Add(Me.DtpDa3)
        Me.PanelFiltriEmail.Controls.Add(Me.Label52)
        Me.PanelFiltriEmail.Controls.Add(Me.Label53)
        Me.PanelFiltriEmail.Location = New System.Drawing.Point(581, 328)
        Me.PanelFiltriEmail.Name = "PanelFiltriEmail"
        Me.PanelFiltriEmail.Size = New System.Drawing.Size(418, 185)
        Me.PanelFiltriEmail.TabIndex = 14
        Me.PanelFiltriEmail.Visible = False
        Me.DtpA3.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpA3.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpA3.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpA3.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpA3.Checked = False
        Me.DtpA3.CustomFormat = "dd/MM/yyyy"
        Me.DtpA3.Enabled = False
        Me.DtpA3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpA3.ForeColor = System.Drawing.Color.Black
        Me.DtpA3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpA3.Location = New System.Drawing.Point(290, 66)
        Me.DtpA3.Name = "DtpA3"
        Me.DtpA3.Size = New System.Drawing.Size(92, 22)
        Me.DtpA3.TabIndex = 6
        Me.DtpA3.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(9, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(399, 18)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Scaricare email (già ricevute) in base a questi criteri"
        Me.RbtFiltroEmail2.AutoSize = True
        Me.RbtFiltroEmail2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtFiltroEmail2.Location = New System.Drawing.Point(30, 68)
        Me.RbtFiltroEmail2.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtFiltroEmail2.Name = "RbtFiltroEmail2"
        Me.RbtFiltroEmail2.Size = New System.Drawing.Size(139, 20)
        Me.RbtFiltroEmail2.TabIndex = 2
        Me.RbtFiltroEmail2.Tag = "Da data"
        Me.RbtFiltroEmail2.Text = "Filtrare per &periodo"
        Me.RbtFiltroEmail2.UseVisualStyleBackColor = True
        Me.RbtFiltroEmail1.AutoSize = True
        Me.RbtFiltroEmail1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RbtFiltroEmail1.Location = New System.Drawing.Point(30, 44)
        Me.RbtFiltroEmail1.Margin = New System.Windows.Forms.Padding(0)
        Me.RbtFiltroEmail1.Name = "RbtFiltroEmail1"
        Me.RbtFiltroEmail1.Size = New System.Drawing.Size(130, 20)
        Me.RbtFiltroEmail1.TabIndex = 1
        Me.RbtFiltroEmail1.Tag = "Giorno"
        Me.RbtFiltroEmail1.Text = "Filtrare per &giorno"
        Me.RbtFiltroEmail1.UseVisualStyleBackColor = True
        Me.CmdOK4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK4.BackColor = System.Drawing.Color.LightGray
        Me.CmdOK4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdOK4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK4.Location = New System.Drawing.Point(136, 153)
        Me.CmdOK4.Name = "CmdOK4"
        Me.CmdOK4.Size = New System.Drawing.Size(70, 24)
        Me.CmdOK4.TabIndex = 9
        Me.CmdOK4.Tag = ""
        Me.CmdOK4.Text = "OK"
        Me.CmdOK4.UseVisualStyleBackColor = False
        Me.CmdAnnulla4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdAnnulla4.BackColor = System.Drawing.Color.LightGray
        Me.CmdAnnulla4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdAnnulla4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAnnulla4.Location = New System.Drawing.Point(212, 153)
        Me.CmdAnnulla4.Name = "CmdAnnulla4"
        Me.CmdAnnulla4.Size = New System.Drawing.Size(70, 24)
        Me.CmdAnnulla4.TabIndex = 10
        Me.CmdAnnulla4.Tag = ""
        Me.CmdAnnulla4.Text = "Annulla"
        Me.CmdAnnulla4.UseVisualStyleBackColor = False
        Me.DtpDa3.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpDa3.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpDa3.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpDa3.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpDa3.Checked = False
        Me.DtpDa3.CustomFormat = "dd/MM/yyyy"
        Me.DtpDa3.Enabled = False
        Me.DtpDa3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDa3.ForeColor = System.Drawing.Color.Black
        Me.DtpDa3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDa3.Location = New System.Drawing.Point(192, 66)
        Me.DtpDa3.Name = "DtpDa3"
        Me.DtpDa3.Size = New System.Drawing.Size(92, 22)
        Me.DtpDa3.TabIndex = 4
        Me.DtpDa3.Tag = ""
        Me.DtpDa3.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(195, 51)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(45, 13)
        Me.Label52.TabIndex = 3
        Me.Label52.Tag = ""
        Me.Label52.Text = "Da data"
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(294, 51)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(38, 13)
        Me.Label53.TabIndex = 5
        Me.Label53.Text = "A data"
        Me.PanelFRic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelFRic.Controls.Add(Me.GridFE2)
        Me.PanelFRic.Location = New System.Drawing.Point(0, 100)
        Me.PanelFRic.Name = "PanelFRic"
        Me.PanelFRic.Size = New System.Drawing.Size(1139, 435)
        Me.PanelFRic.TabIndex = 7
        Me.GridFE2.AllowUserToAddRows = False
        Me.GridFE2.AllowUserToDeleteRows = False
        Me.GridFE2.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GridFE2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.GridFE2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridFE2.BackgroundColor = System.Drawing.Color.LightGray
        Me.GridFE2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridFE2.GridColor = System.Drawing.Color.Gray
        Me.GridFE2.Location = New System.Drawing.Point(0, 0)
        Me.GridFE2.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.GridFE2.MultiSelect = False
        Me.GridFE2.Name = "GridFE2"
        Me.GridFE2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
        Me.GridFE2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridFE2.Size = New System.Drawing.Size(1139, 435)
        Me.GridFE2.TabIndex = 0
        Me.GridFE2.VirtualMode = True
        Me.PanelLOG.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelLOG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLOG.Controls.Add(Me.LsvINFO)
        Me.PanelLOG.Location = New System.Drawing.Point(261, 77)
        Me.PanelLOG.Name = "PanelLOG"
        Me.PanelLOG.Padding = New System.Windows.Forms.Padding(10)
        Me.PanelLOG.Size = New System.Drawing.Size(800, 400)
        Me.PanelLOG.TabIndex = 10
        Me.PanelLOG.Visible = False
        Me.LsvINFO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.LsvINFO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LsvINFO.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Descrizione})
        Me.LsvINFO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LsvINFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LsvINFO.ForeColor = System.Drawing.Color.Black
        Me.LsvINFO.FullRowSelect = True
        Me.LsvINFO.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LsvINFO.HideSelection = False
        Me.LsvINFO.LabelWrap = False
        Me.LsvINFO.Location = New System.Drawing.Point(10, 10)
        Me.LsvINFO.MultiSelect = False
        Me.LsvINFO.Name = "LsvINFO"
        Me.LsvINFO.Size = New System.Drawing.Size(778, 378)
        Me.LsvINFO.TabIndex = 3
        Me.LsvINFO.UseCompatibleStateImageBehavior = False
        Me.LsvINFO.View = System.Windows.Forms.View.Details
        Me.Descrizione.Width = 500
        Me.PanelXML.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelXML.AutoScroll = True
        Me.PanelXML.BackColor = System.Drawing.Color.DimGray
        Me.PanelXML.Controls.Add(Me.TabAnteprima)
        Me.PanelXML.Controls.Add(Me.CmdChiudiAnteprima)
        Me.PanelXML.Location = New System.Drawing.Point(391, 0)
        Me.PanelXML.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelXML.Name = "PanelXML"
        Me.PanelXML.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelXML.Size = New System.Drawing.Size(449, 555)
        Me.PanelXML.TabIndex = 13
        Me.PanelXML.Visible = False
        Me.TabAnteprima.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabAnteprima.Controls.Add(Me.TabXSL)
        Me.TabAnteprima.Controls.Add(Me.TabPDF)
        Me.TabAnteprima.Controls.Add(Me.TabXML)
        Me.TabAnteprima.ItemSize = New System.Drawing.Size(48, 31)
        Me.TabAnteprima.Location = New System.Drawing.Point(1, 1)
        Me.TabAnteprima.Name = "TabAnteprima"
        Me.TabAnteprima.SelectedIndex = 0
        Me.TabAnteprima.Size = New System.Drawing.Size(447, 553)
        Me.TabAnteprima.TabIndex = 0
        Me.TabXSL.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabXSL.Controls.Add(Me.CmdStampa)
        Me.TabXSL.Controls.Add(Me.SplitContainer1)
        Me.TabXSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabXSL.Location = New System.Drawing.Point(4, 35)
        Me.TabXSL.Margin = New System.Windows.Forms.Padding(2)
        Me.TabXSL.Name = "TabXSL"
        Me.TabXSL.Padding = New System.Windows.Forms.Padding(2)
        Me.TabXSL.Size = New System.Drawing.Size(439, 514)
        Me.TabXSL.TabIndex = 1
        Me.TabXSL.Tag = "Anteprima fattura"
        Me.TabXSL.Text = "Anteprima fattura"
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(2, 2)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.XSLViewer)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TlpLog)
        Me.SplitContainer1.Size = New System.Drawing.Size(435, 510)
        Me.SplitContainer1.SplitterDistance = 219
        Me.SplitContainer1.SplitterWidth = 2
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        Me.XSLViewer.AllowNavigation = False
        Me.XSLViewer.AllowWebBrowserDrop = False
        Me.XSLViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XSLViewer.IsWebBrowserContextMenuEnabled = False
        Me.XSLViewer.Location = New System.Drawing.Point(0, 0)
        Me.XSLViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.XSLViewer.Name = "XSLViewer"
        Me.XSLViewer.Size = New System.Drawing.Size(219, 510)
        Me.XSLViewer.TabIndex = 0
        Me.TlpLog.ColumnCount = 1
        Me.TlpLog.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpLog.Controls.Add(Me.TxtLOGTitolo, 0, 0)
        Me.TlpLog.Controls.Add(Me.TxtLOGSpedizione, 0, 1)
        Me.TlpLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpLog.Location = New System.Drawing.Point(0, 0)
        Me.TlpLog.Margin = New System.Windows.Forms.Padding(0)
        Me.TlpLog.Name = "TlpLog"
        Me.TlpLog.RowCount = 2
        Me.TlpLog.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TlpLog.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpLog.Size = New System.Drawing.Size(214, 510)
        Me.TlpLog.TabIndex = 0
        Me.TxtLOGTitolo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLOGTitolo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtLOGTitolo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLOGTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLOGTitolo.ForeColor = System.Drawing.Color.Black
        Me.TxtLOGTitolo.Location = New System.Drawing.Point(1, 1)
        Me.TxtLOGTitolo.Margin = New System.Windows.Forms.Padding(1)
        Me.TxtLOGTitolo.Multiline = True
        Me.TxtLOGTitolo.Name = "TxtLOGTitolo"
        Me.TxtLOGTitolo.Size = New System.Drawing.Size(212, 23)
        Me.TxtLOGTitolo.TabIndex = 0
        Me.TxtLOGTitolo.TabStop = False
        Me.TxtLOGTitolo.Text = "Informazioni spedizione"
        Me.TxtLOGTitolo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtLOGSpedizione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLOGSpedizione.BackColor = System.Drawing.Color.White
        Me.TxtLOGSpedizione.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLOGSpedizione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLOGSpedizione.ForeColor = System.Drawing.Color.Black
        Me.TxtLOGSpedizione.Location = New System.Drawing.Point(1, 26)
        Me.TxtLOGSpedizione.Margin = New System.Windows.Forms.Padding(1)
        Me.TxtLOGSpedizione.Multiline = True
        Me.TxtLOGSpedizione.Name = "TxtLOGSpedizione"
        Me.TxtLOGSpedizione.ReadOnly = True
        Me.TxtLOGSpedizione.Size = New System.Drawing.Size(212, 483)
        Me.TxtLOGSpedizione.TabIndex = 1
        Me.TxtLOGSpedizione.TabStop = False
        Me.TabPDF.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabPDF.Controls.Add(Me.TlpPDF)
        Me.TabPDF.Controls.Add(Me.PDFDocumentViewer)
        Me.TabPDF.Location = New System.Drawing.Point(4, 35)
        Me.TabPDF.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPDF.Name = "TabPDF"
        Me.TabPDF.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPDF.Size = New System.Drawing.Size(439, 514)
        Me.TabPDF.TabIndex = 2
        Me.TabPDF.Text = "PDF"
        Me.TlpPDF.BackColor = System.Drawing.Color.Silver
        Me.TlpPDF.ColumnCount = 24
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 4.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TlpPDF.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpPDF.Controls.Add(Me.Label33, 0, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF1, 2, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF5, 7, 0)
        Me.TlpPDF.Controls.Add(Me.Sep10, 8, 0)
        Me.TlpPDF.Controls.Add(Me.Label29, 9, 0)
        Me.TlpPDF.Controls.Add(Me.TxtPaginaPDF, 10, 0)
        Me.TlpPDF.Controls.Add(Me.Sep11, 11, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF6, 12, 0)
        Me.TlpPDF.Controls.Add(Me.Sep12, 13, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF7, 14, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF8, 15, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF9, 16, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF10, 17, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF11, 18, 0)
        Me.TlpPDF.Controls.Add(Me.Sep13, 19, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF12, 20, 0)
        Me.TlpPDF.Controls.Add(Me.Sep14, 21, 0)
        Me.TlpPDF.Controls.Add(Me.Sep8, 1, 0)
        Me.TlpPDF.Controls.Add(Me.Sep9, 3, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF3, 5, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF4, 6, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF2, 4, 0)
        Me.TlpPDF.Controls.Add(Me.PanelCerca, 22, 0)
        Me.TlpPDF.Dock = System.Windows.Forms.DockStyle.Top
        Me.TlpPDF.Location = New System.Drawing.Point(2, 2)
        Me.TlpPDF.Name = "TlpPDF"
        Me.TlpPDF.RowCount = 1
        Me.TlpPDF.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpPDF.Size = New System.Drawing.Size(435, 30)
        Me.TlpPDF.TabIndex = 0
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 7)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(81, 15)
        Me.Label33.TabIndex = 0
        Me.Label33.Tag = "Tot. pagine: ?"
        Me.Label33.Text = "Tot. pagine: ?"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Sep10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep10.BackColor = System.Drawing.Color.Black
        Me.Sep10.Location = New System.Drawing.Point(270, 2)
        Me.Sep10.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep10.Name = "Sep10"
        Me.Sep10.Size = New System.Drawing.Size(1, 26)
        Me.Sep10.TabIndex = 8
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(279, 7)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(46, 15)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "Pagina"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Sep11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep11.BackColor = System.Drawing.Color.Black
        Me.Sep11.Location = New System.Drawing.Point(364, 2)
        Me.Sep11.Margin = New System.Windows.Forms.Padding(2)
        Me.Sep11.Name = "Sep11"
        Me.Sep11.Size = New System.Drawing.Size(1, 26)
        Me.Sep11.TabIndex = 11
        Me.Sep12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep12.BackColor = System.Drawing.Color.Black
        Me.Sep12.Location = New System.Drawing.Point(398, 2)
        Me.Sep12.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep12.Name = "Sep12"
        Me.Sep12.Size = New System.Drawing.Size(1, 26)
        Me.Sep12.TabIndex = 13
        Me.Sep13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep13.BackColor = System.Drawing.Color.Black
        Me.Sep13.Location = New System.Drawing.Point(552, 2)
        Me.Sep13.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep13.Name = "Sep13"
        Me.Sep13.Size = New System.Drawing.Size(1, 26)
        Me.Sep13.TabIndex = 19
        Me.Sep14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep14.BackColor = System.Drawing.Color.Black
        Me.Sep14.Location = New System.Drawing.Point(586, 2)
        Me.Sep14.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep14.Name = "Sep14"
        Me.Sep14.Size = New System.Drawing.Size(1, 26)
        Me.Sep14.TabIndex = 20
        Me.Sep14.Tag = "Spostarsi nel documento"
        Me.Sep8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Sep8.BackColor = System.Drawing.Color.Black
        Me.Sep8.Location = New System.Drawing.Point(112, 1)
        Me.Sep8.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep8.Name = "Sep8"
        Me.Sep8.Size = New System.Drawing.Size(1, 28)
        Me.Sep8.TabIndex = 1
        Me.Sep9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Sep9.BackColor = System.Drawing.Color.Black
        Me.Sep9.Location = New System.Drawing.Point(146, 1)
        Me.Sep9.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep9.Name = "Sep9"
        Me.Sep9.Size = New System.Drawing.Size(1, 28)
        Me.Sep9.TabIndex = 3
        Me.PanelCerca.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCerca.Controls.Add(Me.TxtCercaPDF)
        Me.PanelCerca.Controls.Add(Me.CmdCancellaTesto)
        Me.PanelCerca.Location = New System.Drawing.Point(591, 4)
        Me.PanelCerca.Name = "PanelCerca"
        Me.PanelCerca.Size = New System.Drawing.Size(174, 22)
        Me.PanelCerca.TabIndex = 21
        Me.PDFDocumentViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PDFDocumentViewer.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.PDFDocumentViewer.Location = New System.Drawing.Point(2, 33)
        Me.PDFDocumentViewer.MultiPagesThreshold = 60
        Me.PDFDocumentViewer.Name = "PDFDocumentViewer"
        Me.PDFDocumentViewer.Size = New System.Drawing.Size(435, 479)
        Me.PDFDocumentViewer.TabIndex = 1
        Me.PDFDocumentViewer.Threshold = 60
        Me.PDFDocumentViewer.ZoomMode = Spire.PdfViewer.Forms.ZoomMode.[Default]
        Me.TabXML.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabXML.Controls.Add(Me.XmlViewer)
        Me.TabXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabXML.Location = New System.Drawing.Point(4, 35)
        Me.TabXML.Margin = New System.Windows.Forms.Padding(2)
        Me.TabXML.Name = "TabXML"
        Me.TabXML.Padding = New System.Windows.Forms.Padding(2)
        Me.TabXML.Size = New System.Drawing.Size(439, 514)
        Me.TabXML.TabIndex = 0
        Me.TabXML.Text = "XML"
        Me.XmlViewer.DataFilePath = ""
        Me.XmlViewer.DataSetTableIndex = 0
        Me.XmlViewer.DataString = ""
        Me.XmlViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XmlViewer.Location = New System.Drawing.Point(2, 2)
        Me.XmlViewer.Margin = New System.Windows.Forms.Padding(2)
        Me.XmlViewer.Name = "XmlViewer"
        Me.XmlViewer.Size = New System.Drawing.Size(435, 510)
        Me.XmlViewer.TabIndex = 0
        Me.XmlViewer.ViewMode = FatEl.XmlViewer.VIEW_MODE.XML
        Me.TabImpostazioni.BackColor = System.Drawing.Color.Silver
        Me.TabImpostazioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabImpostazioni.Controls.Add(Me.CmdEsci3)
        Me.TabImpostazioni.Controls.Add(Me.TabConfigurazione)
        Me.TabImpostazioni.Location = New System.Drawing.Point(4, 42)
        Me.TabImpostazioni.Name = "TabImpostazioni"
        Me.TabImpostazioni.Padding = New System.Windows.Forms.Padding(3)
        Me.TabImpostazioni.Size = New System.Drawing.Size(1141, 537)
        Me.TabImpostazioni.TabIndex = 1
        Me.TabImpostazioni.Text = "TabPage4"
        Me.CmdEsci3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdEsci3.AutoEllipsis = True
        Me.CmdEsci3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdEsci3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CmdEsci3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdEsci3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(188, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdEsci3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsci3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEsci3.Image = CType(resources.GetObject("CmdEsci3.Image"), System.Drawing.Image)
        Me.CmdEsci3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CmdEsci3.Location = New System.Drawing.Point(1010, 52)
        Me.CmdEsci3.Margin = New System.Windows.Forms.Padding(6)
        Me.CmdEsci3.Name = "CmdEsci3"
        Me.CmdEsci3.Size = New System.Drawing.Size(115, 42)
        Me.CmdEsci3.TabIndex = 10
        Me.CmdEsci3.Tag = "CboAzienda3"
        Me.CmdEsci3.Text = "  &Esci"
        Me.CmdEsci3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdEsci3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdEsci3.UseVisualStyleBackColor = False
        Me.TabConfigurazione.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabConfigurazione.Controls.Add(Me.TabGenerale)
        Me.TabConfigurazione.Controls.Add(Me.TabAziendePEC)
        Me.TabConfigurazione.Controls.Add(Me.TabAziendeSFTP)
        Me.TabConfigurazione.Controls.Add(Me.TabLogs)
        Me.TabConfigurazione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabConfigurazione.HotTrack = True
        Me.TabConfigurazione.ItemSize = New System.Drawing.Size(140, 38)
        Me.TabConfigurazione.Location = New System.Drawing.Point(3, 3)
        Me.TabConfigurazione.Name = "TabConfigurazione"
        Me.TabConfigurazione.SelectedIndex = 0
        Me.TabConfigurazione.Size = New System.Drawing.Size(1133, 529)
        Me.TabConfigurazione.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabConfigurazione.TabIndex = 0
        Me.TabGenerale.BackColor = System.Drawing.Color.Gainsboro
        Me.TabGenerale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabGenerale.Controls.Add(Me.Label9)
        Me.TabGenerale.Controls.Add(Me.TlpGenerale)
        Me.TabGenerale.Location = New System.Drawing.Point(4, 42)
        Me.TabGenerale.Name = "TabGenerale"
        Me.TabGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGenerale.Size = New System.Drawing.Size(1125, 483)
        Me.TabGenerale.TabIndex = 0
        Me.TabGenerale.Text = "Generale"
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(18, 447)
        Me.Label9.Margin = New System.Windows.Forms.Padding(9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(477, 20)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Il salvataggio delle impostazioni avviene automaticamente!"
        Me.TlpGenerale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TlpGenerale.ColumnCount = 4
        Me.TlpGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TlpGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 400.0!))
        Me.TlpGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TlpGenerale.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.TlpGenerale.Controls.Add(Me.GroupBox01, 0, 0)
        Me.TlpGenerale.Controls.Add(Me.GroupBox02, 0, 1)
        Me.TlpGenerale.Controls.Add(Me.GroupBox03, 0, 2)
        Me.TlpGenerale.Controls.Add(Me.TlpAltro, 1, 1)
        Me.TlpGenerale.Location = New System.Drawing.Point(-1, -1)
        Me.TlpGenerale.Margin = New System.Windows.Forms.Padding(0)
        Me.TlpGenerale.Name = "TlpGenerale"
        Me.TlpGenerale.RowCount = 3
        Me.TlpGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TlpGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 199.0!))
        Me.TlpGenerale.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TlpGenerale.Size = New System.Drawing.Size(1125, 465)
        Me.TlpGenerale.TabIndex = 0
        Me.GroupBox01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TlpGenerale.SetColumnSpan(Me.GroupBox01, 2)
        Me.GroupBox01.Controls.Add(Me.ChkProgExit)
        Me.GroupBox01.Controls.Add(Me.ChkConfExit)
        Me.GroupBox01.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox01.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox01.Name = "GroupBox01"
        Me.GroupBox01.Size = New System.Drawing.Size(910, 48)
        Me.GroupBox01.TabIndex = 0
        Me.GroupBox01.TabStop = False
        Me.GroupBox01.Text = "Gestione finestre"
        Me.GroupBox02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox02.Controls.Add(Me.GroupBox021)
        Me.GroupBox02.Controls.Add(Me.ChkNoSottocartelle)
        Me.GroupBox02.Controls.Add(Me.ChkZipUnico)
        Me.GroupBox02.Controls.Add(Me.ChkZipFile)
        Me.GroupBox02.Controls.Add(Me.ChkSoloGen)
        Me.GroupBox02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox02.Location = New System.Drawing.Point(6, 66)
        Me.GroupBox02.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox02.Name = "GroupBox02"
        Me.GroupBox02.Size = New System.Drawing.Size(510, 187)
        Me.GroupBox02.TabIndex = 1
        Me.GroupBox02.TabStop = False
        Me.GroupBox02.Text = "Creazione file XML"
        Me.GroupBox021.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox021.Controls.Add(Me.CmdPathSentXML)
        Me.GroupBox021.Controls.Add(Me.TxtPathSentXML)
        Me.GroupBox021.Location = New System.Drawing.Point(6, 50)
        Me.GroupBox021.Name = "GroupBox021"
        Me.GroupBox021.Size = New System.Drawing.Size(498, 53)
        Me.GroupBox021.TabIndex = 1
        Me.GroupBox021.TabStop = False
        Me.GroupBox021.Text = "Percorso di salvataggio dei documenti da spedire"
        Me.ChkNoSottocartelle.AutoSize = True
        Me.ChkNoSottocartelle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkNoSottocartelle.Location = New System.Drawing.Point(6, 111)
        Me.ChkNoSottocartelle.Name = "ChkNoSottocartelle"
        Me.ChkNoSottocartelle.Size = New System.Drawing.Size(409, 20)
        Me.ChkNoSottocartelle.TabIndex = 2
        Me.ChkNoSottocartelle.Tag = "19"
        Me.ChkNoSottocartelle.Text = "Non gestire sottocartelle annuali per lo storico dei file delle fatture"
        Me.ChkNoSottocartelle.UseVisualStyleBackColor = True
        Me.GroupBox03.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox03.Controls.Add(Me.GroupBox031)
        Me.GroupBox03.Controls.Add(Me.RB3)
        Me.GroupBox03.Controls.Add(Me.RB2)
        Me.GroupBox03.Controls.Add(Me.RB1)
        Me.GroupBox03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox03.Location = New System.Drawing.Point(6, 265)
        Me.GroupBox03.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox03.Name = "GroupBox03"
        Me.GroupBox03.Size = New System.Drawing.Size(510, 180)
        Me.GroupBox03.TabIndex = 2
        Me.GroupBox03.TabStop = False
        Me.GroupBox03.Text = "Spedizione file XML"
        Me.GroupBox031.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox031.Controls.Add(Me.CmdPathReceivedFiles)
        Me.GroupBox031.Controls.Add(Me.TxtPathReceivedFiles)
        Me.GroupBox031.Location = New System.Drawing.Point(6, 122)
        Me.GroupBox031.Name = "GroupBox031"
        Me.GroupBox031.Size = New System.Drawing.Size(498, 53)
        Me.GroupBox031.TabIndex = 3
        Me.GroupBox031.TabStop = False
        Me.GroupBox031.Text = "Percorso di salvataggio dei documenti ricevuti"
        Me.TlpAltro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TlpAltro.ColumnCount = 1
        Me.TlpAltro.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpAltro.Controls.Add(Me.GroupBox05, 0, 1)
        Me.TlpAltro.Controls.Add(Me.GroupBox04, 0, 0)
        Me.TlpAltro.Controls.Add(Me.GroupBox06, 0, 2)
        Me.TlpAltro.Location = New System.Drawing.Point(522, 60)
        Me.TlpAltro.Margin = New System.Windows.Forms.Padding(0)
        Me.TlpAltro.Name = "TlpAltro"
        Me.TlpAltro.RowCount = 5
        Me.TlpGenerale.SetRowSpan(Me.TlpAltro, 2)
        Me.TlpAltro.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TlpAltro.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TlpAltro.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.TlpAltro.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 218.0!))
        Me.TlpAltro.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpAltro.Size = New System.Drawing.Size(400, 410)
        Me.TlpAltro.TabIndex = 3
        Me.GroupBox04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox04.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox04.Controls.Add(Me.TxtRigheVisualizzate)
        Me.GroupBox04.Controls.Add(Me.TxtSogliaMesi)
        Me.GroupBox04.Controls.Add(Me.Label21)
        Me.GroupBox04.Controls.Add(Me.Label7)
        Me.GroupBox04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox04.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox04.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox04.Name = "GroupBox04"
        Me.GroupBox04.Size = New System.Drawing.Size(388, 93)
        Me.GroupBox04.TabIndex = 0
        Me.GroupBox04.TabStop = False
        Me.GroupBox04.Text = "Gestione Grids"
        Me.Label21.Location = New System.Drawing.Point(12, 49)
        Me.Label21.Margin = New System.Windows.Forms.Padding(9)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(313, 33)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Max numero di righe visibili (SOLO con soglia mesi non attiva)"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 20)
        Me.Label7.Margin = New System.Windows.Forms.Padding(9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Soglia mesi visibili"
        Me.GroupBox06.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox06.Controls.Add(Me.Label15)
        Me.GroupBox06.Controls.Add(Me.ND2)
        Me.GroupBox06.Controls.Add(Me.TxtProgressivo)
        Me.GroupBox06.Controls.Add(Me.ND1)
        Me.GroupBox06.Controls.Add(Me.GroupBox061)
        Me.GroupBox06.Location = New System.Drawing.Point(6, 176)
        Me.GroupBox06.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox06.Name = "GroupBox06"
        Me.GroupBox06.Size = New System.Drawing.Size(388, 168)
        Me.GroupBox06.TabIndex = 2
        Me.GroupBox06.TabStop = False
        Me.GroupBox06.Text = "Numerazione Documenti"
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 135)
        Me.Label15.Margin = New System.Windows.Forms.Padding(9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(189, 16)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Progressivo ultimo documento"
        Me.ND2.AutoSize = True
        Me.ND2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ND2.Location = New System.Drawing.Point(15, 46)
        Me.ND2.Name = "ND2"
        Me.ND2.Size = New System.Drawing.Size(215, 20)
        Me.ND2.TabIndex = 1
        Me.ND2.Tag = "16"
        Me.ND2.Text = "Numerazione esterna (Windistri)"
        Me.ND2.UseVisualStyleBackColor = True
        Me.ND1.AutoSize = True
        Me.ND1.Checked = True
        Me.ND1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ND1.Location = New System.Drawing.Point(15, 20)
        Me.ND1.Name = "ND1"
        Me.ND1.Size = New System.Drawing.Size(148, 20)
        Me.ND1.TabIndex = 0
        Me.ND1.TabStop = True
        Me.ND1.Tag = "16"
        Me.ND1.Text = "Numerazione interna"
        Me.ND1.UseVisualStyleBackColor = True
        Me.GroupBox061.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox061.Controls.Add(Me.CmdConnessione)
        Me.GroupBox061.Controls.Add(Me.TxtConnessione)
        Me.GroupBox061.Controls.Add(Me.Label17)
        Me.GroupBox061.Enabled = False
        Me.GroupBox061.Location = New System.Drawing.Point(33, 50)
        Me.GroupBox061.Name = "GroupBox061"
        Me.GroupBox061.Size = New System.Drawing.Size(349, 78)
        Me.GroupBox061.TabIndex = 2
        Me.GroupBox061.TabStop = False
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 21)
        Me.Label17.Margin = New System.Windows.Forms.Padding(9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 16)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Stringa di connessione"
        Me.TabAziendePEC.BackColor = System.Drawing.Color.Gainsboro
        Me.TabAziendePEC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabAziendePEC.Controls.Add(Me.Panel3)
        Me.TabAziendePEC.Controls.Add(Me.TlpPEC)
        Me.TabAziendePEC.Location = New System.Drawing.Point(4, 42)
        Me.TabAziendePEC.Name = "TabAziendePEC"
        Me.TabAziendePEC.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAziendePEC.Size = New System.Drawing.Size(1125, 483)
        Me.TabAziendePEC.TabIndex = 1
        Me.TabAziendePEC.Text = "Configurazione PEC"
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.CboAziende)
        Me.Panel3.Location = New System.Drawing.Point(6, 6)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(416, 34)
        Me.Panel3.TabIndex = 0
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(4, 7)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Tag = "3"
        Me.Label11.Text = "Selezione Azienda"
        Me.CboAziende.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboAziende.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboAziende.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboAziende.BackColor = System.Drawing.Color.White
        Me.CboAziende.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboAziende.ForeColor = System.Drawing.Color.Black
        Me.CboAziende.FormattingEnabled = True
        Me.CboAziende.Location = New System.Drawing.Point(132, 4)
        Me.CboAziende.Margin = New System.Windows.Forms.Padding(4)
        Me.CboAziende.Name = "CboAziende"
        Me.CboAziende.Size = New System.Drawing.Size(278, 24)
        Me.CboAziende.TabIndex = 1
        Me.CboAziende.Tag = "4"
        Me.TlpPEC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TlpPEC.ColumnCount = 2
        Me.TlpPEC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TlpPEC.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TlpPEC.Controls.Add(Me.GroupBox11, 0, 0)
        Me.TlpPEC.Controls.Add(Me.GroupBox13, 1, 0)
        Me.TlpPEC.Controls.Add(Me.GroupBox12, 0, 1)
        Me.TlpPEC.Location = New System.Drawing.Point(-1, 46)
        Me.TlpPEC.Margin = New System.Windows.Forms.Padding(0)
        Me.TlpPEC.Name = "TlpPEC"
        Me.TlpPEC.RowCount = 2
        Me.TlpPEC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 218.0!))
        Me.TlpPEC.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 171.0!))
        Me.TlpPEC.Size = New System.Drawing.Size(1125, 418)
        Me.TlpPEC.TabIndex = 1
        Me.GroupBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.CmdTestMail)
        Me.GroupBox11.Controls.Add(Me.TxtSMTPPort)
        Me.GroupBox11.Controls.Add(Me.TxtEmailProva)
        Me.GroupBox11.Controls.Add(Me.Label31)
        Me.GroupBox11.Controls.Add(Me.TxtPECPassword)
        Me.GroupBox11.Controls.Add(Me.Label35)
        Me.GroupBox11.Controls.Add(Me.TxtPECAccount)
        Me.GroupBox11.Controls.Add(Me.Label34)
        Me.GroupBox11.Controls.Add(Me.TxtEmailMittente)
        Me.GroupBox11.Controls.Add(Me.Label5)
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.TxtSMTPHost)
        Me.GroupBox11.Controls.Add(Me.Label30)
        Me.GroupBox11.Controls.Add(Me.ChkSSL)
        Me.GroupBox11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox11.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(606, 206)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Dati di connessione per invio PEC"
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(447, 27)
        Me.Label31.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 16)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Porta SMTP"
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(162, 136)
        Me.Label35.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 16)
        Me.Label35.TabIndex = 9
        Me.Label35.Tag = "Cliccare per ? la password"
        Me.Label35.Text = "Password"
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(162, 100)
        Me.Label34.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(71, 16)
        Me.Label34.TabIndex = 7
        Me.Label34.Text = "Username"
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 175)
        Me.Label5.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Email per fare un test di invio"
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(21, 61)
        Me.Label32.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(163, 16)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Indirizzo email del mittente"
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(21, 27)
        Me.Label30.Margin = New System.Windows.Forms.Padding(18, 9, 9, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(89, 16)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Server SMTP"
        Me.GroupBox13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox13.Controls.Add(Me.ChkInviaAMittente)
    End Sub

End Class
