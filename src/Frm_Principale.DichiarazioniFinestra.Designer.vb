Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    Friend WithEvents GridFE1 As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents CboAzienda As CustomComboBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SplitContainerMain As SplitContainer
    Friend WithEvents PanelMenu As Panel
    Friend WithEvents CmdEsci As Button
    Friend WithEvents FlowMenu As FlowLayoutPanel
    Friend WithEvents RD1 As RadioButton
    Friend WithEvents RD2 As RadioButton
    Friend WithEvents TabControlMain As TabControl
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents TabMain As TabPage
    Friend WithEvents TabSpedizione As TabPage
    Friend WithEvents CmdEsci1 As Button
    Friend WithEvents TabImpostazioni As TabPage
    Friend WithEvents TabConfigurazione As TabControl
    Friend WithEvents TabGenerale As TabPage
    Friend WithEvents TabAziendePEC As TabPage
    Friend WithEvents CmdEsci3 As Button
    Friend WithEvents GroupBox02 As GroupBox
    Friend WithEvents ChkSoloGen As CheckBox
    Friend WithEvents ChkConfExit As CheckBox
    Friend WithEvents GroupBox01 As GroupBox
    Friend WithEvents CmdPathSentXML As Button
    Friend WithEvents GroupBox021 As GroupBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox03 As GroupBox
    Friend WithEvents ChkZipFile As CheckBox
    Friend WithEvents TabAziendeSFTP As TabPage
    Friend WithEvents ChkZipUnico As CheckBox
    Friend WithEvents RB2 As RadioButton
    Friend WithEvents RB1 As RadioButton
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents GroupBox12 As GroupBox
    Friend WithEvents ChkSSL As CheckBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents CmdTestMail As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label9 As Label
End Class
