<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XmlViewer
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.webXmlView = New System.Windows.Forms.WebBrowser()
        Me.grdTableView = New System.Windows.Forms.DataGridView()
        Me.bkwLoader = New System.ComponentModel.BackgroundWorker()
        CType(Me.grdTableView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'webXmlView
        '
        Me.webXmlView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webXmlView.Location = New System.Drawing.Point(0, 0)
        Me.webXmlView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webXmlView.Name = "webXmlView"
        Me.webXmlView.Size = New System.Drawing.Size(315, 310)
        Me.webXmlView.TabIndex = 0
        '
        'grdTableView
        '
        Me.grdTableView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTableView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTableView.Location = New System.Drawing.Point(0, 0)
        Me.grdTableView.Name = "grdTableView"
        Me.grdTableView.Size = New System.Drawing.Size(315, 310)
        Me.grdTableView.TabIndex = 1
        '
        'bkwLoader
        '
        Me.bkwLoader.WorkerSupportsCancellation = True
        '
        'XmlViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grdTableView)
        Me.Controls.Add(Me.webXmlView)
        Me.Name = "XmlViewer"
        Me.Size = New System.Drawing.Size(315, 310)
        CType(Me.grdTableView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents webXmlView As WebBrowser
    Friend WithEvents grdTableView As DataGridView
    Friend WithEvents bkwLoader As System.ComponentModel.BackgroundWorker
End Class
