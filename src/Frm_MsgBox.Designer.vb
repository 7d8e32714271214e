<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_MsgBox
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mai con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_MsgBox))
        Me.LblDescrizione = New System.Windows.Forms.Label()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdInterrompi = New System.Windows.Forms.Button()
        Me.CmdRiprova = New System.Windows.Forms.Button()
        Me.CmdIgnora = New System.Windows.Forms.Button()
        Me.CmdAnnulla = New System.Windows.Forms.Button()
        Me.CmdSI = New System.Windows.Forms.Button()
        Me.CmdNO = New System.Windows.Forms.Button()
        Me.TimerFocus = New System.Windows.Forms.Timer(Me.components)
        Me.LblTitolo = New System.Windows.Forms.Label()
        Me.PictureIcona = New System.Windows.Forms.PictureBox()
        Me.TimerChiusura = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureIcona, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDescrizione
        '
        Me.LblDescrizione.AutoSize = True
        Me.LblDescrizione.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDescrizione.Location = New System.Drawing.Point(8, 80)
        Me.LblDescrizione.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblDescrizione.MaximumSize = New System.Drawing.Size(680, 9900)
        Me.LblDescrizione.Name = "LblDescrizione"
        Me.LblDescrizione.Size = New System.Drawing.Size(63, 20)
        Me.LblDescrizione.TabIndex = 1
        Me.LblDescrizione.Text = "Label1"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdOK.Location = New System.Drawing.Point(13, 149)
        Me.CmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(88, 44)
        Me.CmdOK.TabIndex = 4
        Me.CmdOK.Text = "&OK"
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'CmdInterrompi
        '
        Me.CmdInterrompi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdInterrompi.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdInterrompi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdInterrompi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdInterrompi.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdInterrompi.Location = New System.Drawing.Point(14, 149)
        Me.CmdInterrompi.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdInterrompi.Name = "CmdInterrompi"
        Me.CmdInterrompi.Size = New System.Drawing.Size(184, 44)
        Me.CmdInterrompi.TabIndex = 5
        Me.CmdInterrompi.Text = "&Interrompi"
        Me.CmdInterrompi.UseVisualStyleBackColor = False
        '
        'CmdRiprova
        '
        Me.CmdRiprova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdRiprova.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdRiprova.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdRiprova.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdRiprova.Location = New System.Drawing.Point(13, 149)
        Me.CmdRiprova.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdRiprova.Name = "CmdRiprova"
        Me.CmdRiprova.Size = New System.Drawing.Size(151, 44)
        Me.CmdRiprova.TabIndex = 6
        Me.CmdRiprova.Text = "&Riprova"
        Me.CmdRiprova.UseVisualStyleBackColor = False
        '
        'CmdIgnora
        '
        Me.CmdIgnora.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdIgnora.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdIgnora.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdIgnora.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdIgnora.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdIgnora.Location = New System.Drawing.Point(13, 149)
        Me.CmdIgnora.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdIgnora.Name = "CmdIgnora"
        Me.CmdIgnora.Size = New System.Drawing.Size(151, 44)
        Me.CmdIgnora.TabIndex = 8
        Me.CmdIgnora.Text = "&Ignora"
        Me.CmdIgnora.UseVisualStyleBackColor = False
        '
        'CmdAnnulla
        '
        Me.CmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdAnnulla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAnnulla.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdAnnulla.Location = New System.Drawing.Point(13, 149)
        Me.CmdAnnulla.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdAnnulla.Name = "CmdAnnulla"
        Me.CmdAnnulla.Size = New System.Drawing.Size(151, 44)
        Me.CmdAnnulla.TabIndex = 7
        Me.CmdAnnulla.Text = "&Annulla"
        Me.CmdAnnulla.UseVisualStyleBackColor = False
        '
        'CmdSI
        '
        Me.CmdSI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdSI.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSI.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.CmdSI.Location = New System.Drawing.Point(13, 149)
        Me.CmdSI.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdSI.Name = "CmdSI"
        Me.CmdSI.Size = New System.Drawing.Size(88, 44)
        Me.CmdSI.TabIndex = 2
        Me.CmdSI.Text = "&SI"
        Me.CmdSI.UseVisualStyleBackColor = False
        '
        'CmdNO
        '
        Me.CmdNO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdNO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdNO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNO.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNO.Location = New System.Drawing.Point(13, 149)
        Me.CmdNO.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.CmdNO.Name = "CmdNO"
        Me.CmdNO.Size = New System.Drawing.Size(88, 44)
        Me.CmdNO.TabIndex = 3
        Me.CmdNO.Text = "&NO"
        Me.CmdNO.UseVisualStyleBackColor = False
        '
        'TimerFocus
        '
        Me.TimerFocus.Interval = 150
        '
        'LblTitolo
        '
        Me.LblTitolo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTitolo.AutoEllipsis = True
        Me.LblTitolo.BackColor = System.Drawing.Color.Transparent
        Me.LblTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitolo.ForeColor = System.Drawing.Color.Red
        Me.LblTitolo.Location = New System.Drawing.Point(1, 33)
        Me.LblTitolo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblTitolo.MaximumSize = New System.Drawing.Size(9999, 9999)
        Me.LblTitolo.Name = "LblTitolo"
        Me.LblTitolo.Size = New System.Drawing.Size(283, 29)
        Me.LblTitolo.TabIndex = 0
        Me.LblTitolo.Text = "TITOLO"
        Me.LblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblTitolo.UseMnemonic = False
        '
        'PictureIcona
        '
        Me.PictureIcona.Image = CType(resources.GetObject("PictureIcona.Image"), System.Drawing.Image)
        Me.PictureIcona.Location = New System.Drawing.Point(0, 0)
        Me.PictureIcona.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureIcona.Name = "PictureIcona"
        Me.PictureIcona.Size = New System.Drawing.Size(64, 64)
        Me.PictureIcona.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureIcona.TabIndex = 0
        Me.PictureIcona.TabStop = False
        '
        'TimerChiusura
        '
        '
        'Frm_MsgBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(294, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdAnnulla)
        Me.Controls.Add(Me.CmdInterrompi)
        Me.Controls.Add(Me.CmdNO)
        Me.Controls.Add(Me.CmdSI)
        Me.Controls.Add(Me.CmdIgnora)
        Me.Controls.Add(Me.CmdRiprova)
        Me.Controls.Add(Me.PictureIcona)
        Me.Controls.Add(Me.LblTitolo)
        Me.Controls.Add(Me.LblDescrizione)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(700, 9999)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "Frm_MsgBox"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Frm_MsgBox"
        Me.TopMost = True
        CType(Me.PictureIcona, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureIcona As PictureBox
    Friend WithEvents LblDescrizione As Label
    Friend WithEvents CmdOK As Button
    Friend WithEvents CmdInterrompi As Button
    Friend WithEvents CmdRiprova As Button
    Friend WithEvents CmdIgnora As Button
    Friend WithEvents CmdAnnulla As Button
    Friend WithEvents CmdSI As Button
    Friend WithEvents CmdNO As Button
    Friend WithEvents TimerFocus As System.Windows.Forms.Timer
    Friend WithEvents LblTitolo As System.Windows.Forms.Label
    Friend WithEvents TimerChiusura As System.Windows.Forms.Timer
End Class
