Partial Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Principale))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdOK3 = New System.Windows.Forms.Button()
        Me.CmdSoglia = New System.Windows.Forms.Button()
        Me.CmdLegenda = New System.Windows.Forms.Button()
        Me.TxtClienti = New System.Windows.Forms.TextBox()
        Me.DtpA1 = New System.Windows.Forms.DateTimePicker()
        Me.DtpDa1 = New System.Windows.Forms.DateTimePicker()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.CmdGeneraXML = New System.Windows.Forms.Button()
        Me.CmdStampaSpedizione = New System.Windows.Forms.Button()
        Me.CmdInviaDocumenti1 = New System.Windows.Forms.Button()
        Me.CmdInviaXML = New System.Windows.Forms.Button()
        Me.CmdEsitoSpedizioni1 = New System.Windows.Forms.Button()
        Me.CmdAggiornaSpedizioni = New System.Windows.Forms.Button()
        Me.CmdCancellaFiltri = New System.Windows.Forms.Button()
        Me.CmdFiltri = New System.Windows.Forms.Button()
        Me.CmdTutti = New System.Windows.Forms.Button()
        Me.CmdNessuno = New System.Windows.Forms.Button()
        Me.CmdChiudiAnteprima = New System.Windows.Forms.Button()
        Me.CmdStampa = New System.Windows.Forms.Button()
        Me.CmdPDF1 = New System.Windows.Forms.Button()
        Me.CmdPDF5 = New System.Windows.Forms.Button()
        Me.CmdPDF6 = New System.Windows.Forms.Button()
        Me.CmdPDF7 = New System.Windows.Forms.Button()
        Me.CmdPDF8 = New System.Windows.Forms.Button()
        Me.CmdPDF9 = New System.Windows.Forms.Button()
        Me.CmdPDF10 = New System.Windows.Forms.Button()
        Me.CmdPDF11 = New System.Windows.Forms.Button()
        Me.CmdPDF12 = New System.Windows.Forms.Button()
        Me.CmdPDF3 = New System.Windows.Forms.Button()
        Me.CmdPDF4 = New System.Windows.Forms.Button()
        Me.CmdPDF2 = New System.Windows.Forms.Button()
        Me.CmdCancellaTesto = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DtpA2 = New System.Windows.Forms.DateTimePicker()
        Me.DtpDa2 = New System.Windows.Forms.DateTimePicker()
        Me.TxtFornitori = New System.Windows.Forms.TextBox()
        Me.CmdStampaRicezione = New System.Windows.Forms.Button()
        Me.CmdEsitoRicezioni1 = New System.Windows.Forms.Button()
        Me.CmdImportaXML = New System.Windows.Forms.Button()
        Me.ChkProgExit = New System.Windows.Forms.CheckBox()
        Me.ChkConfExit = New System.Windows.Forms.CheckBox()
        Me.CmdPathSentXML = New System.Windows.Forms.Button()
        Me.ChkZipUnico = New System.Windows.Forms.CheckBox()
        Me.ChkZipFile = New System.Windows.Forms.CheckBox()
        Me.ChkSoloGen = New System.Windows.Forms.CheckBox()
        Me.CmdPathReceivedFiles = New System.Windows.Forms.Button()
        Me.RB3 = New System.Windows.Forms.RadioButton()
        Me.RB2 = New System.Windows.Forms.RadioButton()
        Me.RB1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox05 = New System.Windows.Forms.GroupBox()
        Me.TxtGiorniLimiteLOGS = New FatEl.Frm_Principale.CustomTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmdConnessione = New System.Windows.Forms.Button()
        Me.CmdTestMail = New System.Windows.Forms.Button()
        Me.ChkSSL = New System.Windows.Forms.CheckBox()
        Me.ChkInviaAMittente = New System.Windows.Forms.CheckBox()
        Me.CboProtocollo = New FatEl.Frm_Principale.CustomComboBox()
        Me.TxtDescrizioneInvio = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtOggettoInvio = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtDestinatarioInvio = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtRicercaDati = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtPaginaPDF = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtCercaPDF = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtPathSentXML = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtPathReceivedFiles = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtRigheVisualizzate = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSogliaMesi = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtProgressivo = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtConnessione = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSMTPPort = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtEmailProva = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtPECPassword = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtPECAccount = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtEmailMittente = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSMTPHost = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtNomeVisualizzato = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtEmailDestinatario = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtFiltroEmail = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtFiltroEstensioni = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSFTPPort = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSSHKey = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSFTPPassword = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSFTPAccount = New FatEl.Frm_Principale.CustomTextBox()
        Me.TxtSFTPHost = New FatEl.Frm_Principale.CustomTextBox()
        Me.CmdInviaDocumenti2 = New System.Windows.Forms.Button()
        Me.TimerSegnalazioni = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MenuPosta = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuPosta30giorni = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTuttaLaPosta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFiltroPosta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCopiaDati = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuCopiaCella = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCopiaRiga = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintXML = New System.Windows.Forms.PrintDialog()
        Me.BkwAutomatismi = New System.ComponentModel.BackgroundWorker()
        Me.BkwCaricaGrid = New System.ComponentModel.BackgroundWorker()
        Me.MenuDoc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuDocDaGen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDocDaInv = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDocNoEsito = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDocOK = New System.Windows.Forms.ToolStripMenuItem()
        Me.BkwCaricaTabelle = New System.ComponentModel.BackgroundWorker()
        Me.TimerAutomatismi = New System.Windows.Forms.Timer(Me.components)
        Me.PrintGrid = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.CmdEsci = New System.Windows.Forms.Button()
        Me.FlowMenu = New System.Windows.Forms.FlowLayoutPanel()
        Me.RD1 = New System.Windows.Forms.RadioButton()
        Me.RD2 = New System.Windows.Forms.RadioButton()
        Me.RD3 = New System.Windows.Forms.RadioButton()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControlMain = New System.Windows.Forms.TabControl()
        Me.TabMain = New System.Windows.Forms.TabPage()
        Me.TabSpedizione = New System.Windows.Forms.TabPage()
        Me.PanelDOC = New System.Windows.Forms.Panel()
        Me.PanelAllegati = New System.Windows.Forms.Panel()
        Me.ChkInviaPDF = New System.Windows.Forms.CheckBox()
        Me.ChkInviaXML = New System.Windows.Forms.CheckBox()
        Me.ChkIgnoraEsiti = New System.Windows.Forms.CheckBox()
        Me.ChkAltriDocInvio = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CmdAnnulla3 = New System.Windows.Forms.Button()
        Me.TlpSoglia = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtSoglia = New System.Windows.Forms.TextBox()
        Me.CmdSogliaMeno = New System.Windows.Forms.Button()
        Me.CmdSogliaPiu = New System.Windows.Forms.Button()
        Me.PanelFiltri1 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LsvClienti = New System.Windows.Forms.ListView()
        Me.RagioneSocialeClienti = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CodiceClienti = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GLabel1 = New gLabel.gLabel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbtPeriodo3 = New System.Windows.Forms.RadioButton()
        Me.RbtPeriodo1 = New System.Windows.Forms.RadioButton()
        Me.RbtPeriodo2 = New System.Windows.Forms.RadioButton()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkTipoDoc5 = New System.Windows.Forms.CheckBox()
        Me.ChkTipoDoc4 = New System.Windows.Forms.CheckBox()
        Me.ChkTipoDoc3 = New System.Windows.Forms.CheckBox()
        Me.ChkTipoDoc2 = New System.Windows.Forms.CheckBox()
        Me.ChkTipoDoc1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkEsito2 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito7 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito6 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito5 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito4 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito3 = New System.Windows.Forms.CheckBox()
        Me.ChkEsito1 = New System.Windows.Forms.CheckBox()
        Me.CmdReset1 = New System.Windows.Forms.Button()
        Me.CmdOK1 = New System.Windows.Forms.Button()
        Me.CmdAnnulla1 = New System.Windows.Forms.Button()
        Me.PanelLegenda1 = New System.Windows.Forms.Panel()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PanelGrid = New System.Windows.Forms.Panel()
        Me.GridFE1 = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Sep1 = New System.Windows.Forms.Panel()
        Me.Sep3 = New System.Windows.Forms.Panel()
        Me.Sep2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.CboAzienda = New FatEl.Frm_Principale.CustomComboBox()
        Me.CmdEsitoSpedizioni2 = New System.Windows.Forms.Button()
        Me.CmdEsci1 = New System.Windows.Forms.Button()
        Me.PanelINFO = New System.Windows.Forms.Panel()
        Me.TabInformazioni = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.XmlTreeView = New FatEl.XMLTreeView()
        Me.TabRicezione = New System.Windows.Forms.TabPage()
        Me.PanelLegenda2 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.PanelFiltri2 = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RbtPeriodo6 = New System.Windows.Forms.RadioButton()
        Me.RbtPeriodo4 = New System.Windows.Forms.RadioButton()
        Me.RbtPeriodo5 = New System.Windows.Forms.RadioButton()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LsvFornitori = New System.Windows.Forms.ListView()
        Me.RagioneSocialeFornitori = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CodiceFornitori = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CmdReset2 = New System.Windows.Forms.Button()
        Me.CmdOK2 = New System.Windows.Forms.Button()
        Me.CmdAnnulla2 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Sep7 = New System.Windows.Forms.Panel()
        Me.Sep6 = New System.Windows.Forms.Panel()
        Me.Sep5 = New System.Windows.Forms.Panel()
        Me.Sep4 = New System.Windows.Forms.Panel()
        Me.CmdEsitoRicezioni2 = New System.Windows.Forms.Button()
        Me.CmdAggiornaRicezioni = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmdEsci2 = New System.Windows.Forms.Button()
        Me.PanelFiltriEmail = New System.Windows.Forms.Panel()
        Me.DtpA3 = New System.Windows.Forms.DateTimePicker()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.RbtFiltroEmail2 = New System.Windows.Forms.RadioButton()
        Me.RbtFiltroEmail1 = New System.Windows.Forms.RadioButton()
        Me.CmdOK4 = New System.Windows.Forms.Button()
        Me.CmdAnnulla4 = New System.Windows.Forms.Button()
        Me.DtpDa3 = New System.Windows.Forms.DateTimePicker()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.PanelFRic = New System.Windows.Forms.Panel()
        Me.GridFE2 = New System.Windows.Forms.DataGridView()
        Me.PanelLOG = New System.Windows.Forms.Panel()
        Me.LsvINFO = New System.Windows.Forms.ListView()
        Me.Descrizione = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PanelXML = New System.Windows.Forms.Panel()
        Me.TabAnteprima = New System.Windows.Forms.TabControl()
        Me.TabXSL = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.XSLViewer = New System.Windows.Forms.WebBrowser()
        Me.TlpLog = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtLOGTitolo = New System.Windows.Forms.TextBox()
        Me.TxtLOGSpedizione = New System.Windows.Forms.TextBox()
        Me.TabPDF = New System.Windows.Forms.TabPage()
        Me.TlpPDF = New System.Windows.Forms.TableLayoutPanel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Sep10 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Sep11 = New System.Windows.Forms.Panel()
        Me.Sep12 = New System.Windows.Forms.Panel()
        Me.Sep13 = New System.Windows.Forms.Panel()
        Me.Sep14 = New System.Windows.Forms.Panel()
        Me.Sep8 = New System.Windows.Forms.Panel()
        Me.Sep9 = New System.Windows.Forms.Panel()
        Me.PanelCerca = New System.Windows.Forms.Panel()
        Me.PDFDocumentViewer = New Spire.PdfViewer.Forms.PdfDocumentViewer()
        Me.TabXML = New System.Windows.Forms.TabPage()
        Me.XmlViewer = New XmlViewer()
        Me.TabImpostazioni = New System.Windows.Forms.TabPage()
        Me.CmdEsci3 = New System.Windows.Forms.Button()
        Me.TabConfigurazione = New System.Windows.Forms.TabControl()
        Me.TabGenerale = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TlpGenerale = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox01 = New System.Windows.Forms.GroupBox()
        Me.GroupBox02 = New System.Windows.Forms.GroupBox()
        Me.GroupBox021 = New System.Windows.Forms.GroupBox()
        Me.ChkNoSottocartelle = New System.Windows.Forms.CheckBox()
        Me.GroupBox03 = New System.Windows.Forms.GroupBox()
        Me.GroupBox031 = New System.Windows.Forms.GroupBox()
        Me.TlpAltro = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox04 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox06 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ND2 = New System.Windows.Forms.RadioButton()
        Me.ND1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox061 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabAziendePEC = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CboAziende = New FatEl.Frm_Principale.CustomComboBox()
        Me.TlpPEC = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtReceivePort = New FatEl.Frm_Principale.CustomTextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtReceiveHost = New FatEl.Frm_Principale.CustomTextBox()
        Me.TabAziendeSFTP = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabLogs = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtDettagliLog = New System.Windows.Forms.TextBox()
        Me.LsvLOGS = New System.Windows.Forms.ListView()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabelVersione = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabelDatabase = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblTitolo = New System.Windows.Forms.Label()
        Me.ChkEsitiRicevuti = New System.Windows.Forms.CheckBox()
        Me.ChkDocumentiRicevuti = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox05.SuspendLayout()
        Me.MenuPosta.SuspendLayout()
        Me.MenuCopiaDati.SuspendLayout()
        Me.MenuDoc.SuspendLayout()
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.PanelMenu.SuspendLayout()
        Me.FlowMenu.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.TabSpedizione.SuspendLayout()
        Me.PanelDOC.SuspendLayout()
        Me.PanelAllegati.SuspendLayout()
        Me.TlpSoglia.SuspendLayout()
        Me.PanelFiltri1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PanelLegenda1.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelGrid.SuspendLayout()
        CType(Me.GridFE1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelINFO.SuspendLayout()
        Me.TabInformazioni.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabRicezione.SuspendLayout()
        Me.PanelLegenda2.SuspendLayout()
        Me.PanelFiltri2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanelFiltriEmail.SuspendLayout()
        Me.PanelFRic.SuspendLayout()
        CType(Me.GridFE2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLOG.SuspendLayout()
        Me.PanelXML.SuspendLayout()
        Me.TabAnteprima.SuspendLayout()
        Me.TabXSL.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TlpLog.SuspendLayout()
        Me.TabPDF.SuspendLayout()
        Me.TlpPDF.SuspendLayout()
        Me.PanelCerca.SuspendLayout()
        Me.TabXML.SuspendLayout()
        Me.TabImpostazioni.SuspendLayout()
        Me.TabConfigurazione.SuspendLayout()
        Me.TabGenerale.SuspendLayout()
        Me.TlpGenerale.SuspendLayout()
        Me.GroupBox01.SuspendLayout()
        Me.GroupBox02.SuspendLayout()
        Me.GroupBox021.SuspendLayout()
        Me.GroupBox03.SuspendLayout()
        Me.GroupBox031.SuspendLayout()
        Me.TlpAltro.SuspendLayout()
        Me.GroupBox04.SuspendLayout()
        Me.GroupBox06.SuspendLayout()
        Me.GroupBox061.SuspendLayout()

        Me.TabAziendePEC.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TlpPEC.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabAziendeSFTP.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.TabLogs.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip
        '
        Me.ToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolTip.ForeColor = System.Drawing.Color.Black
        '
        'CmdOK3
        '
        Me.CmdOK3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK3.BackColor = System.Drawing.Color.LightGray
        Me.CmdOK3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdOK3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK3.Location = New System.Drawing.Point(379, 255)
        Me.CmdOK3.Name = "CmdOK3"
        Me.CmdOK3.Size = New System.Drawing.Size(100, 42)
        Me.CmdOK3.TabIndex = 9
        Me.CmdOK3.Tag = ""
        Me.CmdOK3.Text = "OK"
        Me.ToolTip.SetToolTip(Me.CmdOK3, "Premere per inviare i documenti selezionati")
        Me.CmdOK3.UseVisualStyleBackColor = False
        '
        'CmdSoglia
        '
        Me.CmdSoglia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CmdSoglia.BackColor = System.Drawing.Color.LightGray
        Me.CmdSoglia.FlatAppearance.MouseOverBackColor = System.Drawing.Color.DarkGray
        Me.CmdSoglia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSoglia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSoglia.Image = CType(resources.GetObject("CmdSoglia.Image"), System.Drawing.Image)
        Me.CmdSoglia.Location = New System.Drawing.Point(0, 0)
        Me.CmdSoglia.Margin = New System.Windows.Forms.Padding(0)
        Me.CmdSoglia.Name = "CmdSoglia"
        Me.TlpSoglia.SetRowSpan(Me.CmdSoglia, 2)
        Me.CmdSoglia.Size = New System.Drawing.Size(22, 22)
        Me.CmdSoglia.TabIndex = 6
        Me.CmdSoglia.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdSoglia, "Soglia per limitare il numero di righe visibili")
        Me.CmdSoglia.UseVisualStyleBackColor = False
        '
        'CmdLegenda
        '
        Me.CmdLegenda.BackColor = System.Drawing.Color.LightGray
        Me.CmdLegenda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdLegenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLegenda.Location = New System.Drawing.Point(6, 74)
        Me.CmdLegenda.Name = "CmdLegenda"
        Me.CmdLegenda.Size = New System.Drawing.Size(109, 22)
        Me.CmdLegenda.TabIndex = 1
        Me.CmdLegenda.Tag = "Digitare del testo per cercare un valore nella tabella"
        Me.CmdLegenda.Text = "Legenda colori tabella"
        Me.ToolTip.SetToolTip(Me.CmdLegenda, "Legenda dei colori nella tabella")
        Me.CmdLegenda.UseVisualStyleBackColor = True
        '
        'TxtClienti
        '
        Me.TxtClienti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtClienti.BackColor = System.Drawing.Color.White
        Me.TxtClienti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtClienti.ForeColor = System.Drawing.Color.Black
        Me.TxtClienti.Location = New System.Drawing.Point(8, 21)
        Me.TxtClienti.Name = "TxtClienti"
        Me.TxtClienti.Size = New System.Drawing.Size(608, 22)
        Me.TxtClienti.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.TxtClienti, "Ricerca di fornitore o di codice Partita IVA nella lista")
        '
        'DtpA1
        '
        Me.DtpA1.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpA1.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpA1.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpA1.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpA1.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpA1.Checked = False
        Me.DtpA1.CustomFormat = "dd/MM/yyyy"
        Me.DtpA1.Enabled = False
        Me.DtpA1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpA1.ForeColor = System.Drawing.Color.Black
        Me.DtpA1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpA1.Location = New System.Drawing.Point(105, 103)
        Me.DtpA1.Name = "DtpA1"
        Me.DtpA1.Size = New System.Drawing.Size(92, 22)
        Me.DtpA1.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.DtpA1, "Data di fine periodo da filtrare")
        Me.DtpA1.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        '
        'DtpDa1
        '
        Me.DtpDa1.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDa1.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpDa1.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpDa1.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpDa1.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpDa1.Checked = False
        Me.DtpDa1.CustomFormat = "dd/MM/yyyy"
        Me.DtpDa1.Enabled = False
        Me.DtpDa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDa1.ForeColor = System.Drawing.Color.Black
        Me.DtpDa1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDa1.Location = New System.Drawing.Point(7, 103)
        Me.DtpDa1.Name = "DtpDa1"
        Me.DtpDa1.Size = New System.Drawing.Size(92, 22)
        Me.DtpDa1.TabIndex = 4
        Me.DtpDa1.Tag = "Data da filtrare"
        Me.ToolTip.SetToolTip(Me.DtpDa1, "Data da filtrare")
        Me.DtpDa1.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(174, 4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(36, 20)
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox4, "Documenti corretti")
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.BackColor = System.Drawing.Color.LimeGreen
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Location = New System.Drawing.Point(139, 25)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(71, 20)
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox5, "Documenti con errori")
        '
        'PictureBox6
        '
        Me.PictureBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox6.BackColor = System.Drawing.Color.White
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Location = New System.Drawing.Point(139, 4)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(36, 20)
        Me.PictureBox6.TabIndex = 0
        Me.PictureBox6.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox6, "Documenti corretti")
        '
        'CmdGeneraXML
        '
        Me.CmdGeneraXML.BackColor = System.Drawing.Color.LightGray
        Me.CmdGeneraXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGeneraXML.Image = CType(resources.GetObject("CmdGeneraXML.Image"), System.Drawing.Image)
        Me.CmdGeneraXML.Location = New System.Drawing.Point(484, 3)
        Me.CmdGeneraXML.Name = "CmdGeneraXML"
        Me.CmdGeneraXML.Size = New System.Drawing.Size(54, 54)
        Me.CmdGeneraXML.TabIndex = 7
        Me.CmdGeneraXML.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdGeneraXML, "Genera file XML")
        Me.CmdGeneraXML.UseVisualStyleBackColor = False
        '
        'CmdStampaSpedizione
        '
        Me.CmdStampaSpedizione.BackColor = System.Drawing.Color.LightGray
        Me.CmdStampaSpedizione.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStampaSpedizione.Image = CType(resources.GetObject("CmdStampaSpedizione.Image"), System.Drawing.Image)
        Me.CmdStampaSpedizione.Location = New System.Drawing.Point(741, 3)
        Me.CmdStampaSpedizione.Name = "CmdStampaSpedizione"
        Me.CmdStampaSpedizione.Size = New System.Drawing.Size(54, 54)
        Me.CmdStampaSpedizione.TabIndex = 14
        Me.CmdStampaSpedizione.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdStampaSpedizione, "Stampa tabella")
        Me.CmdStampaSpedizione.UseVisualStyleBackColor = False
        '
        'CmdInviaDocumenti1
        '
        Me.CmdInviaDocumenti1.BackColor = System.Drawing.Color.LightGray
        Me.CmdInviaDocumenti1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdInviaDocumenti1.Image = CType(resources.GetObject("CmdInviaDocumenti1.Image"), System.Drawing.Image)
        Me.CmdInviaDocumenti1.Location = New System.Drawing.Point(679, 3)
        Me.CmdInviaDocumenti1.Name = "CmdInviaDocumenti1"
        Me.CmdInviaDocumenti1.Size = New System.Drawing.Size(54, 54)
        Me.CmdInviaDocumenti1.TabIndex = 12
        Me.CmdInviaDocumenti1.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdInviaDocumenti1, "Inoltro documenti")
        Me.CmdInviaDocumenti1.UseVisualStyleBackColor = False
        '
        'CmdInviaXML
        '
        Me.CmdInviaXML.BackColor = System.Drawing.Color.LightGray
        Me.CmdInviaXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdInviaXML.Image = CType(resources.GetObject("CmdInviaXML.Image"), System.Drawing.Image)
        Me.CmdInviaXML.Location = New System.Drawing.Point(541, 3)
        Me.CmdInviaXML.Name = "CmdInviaXML"
        Me.CmdInviaXML.Size = New System.Drawing.Size(54, 54)
        Me.CmdInviaXML.TabIndex = 8
        Me.CmdInviaXML.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdInviaXML, "Invio file XML")
        Me.CmdInviaXML.UseVisualStyleBackColor = False
        '
        'CmdEsitoSpedizioni1
        '
        Me.CmdEsitoSpedizioni1.BackColor = System.Drawing.Color.LightGray
        Me.CmdEsitoSpedizioni1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsitoSpedizioni1.Image = CType(resources.GetObject("CmdEsitoSpedizioni1.Image"), System.Drawing.Image)
        Me.CmdEsitoSpedizioni1.Location = New System.Drawing.Point(598, 3)
        Me.CmdEsitoSpedizioni1.Name = "CmdEsitoSpedizioni1"
        Me.CmdEsitoSpedizioni1.Size = New System.Drawing.Size(54, 54)
        Me.CmdEsitoSpedizioni1.TabIndex = 9
        Me.CmdEsitoSpedizioni1.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdEsitoSpedizioni1, "Ricezione esiti")
        Me.CmdEsitoSpedizioni1.UseVisualStyleBackColor = False
        '
        'CmdAggiornaSpedizioni
        '
        Me.CmdAggiornaSpedizioni.BackColor = System.Drawing.Color.LightGray
        Me.CmdAggiornaSpedizioni.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAggiornaSpedizioni.Image = CType(resources.GetObject("CmdAggiornaSpedizioni.Image"), System.Drawing.Image)
        Me.CmdAggiornaSpedizioni.Location = New System.Drawing.Point(422, 3)
        Me.CmdAggiornaSpedizioni.Name = "CmdAggiornaSpedizioni"
        Me.CmdAggiornaSpedizioni.Size = New System.Drawing.Size(54, 54)
        Me.CmdAggiornaSpedizioni.TabIndex = 5
        Me.CmdAggiornaSpedizioni.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdAggiornaSpedizioni, "Ricarica tabella")
        Me.CmdAggiornaSpedizioni.UseVisualStyleBackColor = False
        '
        'CmdCancellaFiltri
        '
        Me.CmdCancellaFiltri.AutoEllipsis = True
        Me.CmdCancellaFiltri.BackColor = System.Drawing.Color.DarkGray
        Me.CmdCancellaFiltri.Enabled = False
        Me.CmdCancellaFiltri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancellaFiltri.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancellaFiltri.Image = CType(resources.GetObject("CmdCancellaFiltri.Image"), System.Drawing.Image)
        Me.CmdCancellaFiltri.Location = New System.Drawing.Point(114, 32)
        Me.CmdCancellaFiltri.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.CmdCancellaFiltri.Name = "CmdCancellaFiltri"
        Me.CmdCancellaFiltri.Size = New System.Drawing.Size(24, 24)
        Me.CmdCancellaFiltri.TabIndex = 3
        Me.CmdCancellaFiltri.Tag = "0"
        Me.ToolTip.SetToolTip(Me.CmdCancellaFiltri, "Rimuovi tutti i filtri impostati")
        Me.CmdCancellaFiltri.UseVisualStyleBackColor = False
        '
        'CmdFiltri
        '
        Me.CmdFiltri.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdFiltri.AutoEllipsis = True
        Me.CmdFiltri.BackColor = System.Drawing.Color.LightGray
        Me.CmdFiltri.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdFiltri.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFiltri.Location = New System.Drawing.Point(137, 32)
        Me.CmdFiltri.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.CmdFiltri.Name = "CmdFiltri"
        Me.CmdFiltri.Size = New System.Drawing.Size(280, 24)
        Me.CmdFiltri.TabIndex = 4
        Me.CmdFiltri.Tag = "Nessun filtro selezionato"
        Me.CmdFiltri.Text = "Nessun filtro selezionato"
        Me.CmdFiltri.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip.SetToolTip(Me.CmdFiltri, "Nessun filtro selezionato")
        Me.CmdFiltri.UseVisualStyleBackColor = False
        '
        'CmdTutti
        '
        Me.CmdTutti.BackColor = System.Drawing.Color.LightGray
        Me.CmdTutti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTutti.Location = New System.Drawing.Point(559, 75)
        Me.CmdTutti.Name = "CmdTutti"
        Me.CmdTutti.Size = New System.Drawing.Size(24, 20)
        Me.CmdTutti.TabIndex = 5
        Me.CmdTutti.Tag = "1"
        Me.ToolTip.SetToolTip(Me.CmdTutti, "Seleziona tutti")
        Me.CmdTutti.UseVisualStyleBackColor = False
        '
        'CmdNessuno
        '
        Me.CmdNessuno.BackColor = System.Drawing.Color.LightGray
        Me.CmdNessuno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNessuno.Location = New System.Drawing.Point(529, 75)
        Me.CmdNessuno.Name = "CmdNessuno"
        Me.CmdNessuno.Size = New System.Drawing.Size(24, 20)
        Me.CmdNessuno.TabIndex = 4
        Me.CmdNessuno.Tag = "0"
        Me.ToolTip.SetToolTip(Me.CmdNessuno, "Deseleziona tutti")
        Me.CmdNessuno.UseVisualStyleBackColor = False
        '
        'CmdChiudiAnteprima
        '
        Me.CmdChiudiAnteprima.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdChiudiAnteprima.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdChiudiAnteprima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdChiudiAnteprima.Image = CType(resources.GetObject("CmdChiudiAnteprima.Image"), System.Drawing.Image)
        Me.CmdChiudiAnteprima.Location = New System.Drawing.Point(406, 1)
        Me.CmdChiudiAnteprima.Name = "CmdChiudiAnteprima"
        Me.CmdChiudiAnteprima.Size = New System.Drawing.Size(42, 22)
        Me.CmdChiudiAnteprima.TabIndex = 1
        Me.CmdChiudiAnteprima.Tag = "1"
        Me.ToolTip.SetToolTip(Me.CmdChiudiAnteprima, "Chiudi anteprima")
        Me.CmdChiudiAnteprima.UseVisualStyleBackColor = False
        '
        'CmdStampa
        '
        Me.CmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdStampa.BackColor = System.Drawing.Color.Gray
        Me.CmdStampa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStampa.Image = CType(resources.GetObject("CmdStampa.Image"), System.Drawing.Image)
        Me.CmdStampa.Location = New System.Drawing.Point(362, 10)
        Me.CmdStampa.Name = "CmdStampa"
        Me.CmdStampa.Size = New System.Drawing.Size(60, 60)
        Me.CmdStampa.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.CmdStampa, "Stampa fattura")
        Me.CmdStampa.UseVisualStyleBackColor = False
        '
        'CmdPDF1
        '
        Me.CmdPDF1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF1.Image = CType(resources.GetObject("CmdPDF1.Image"), System.Drawing.Image)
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
        Me.CmdPDF5.Image = CType(resources.GetObject("CmdPDF5.Image"), System.Drawing.Image)
        Me.CmdPDF5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdPDF5.Location = New System.Drawing.Point(240, 2)
        Me.CmdPDF5.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF5.Name = "CmdPDF5"
        Me.CmdPDF5.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF5.TabIndex = 7
        Me.ToolTip.SetToolTip(Me.CmdPDF5, "Ultima pagina")
        Me.CmdPDF5.UseVisualStyleBackColor = True
        '
        'CmdPDF6
        '
        Me.CmdPDF6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF6.Image = CType(resources.GetObject("CmdPDF6.Image"), System.Drawing.Image)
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
        'CmdPDF7
        '
        Me.CmdPDF7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF7.Image = CType(resources.GetObject("CmdPDF7.Image"), System.Drawing.Image)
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
        Me.CmdPDF8.Image = CType(resources.GetObject("CmdPDF8.Image"), System.Drawing.Image)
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
        Me.CmdPDF9.Image = CType(resources.GetObject("CmdPDF9.Image"), System.Drawing.Image)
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
        'CmdPDF12
        '
        Me.CmdPDF12.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPDF12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF12.Image = CType(resources.GetObject("CmdPDF12.Image"), System.Drawing.Image)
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
        'CmdPDF3
        '
        Me.CmdPDF3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPDF3.Image = CType(resources.GetObject("CmdPDF3.Image"), System.Drawing.Image)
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
        Me.CmdPDF4.Image = CType(resources.GetObject("CmdPDF4.Image"), System.Drawing.Image)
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
        Me.CmdPDF2.Image = CType(resources.GetObject("CmdPDF2.Image"), System.Drawing.Image)
        Me.CmdPDF2.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdPDF2.Location = New System.Drawing.Point(150, 2)
        Me.CmdPDF2.Margin = New System.Windows.Forms.Padding(2)
        Me.CmdPDF2.Name = "CmdPDF2"
        Me.CmdPDF2.Size = New System.Drawing.Size(26, 26)
        Me.CmdPDF2.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.CmdPDF2, "Prima pagina")
        Me.CmdPDF2.UseVisualStyleBackColor = True
        '
        'CmdCancellaTesto
        '
        Me.CmdCancellaTesto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancellaTesto.BackColor = System.Drawing.Color.DimGray
        Me.CmdCancellaTesto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancellaTesto.Image = CType(resources.GetObject("CmdCancellaTesto.Image"), System.Drawing.Image)
        Me.CmdCancellaTesto.Location = New System.Drawing.Point(152, 0)
        Me.CmdCancellaTesto.Margin = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.CmdCancellaTesto.Name = "CmdCancellaTesto"
        Me.CmdCancellaTesto.Size = New System.Drawing.Size(22, 22)
        Me.CmdCancellaTesto.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.CmdCancellaTesto, "Cancella testo")
        Me.CmdCancellaTesto.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(208, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(35, 20)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox2, "Documenti corretti")
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.Orange
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(173, 25)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(70, 20)
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox3, "Documenti con errori")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(173, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(36, 20)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.ToolTip.SetToolTip(Me.PictureBox1, "Documenti corretti")
        '
        'DtpA2
        '
        Me.DtpA2.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpA2.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpA2.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpA2.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpA2.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpA2.Checked = False
        Me.DtpA2.CustomFormat = "dd/MM/yyyy"
        Me.DtpA2.Enabled = False
        Me.DtpA2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpA2.ForeColor = System.Drawing.Color.Black
        Me.DtpA2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpA2.Location = New System.Drawing.Point(105, 103)
        Me.DtpA2.Name = "DtpA2"
        Me.DtpA2.Size = New System.Drawing.Size(92, 22)
        Me.DtpA2.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.DtpA2, "Data di fine periodo da filtrare")
        Me.DtpA2.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        '
        'DtpDa2
        '
        Me.DtpDa2.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDa2.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DtpDa2.CalendarMonthBackground = System.Drawing.Color.White
        Me.DtpDa2.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DtpDa2.CalendarTitleForeColor = System.Drawing.Color.Black
        Me.DtpDa2.Checked = False
        Me.DtpDa2.CustomFormat = "dd/MM/yyyy"
        Me.DtpDa2.Enabled = False
        Me.DtpDa2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpDa2.ForeColor = System.Drawing.Color.Black
        Me.DtpDa2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpDa2.Location = New System.Drawing.Point(7, 103)
        Me.DtpDa2.Name = "DtpDa2"
        Me.DtpDa2.Size = New System.Drawing.Size(92, 22)
        Me.DtpDa2.TabIndex = 4
        Me.DtpDa2.Tag = "Data da filtrare"
        Me.ToolTip.SetToolTip(Me.DtpDa2, "Data da filtrare")
        Me.DtpDa2.Value = New Date(2019, 3, 7, 0, 0, 0, 0)
        '
        'TxtFornitori
        '
        Me.TxtFornitori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFornitori.BackColor = System.Drawing.Color.White
        Me.TxtFornitori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFornitori.ForeColor = System.Drawing.Color.Black
        Me.TxtFornitori.Location = New System.Drawing.Point(8, 21)
        Me.TxtFornitori.Name = "TxtFornitori"
        Me.TxtFornitori.Size = New System.Drawing.Size(419, 22)
        Me.TxtFornitori.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.TxtFornitori, "Ricerca di fornitore o di codice Partita IVA nella lista")
        '
        'CmdStampaRicezione
        '
        Me.CmdStampaRicezione.BackColor = System.Drawing.Color.LightGray
        Me.CmdStampaRicezione.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStampaRicezione.Image = CType(resources.GetObject("CmdStampaRicezione.Image"), System.Drawing.Image)
        Me.CmdStampaRicezione.Location = New System.Drawing.Point(689, 3)
        Me.CmdStampaRicezione.Name = "CmdStampaRicezione"
        Me.CmdStampaRicezione.Size = New System.Drawing.Size(54, 54)
        Me.CmdStampaRicezione.TabIndex = 14
        Me.CmdStampaRicezione.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdStampaRicezione, "Stampa tabella")
        Me.CmdStampaRicezione.UseVisualStyleBackColor = False
        '
        'CmdEsitoRicezioni1
        '
        Me.CmdEsitoRicezioni1.BackColor = System.Drawing.Color.LightGray
        Me.CmdEsitoRicezioni1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEsitoRicezioni1.Image = CType(resources.GetObject("CmdEsitoRicezioni1.Image"), System.Drawing.Image)
        Me.CmdEsitoRicezioni1.Location = New System.Drawing.Point(484, 3)
        Me.CmdEsitoRicezioni1.Name = "CmdEsitoRicezioni1"
        Me.CmdEsitoRicezioni1.Size = New System.Drawing.Size(54, 54)
        Me.CmdEsitoRicezioni1.TabIndex = 7
        Me.CmdEsitoRicezioni1.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdEsitoRicezioni1, "Ricezione esiti")
        Me.CmdEsitoRicezioni1.UseVisualStyleBackColor = False
        '
        'CmdImportaXML
        '
        Me.CmdImportaXML.BackColor = System.Drawing.Color.LightGray
        Me.CmdImportaXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdImportaXML.Image = CType(resources.GetObject("CmdImportaXML.Image"), System.Drawing.Image)
        Me.CmdImportaXML.Location = New System.Drawing.Point(565, 3)
        Me.CmdImportaXML.Name = "CmdImportaXML"
        Me.CmdImportaXML.Size = New System.Drawing.Size(54, 54)
        Me.CmdImportaXML.TabIndex = 10
        Me.CmdImportaXML.Tag = ""
        Me.ToolTip.SetToolTip(Me.CmdImportaXML, "Caricamento fatture da file selezionati")
        Me.CmdImportaXML.UseVisualStyleBackColor = False
        '
        'ChkProgExit
        '
        Me.ChkProgExit.AutoSize = True
        Me.ChkProgExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkProgExit.Location = New System.Drawing.Point(434, 20)
        Me.ChkProgExit.Name = "ChkProgExit"
        Me.ChkProgExit.Size = New System.Drawing.Size(329, 20)
        Me.ChkProgExit.TabIndex = 1
        Me.ChkProgExit.Tag = "2"
        Me.ChkProgExit.Text = "Chiedere conferma per poter uscire dal programma"
        Me.ToolTip.SetToolTip(Me.ChkProgExit, "Chiedere conferma per uscire dal programma")
        Me.ChkProgExit.UseVisualStyleBackColor = True
        '
        'ChkConfExit
        '
        Me.ChkConfExit.AutoSize = True
        Me.ChkConfExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkConfExit.Location = New System.Drawing.Point(6, 20)
        Me.ChkConfExit.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ChkConfExit.Name = "ChkConfExit"
        Me.ChkConfExit.Size = New System.Drawing.Size(309, 20)
        Me.ChkConfExit.TabIndex = 0
        Me.ChkConfExit.Tag = "1"
        Me.ChkConfExit.Text = "Chiedere conferma per poter chiudere la pagina"
        Me.ToolTip.SetToolTip(Me.ChkConfExit, "Il programma chiede conferma per uscire dalla pagina")
        Me.ChkConfExit.UseVisualStyleBackColor = True
        '
        'CmdPathSentXML
        '
        Me.CmdPathSentXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdPathSentXML.BackColor = System.Drawing.Color.LightGray
        Me.CmdPathSentXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPathSentXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPathSentXML.Location = New System.Drawing.Point(466, 24)
        Me.CmdPathSentXML.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.CmdPathSentXML.Name = "CmdPathSentXML"
        Me.CmdPathSentXML.Size = New System.Drawing.Size(26, 22)
        Me.CmdPathSentXML.TabIndex = 1
        Me.CmdPathSentXML.Text = "..."
        Me.CmdPathSentXML.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip.SetToolTip(Me.CmdPathSentXML, "Selezionare un percorso dove archiviare i file")
        Me.CmdPathSentXML.UseVisualStyleBackColor = False


        Call InitializeComponentPart2()
        Call InitializeComponentPart3()
        Call InitializeComponentPart4()
        Call InitializeComponentPart5()

    End Sub

End Class
