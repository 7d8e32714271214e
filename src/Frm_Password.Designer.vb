<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Password
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblTitolo = New System.Windows.Forms.Label()
        Me.PictureIcona = New System.Windows.Forms.PictureBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdAnnulla = New System.Windows.Forms.Button()
        CType(Me.PictureIcona, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblTitolo
        '
        Me.LblTitolo.AutoEllipsis = True
        Me.LblTitolo.BackColor = System.Drawing.Color.Transparent
        Me.LblTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitolo.ForeColor = System.Drawing.Color.Red
        Me.LblTitolo.Location = New System.Drawing.Point(76, 10)
        Me.LblTitolo.Name = "LblTitolo"
        Me.LblTitolo.Size = New System.Drawing.Size(300, 54)
        Me.LblTitolo.TabIndex = 0
        Me.LblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblTitolo.UseMnemonic = False
        '
        'PictureIcona
        '
        Me.PictureIcona.Location = New System.Drawing.Point(10, 10)
        Me.PictureIcona.Name = "PictureIcona"
        Me.PictureIcona.Size = New System.Drawing.Size(54, 54)
        Me.PictureIcona.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureIcona.TabStop = False
        '
        'LblPassword
        '
        Me.LblPassword.AutoSize = True
        Me.LblPassword.Location = New System.Drawing.Point(10, 80)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.TabIndex = 1
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(100, 77)
        Me.TxtPassword.MaxLength = 50
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(276, 20)
        Me.TxtPassword.TabIndex = 2
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'CmdOK
        '
        Me.CmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK.Location = New System.Drawing.Point(100, 112)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(88, 32)
        Me.CmdOK.TabIndex = 3
        Me.CmdOK.Text = "&OK"
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'CmdAnnulla
        '
        Me.CmdAnnulla.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CmdAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAnnulla.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnnulla.Location = New System.Drawing.Point(200, 112)
        Me.CmdAnnulla.Name = "CmdAnnulla"
        Me.CmdAnnulla.Size = New System.Drawing.Size(88, 32)
        Me.CmdAnnulla.TabIndex = 4
        Me.CmdAnnulla.Text = "&Annulla"
        Me.CmdAnnulla.UseVisualStyleBackColor = False
        '
        'Frm_Password
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.CancelButton = Me.CmdAnnulla
        Me.ClientSize = New System.Drawing.Size(390, 156)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdAnnulla)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.LblPassword)
        Me.Controls.Add(Me.PictureIcona)
        Me.Controls.Add(Me.LblTitolo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Password"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.PictureIcona, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblTitolo As System.Windows.Forms.Label
    Friend WithEvents PictureIcona As System.Windows.Forms.PictureBox
    Friend WithEvents LblPassword As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdAnnulla As System.Windows.Forms.Button
End Class
