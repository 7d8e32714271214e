<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Visualizza
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Visualizza))
        Me.TabAnteprima = New System.Windows.Forms.TabControl()
        Me.TabXSL = New System.Windows.Forms.TabPage()
        Me.CmdStampa = New System.Windows.Forms.Button()
        Me.XSLViewer = New System.Windows.Forms.WebBrowser()
        Me.TabPDF = New System.Windows.Forms.TabPage()
        Me.TlpPDF = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelCerca = New System.Windows.Forms.Panel()
        Me.TxtCercaPDF = New Frm_Principale.CustomTextBox()
        Me.CmdCancellaTesto = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdPDF1 = New System.Windows.Forms.Button()
        Me.CmdPDF5 = New System.Windows.Forms.Button()
        Me.Sep3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPaginaPDF = New Frm_Principale.CustomTextBox()
        Me.Sep4 = New System.Windows.Forms.Panel()
        Me.CmdPDF6 = New System.Windows.Forms.Button()
        Me.Sep5 = New System.Windows.Forms.Panel()
        Me.CmdPDF7 = New System.Windows.Forms.Button()
        Me.CmdPDF8 = New System.Windows.Forms.Button()
        Me.CmdPDF9 = New System.Windows.Forms.Button()
        Me.CmdPDF10 = New System.Windows.Forms.Button()
        Me.CmdPDF11 = New System.Windows.Forms.Button()
        Me.Sep6 = New System.Windows.Forms.Panel()
        Me.CmdPDF12 = New System.Windows.Forms.Button()
        Me.Sep7 = New System.Windows.Forms.Panel()
        Me.Sep1 = New System.Windows.Forms.Panel()
        Me.Sep2 = New System.Windows.Forms.Panel()
        Me.CmdPDF3 = New System.Windows.Forms.Button()
        Me.CmdPDF4 = New System.Windows.Forms.Button()
        Me.CmdPDF2 = New System.Windows.Forms.Button()
        Me.PDFDocumentViewer = New Spire.PdfViewer.Forms.PdfDocumentViewer()
        Me.TabXML = New System.Windows.Forms.TabPage()
        Me.XMLViewer = New FatEl.XmlViewer()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDialogXML = New System.Windows.Forms.PrintDialog()
        Me.TabAnteprima.SuspendLayout()
        Me.TabXSL.SuspendLayout()
        Me.TabPDF.SuspendLayout()
        Me.TlpPDF.SuspendLayout()
        Me.PanelCerca.SuspendLayout()
        Me.TabXML.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabAnteprima
        '
        Me.TabAnteprima.Controls.Add(Me.TabXSL)
        Me.TabAnteprima.Controls.Add(Me.TabPDF)
        Me.TabAnteprima.Controls.Add(Me.TabXML)
        Me.TabAnteprima.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabAnteprima.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabAnteprima.ItemSize = New System.Drawing.Size(48, 31)
        Me.TabAnteprima.Location = New System.Drawing.Point(0, 0)
        Me.TabAnteprima.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabAnteprima.Name = "TabAnteprima"
        Me.TabAnteprima.SelectedIndex = 0
        Me.TabAnteprima.Size = New System.Drawing.Size(984, 811)
        Me.TabAnteprima.TabIndex = 1
        '
        'TabXSL
        '
        Me.TabXSL.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabXSL.Controls.Add(Me.CmdStampa)
        Me.TabXSL.Controls.Add(Me.XSLViewer)
        Me.TabXSL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabXSL.Location = New System.Drawing.Point(4, 35)
        Me.TabXSL.Margin = New System.Windows.Forms.Padding(2)
        Me.TabXSL.Name = "TabXSL"
        Me.TabXSL.Padding = New System.Windows.Forms.Padding(2)
        Me.TabXSL.Size = New System.Drawing.Size(976, 772)
        Me.TabXSL.TabIndex = 1
        Me.TabXSL.Text = "Anteprima fattura"
        '
        'CmdStampa
        '
        Me.CmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdStampa.BackColor = System.Drawing.Color.Gray
        Me.CmdStampa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStampa.Image = My.Resources.Resources.Stampante48
        Me.CmdStampa.Location = New System.Drawing.Point(895, 10)
        Me.CmdStampa.Name = "CmdStampa"
        Me.CmdStampa.Size = New System.Drawing.Size(60, 60)
        Me.CmdStampa.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.CmdStampa, "Stampa fattura")
        Me.CmdStampa.UseVisualStyleBackColor = False
        '
        'XSLViewer
        '
        Me.XSLViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XSLViewer.IsWebBrowserContextMenuEnabled = False
        Me.XSLViewer.Location = New System.Drawing.Point(2, 2)
        Me.XSLViewer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.XSLViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.XSLViewer.Name = "XSLViewer"
        Me.XSLViewer.Size = New System.Drawing.Size(972, 768)
        Me.XSLViewer.TabIndex = 1
        '
        'TabPDF
        '
        Me.TabPDF.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabPDF.Controls.Add(Me.TlpPDF)
        Me.TabPDF.Controls.Add(Me.PDFDocumentViewer)
        Me.TabPDF.Location = New System.Drawing.Point(4, 35)
        Me.TabPDF.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPDF.Name = "TabPDF"
        Me.TabPDF.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPDF.Size = New System.Drawing.Size(976, 772)
        Me.TabPDF.TabIndex = 2
        Me.TabPDF.Text = "PDF"
        '
        'TlpPDF
        '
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
        Me.TlpPDF.Controls.Add(Me.PanelCerca, 22, 0)
        Me.TlpPDF.Controls.Add(Me.Label1, 0, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF1, 2, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF5, 7, 0)
        Me.TlpPDF.Controls.Add(Me.Sep3, 8, 0)
        Me.TlpPDF.Controls.Add(Me.Label2, 9, 0)
        Me.TlpPDF.Controls.Add(Me.TxtPaginaPDF, 10, 0)
        Me.TlpPDF.Controls.Add(Me.Sep4, 11, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF6, 12, 0)
        Me.TlpPDF.Controls.Add(Me.Sep5, 13, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF7, 14, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF8, 15, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF9, 16, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF10, 17, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF11, 18, 0)
        Me.TlpPDF.Controls.Add(Me.Sep6, 19, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF12, 20, 0)
        Me.TlpPDF.Controls.Add(Me.Sep7, 21, 0)
        Me.TlpPDF.Controls.Add(Me.Sep1, 1, 0)
        Me.TlpPDF.Controls.Add(Me.Sep2, 3, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF3, 5, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF4, 6, 0)
        Me.TlpPDF.Controls.Add(Me.CmdPDF2, 4, 0)
        Me.TlpPDF.Dock = System.Windows.Forms.DockStyle.Top
        Me.TlpPDF.Location = New System.Drawing.Point(2, 2)
        Me.TlpPDF.Name = "TlpPDF"
        Me.TlpPDF.RowCount = 1
        Me.TlpPDF.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpPDF.Size = New System.Drawing.Size(972, 30)
        Me.TlpPDF.TabIndex = 2
        '
        'PanelCerca
        '
        Me.PanelCerca.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCerca.Controls.Add(Me.TxtCercaPDF)
        Me.PanelCerca.Controls.Add(Me.CmdCancellaTesto)
        Me.PanelCerca.Location = New System.Drawing.Point(591, 4)
        Me.PanelCerca.Name = "PanelCerca"
        Me.PanelCerca.Size = New System.Drawing.Size(174, 22)
        Me.PanelCerca.TabIndex = 21
        '
        'TxtCercaPDF
        '
        Me.TxtCercaPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        'CmdCancellaTesto
        '
        Me.CmdCancellaTesto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancellaTesto.BackColor = System.Drawing.Color.DimGray
        Me.CmdCancellaTesto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancellaTesto.Image = My.Resources.Resources.ICS
        Me.CmdCancellaTesto.Location = New System.Drawing.Point(152, 0)
        Me.CmdCancellaTesto.Margin = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.CmdCancellaTesto.Name = "CmdCancellaTesto"
        Me.CmdCancellaTesto.Size = New System.Drawing.Size(22, 22)
        Me.CmdCancellaTesto.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.CmdCancellaTesto, "Cancella testo")
        Me.CmdCancellaTesto.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "Tot. pagine: ?"
        Me.Label1.Text = "Tot. pagine: ?"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdPDF1
        '
        Me.CmdPDF1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF1.Image = My.Resources.Resources.Stampa
        Me.CmdPDF1.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF1.Location = New System.Drawing.Point(116, 2)
        Me.CmdPDF1.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF1.Name = "CmdPDF1"
        Me.CmdPDF1.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF1.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.CmdPDF1, "Stampa il documento")
        Me.CmdPDF1.UseVisualStyleBackColor = True
        '
        'CmdPDF5
        '
        Me.CmdPDF5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF5.Image = My.Resources.Resources.fine
        Me.CmdPDF5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdPDF5.Location = New System.Drawing.Point(240, 2)
        Me.CmdPDF5.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF5.Name = "CmdPDF5"
        Me.CmdPDF5.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF5.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.CmdPDF5, "Ultima pagina")
        Me.CmdPDF5.UseVisualStyleBackColor = True
        '
        'Sep3
        '
        Me.Sep3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep3.BackColor = System.Drawing.Color.Black
        Me.Sep3.Location = New System.Drawing.Point(270, 2)
        Me.Sep3.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(1, 26)
        Me.Sep3.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(279, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Pagina"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'Sep4
        '
        Me.Sep4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep4.BackColor = System.Drawing.Color.Black
        Me.Sep4.Location = New System.Drawing.Point(364, 2)
        Me.Sep4.Margin = New System.Windows.Forms.Padding(2)
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(1, 26)
        Me.Sep4.TabIndex = 11
        '
        'CmdPDF6
        '
        Me.CmdPDF6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF6.Image = My.Resources.Resources.Ruota
        Me.CmdPDF6.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF6.Location = New System.Drawing.Point(368, 2)
        Me.CmdPDF6.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF6.Name = "CmdPDF6"
        Me.CmdPDF6.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF6.TabIndex = 12
        Me.CmdPDF6.Tag = "45"
        Me.ToolTip.SetToolTip(Me.CmdPDF6, "Rotazione documento")
        Me.CmdPDF6.UseVisualStyleBackColor = True
        '
        'Sep5
        '
        Me.Sep5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep5.BackColor = System.Drawing.Color.Black
        Me.Sep5.Location = New System.Drawing.Point(398, 2)
        Me.Sep5.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Size = New System.Drawing.Size(1, 26)
        Me.Sep5.TabIndex = 13
        '
        'CmdPDF7
        '
        Me.CmdPDF7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF7.Image = My.Resources.Resources.ZoomPiu
        Me.CmdPDF7.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF7.Location = New System.Drawing.Point(402, 2)
        Me.CmdPDF7.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF7.Name = "CmdPDF7"
        Me.CmdPDF7.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF7.TabIndex = 14
        Me.ToolTip.SetToolTip(Me.CmdPDF7, "Zoom In")
        Me.CmdPDF7.UseVisualStyleBackColor = True
        '
        'CmdPDF8
        '
        Me.CmdPDF8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF8.Image = My.Resources.Resources.ZoomMeno
        Me.CmdPDF8.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF8.Location = New System.Drawing.Point(432, 2)
        Me.CmdPDF8.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF8.Name = "CmdPDF8"
        Me.CmdPDF8.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF8.TabIndex = 15
        Me.ToolTip.SetToolTip(Me.CmdPDF8, "Zoom Out")
        Me.CmdPDF8.UseVisualStyleBackColor = True
        '
        'CmdPDF9
        '
        Me.CmdPDF9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF9.Image = My.Resources.Resources.Attuale
        Me.CmdPDF9.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF9.Location = New System.Drawing.Point(462, 2)
        Me.CmdPDF9.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF9.Name = "CmdPDF9"
        Me.CmdPDF9.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF9.TabIndex = 16
        Me.ToolTip.SetToolTip(Me.CmdPDF9, "Dimensioni originali")
        Me.CmdPDF9.UseVisualStyleBackColor = True
        '
        'CmdPDF10
        '
        Me.CmdPDF10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF10.Image = CType(resources.GetObject("CmdPDF10.Image"), System.Drawing.Image)
        Me.CmdPDF10.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF10.Location = New System.Drawing.Point(492, 2)
        Me.CmdPDF10.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF10.Name = "CmdPDF10"
        Me.CmdPDF10.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF10.TabIndex = 17
        Me.ToolTip.SetToolTip(Me.CmdPDF10, "Adatta per contenuto")
        Me.CmdPDF10.UseVisualStyleBackColor = True
        '
        'CmdPDF11
        '
        Me.CmdPDF11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF11.Image = CType(resources.GetObject("CmdPDF11.Image"), System.Drawing.Image)
        Me.CmdPDF11.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF11.Location = New System.Drawing.Point(522, 2)
        Me.CmdPDF11.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF11.Name = "CmdPDF11"
        Me.CmdPDF11.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF11.TabIndex = 18
        Me.ToolTip.SetToolTip(Me.CmdPDF11, "Adatta per dimensioni pagina")
        Me.CmdPDF11.UseVisualStyleBackColor = True
        '
        'Sep6
        '
        Me.Sep6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep6.BackColor = System.Drawing.Color.Black
        Me.Sep6.Location = New System.Drawing.Point(552, 2)
        Me.Sep6.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Size = New System.Drawing.Size(1, 26)
        Me.Sep6.TabIndex = 19
        '
        'CmdPDF12
        '
        Me.CmdPDF12.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF12.Image = My.Resources.Resources.Manina
        Me.CmdPDF12.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdPDF12.Location = New System.Drawing.Point(556, 2)
        Me.CmdPDF12.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF12.Name = "CmdPDF12"
        Me.CmdPDF12.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF12.TabIndex = 20
        Me.CmdPDF12.Tag = "0"
        Me.ToolTip.SetToolTip(Me.CmdPDF12, "Spostarsi nel documento (Non attivo)")
        Me.CmdPDF12.UseVisualStyleBackColor = True
        '
        'Sep7
        '
        Me.Sep7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Sep7.BackColor = System.Drawing.Color.Black
        Me.Sep7.Location = New System.Drawing.Point(586, 2)
        Me.Sep7.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Size = New System.Drawing.Size(1, 26)
        Me.Sep7.TabIndex = 20
        Me.Sep7.Tag = "Spostarsi nel documento"
        '
        'Sep1
        '
        Me.Sep1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Sep1.BackColor = System.Drawing.Color.Black
        Me.Sep1.Location = New System.Drawing.Point(112, 1)
        Me.Sep1.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(1, 28)
        Me.Sep1.TabIndex = 1
        '
        'Sep2
        '
        Me.Sep2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Sep2.BackColor = System.Drawing.Color.Black
        Me.Sep2.Location = New System.Drawing.Point(146, 1)
        Me.Sep2.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(1, 28)
        Me.Sep2.TabIndex = 3
        '
        'CmdPDF3
        '
        Me.CmdPDF3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF3.Image = My.Resources.Resources.prec
        Me.CmdPDF3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdPDF3.Location = New System.Drawing.Point(180, 2)
        Me.CmdPDF3.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF3.Name = "CmdPDF3"
        Me.CmdPDF3.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF3.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.CmdPDF3, "Pagina precedente")
        Me.CmdPDF3.UseVisualStyleBackColor = True
        '
        'CmdPDF4
        '
        Me.CmdPDF4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF4.Image = My.Resources.Resources.prox
        Me.CmdPDF4.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF4.Location = New System.Drawing.Point(210, 2)
        Me.CmdPDF4.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF4.Name = "CmdPDF4"
        Me.CmdPDF4.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF4.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.CmdPDF4, "Pagina successiva")
        Me.CmdPDF4.UseVisualStyleBackColor = True
        '
        'CmdPDF2
        '
        Me.CmdPDF2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF2.Image = My.Resources.Resources.inizio
        Me.CmdPDF2.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF2.Location = New System.Drawing.Point(150, 2)
        Me.CmdPDF2.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF2.Name = "CmdPDF2"
        Me.CmdPDF2.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF2.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.CmdPDF2, "Prima pagina")
        Me.CmdPDF2.UseVisualStyleBackColor = True
        '
        'PDFDocumentViewer
        '
        Me.PDFDocumentViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PDFDocumentViewer.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.PDFDocumentViewer.Location = New System.Drawing.Point(2, 33)
        Me.PDFDocumentViewer.MultiPagesThreshold = 60
        Me.PDFDocumentViewer.Name = "PDFDocumentViewer"
        Me.PDFDocumentViewer.Size = New System.Drawing.Size(972, 737)
        Me.PDFDocumentViewer.TabIndex = 3
        Me.PDFDocumentViewer.Threshold = 60
        Me.PDFDocumentViewer.ZoomMode = Spire.PdfViewer.Forms.ZoomMode.Default
        '
        'TabXML
        '
        Me.TabXML.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TabXML.Controls.Add(Me.XMLViewer)
        Me.TabXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabXML.Location = New System.Drawing.Point(4, 35)
        Me.TabXML.Margin = New System.Windows.Forms.Padding(2)
        Me.TabXML.Name = "TabXML"
        Me.TabXML.Padding = New System.Windows.Forms.Padding(2)
        Me.TabXML.Size = New System.Drawing.Size(976, 772)
        Me.TabXML.TabIndex = 0
        Me.TabXML.Text = "XML"
        '
        'XMLViewer
        '
        Me.XMLViewer.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.XMLViewer.DataFilePath = ""
        Me.XMLViewer.DataSetTableIndex = 0
        Me.XMLViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XMLViewer.ForeColor = System.Drawing.Color.Black
        Me.XMLViewer.Location = New System.Drawing.Point(2, 2)
        Me.XMLViewer.Margin = New System.Windows.Forms.Padding(2)
        Me.XMLViewer.Name = "XMLViewer"
        Me.XMLViewer.Size = New System.Drawing.Size(972, 768)
        Me.XMLViewer.TabIndex = 0
        Me.XMLViewer.ViewMode = FatEl.XmlViewer.VIEW_MODE.XML
        '
        'ToolTip
        '
        Me.ToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolTip.ForeColor = System.Drawing.Color.Black
        '
        'PrintDialogXML
        '
        Me.PrintDialogXML.UseEXDialog = True
        '
        'Frm_Visualizza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(984, 811)
        Me.Controls.Add(Me.TabAnteprima)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Frm_Visualizza"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visualizza File"
        Me.TabAnteprima.ResumeLayout(False)
        Me.TabXSL.ResumeLayout(False)
        Me.TabPDF.ResumeLayout(False)
        Me.TlpPDF.ResumeLayout(False)
        Me.TlpPDF.PerformLayout()
        Me.PanelCerca.ResumeLayout(False)
        Me.PanelCerca.PerformLayout()
        Me.TabXML.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabAnteprima As TabControl
    Friend WithEvents TabXML As TabPage
    Friend WithEvents XMLViewer As XmlViewer
    Friend WithEvents TabXSL As TabPage
    Friend WithEvents XSLViewer As System.Windows.Forms.WebBrowser
    Friend WithEvents CmdStampa As Button
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents TabPDF As TabPage
    Friend WithEvents TlpPDF As TableLayoutPanel
    Friend WithEvents PanelCerca As Panel
    Friend WithEvents TxtCercaPDF As Frm_Principale.CustomTextBox
    Friend WithEvents CmdCancellaTesto As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents CmdPDF1 As Button
    Friend WithEvents CmdPDF5 As Button
    Friend WithEvents Sep3 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtPaginaPDF As Frm_Principale.CustomTextBox
    Friend WithEvents Sep4 As Panel
    Friend WithEvents CmdPDF6 As Button
    Friend WithEvents Sep5 As Panel
    Friend WithEvents CmdPDF7 As Button
    Friend WithEvents CmdPDF8 As Button
    Friend WithEvents CmdPDF9 As Button
    Friend WithEvents CmdPDF10 As Button
    Friend WithEvents CmdPDF11 As Button
    Friend WithEvents Sep6 As Panel
    Friend WithEvents CmdPDF12 As Button
    Friend WithEvents Sep7 As Panel
    Friend WithEvents Sep1 As Panel
    Friend WithEvents Sep2 As Panel
    Friend WithEvents CmdPDF3 As Button
    Friend WithEvents CmdPDF4 As Button
    Friend WithEvents CmdPDF2 As Button
    Friend WithEvents PDFDocumentViewer As Spire.PdfViewer.Forms.PdfDocumentViewer
    Friend WithEvents PrintDialogXML As PrintDialog
End Class
