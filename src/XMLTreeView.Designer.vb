Partial Class XMLTreeView
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Private WithEvents TreeView_XML As System.Windows.Forms.TreeView

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelFileName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelFileSize1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelErrorCode = New System.Windows.Forms.Label()
        Me.TreeView_XML = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font(Me.Label1.Font, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Nome del file"
        Me.Label1.TabIndex = 0
        '
        'LabelFileName
        '
        Me.LabelFileName.AutoSize = True
        Me.LabelFileName.Location = New System.Drawing.Point(100, 8)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font(Me.Label2.Font, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(250, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Dimensione del file"
        Me.Label2.TabIndex = 2
        '
        'LabelFileSize
        '
        Me.LabelFileSize1.AutoSize = True
        Me.LabelFileSize1.Location = New System.Drawing.Point(340, 8)
        Me.LabelFileSize1.Name = "LabelFileSize"
        Me.LabelFileSize1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font(Me.Label3.Font, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(10, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Errori"
        Me.Label3.TabIndex = 4
        '
        'LabelErrorCode
        '
        Me.LabelErrorCode.AutoSize = False
        Me.LabelErrorCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelErrorCode.Location = New System.Drawing.Point(10, 35)
        Me.LabelErrorCode.Name = "LabelErrorCode"
        Me.LabelErrorCode.Size = New System.Drawing.Size(285, Me.Height - Me.LabelErrorCode.Top)
        Me.LabelErrorCode.TabIndex = 5
        '
        'TreeView
        '
        Me.TreeView_XML.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeView_XML.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView_XML.Dock = System.Windows.Forms.DockStyle.None
        Me.TreeView_XML.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView_XML.Location = New System.Drawing.Point(Me.LabelErrorCode.Right, 35)
        Me.TreeView_XML.Name = "TreeView"
        Me.TreeView_XML.ShowLines = True
        Me.TreeView_XML.Size = New System.Drawing.Size(283, Me.Height - Me.LabelErrorCode.Top)
        Me.TreeView_XML.Scrollable = True
        Me.TreeView_XML.TabIndex = 6
        '
        'TreeViewXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelErrorCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelFileName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LabelFileSize1)
        Me.Controls.Add(Me.TreeView_XML)
        Me.MinimumSize = New System.Drawing.Size(500, 300)
        Me.Name = "TreeViewXML"
        Me.Size = New System.Drawing.Size(500, 300)
        Me.ResumeLayout(False)

    End Sub

    Private Label1 As System.Windows.Forms.Label
    Private LabelFileName As System.Windows.Forms.Label
    Private Label2 As System.Windows.Forms.Label
    Private LabelFileSize1 As System.Windows.Forms.Label
    Private Label3 As System.Windows.Forms.Label
    Private LabelErrorCode As System.Windows.Forms.Label
End Class
