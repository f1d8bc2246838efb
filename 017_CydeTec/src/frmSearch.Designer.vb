Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.bwRefreshContact = New System.ComponentModel.BackgroundWorker()
        Me.tblpnlSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlSearch2 = New System.Windows.Forms.Panel()
        Me.tbSearch = New System.Windows.Forms.TabControl()
        Me.tbGR = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.chkGLock = New System.Windows.Forms.CheckBox()
        Me.chkGNoCartables = New System.Windows.Forms.CheckBox()
        Me.chkGOnlyCartables = New System.Windows.Forms.CheckBox()
        Me.chkGAllCartables = New System.Windows.Forms.CheckBox()
        Me.lvGCartables = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gbGPlay = New System.Windows.Forms.GroupBox()
        Me.chkGLogicDelete = New System.Windows.Forms.CheckBox()
        Me.chkGallUsers = New System.Windows.Forms.CheckBox()
        Me.lvGUsers = New System.Windows.Forms.ListView()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbGSys = New System.Windows.Forms.ComboBox()
        Me.rbGBothPlayed = New System.Windows.Forms.RadioButton()
        Me.rbGPlayed = New System.Windows.Forms.RadioButton()
        Me.rbGNotPlayed = New System.Windows.Forms.RadioButton()
        Me.lblGUsers = New System.Windows.Forms.Label()
        Me.lblGSys = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkGOnlyFax = New System.Windows.Forms.CheckBox()
        Me.pnlGFax = New System.Windows.Forms.Panel()
        Me.nudGPageTo = New System.Windows.Forms.NumericUpDown()
        Me.nudGPageFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbGProtocol = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblcSubscribers = New System.Windows.Forms.Label()
        Me.txtGSubscriber = New System.Windows.Forms.TextBox()
        Me.cmbGStartSaveMode = New System.Windows.Forms.ComboBox()
        Me.cmbGEndSaveMode = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.btnGNewSearch = New System.Windows.Forms.Button()
        Me.btnGSearch = New System.Windows.Forms.Button()
        Me.gbGCid = New System.Windows.Forms.GroupBox()
        Me.rbGBothCid = New System.Windows.Forms.RadioButton()
        Me.rbGDTMF = New System.Windows.Forms.RadioButton()
        Me.rbGFSK = New System.Windows.Forms.RadioButton()
        Me.gbGSaveDate = New System.Windows.Forms.GroupBox()
        Me.rbGG = New System.Windows.Forms.RadioButton()
        Me.pnlGG = New System.Windows.Forms.Panel()
        Me.dGGDTo = New System.Windows.Forms.DateTimePicker()
        Me.lblGFrom = New System.Windows.Forms.Label()
        Me.lblGGTo = New System.Windows.Forms.Label()
        Me.dGGDFrom = New System.Windows.Forms.DateTimePicker()
        Me.rbGF = New System.Windows.Forms.RadioButton()
        Me.pnlGF = New System.Windows.Forms.Panel()
        Me.dGFDTo = New Atf.UI.DateTimeSelector()
        Me.lblGFTo = New System.Windows.Forms.Label()
        Me.lblGFFrom = New System.Windows.Forms.Label()
        Me.dGFDFrom = New Atf.UI.DateTimeSelector()
        Me.gbGContactInfo = New System.Windows.Forms.GroupBox()
        Me.rbGCP = New System.Windows.Forms.RadioButton()
        Me.rbGC = New System.Windows.Forms.RadioButton()
        Me.picGPchName = New System.Windows.Forms.PictureBox()
        Me.rbGP = New System.Windows.Forms.RadioButton()
        Me.btnGRefresh = New System.Windows.Forms.Button()
        Me.picGChPFName = New System.Windows.Forms.PictureBox()
        Me.picGCreator = New System.Windows.Forms.PictureBox()
        Me.picGQ = New System.Windows.Forms.PictureBox()
        Me.picGCchName = New System.Windows.Forms.PictureBox()
        Me.lblcGDLastName = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.lblcGDCompanyName = New System.Windows.Forms.Label()
        Me.lblGPFName = New System.Windows.Forms.Label()
        Me.cmbGCchName = New System.Windows.Forms.ComboBox()
        Me.cmbGchPFName = New System.Windows.Forms.ComboBox()
        Me.cmbGPchName = New System.Windows.Forms.ComboBox()
        Me.cmbGQ = New System.Windows.Forms.ComboBox()
        Me.cmbGCreator = New System.Windows.Forms.ComboBox()
        Me.gbGTime = New System.Windows.Forms.GroupBox()
        Me.pnlGT = New System.Windows.Forms.Panel()
        Me.lblTStart = New System.Windows.Forms.Label()
        Me.lblTEnd = New System.Windows.Forms.Label()
        Me.dGTTo = New System.Windows.Forms.DateTimePicker()
        Me.dGTFrom = New System.Windows.Forms.DateTimePicker()
        Me.gbDR = New System.Windows.Forms.GroupBox()
        Me.nudGDurationTo = New System.Windows.Forms.NumericUpDown()
        Me.nudGRingTo = New System.Windows.Forms.NumericUpDown()
        Me.nudGDurationFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblcdTo = New System.Windows.Forms.Label()
        Me.lblcRingFrom = New System.Windows.Forms.Label()
        Me.lblcdFrom = New System.Windows.Forms.Label()
        Me.nudGRingFrom = New System.Windows.Forms.NumericUpDown()
        Me.lblcDuration = New System.Windows.Forms.Label()
        Me.lblcdRingCount = New System.Windows.Forms.Label()
        Me.gbGCardChannel = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tvGCard = New System.Windows.Forms.TreeView()
        Me.cmsG = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblcCards = New System.Windows.Forms.Label()
        Me.gbGRecords = New System.Windows.Forms.GroupBox()
        Me.rbGTelContains = New System.Windows.Forms.RadioButton()
        Me.rbGTelStartWith = New System.Windows.Forms.RadioButton()
        Me.rbGTelPresice = New System.Windows.Forms.RadioButton()
        Me.chkGAll = New System.Windows.Forms.CheckBox()
        Me.chkGMissed = New System.Windows.Forms.CheckBox()
        Me.chkGInComming = New System.Windows.Forms.CheckBox()
        Me.chkGOutComming = New System.Windows.Forms.CheckBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.lblcPhoneNumber = New System.Windows.Forms.Label()
        Me.txtGRef = New System.Windows.Forms.TextBox()
        Me.txtGSubs = New System.Windows.Forms.TextBox()
        Me.txtGPhoneNumber = New System.Windows.Forms.TextBox()
        Me.gbGComment = New System.Windows.Forms.GroupBox()
        Me.rbGNoBlank = New System.Windows.Forms.RadioButton()
        Me.rbGBlank = New System.Windows.Forms.RadioButton()
        Me.txtGComment = New System.Windows.Forms.TextBox()
        Me.rbGContain = New System.Windows.Forms.RadioButton()
        Me.tbGCC = New System.Windows.Forms.TabPage()
        Me.chkCCGAll = New System.Windows.Forms.CheckBox()
        Me.btnCCGNewSearch = New System.Windows.Forms.Button()
        Me.chkCCGTransfered = New System.Windows.Forms.CheckBox()
        Me.chkCCGInternal = New System.Windows.Forms.CheckBox()
        Me.btnCCGSearch = New System.Windows.Forms.Button()
        Me.chkCCGMissed = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.chkCCGOutComming = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.chkCCGInComming = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCCGName = New System.Windows.Forms.TextBox()
        Me.dCCGDTo = New System.Windows.Forms.DateTimePicker()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtCCGCo = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.dCCGDFrom = New System.Windows.Forms.DateTimePicker()
        Me.nudCCGDurationTo = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.nudCCGDurationFrom = New System.Windows.Forms.NumericUpDown()
        Me.nudCCGRingTo = New System.Windows.Forms.NumericUpDown()
        Me.nudCCGRingfrom = New System.Windows.Forms.NumericUpDown()
        Me.txtCCGCid = New System.Windows.Forms.TextBox()
        Me.txtCCGPhoneNumber = New System.Windows.Forms.TextBox()
        Me.txtCCGExt = New System.Windows.Forms.TextBox()
        Me.dCCGTTo = New System.Windows.Forms.DateTimePicker()
        Me.dCCGTFrom = New System.Windows.Forms.DateTimePicker()
        Me.txtCCGRawMessages = New System.Windows.Forms.TextBox()
        Me.tbFR = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkFOutgoingMissed = New System.Windows.Forms.CheckBox()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.colNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkFInNum = New System.Windows.Forms.CheckBox()
        Me.chkFAll = New System.Windows.Forms.CheckBox()
        Me.rbFTelContains = New System.Windows.Forms.RadioButton()
        Me.rbFTelStartWith = New System.Windows.Forms.RadioButton()
        Me.chkFOutComming = New System.Windows.Forms.CheckBox()
        Me.rbFTelPrecise = New System.Windows.Forms.RadioButton()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkFInComming = New System.Windows.Forms.CheckBox()
        Me.chkFIncommingMissed = New System.Windows.Forms.CheckBox()
        Me.chkFInCC = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.nudFDurationTo = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.nudFRingTo = New System.Windows.Forms.NumericUpDown()
        Me.nudFDurationFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.nudFRingFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.txtFComment = New System.Windows.Forms.TextBox()
        Me.rbFNoBlank = New System.Windows.Forms.RadioButton()
        Me.rbFBlank = New System.Windows.Forms.RadioButton()
        Me.rbFContain = New System.Windows.Forms.RadioButton()
        Me.nudTop = New System.Windows.Forms.NumericUpDown()
        Me.chkNotDialled = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lvFCartables = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chkFLocks = New System.Windows.Forms.CheckBox()
        Me.chkFNoCartable = New System.Windows.Forms.CheckBox()
        Me.chkFOnlyCartable = New System.Windows.Forms.CheckBox()
        Me.chkFAllCartables = New System.Windows.Forms.CheckBox()
        Me.chkTop = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbFC = New System.Windows.Forms.RadioButton()
        Me.btnFRefresh = New System.Windows.Forms.Button()
        Me.picFPchName = New System.Windows.Forms.PictureBox()
        Me.rbFP = New System.Windows.Forms.RadioButton()
        Me.rbFCP = New System.Windows.Forms.RadioButton()
        Me.picFchPFName = New System.Windows.Forms.PictureBox()
        Me.PicFQ = New System.Windows.Forms.PictureBox()
        Me.PicFCreator = New System.Windows.Forms.PictureBox()
        Me.picFCchName = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbFQ = New System.Windows.Forms.ComboBox()
        Me.cmbFCreator = New System.Windows.Forms.ComboBox()
        Me.cmbFCchName = New System.Windows.Forms.ComboBox()
        Me.cmbFchPFName = New System.Windows.Forms.ComboBox()
        Me.cmbFPchName = New System.Windows.Forms.ComboBox()
        Me.gbFPlay = New System.Windows.Forms.GroupBox()
        Me.chkFMarked = New System.Windows.Forms.CheckBox()
        Me.chkFLogicallyDeleted = New System.Windows.Forms.CheckBox()
        Me.chkFAllUsers = New System.Windows.Forms.CheckBox()
        Me.lvFUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmbFSys = New System.Windows.Forms.ComboBox()
        Me.lblFUser = New System.Windows.Forms.Label()
        Me.lblFSys = New System.Windows.Forms.Label()
        Me.rbFNotPlayed = New System.Windows.Forms.RadioButton()
        Me.rbFPlayed = New System.Windows.Forms.RadioButton()
        Me.rbFBothPlayed = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.pnlFT = New System.Windows.Forms.Panel()
        Me.dFTFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dFTTo = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkAllTime = New System.Windows.Forms.CheckBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkFOnlyFax = New System.Windows.Forms.CheckBox()
        Me.pnlFFax = New System.Windows.Forms.Panel()
        Me.nudFPageTo = New System.Windows.Forms.NumericUpDown()
        Me.nudFPageFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.lblcFToOage = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFProtocol = New System.Windows.Forms.ComboBox()
        Me.gbSaveMode = New System.Windows.Forms.GroupBox()
        Me.cmbFEndSaveMode = New System.Windows.Forms.ComboBox()
        Me.cmbFStartSaveMode = New System.Windows.Forms.ComboBox()
        Me.lblcdStartsaveMode = New System.Windows.Forms.Label()
        Me.lblcdEndSaveMode = New System.Windows.Forms.Label()
        Me.gbFCidType = New System.Windows.Forms.GroupBox()
        Me.rbFBothCid = New System.Windows.Forms.RadioButton()
        Me.rbFDTMF = New System.Windows.Forms.RadioButton()
        Me.rbFFSK = New System.Windows.Forms.RadioButton()
        Me.btnQuery = New System.Windows.Forms.Button()
        Me.btnCartable = New System.Windows.Forms.Button()
        Me.btnFNewSearch = New System.Windows.Forms.Button()
        Me.btnFSearch = New System.Windows.Forms.Button()
        Me.gbFSaveDate = New System.Windows.Forms.GroupBox()
        Me.chkAllDate = New System.Windows.Forms.CheckBox()
        Me.rbFG = New System.Windows.Forms.RadioButton()
        Me.pnlFG = New System.Windows.Forms.Panel()
        Me.dFGDTo = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dFGDFrom = New System.Windows.Forms.DateTimePicker()
        Me.rbFF = New System.Windows.Forms.RadioButton()
        Me.pnlFF = New System.Windows.Forms.Panel()
        Me.dFFDTo = New Atf.UI.DateTimeSelector()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dFFDFrom = New Atf.UI.DateTimeSelector()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chkAllChannels = New System.Windows.Forms.CheckBox()
        Me.pnlFCard = New System.Windows.Forms.Panel()
        Me.tvFCard = New System.Windows.Forms.TreeView()
        Me.cmsF = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmiRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetInActiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetActiveCardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInActiveCardsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tbFCC = New System.Windows.Forms.TabPage()
        Me.btnCCCartable = New System.Windows.Forms.Button()
        Me.btnCCQuery = New System.Windows.Forms.Button()
        Me.rbCCF = New System.Windows.Forms.RadioButton()
        Me.rbCCG = New System.Windows.Forms.RadioButton()
        Me.dCCFFDFrom = New Atf.UI.DateTimeSelector()
        Me.dCCFFDTo = New Atf.UI.DateTimeSelector()
        Me.chkCCFOutComming = New System.Windows.Forms.CheckBox()
        Me.chkCCFTransfered = New System.Windows.Forms.CheckBox()
        Me.chkCCFAll = New System.Windows.Forms.CheckBox()
        Me.chkCCFInternal = New System.Windows.Forms.CheckBox()
        Me.btnCCFNewSearch = New System.Windows.Forms.Button()
        Me.chkCCFMissed = New System.Windows.Forms.CheckBox()
        Me.chkCCFInComming = New System.Windows.Forms.CheckBox()
        Me.btnCCFSearch = New System.Windows.Forms.Button()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtCCFName = New System.Windows.Forms.TextBox()
        Me.dCCFGDTo = New System.Windows.Forms.DateTimePicker()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtCCFCo = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.dCCFGDFrom = New System.Windows.Forms.DateTimePicker()
        Me.nudCCFDurationTo = New System.Windows.Forms.NumericUpDown()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.lblcdCCFGFrom = New System.Windows.Forms.Label()
        Me.lblcdCCFFFrom = New System.Windows.Forms.Label()
        Me.lblcdCCFGTo = New System.Windows.Forms.Label()
        Me.lblcdCCFFTo = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.nudCCFDurationFrom = New System.Windows.Forms.NumericUpDown()
        Me.nudCCFRingTo = New System.Windows.Forms.NumericUpDown()
        Me.nudCCFRingFrom = New System.Windows.Forms.NumericUpDown()
        Me.txtCCFCid = New System.Windows.Forms.TextBox()
        Me.txtCCFPhoneNumber = New System.Windows.Forms.TextBox()
        Me.txtCCFExt = New System.Windows.Forms.TextBox()
        Me.dCCFTo = New System.Windows.Forms.DateTimePicker()
        Me.dCCFFrom = New System.Windows.Forms.DateTimePicker()
        Me.txtCCFRawMessages = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bwUsers = New System.ComponentModel.BackgroundWorker()
        Me.bwRefreshCards = New System.ComponentModel.BackgroundWorker()
        Me.tblpnlSearch.SuspendLayout()
        Me.pnlSearch2.SuspendLayout()
        Me.tbSearch.SuspendLayout()
        Me.tbGR.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.gbGPlay.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.pnlGFax.SuspendLayout()
        CType(Me.nudGPageTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGPageFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.gbGCid.SuspendLayout()
        Me.gbGSaveDate.SuspendLayout()
        Me.pnlGG.SuspendLayout()
        Me.pnlGF.SuspendLayout()
        Me.gbGContactInfo.SuspendLayout()
        CType(Me.picGPchName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGChPFName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGCreator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGQ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGCchName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGTime.SuspendLayout()
        Me.pnlGT.SuspendLayout()
        Me.gbDR.SuspendLayout()
        CType(Me.nudGDurationTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGRingTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGDurationFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGRingFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGCardChannel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.cmsG.SuspendLayout()
        Me.gbGRecords.SuspendLayout()
        Me.gbGComment.SuspendLayout()
        Me.tbGCC.SuspendLayout()
        CType(Me.nudCCGDurationTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCGDurationFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCGRingTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCGRingfrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbFR.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.nudFDurationTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFRingTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFDurationFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFRingFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picFPchName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFchPFName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFQ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFCreator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFCchName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFPlay.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnlFT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlFFax.SuspendLayout()
        CType(Me.nudFPageTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFPageFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSaveMode.SuspendLayout()
        Me.gbFCidType.SuspendLayout()
        Me.gbFSaveDate.SuspendLayout()
        Me.pnlFG.SuspendLayout()
        Me.pnlFF.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.pnlFCard.SuspendLayout()
        Me.cmsF.SuspendLayout()
        Me.tbFCC.SuspendLayout()
        CType(Me.nudCCFDurationTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCFDurationFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCFRingTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCCFRingFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bwRefreshContact
        '
        Me.bwRefreshContact.WorkerSupportsCancellation = True
        '
        'tblpnlSearch
        '
        Me.tblpnlSearch.AutoScroll = True
        Me.tblpnlSearch.AutoSize = True
        Me.tblpnlSearch.ColumnCount = 1
        Me.tblpnlSearch.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlSearch.Controls.Add(Me.pnlSearch2, 0, 0)
        Me.tblpnlSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblpnlSearch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.tblpnlSearch.Location = New System.Drawing.Point(0, 0)
        Me.tblpnlSearch.Name = "tblpnlSearch"
        Me.tblpnlSearch.RowCount = 1
        Me.tblpnlSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblpnlSearch.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 521.0!))
        Me.tblpnlSearch.Size = New System.Drawing.Size(783, 535)
        Me.tblpnlSearch.TabIndex = 0
        '
        'pnlSearch2
        '
        Me.pnlSearch2.AutoScroll = True
        Me.pnlSearch2.Controls.Add(Me.tbSearch)
        Me.pnlSearch2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSearch2.Location = New System.Drawing.Point(3, 3)
        Me.pnlSearch2.Name = "pnlSearch2"
        Me.pnlSearch2.Size = New System.Drawing.Size(777, 529)
        Me.pnlSearch2.TabIndex = 0
        '
        'tbSearch
        '
        Me.tbSearch.Controls.Add(Me.tbGR)
        Me.tbSearch.Controls.Add(Me.tbGCC)
        Me.tbSearch.Controls.Add(Me.tbFR)
        Me.tbSearch.Controls.Add(Me.tbFCC)
        Me.tbSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSearch.Location = New System.Drawing.Point(0, 0)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.SelectedIndex = 0
        Me.tbSearch.Size = New System.Drawing.Size(777, 529)
        Me.tbSearch.TabIndex = 0
        '
        'tbGR
        '
        Me.tbGR.Controls.Add(Me.GroupBox11)
        Me.tbGR.Controls.Add(Me.gbGPlay)
        Me.tbGR.Controls.Add(Me.GroupBox10)
        Me.tbGR.Controls.Add(Me.GroupBox2)
        Me.tbGR.Controls.Add(Me.btnGNewSearch)
        Me.tbGR.Controls.Add(Me.btnGSearch)
        Me.tbGR.Controls.Add(Me.gbGCid)
        Me.tbGR.Controls.Add(Me.gbGSaveDate)
        Me.tbGR.Controls.Add(Me.gbGContactInfo)
        Me.tbGR.Controls.Add(Me.gbGTime)
        Me.tbGR.Controls.Add(Me.gbDR)
        Me.tbGR.Controls.Add(Me.gbGCardChannel)
        Me.tbGR.Controls.Add(Me.gbGRecords)
        Me.tbGR.Controls.Add(Me.gbGComment)
        Me.tbGR.Location = New System.Drawing.Point(4, 22)
        Me.tbGR.Name = "tbGR"
        Me.tbGR.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGR.Size = New System.Drawing.Size(769, 503)
        Me.tbGR.TabIndex = 0
        Me.tbGR.Text = "Search In Records"
        Me.tbGR.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkGLock)
        Me.GroupBox11.Controls.Add(Me.chkGNoCartables)
        Me.GroupBox11.Controls.Add(Me.chkGOnlyCartables)
        Me.GroupBox11.Controls.Add(Me.chkGAllCartables)
        Me.GroupBox11.Controls.Add(Me.lvGCartables)
        Me.GroupBox11.Location = New System.Drawing.Point(420, 320)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(327, 117)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Cartables"
        '
        'chkGLock
        '
        Me.chkGLock.AutoSize = True
        Me.chkGLock.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkGLock.ForeColor = System.Drawing.Color.DarkRed
        Me.chkGLock.Location = New System.Drawing.Point(6, 100)
        Me.chkGLock.Name = "chkGLock"
        Me.chkGLock.Size = New System.Drawing.Size(86, 17)
        Me.chkGLock.TabIndex = 1
        Me.chkGLock.Text = "Only Locks"
        Me.chkGLock.UseVisualStyleBackColor = True
        '
        'chkGNoCartables
        '
        Me.chkGNoCartables.AutoSize = True
        Me.chkGNoCartables.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkGNoCartables.ForeColor = System.Drawing.Color.DarkRed
        Me.chkGNoCartables.Location = New System.Drawing.Point(72, 13)
        Me.chkGNoCartables.Name = "chkGNoCartables"
        Me.chkGNoCartables.Size = New System.Drawing.Size(97, 17)
        Me.chkGNoCartables.TabIndex = 1
        Me.chkGNoCartables.Text = "No Cartables"
        Me.chkGNoCartables.UseVisualStyleBackColor = True
        '
        'chkGOnlyCartables
        '
        Me.chkGOnlyCartables.AutoSize = True
        Me.chkGOnlyCartables.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkGOnlyCartables.ForeColor = System.Drawing.Color.DarkRed
        Me.chkGOnlyCartables.Location = New System.Drawing.Point(180, 13)
        Me.chkGOnlyCartables.Name = "chkGOnlyCartables"
        Me.chkGOnlyCartables.Size = New System.Drawing.Size(108, 17)
        Me.chkGOnlyCartables.TabIndex = 0
        Me.chkGOnlyCartables.Text = "Only Cartables"
        Me.chkGOnlyCartables.UseVisualStyleBackColor = True
        '
        'chkGAllCartables
        '
        Me.chkGAllCartables.AutoSize = True
        Me.chkGAllCartables.Enabled = False
        Me.chkGAllCartables.Location = New System.Drawing.Point(6, 16)
        Me.chkGAllCartables.Name = "chkGAllCartables"
        Me.chkGAllCartables.Size = New System.Drawing.Size(37, 17)
        Me.chkGAllCartables.TabIndex = 2
        Me.chkGAllCartables.Text = "All"
        Me.chkGAllCartables.UseVisualStyleBackColor = True
        '
        'lvGCartables
        '
        Me.lvGCartables.CheckBoxes = True
        Me.lvGCartables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvGCartables.Enabled = False
        Me.lvGCartables.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvGCartables.HideSelection = False
        Me.lvGCartables.Location = New System.Drawing.Point(6, 36)
        Me.lvGCartables.Name = "lvGCartables"
        Me.lvGCartables.Size = New System.Drawing.Size(309, 62)
        Me.lvGCartables.TabIndex = 3
        Me.lvGCartables.UseCompatibleStateImageBehavior = False
        Me.lvGCartables.View = System.Windows.Forms.View.List
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 150
        '
        'gbGPlay
        '
        Me.gbGPlay.Controls.Add(Me.chkGLogicDelete)
        Me.gbGPlay.Controls.Add(Me.chkGallUsers)
        Me.gbGPlay.Controls.Add(Me.lvGUsers)
        Me.gbGPlay.Controls.Add(Me.cmbGSys)
        Me.gbGPlay.Controls.Add(Me.rbGBothPlayed)
        Me.gbGPlay.Controls.Add(Me.rbGPlayed)
        Me.gbGPlay.Controls.Add(Me.rbGNotPlayed)
        Me.gbGPlay.Controls.Add(Me.lblGUsers)
        Me.gbGPlay.Controls.Add(Me.lblGSys)
        Me.gbGPlay.Location = New System.Drawing.Point(5, 251)
        Me.gbGPlay.Name = "gbGPlay"
        Me.gbGPlay.Size = New System.Drawing.Size(211, 186)
        Me.gbGPlay.TabIndex = 12
        Me.gbGPlay.TabStop = False
        Me.gbGPlay.Text = "Played"
        '
        'chkGLogicDelete
        '
        Me.chkGLogicDelete.AutoSize = True
        Me.chkGLogicDelete.Location = New System.Drawing.Point(10, 163)
        Me.chkGLogicDelete.Name = "chkGLogicDelete"
        Me.chkGLogicDelete.Size = New System.Drawing.Size(105, 17)
        Me.chkGLogicDelete.TabIndex = 13
        Me.chkGLogicDelete.Text = "Logically deleted"
        Me.chkGLogicDelete.UseVisualStyleBackColor = True
        '
        'chkGallUsers
        '
        Me.chkGallUsers.AutoSize = True
        Me.chkGallUsers.Location = New System.Drawing.Point(162, 66)
        Me.chkGallUsers.Name = "chkGallUsers"
        Me.chkGallUsers.Size = New System.Drawing.Size(37, 17)
        Me.chkGallUsers.TabIndex = 25
        Me.chkGallUsers.Text = "All"
        Me.chkGallUsers.UseVisualStyleBackColor = True
        '
        'lvGUsers
        '
        Me.lvGUsers.CheckBoxes = True
        Me.lvGUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvGUsers.HideSelection = False
        Me.lvGUsers.Location = New System.Drawing.Point(6, 86)
        Me.lvGUsers.Name = "lvGUsers"
        Me.lvGUsers.Size = New System.Drawing.Size(193, 71)
        Me.lvGUsers.SmallImageList = Me.ImageList2
        Me.lvGUsers.TabIndex = 5
        Me.lvGUsers.UseCompatibleStateImageBehavior = False
        Me.lvGUsers.View = System.Windows.Forms.View.Details
        '
        'ImageList2
        '
        AddBlankImages(Me.ImageList2, 4)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Explorer 001.ico")
        Me.ImageList2.Images.SetKeyName(1, "Shell32 009.ico")
        Me.ImageList2.Images.SetKeyName(2, "Scarddlg 004.ico")
        Me.ImageList2.Images.SetKeyName(3, "Shell32  112.ico")
        '
        'cmbGSys
        '
        Me.cmbGSys.FormattingEnabled = True
        Me.cmbGSys.Location = New System.Drawing.Point(87, 43)
        Me.cmbGSys.Name = "cmbGSys"
        Me.cmbGSys.Size = New System.Drawing.Size(112, 21)
        Me.cmbGSys.TabIndex = 3
        '
        'rbGBothPlayed
        '
        Me.rbGBothPlayed.AutoSize = True
        Me.rbGBothPlayed.Checked = True
        Me.rbGBothPlayed.Location = New System.Drawing.Point(152, 19)
        Me.rbGBothPlayed.Name = "rbGBothPlayed"
        Me.rbGBothPlayed.Size = New System.Drawing.Size(47, 17)
        Me.rbGBothPlayed.TabIndex = 2
        Me.rbGBothPlayed.TabStop = True
        Me.rbGBothPlayed.Text = "Both"
        Me.rbGBothPlayed.UseVisualStyleBackColor = True
        '
        'rbGPlayed
        '
        Me.rbGPlayed.AutoSize = True
        Me.rbGPlayed.Location = New System.Drawing.Point(6, 19)
        Me.rbGPlayed.Name = "rbGPlayed"
        Me.rbGPlayed.Size = New System.Drawing.Size(57, 17)
        Me.rbGPlayed.TabIndex = 0
        Me.rbGPlayed.Text = "Played"
        Me.rbGPlayed.UseVisualStyleBackColor = True
        '
        'rbGNotPlayed
        '
        Me.rbGNotPlayed.AutoSize = True
        Me.rbGNotPlayed.Location = New System.Drawing.Point(69, 20)
        Me.rbGNotPlayed.Name = "rbGNotPlayed"
        Me.rbGNotPlayed.Size = New System.Drawing.Size(77, 17)
        Me.rbGNotPlayed.TabIndex = 1
        Me.rbGNotPlayed.Text = "Not Played"
        Me.rbGNotPlayed.UseVisualStyleBackColor = True
        '
        'lblGUsers
        '
        Me.lblGUsers.AutoSize = True
        Me.lblGUsers.Location = New System.Drawing.Point(6, 67)
        Me.lblGUsers.Name = "lblGUsers"
        Me.lblGUsers.Size = New System.Drawing.Size(109, 13)
        Me.lblGUsers.TabIndex = 2
        Me.lblGUsers.Text = "Contact User Names:"
        '
        'lblGSys
        '
        Me.lblGSys.AutoSize = True
        Me.lblGSys.Location = New System.Drawing.Point(6, 48)
        Me.lblGSys.Name = "lblGSys"
        Me.lblGSys.Size = New System.Drawing.Size(75, 13)
        Me.lblGSys.TabIndex = 2
        Me.lblGSys.Text = "System name:"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkGOnlyFax)
        Me.GroupBox10.Controls.Add(Me.pnlGFax)
        Me.GroupBox10.Location = New System.Drawing.Point(420, 251)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(327, 64)
        Me.GroupBox10.TabIndex = 9
        Me.GroupBox10.TabStop = False
        '
        'chkGOnlyFax
        '
        Me.chkGOnlyFax.AutoSize = True
        Me.chkGOnlyFax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkGOnlyFax.ForeColor = System.Drawing.Color.DarkRed
        Me.chkGOnlyFax.Location = New System.Drawing.Point(6, 7)
        Me.chkGOnlyFax.Name = "chkGOnlyFax"
        Me.chkGOnlyFax.Size = New System.Drawing.Size(87, 17)
        Me.chkGOnlyFax.TabIndex = 0
        Me.chkGOnlyFax.Text = "Only Faxes"
        Me.chkGOnlyFax.UseVisualStyleBackColor = True
        '
        'pnlGFax
        '
        Me.pnlGFax.Controls.Add(Me.nudGPageTo)
        Me.pnlGFax.Controls.Add(Me.nudGPageFrom)
        Me.pnlGFax.Controls.Add(Me.Label6)
        Me.pnlGFax.Controls.Add(Me.Label7)
        Me.pnlGFax.Controls.Add(Me.Label8)
        Me.pnlGFax.Controls.Add(Me.cmbGProtocol)
        Me.pnlGFax.Enabled = False
        Me.pnlGFax.Location = New System.Drawing.Point(112, 9)
        Me.pnlGFax.Name = "pnlGFax"
        Me.pnlGFax.Size = New System.Drawing.Size(207, 52)
        Me.pnlGFax.TabIndex = 1
        '
        'nudGPageTo
        '
        Me.nudGPageTo.Location = New System.Drawing.Point(164, 0)
        Me.nudGPageTo.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudGPageTo.Name = "nudGPageTo"
        Me.nudGPageTo.Size = New System.Drawing.Size(43, 21)
        Me.nudGPageTo.TabIndex = 3
        Me.nudGPageTo.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'nudGPageFrom
        '
        Me.nudGPageFrom.Location = New System.Drawing.Point(80, 0)
        Me.nudGPageFrom.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudGPageFrom.Name = "nudGPageFrom"
        Me.nudGPageFrom.Size = New System.Drawing.Size(43, 21)
        Me.nudGPageFrom.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(129, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "To:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Protocols:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "From:"
        '
        'cmbGProtocol
        '
        Me.cmbGProtocol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbGProtocol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGProtocol.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbGProtocol.FormattingEnabled = True
        Me.cmbGProtocol.Items.AddRange(New Object() {"All", "V.27ter @12000", "V.17 @14400", "V.17 @7200", "V.17 @9600", "V.27 @2400", "V.27 @4800", "V.29 @7200", "V.29 @9600", "V.33 @12000", "V.33 @14400"})
        Me.cmbGProtocol.Location = New System.Drawing.Point(80, 24)
        Me.cmbGProtocol.Name = "cmbGProtocol"
        Me.cmbGProtocol.Size = New System.Drawing.Size(127, 21)
        Me.cmbGProtocol.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblcSubscribers)
        Me.GroupBox2.Controls.Add(Me.txtGSubscriber)
        Me.GroupBox2.Controls.Add(Me.cmbGStartSaveMode)
        Me.GroupBox2.Controls.Add(Me.cmbGEndSaveMode)
        Me.GroupBox2.Controls.Add(Me.Label58)
        Me.GroupBox2.Controls.Add(Me.Label71)
        Me.GroupBox2.Location = New System.Drawing.Point(220, 443)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(308, 40)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Save Mode"
        '
        'lblcSubscribers
        '
        Me.lblcSubscribers.AutoSize = True
        Me.lblcSubscribers.Location = New System.Drawing.Point(178, 44)
        Me.lblcSubscribers.Name = "lblcSubscribers"
        Me.lblcSubscribers.Size = New System.Drawing.Size(116, 13)
        Me.lblcSubscribers.TabIndex = 2
        Me.lblcSubscribers.Text = "CallCenterSubscribers:"
        Me.lblcSubscribers.Visible = False
        '
        'txtGSubscriber
        '
        Me.txtGSubscriber.Location = New System.Drawing.Point(296, 41)
        Me.txtGSubscriber.Name = "txtGSubscriber"
        Me.txtGSubscriber.Size = New System.Drawing.Size(173, 21)
        Me.txtGSubscriber.TabIndex = 3
        Me.txtGSubscriber.Visible = False
        '
        'cmbGStartSaveMode
        '
        Me.cmbGStartSaveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGStartSaveMode.FormattingEnabled = True
        Me.cmbGStartSaveMode.Items.AddRange(New Object() {"ManualSave", "Scheduling", "Signalling", "VOX", "Ring", "CID", "UNKNOWN", "All"})
        Me.cmbGStartSaveMode.Location = New System.Drawing.Point(51, 15)
        Me.cmbGStartSaveMode.Name = "cmbGStartSaveMode"
        Me.cmbGStartSaveMode.Size = New System.Drawing.Size(90, 21)
        Me.cmbGStartSaveMode.TabIndex = 1
        '
        'cmbGEndSaveMode
        '
        Me.cmbGEndSaveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGEndSaveMode.FormattingEnabled = True
        Me.cmbGEndSaveMode.Items.AddRange(New Object() {"ManualSave", "Scheduling", "Signalling", "VOX", "Ring", "CID", "UNKNOWN", "All"})
        Me.cmbGEndSaveMode.Location = New System.Drawing.Point(210, 15)
        Me.cmbGEndSaveMode.Name = "cmbGEndSaveMode"
        Me.cmbGEndSaveMode.Size = New System.Drawing.Size(88, 21)
        Me.cmbGEndSaveMode.TabIndex = 3
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(6, 18)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(35, 13)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "Start:"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(175, 18)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(29, 13)
        Me.Label71.TabIndex = 2
        Me.Label71.Text = "End:"
        '
        'btnGNewSearch
        '
        Me.btnGNewSearch.Location = New System.Drawing.Point(561, 456)
        Me.btnGNewSearch.Name = "btnGNewSearch"
        Me.btnGNewSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnGNewSearch.TabIndex = 10
        Me.btnGNewSearch.Text = "&New search"
        Me.btnGNewSearch.UseVisualStyleBackColor = True
        '
        'btnGSearch
        '
        Me.btnGSearch.Location = New System.Drawing.Point(642, 456)
        Me.btnGSearch.Name = "btnGSearch"
        Me.btnGSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnGSearch.TabIndex = 11
        Me.btnGSearch.Text = "&Search"
        Me.btnGSearch.UseVisualStyleBackColor = True
        '
        'gbGCid
        '
        Me.gbGCid.Controls.Add(Me.rbGBothCid)
        Me.gbGCid.Controls.Add(Me.rbGDTMF)
        Me.gbGCid.Controls.Add(Me.rbGFSK)
        Me.gbGCid.Location = New System.Drawing.Point(3, 443)
        Me.gbGCid.Name = "gbGCid"
        Me.gbGCid.Size = New System.Drawing.Size(213, 40)
        Me.gbGCid.TabIndex = 7
        Me.gbGCid.TabStop = False
        Me.gbGCid.Text = "Cid"
        '
        'rbGBothCid
        '
        Me.rbGBothCid.AutoSize = True
        Me.rbGBothCid.Checked = True
        Me.rbGBothCid.Location = New System.Drawing.Point(118, 16)
        Me.rbGBothCid.Name = "rbGBothCid"
        Me.rbGBothCid.Size = New System.Drawing.Size(47, 17)
        Me.rbGBothCid.TabIndex = 2
        Me.rbGBothCid.TabStop = True
        Me.rbGBothCid.Text = "Both"
        Me.rbGBothCid.UseVisualStyleBackColor = True
        '
        'rbGDTMF
        '
        Me.rbGDTMF.AutoSize = True
        Me.rbGDTMF.Location = New System.Drawing.Point(60, 16)
        Me.rbGDTMF.Name = "rbGDTMF"
        Me.rbGDTMF.Size = New System.Drawing.Size(52, 17)
        Me.rbGDTMF.TabIndex = 1
        Me.rbGDTMF.Text = "DTMF"
        Me.rbGDTMF.UseVisualStyleBackColor = True
        '
        'rbGFSK
        '
        Me.rbGFSK.AutoSize = True
        Me.rbGFSK.Location = New System.Drawing.Point(11, 16)
        Me.rbGFSK.Name = "rbGFSK"
        Me.rbGFSK.Size = New System.Drawing.Size(43, 17)
        Me.rbGFSK.TabIndex = 0
        Me.rbGFSK.Text = "FSK"
        Me.rbGFSK.UseVisualStyleBackColor = True
        '
        'gbGSaveDate
        '
        Me.gbGSaveDate.Controls.Add(Me.rbGG)
        Me.gbGSaveDate.Controls.Add(Me.pnlGG)
        Me.gbGSaveDate.Controls.Add(Me.rbGF)
        Me.gbGSaveDate.Controls.Add(Me.pnlGF)
        Me.gbGSaveDate.Location = New System.Drawing.Point(549, 4)
        Me.gbGSaveDate.Name = "gbGSaveDate"
        Me.gbGSaveDate.Size = New System.Drawing.Size(200, 163)
        Me.gbGSaveDate.TabIndex = 1
        Me.gbGSaveDate.TabStop = False
        Me.gbGSaveDate.Text = "Start Save Date"
        '
        'rbGG
        '
        Me.rbGG.AutoSize = True
        Me.rbGG.Location = New System.Drawing.Point(11, 89)
        Me.rbGG.Name = "rbGG"
        Me.rbGG.Size = New System.Drawing.Size(72, 17)
        Me.rbGG.TabIndex = 2
        Me.rbGG.TabStop = True
        Me.rbGG.Text = "Gregorian"
        Me.rbGG.UseVisualStyleBackColor = True
        '
        'pnlGG
        '
        Me.pnlGG.Controls.Add(Me.dGGDTo)
        Me.pnlGG.Controls.Add(Me.lblGFrom)
        Me.pnlGG.Controls.Add(Me.lblGGTo)
        Me.pnlGG.Controls.Add(Me.dGGDFrom)
        Me.pnlGG.Enabled = False
        Me.pnlGG.Location = New System.Drawing.Point(6, 106)
        Me.pnlGG.Name = "pnlGG"
        Me.pnlGG.Size = New System.Drawing.Size(193, 50)
        Me.pnlGG.TabIndex = 16
        '
        'dGGDTo
        '
        Me.dGGDTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dGGDTo.Location = New System.Drawing.Point(53, 27)
        Me.dGGDTo.Name = "dGGDTo"
        Me.dGGDTo.Size = New System.Drawing.Size(127, 21)
        Me.dGGDTo.TabIndex = 3
        Me.dGGDTo.Value = New Date(2006, 12, 5, 0, 0, 0, 0)
        '
        'lblGFrom
        '
        Me.lblGFrom.AutoSize = True
        Me.lblGFrom.Location = New System.Drawing.Point(2, 7)
        Me.lblGFrom.Name = "lblGFrom"
        Me.lblGFrom.Size = New System.Drawing.Size(35, 13)
        Me.lblGFrom.TabIndex = 0
        Me.lblGFrom.Text = "From:"
        '
        'lblGGTo
        '
        Me.lblGGTo.AutoSize = True
        Me.lblGGTo.Location = New System.Drawing.Point(2, 31)
        Me.lblGGTo.Name = "lblGGTo"
        Me.lblGGTo.Size = New System.Drawing.Size(23, 13)
        Me.lblGGTo.TabIndex = 2
        Me.lblGGTo.Text = "To:"
        '
        'dGGDFrom
        '
        Me.dGGDFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dGGDFrom.Location = New System.Drawing.Point(53, 3)
        Me.dGGDFrom.Name = "dGGDFrom"
        Me.dGGDFrom.Size = New System.Drawing.Size(127, 21)
        Me.dGGDFrom.TabIndex = 1
        Me.dGGDFrom.Value = New Date(2006, 12, 5, 0, 0, 0, 0)
        '
        'rbGF
        '
        Me.rbGF.AutoSize = True
        Me.rbGF.Checked = True
        Me.rbGF.Location = New System.Drawing.Point(11, 15)
        Me.rbGF.Name = "rbGF"
        Me.rbGF.Size = New System.Drawing.Size(48, 17)
        Me.rbGF.TabIndex = 0
        Me.rbGF.TabStop = True
        Me.rbGF.Text = "Farsi"
        Me.rbGF.UseVisualStyleBackColor = True
        '
        'pnlGF
        '
        Me.pnlGF.Controls.Add(Me.dGFDTo)
        Me.pnlGF.Controls.Add(Me.lblGFTo)
        Me.pnlGF.Controls.Add(Me.lblGFFrom)
        Me.pnlGF.Controls.Add(Me.dGFDFrom)
        Me.pnlGF.Location = New System.Drawing.Point(4, 33)
        Me.pnlGF.Name = "pnlGF"
        Me.pnlGF.Size = New System.Drawing.Size(195, 54)
        Me.pnlGF.TabIndex = 1
        '
        'dGFDTo
        '
        Me.dGFDTo.Location = New System.Drawing.Point(55, 28)
        Me.dGFDTo.Name = "dGFDTo"
        Me.dGFDTo.Size = New System.Drawing.Size(127, 22)
        Me.dGFDTo.TabIndex = 3
        '
        'lblGFTo
        '
        Me.lblGFTo.AutoSize = True
        Me.lblGFTo.Location = New System.Drawing.Point(4, 28)
        Me.lblGFTo.Name = "lblGFTo"
        Me.lblGFTo.Size = New System.Drawing.Size(23, 13)
        Me.lblGFTo.TabIndex = 2
        Me.lblGFTo.Text = "To:"
        '
        'lblGFFrom
        '
        Me.lblGFFrom.AutoSize = True
        Me.lblGFFrom.Location = New System.Drawing.Point(4, 8)
        Me.lblGFFrom.Name = "lblGFFrom"
        Me.lblGFFrom.Size = New System.Drawing.Size(35, 13)
        Me.lblGFFrom.TabIndex = 1
        Me.lblGFFrom.Text = "From:"
        '
        'dGFDFrom
        '
        Me.dGFDFrom.Location = New System.Drawing.Point(55, 5)
        Me.dGFDFrom.Name = "dGFDFrom"
        Me.dGFDFrom.Size = New System.Drawing.Size(127, 20)
        Me.dGFDFrom.TabIndex = 0
        '
        'gbGContactInfo
        '
        Me.gbGContactInfo.Controls.Add(Me.rbGCP)
        Me.gbGContactInfo.Controls.Add(Me.rbGC)
        Me.gbGContactInfo.Controls.Add(Me.picGPchName)
        Me.gbGContactInfo.Controls.Add(Me.rbGP)
        Me.gbGContactInfo.Controls.Add(Me.btnGRefresh)
        Me.gbGContactInfo.Controls.Add(Me.picGChPFName)
        Me.gbGContactInfo.Controls.Add(Me.picGCreator)
        Me.gbGContactInfo.Controls.Add(Me.picGQ)
        Me.gbGContactInfo.Controls.Add(Me.picGCchName)
        Me.gbGContactInfo.Controls.Add(Me.lblcGDLastName)
        Me.gbGContactInfo.Controls.Add(Me.Label79)
        Me.gbGContactInfo.Controls.Add(Me.Label76)
        Me.gbGContactInfo.Controls.Add(Me.lblcGDCompanyName)
        Me.gbGContactInfo.Controls.Add(Me.lblGPFName)
        Me.gbGContactInfo.Controls.Add(Me.cmbGCchName)
        Me.gbGContactInfo.Controls.Add(Me.cmbGchPFName)
        Me.gbGContactInfo.Controls.Add(Me.cmbGPchName)
        Me.gbGContactInfo.Controls.Add(Me.cmbGQ)
        Me.gbGContactInfo.Controls.Add(Me.cmbGCreator)
        Me.gbGContactInfo.Location = New System.Drawing.Point(221, 251)
        Me.gbGContactInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.gbGContactInfo.Name = "gbGContactInfo"
        Me.gbGContactInfo.Padding = New System.Windows.Forms.Padding(2)
        Me.gbGContactInfo.Size = New System.Drawing.Size(193, 186)
        Me.gbGContactInfo.TabIndex = 5
        Me.gbGContactInfo.TabStop = False
        '
        'rbGCP
        '
        Me.rbGCP.AutoSize = True
        Me.rbGCP.Checked = True
        Me.rbGCP.Location = New System.Drawing.Point(144, 20)
        Me.rbGCP.Margin = New System.Windows.Forms.Padding(2)
        Me.rbGCP.Name = "rbGCP"
        Me.rbGCP.Size = New System.Drawing.Size(47, 17)
        Me.rbGCP.TabIndex = 2
        Me.rbGCP.TabStop = True
        Me.rbGCP.Text = "Both"
        Me.rbGCP.UseVisualStyleBackColor = True
        '
        'rbGC
        '
        Me.rbGC.AutoSize = True
        Me.rbGC.Location = New System.Drawing.Point(18, 21)
        Me.rbGC.Margin = New System.Windows.Forms.Padding(2)
        Me.rbGC.Name = "rbGC"
        Me.rbGC.Size = New System.Drawing.Size(70, 17)
        Me.rbGC.TabIndex = 1
        Me.rbGC.Text = "Company"
        Me.rbGC.UseVisualStyleBackColor = True
        '
        'picGPchName
        '
        Me.picGPchName.Location = New System.Drawing.Point(159, 83)
        Me.picGPchName.Name = "picGPchName"
        Me.picGPchName.Size = New System.Drawing.Size(29, 24)
        Me.picGPchName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGPchName.TabIndex = 22
        Me.picGPchName.TabStop = False
        Me.picGPchName.Visible = False
        '
        'rbGP
        '
        Me.rbGP.AutoSize = True
        Me.rbGP.Location = New System.Drawing.Point(87, 21)
        Me.rbGP.Margin = New System.Windows.Forms.Padding(2)
        Me.rbGP.Name = "rbGP"
        Me.rbGP.Size = New System.Drawing.Size(58, 17)
        Me.rbGP.TabIndex = 0
        Me.rbGP.Text = "Person"
        Me.rbGP.UseVisualStyleBackColor = True
        '
        'btnGRefresh
        '
        Me.btnGRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGRefresh.Location = New System.Drawing.Point(5, 40)
        Me.btnGRefresh.Name = "btnGRefresh"
        Me.btnGRefresh.Size = New System.Drawing.Size(66, 21)
        Me.btnGRefresh.TabIndex = 0
        Me.btnGRefresh.Text = "&Refresh"
        Me.btnGRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGRefresh.UseVisualStyleBackColor = True
        '
        'picGChPFName
        '
        Me.picGChPFName.Location = New System.Drawing.Point(159, 57)
        Me.picGChPFName.Name = "picGChPFName"
        Me.picGChPFName.Size = New System.Drawing.Size(29, 24)
        Me.picGChPFName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGChPFName.TabIndex = 21
        Me.picGChPFName.TabStop = False
        Me.picGChPFName.Visible = False
        '
        'picGCreator
        '
        Me.picGCreator.Location = New System.Drawing.Point(159, 137)
        Me.picGCreator.Name = "picGCreator"
        Me.picGCreator.Size = New System.Drawing.Size(29, 24)
        Me.picGCreator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGCreator.TabIndex = 23
        Me.picGCreator.TabStop = False
        Me.picGCreator.Visible = False
        '
        'picGQ
        '
        Me.picGQ.Location = New System.Drawing.Point(159, 164)
        Me.picGQ.Name = "picGQ"
        Me.picGQ.Size = New System.Drawing.Size(29, 24)
        Me.picGQ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGQ.TabIndex = 23
        Me.picGQ.TabStop = False
        Me.picGQ.Visible = False
        '
        'picGCchName
        '
        Me.picGCchName.Location = New System.Drawing.Point(159, 111)
        Me.picGCchName.Name = "picGCchName"
        Me.picGCchName.Size = New System.Drawing.Size(29, 24)
        Me.picGCchName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picGCchName.TabIndex = 23
        Me.picGCchName.TabStop = False
        Me.picGCchName.Visible = False
        '
        'lblcGDLastName
        '
        Me.lblcGDLastName.AutoSize = True
        Me.lblcGDLastName.Location = New System.Drawing.Point(4, 95)
        Me.lblcGDLastName.Name = "lblcGDLastName"
        Me.lblcGDLastName.Size = New System.Drawing.Size(57, 13)
        Me.lblcGDLastName.TabIndex = 4
        Me.lblcGDLastName.Text = "Last Name"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(5, 140)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(44, 13)
        Me.Label79.TabIndex = 6
        Me.Label79.Text = "Creator"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(2, 164)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(61, 13)
        Me.Label76.TabIndex = 6
        Me.Label76.Text = "Quarantine"
        '
        'lblcGDCompanyName
        '
        Me.lblcGDCompanyName.AutoSize = True
        Me.lblcGDCompanyName.Location = New System.Drawing.Point(4, 117)
        Me.lblcGDCompanyName.Name = "lblcGDCompanyName"
        Me.lblcGDCompanyName.Size = New System.Drawing.Size(52, 13)
        Me.lblcGDCompanyName.TabIndex = 6
        Me.lblcGDCompanyName.Text = "Company"
        '
        'lblGPFName
        '
        Me.lblGPFName.AutoSize = True
        Me.lblGPFName.Location = New System.Drawing.Point(5, 67)
        Me.lblGPFName.Name = "lblGPFName"
        Me.lblGPFName.Size = New System.Drawing.Size(34, 13)
        Me.lblGPFName.TabIndex = 2
        Me.lblGPFName.Text = "Name"
        '
        'cmbGCchName
        '
        Me.cmbGCchName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbGCchName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGCchName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbGCchName.FormattingEnabled = True
        Me.cmbGCchName.Location = New System.Drawing.Point(66, 114)
        Me.cmbGCchName.Name = "cmbGCchName"
        Me.cmbGCchName.Size = New System.Drawing.Size(124, 21)
        Me.cmbGCchName.TabIndex = 7
        '
        'cmbGchPFName
        '
        Me.cmbGchPFName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbGchPFName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGchPFName.DisplayMember = "chPFName"
        Me.cmbGchPFName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbGchPFName.FormattingEnabled = True
        Me.cmbGchPFName.Location = New System.Drawing.Point(66, 64)
        Me.cmbGchPFName.Name = "cmbGchPFName"
        Me.cmbGchPFName.Size = New System.Drawing.Size(124, 21)
        Me.cmbGchPFName.TabIndex = 3
        '
        'cmbGPchName
        '
        Me.cmbGPchName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbGPchName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGPchName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbGPchName.FormattingEnabled = True
        Me.cmbGPchName.Location = New System.Drawing.Point(66, 89)
        Me.cmbGPchName.Name = "cmbGPchName"
        Me.cmbGPchName.Size = New System.Drawing.Size(124, 21)
        Me.cmbGPchName.TabIndex = 5
        '
        'cmbGQ
        '
        Me.cmbGQ.FormattingEnabled = True
        Me.cmbGQ.Location = New System.Drawing.Point(66, 161)
        Me.cmbGQ.Name = "cmbGQ"
        Me.cmbGQ.Size = New System.Drawing.Size(124, 21)
        Me.cmbGQ.TabIndex = 24
        '
        'cmbGCreator
        '
        Me.cmbGCreator.FormattingEnabled = True
        Me.cmbGCreator.Location = New System.Drawing.Point(66, 137)
        Me.cmbGCreator.Name = "cmbGCreator"
        Me.cmbGCreator.Size = New System.Drawing.Size(124, 21)
        Me.cmbGCreator.TabIndex = 24
        '
        'gbGTime
        '
        Me.gbGTime.Controls.Add(Me.pnlGT)
        Me.gbGTime.Location = New System.Drawing.Point(547, 174)
        Me.gbGTime.Name = "gbGTime"
        Me.gbGTime.Size = New System.Drawing.Size(200, 77)
        Me.gbGTime.TabIndex = 2
        Me.gbGTime.TabStop = False
        Me.gbGTime.Text = "Start Save Time"
        '
        'pnlGT
        '
        Me.pnlGT.Controls.Add(Me.lblTStart)
        Me.pnlGT.Controls.Add(Me.lblTEnd)
        Me.pnlGT.Controls.Add(Me.dGTTo)
        Me.pnlGT.Controls.Add(Me.dGTFrom)
        Me.pnlGT.Location = New System.Drawing.Point(4, 18)
        Me.pnlGT.Name = "pnlGT"
        Me.pnlGT.Size = New System.Drawing.Size(182, 54)
        Me.pnlGT.TabIndex = 0
        '
        'lblTStart
        '
        Me.lblTStart.AutoSize = True
        Me.lblTStart.Enabled = False
        Me.lblTStart.Location = New System.Drawing.Point(4, 10)
        Me.lblTStart.Name = "lblTStart"
        Me.lblTStart.Size = New System.Drawing.Size(31, 13)
        Me.lblTStart.TabIndex = 0
        Me.lblTStart.Text = "From"
        '
        'lblTEnd
        '
        Me.lblTEnd.AutoSize = True
        Me.lblTEnd.Enabled = False
        Me.lblTEnd.Location = New System.Drawing.Point(4, 33)
        Me.lblTEnd.Name = "lblTEnd"
        Me.lblTEnd.Size = New System.Drawing.Size(19, 13)
        Me.lblTEnd.TabIndex = 2
        Me.lblTEnd.Text = "To"
        '
        'dGTTo
        '
        Me.dGTTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dGTTo.Location = New System.Drawing.Point(55, 29)
        Me.dGTTo.Name = "dGTTo"
        Me.dGTTo.ShowUpDown = True
        Me.dGTTo.Size = New System.Drawing.Size(127, 21)
        Me.dGTTo.TabIndex = 3
        '
        'dGTFrom
        '
        Me.dGTFrom.CustomFormat = ""
        Me.dGTFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dGTFrom.Location = New System.Drawing.Point(55, 6)
        Me.dGTFrom.Name = "dGTFrom"
        Me.dGTFrom.ShowUpDown = True
        Me.dGTFrom.Size = New System.Drawing.Size(127, 21)
        Me.dGTFrom.TabIndex = 1
        '
        'gbDR
        '
        Me.gbDR.Controls.Add(Me.nudGDurationTo)
        Me.gbDR.Controls.Add(Me.nudGRingTo)
        Me.gbDR.Controls.Add(Me.nudGDurationFrom)
        Me.gbDR.Controls.Add(Me.Label5)
        Me.gbDR.Controls.Add(Me.lblcdTo)
        Me.gbDR.Controls.Add(Me.lblcRingFrom)
        Me.gbDR.Controls.Add(Me.lblcdFrom)
        Me.gbDR.Controls.Add(Me.nudGRingFrom)
        Me.gbDR.Controls.Add(Me.lblcDuration)
        Me.gbDR.Controls.Add(Me.lblcdRingCount)
        Me.gbDR.Location = New System.Drawing.Point(222, 126)
        Me.gbDR.Name = "gbDR"
        Me.gbDR.Size = New System.Drawing.Size(306, 59)
        Me.gbDR.TabIndex = 3
        Me.gbDR.TabStop = False
        '
        'nudGDurationTo
        '
        Me.nudGDurationTo.Location = New System.Drawing.Point(220, 9)
        Me.nudGDurationTo.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudGDurationTo.Name = "nudGDurationTo"
        Me.nudGDurationTo.Size = New System.Drawing.Size(77, 21)
        Me.nudGDurationTo.TabIndex = 4
        '
        'nudGRingTo
        '
        Me.nudGRingTo.Location = New System.Drawing.Point(220, 36)
        Me.nudGRingTo.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudGRingTo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudGRingTo.Name = "nudGRingTo"
        Me.nudGRingTo.Size = New System.Drawing.Size(76, 21)
        Me.nudGRingTo.TabIndex = 7
        Me.nudGRingTo.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nudGDurationFrom
        '
        Me.nudGDurationFrom.Location = New System.Drawing.Point(105, 9)
        Me.nudGDurationFrom.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudGDurationFrom.Name = "nudGDurationFrom"
        Me.nudGDurationFrom.Size = New System.Drawing.Size(76, 21)
        Me.nudGDurationFrom.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(195, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "To"
        '
        'lblcdTo
        '
        Me.lblcdTo.AutoSize = True
        Me.lblcdTo.Location = New System.Drawing.Point(195, 11)
        Me.lblcdTo.Name = "lblcdTo"
        Me.lblcdTo.Size = New System.Drawing.Size(19, 13)
        Me.lblcdTo.TabIndex = 3
        Me.lblcdTo.Text = "To"
        '
        'lblcRingFrom
        '
        Me.lblcRingFrom.AutoSize = True
        Me.lblcRingFrom.Location = New System.Drawing.Point(68, 38)
        Me.lblcRingFrom.Name = "lblcRingFrom"
        Me.lblcRingFrom.Size = New System.Drawing.Size(31, 13)
        Me.lblcRingFrom.TabIndex = 6
        Me.lblcRingFrom.Text = "From"
        '
        'lblcdFrom
        '
        Me.lblcdFrom.AutoSize = True
        Me.lblcdFrom.Location = New System.Drawing.Point(68, 12)
        Me.lblcdFrom.Name = "lblcdFrom"
        Me.lblcdFrom.Size = New System.Drawing.Size(31, 13)
        Me.lblcdFrom.TabIndex = 1
        Me.lblcdFrom.Text = "From"
        '
        'nudGRingFrom
        '
        Me.nudGRingFrom.Location = New System.Drawing.Point(105, 36)
        Me.nudGRingFrom.Name = "nudGRingFrom"
        Me.nudGRingFrom.Size = New System.Drawing.Size(76, 21)
        Me.nudGRingFrom.TabIndex = 9
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Location = New System.Drawing.Point(6, 12)
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblcDuration.TabIndex = 0
        Me.lblcDuration.Text = "Duration:"
        '
        'lblcdRingCount
        '
        Me.lblcdRingCount.AutoSize = True
        Me.lblcdRingCount.Location = New System.Drawing.Point(6, 38)
        Me.lblcdRingCount.Name = "lblcdRingCount"
        Me.lblcdRingCount.Size = New System.Drawing.Size(37, 13)
        Me.lblcdRingCount.TabIndex = 5
        Me.lblcdRingCount.Text = "Rings:"
        '
        'gbGCardChannel
        '
        Me.gbGCardChannel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.gbGCardChannel.Controls.Add(Me.Panel1)
        Me.gbGCardChannel.Controls.Add(Me.lblcCards)
        Me.gbGCardChannel.Location = New System.Drawing.Point(3, 2)
        Me.gbGCardChannel.Name = "gbGCardChannel"
        Me.gbGCardChannel.Size = New System.Drawing.Size(214, 243)
        Me.gbGCardChannel.TabIndex = 8
        Me.gbGCardChannel.TabStop = False
        Me.gbGCardChannel.Text = "       Servers && Cards && Channels"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.tvGCard)
        Me.Panel1.Location = New System.Drawing.Point(6, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(203, 201)
        Me.Panel1.TabIndex = 7
        '
        'tvGCard
        '
        Me.tvGCard.CheckBoxes = True
        Me.tvGCard.ContextMenuStrip = Me.cmsG
        Me.tvGCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvGCard.FullRowSelect = True
        Me.tvGCard.ImageIndex = 0
        Me.tvGCard.ImageList = Me.ImageList2
        Me.tvGCard.LabelEdit = True
        Me.tvGCard.Location = New System.Drawing.Point(0, 0)
        Me.tvGCard.Name = "tvGCard"
        Me.tvGCard.SelectedImageIndex = 0
        Me.tvGCard.Size = New System.Drawing.Size(203, 201)
        Me.tvGCard.TabIndex = 0
        '
        'cmsG
        '
        Me.cmsG.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.cmsG.Name = "ContextMenuStrip1"
        Me.cmsG.Size = New System.Drawing.Size(118, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(117, 22)
        Me.ToolStripMenuItem1.Text = "&Rename"
        '
        'lblcCards
        '
        Me.lblcCards.AutoSize = True
        Me.lblcCards.Location = New System.Drawing.Point(38, 17)
        Me.lblcCards.Name = "lblcCards"
        Me.lblcCards.Size = New System.Drawing.Size(89, 13)
        Me.lblcCards.TabIndex = 0
        Me.lblcCards.Text = "Servers && Cards:"
        '
        'gbGRecords
        '
        Me.gbGRecords.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.gbGRecords.Controls.Add(Me.rbGTelContains)
        Me.gbGRecords.Controls.Add(Me.rbGTelStartWith)
        Me.gbGRecords.Controls.Add(Me.rbGTelPresice)
        Me.gbGRecords.Controls.Add(Me.chkGAll)
        Me.gbGRecords.Controls.Add(Me.chkGMissed)
        Me.gbGRecords.Controls.Add(Me.chkGInComming)
        Me.gbGRecords.Controls.Add(Me.chkGOutComming)
        Me.gbGRecords.Controls.Add(Me.Label75)
        Me.gbGRecords.Controls.Add(Me.Label73)
        Me.gbGRecords.Controls.Add(Me.lblcPhoneNumber)
        Me.gbGRecords.Controls.Add(Me.txtGRef)
        Me.gbGRecords.Controls.Add(Me.txtGSubs)
        Me.gbGRecords.Controls.Add(Me.txtGPhoneNumber)
        Me.gbGRecords.Location = New System.Drawing.Point(222, 4)
        Me.gbGRecords.Name = "gbGRecords"
        Me.gbGRecords.Size = New System.Drawing.Size(306, 125)
        Me.gbGRecords.TabIndex = 0
        Me.gbGRecords.TabStop = False
        Me.gbGRecords.Text = "        Records Information"
        '
        'rbGTelContains
        '
        Me.rbGTelContains.AutoSize = True
        Me.rbGTelContains.Location = New System.Drawing.Point(161, 13)
        Me.rbGTelContains.Name = "rbGTelContains"
        Me.rbGTelContains.Size = New System.Drawing.Size(71, 17)
        Me.rbGTelContains.TabIndex = 8
        Me.rbGTelContains.TabStop = True
        Me.rbGTelContains.Text = "Contains:"
        Me.rbGTelContains.UseVisualStyleBackColor = True
        '
        'rbGTelStartWith
        '
        Me.rbGTelStartWith.AutoSize = True
        Me.rbGTelStartWith.Location = New System.Drawing.Point(81, 14)
        Me.rbGTelStartWith.Name = "rbGTelStartWith"
        Me.rbGTelStartWith.Size = New System.Drawing.Size(74, 17)
        Me.rbGTelStartWith.TabIndex = 8
        Me.rbGTelStartWith.TabStop = True
        Me.rbGTelStartWith.Text = "Start With"
        Me.rbGTelStartWith.UseVisualStyleBackColor = True
        '
        'rbGTelPresice
        '
        Me.rbGTelPresice.AutoSize = True
        Me.rbGTelPresice.Checked = True
        Me.rbGTelPresice.Location = New System.Drawing.Point(13, 14)
        Me.rbGTelPresice.Name = "rbGTelPresice"
        Me.rbGTelPresice.Size = New System.Drawing.Size(51, 17)
        Me.rbGTelPresice.TabIndex = 8
        Me.rbGTelPresice.TabStop = True
        Me.rbGTelPresice.Text = "Equal"
        Me.rbGTelPresice.UseVisualStyleBackColor = True
        '
        'chkGAll
        '
        Me.chkGAll.AutoSize = True
        Me.chkGAll.Checked = True
        Me.chkGAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGAll.Location = New System.Drawing.Point(266, 103)
        Me.chkGAll.Name = "chkGAll"
        Me.chkGAll.Size = New System.Drawing.Size(37, 17)
        Me.chkGAll.TabIndex = 4
        Me.chkGAll.Text = "All"
        Me.chkGAll.UseVisualStyleBackColor = True
        '
        'chkGMissed
        '
        Me.chkGMissed.AutoSize = True
        Me.chkGMissed.BackColor = System.Drawing.Color.Red
        Me.chkGMissed.Checked = True
        Me.chkGMissed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGMissed.Location = New System.Drawing.Point(183, 103)
        Me.chkGMissed.Name = "chkGMissed"
        Me.chkGMissed.Size = New System.Drawing.Size(78, 17)
        Me.chkGMissed.TabIndex = 5
        Me.chkGMissed.Text = "Missed Call"
        Me.chkGMissed.UseVisualStyleBackColor = False
        '
        'chkGInComming
        '
        Me.chkGInComming.AutoSize = True
        Me.chkGInComming.BackColor = System.Drawing.Color.LightSkyBlue
        Me.chkGInComming.Checked = True
        Me.chkGInComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGInComming.Location = New System.Drawing.Point(98, 103)
        Me.chkGInComming.Name = "chkGInComming"
        Me.chkGInComming.Size = New System.Drawing.Size(79, 17)
        Me.chkGInComming.TabIndex = 6
        Me.chkGInComming.Text = "InComming"
        Me.chkGInComming.UseVisualStyleBackColor = False
        '
        'chkGOutComming
        '
        Me.chkGOutComming.AutoSize = True
        Me.chkGOutComming.BackColor = System.Drawing.Color.PaleGreen
        Me.chkGOutComming.Checked = True
        Me.chkGOutComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGOutComming.Location = New System.Drawing.Point(9, 103)
        Me.chkGOutComming.Name = "chkGOutComming"
        Me.chkGOutComming.Size = New System.Drawing.Size(79, 17)
        Me.chkGOutComming.TabIndex = 7
        Me.chkGOutComming.Text = "OutComing"
        Me.chkGOutComming.UseVisualStyleBackColor = False
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(10, 81)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(55, 13)
        Me.Label75.TabIndex = 0
        Me.Label75.Text = "Refrence:"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(10, 57)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(61, 13)
        Me.Label73.TabIndex = 0
        Me.Label73.Text = "Subscriber:"
        '
        'lblcPhoneNumber
        '
        Me.lblcPhoneNumber.AutoSize = True
        Me.lblcPhoneNumber.Location = New System.Drawing.Point(10, 38)
        Me.lblcPhoneNumber.Name = "lblcPhoneNumber"
        Me.lblcPhoneNumber.Size = New System.Drawing.Size(81, 13)
        Me.lblcPhoneNumber.TabIndex = 0
        Me.lblcPhoneNumber.Text = "Phone Number:"
        '
        'txtGRef
        '
        Me.txtGRef.Location = New System.Drawing.Point(123, 78)
        Me.txtGRef.Name = "txtGRef"
        Me.txtGRef.Size = New System.Drawing.Size(173, 21)
        Me.txtGRef.TabIndex = 1
        '
        'txtGSubs
        '
        Me.txtGSubs.Location = New System.Drawing.Point(123, 55)
        Me.txtGSubs.Name = "txtGSubs"
        Me.txtGSubs.Size = New System.Drawing.Size(173, 21)
        Me.txtGSubs.TabIndex = 1
        '
        'txtGPhoneNumber
        '
        Me.txtGPhoneNumber.Location = New System.Drawing.Point(123, 32)
        Me.txtGPhoneNumber.Name = "txtGPhoneNumber"
        Me.txtGPhoneNumber.Size = New System.Drawing.Size(173, 21)
        Me.txtGPhoneNumber.TabIndex = 1
        '
        'gbGComment
        '
        Me.gbGComment.Controls.Add(Me.rbGNoBlank)
        Me.gbGComment.Controls.Add(Me.rbGBlank)
        Me.gbGComment.Controls.Add(Me.txtGComment)
        Me.gbGComment.Controls.Add(Me.rbGContain)
        Me.gbGComment.Location = New System.Drawing.Point(222, 186)
        Me.gbGComment.Name = "gbGComment"
        Me.gbGComment.Size = New System.Drawing.Size(319, 65)
        Me.gbGComment.TabIndex = 4
        Me.gbGComment.TabStop = False
        Me.gbGComment.Text = "Comment"
        '
        'rbGNoBlank
        '
        Me.rbGNoBlank.AutoSize = True
        Me.rbGNoBlank.Location = New System.Drawing.Point(65, 15)
        Me.rbGNoBlank.Name = "rbGNoBlank"
        Me.rbGNoBlank.Size = New System.Drawing.Size(66, 17)
        Me.rbGNoBlank.TabIndex = 1
        Me.rbGNoBlank.Text = "No Blank"
        Me.rbGNoBlank.UseVisualStyleBackColor = True
        '
        'rbGBlank
        '
        Me.rbGBlank.AutoSize = True
        Me.rbGBlank.Location = New System.Drawing.Point(9, 15)
        Me.rbGBlank.Name = "rbGBlank"
        Me.rbGBlank.Size = New System.Drawing.Size(50, 17)
        Me.rbGBlank.TabIndex = 0
        Me.rbGBlank.Text = "Blank"
        Me.rbGBlank.UseVisualStyleBackColor = True
        '
        'txtGComment
        '
        Me.txtGComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtGComment.Location = New System.Drawing.Point(7, 35)
        Me.txtGComment.Multiline = True
        Me.txtGComment.Name = "txtGComment"
        Me.txtGComment.Size = New System.Drawing.Size(306, 26)
        Me.txtGComment.TabIndex = 3
        '
        'rbGContain
        '
        Me.rbGContain.AutoSize = True
        Me.rbGContain.Checked = True
        Me.rbGContain.Location = New System.Drawing.Point(137, 15)
        Me.rbGContain.Name = "rbGContain"
        Me.rbGContain.Size = New System.Drawing.Size(66, 17)
        Me.rbGContain.TabIndex = 2
        Me.rbGContain.TabStop = True
        Me.rbGContain.Text = "Contain:"
        Me.rbGContain.UseVisualStyleBackColor = True
        '
        'tbGCC
        '
        Me.tbGCC.Controls.Add(Me.chkCCGAll)
        Me.tbGCC.Controls.Add(Me.btnCCGNewSearch)
        Me.tbGCC.Controls.Add(Me.chkCCGTransfered)
        Me.tbGCC.Controls.Add(Me.chkCCGInternal)
        Me.tbGCC.Controls.Add(Me.btnCCGSearch)
        Me.tbGCC.Controls.Add(Me.chkCCGMissed)
        Me.tbGCC.Controls.Add(Me.Label46)
        Me.tbGCC.Controls.Add(Me.chkCCGOutComming)
        Me.tbGCC.Controls.Add(Me.Label45)
        Me.tbGCC.Controls.Add(Me.chkCCGInComming)
        Me.tbGCC.Controls.Add(Me.Label42)
        Me.tbGCC.Controls.Add(Me.Label41)
        Me.tbGCC.Controls.Add(Me.Label1)
        Me.tbGCC.Controls.Add(Me.txtCCGName)
        Me.tbGCC.Controls.Add(Me.dCCGDTo)
        Me.tbGCC.Controls.Add(Me.Label26)
        Me.tbGCC.Controls.Add(Me.Label27)
        Me.tbGCC.Controls.Add(Me.Label28)
        Me.tbGCC.Controls.Add(Me.txtCCGCo)
        Me.tbGCC.Controls.Add(Me.Label29)
        Me.tbGCC.Controls.Add(Me.dCCGDFrom)
        Me.tbGCC.Controls.Add(Me.nudCCGDurationTo)
        Me.tbGCC.Controls.Add(Me.Label43)
        Me.tbGCC.Controls.Add(Me.Label30)
        Me.tbGCC.Controls.Add(Me.Label44)
        Me.tbGCC.Controls.Add(Me.Label31)
        Me.tbGCC.Controls.Add(Me.Label32)
        Me.tbGCC.Controls.Add(Me.Label33)
        Me.tbGCC.Controls.Add(Me.Label34)
        Me.tbGCC.Controls.Add(Me.Label35)
        Me.tbGCC.Controls.Add(Me.Label36)
        Me.tbGCC.Controls.Add(Me.Label37)
        Me.tbGCC.Controls.Add(Me.Label38)
        Me.tbGCC.Controls.Add(Me.Label39)
        Me.tbGCC.Controls.Add(Me.Label40)
        Me.tbGCC.Controls.Add(Me.nudCCGDurationFrom)
        Me.tbGCC.Controls.Add(Me.nudCCGRingTo)
        Me.tbGCC.Controls.Add(Me.nudCCGRingfrom)
        Me.tbGCC.Controls.Add(Me.txtCCGCid)
        Me.tbGCC.Controls.Add(Me.txtCCGPhoneNumber)
        Me.tbGCC.Controls.Add(Me.txtCCGExt)
        Me.tbGCC.Controls.Add(Me.dCCGTTo)
        Me.tbGCC.Controls.Add(Me.dCCGTFrom)
        Me.tbGCC.Controls.Add(Me.txtCCGRawMessages)
        Me.tbGCC.Location = New System.Drawing.Point(4, 22)
        Me.tbGCC.Name = "tbGCC"
        Me.tbGCC.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGCC.Size = New System.Drawing.Size(769, 503)
        Me.tbGCC.TabIndex = 1
        Me.tbGCC.Text = "Search  In subscribers"
        Me.tbGCC.UseVisualStyleBackColor = True
        '
        'chkCCGAll
        '
        Me.chkCCGAll.AutoSize = True
        Me.chkCCGAll.Checked = True
        Me.chkCCGAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGAll.Location = New System.Drawing.Point(484, 96)
        Me.chkCCGAll.Name = "chkCCGAll"
        Me.chkCCGAll.Size = New System.Drawing.Size(37, 17)
        Me.chkCCGAll.TabIndex = 0
        Me.chkCCGAll.Text = "All"
        Me.chkCCGAll.UseVisualStyleBackColor = True
        '
        'btnCCGNewSearch
        '
        Me.btnCCGNewSearch.Location = New System.Drawing.Point(528, 338)
        Me.btnCCGNewSearch.Name = "btnCCGNewSearch"
        Me.btnCCGNewSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnCCGNewSearch.TabIndex = 65
        Me.btnCCGNewSearch.Text = "&New search"
        Me.btnCCGNewSearch.UseVisualStyleBackColor = True
        '
        'chkCCGTransfered
        '
        Me.chkCCGTransfered.AutoSize = True
        Me.chkCCGTransfered.Checked = True
        Me.chkCCGTransfered.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGTransfered.ForeColor = System.Drawing.Color.Blue
        Me.chkCCGTransfered.Location = New System.Drawing.Point(484, 187)
        Me.chkCCGTransfered.Name = "chkCCGTransfered"
        Me.chkCCGTransfered.Size = New System.Drawing.Size(67, 17)
        Me.chkCCGTransfered.TabIndex = 5
        Me.chkCCGTransfered.Text = "Transfer"
        Me.chkCCGTransfered.UseVisualStyleBackColor = True
        '
        'chkCCGInternal
        '
        Me.chkCCGInternal.AutoSize = True
        Me.chkCCGInternal.BackColor = System.Drawing.Color.Gainsboro
        Me.chkCCGInternal.Checked = True
        Me.chkCCGInternal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGInternal.Location = New System.Drawing.Point(484, 164)
        Me.chkCCGInternal.Name = "chkCCGInternal"
        Me.chkCCGInternal.Size = New System.Drawing.Size(64, 17)
        Me.chkCCGInternal.TabIndex = 4
        Me.chkCCGInternal.Text = "Internal"
        Me.chkCCGInternal.UseVisualStyleBackColor = False
        '
        'btnCCGSearch
        '
        Me.btnCCGSearch.Location = New System.Drawing.Point(609, 338)
        Me.btnCCGSearch.Name = "btnCCGSearch"
        Me.btnCCGSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnCCGSearch.TabIndex = 64
        Me.btnCCGSearch.Text = "&Search"
        Me.btnCCGSearch.UseVisualStyleBackColor = True
        '
        'chkCCGMissed
        '
        Me.chkCCGMissed.AutoSize = True
        Me.chkCCGMissed.BackColor = System.Drawing.Color.Red
        Me.chkCCGMissed.Checked = True
        Me.chkCCGMissed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGMissed.Location = New System.Drawing.Point(484, 119)
        Me.chkCCGMissed.Name = "chkCCGMissed"
        Me.chkCCGMissed.Size = New System.Drawing.Size(58, 17)
        Me.chkCCGMissed.TabIndex = 3
        Me.chkCCGMissed.Text = "Missed"
        Me.chkCCGMissed.UseVisualStyleBackColor = False
        '
        'Label46
        '
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label46.Location = New System.Drawing.Point(21, 325)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(400, 3)
        Me.Label46.TabIndex = 63
        '
        'chkCCGOutComming
        '
        Me.chkCCGOutComming.AutoSize = True
        Me.chkCCGOutComming.BackColor = System.Drawing.Color.SpringGreen
        Me.chkCCGOutComming.Checked = True
        Me.chkCCGOutComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGOutComming.Location = New System.Drawing.Point(484, 210)
        Me.chkCCGOutComming.Name = "chkCCGOutComming"
        Me.chkCCGOutComming.Size = New System.Drawing.Size(87, 17)
        Me.chkCCGOutComming.TabIndex = 2
        Me.chkCCGOutComming.Text = "OutComming"
        Me.chkCCGOutComming.UseVisualStyleBackColor = False
        '
        'Label45
        '
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label45.Location = New System.Drawing.Point(21, 192)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(400, 3)
        Me.Label45.TabIndex = 63
        '
        'chkCCGInComming
        '
        Me.chkCCGInComming.AutoSize = True
        Me.chkCCGInComming.BackColor = System.Drawing.Color.SkyBlue
        Me.chkCCGInComming.Checked = True
        Me.chkCCGInComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCGInComming.Location = New System.Drawing.Point(484, 141)
        Me.chkCCGInComming.Name = "chkCCGInComming"
        Me.chkCCGInComming.Size = New System.Drawing.Size(79, 17)
        Me.chkCCGInComming.TabIndex = 1
        Me.chkCCGInComming.Text = "InComming"
        Me.chkCCGInComming.UseVisualStyleBackColor = False
        '
        'Label42
        '
        Me.Label42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label42.Location = New System.Drawing.Point(21, 120)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(400, 3)
        Me.Label42.TabIndex = 63
        '
        'Label41
        '
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label41.Location = New System.Drawing.Point(21, 44)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(400, 3)
        Me.Label41.TabIndex = 63
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 348)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Name:"
        '
        'txtCCGName
        '
        Me.txtCCGName.Location = New System.Drawing.Point(118, 345)
        Me.txtCCGName.Name = "txtCCGName"
        Me.txtCCGName.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGName.TabIndex = 61
        '
        'dCCGDTo
        '
        Me.dCCGDTo.Checked = False
        Me.dCCGDTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dCCGDTo.Location = New System.Drawing.Point(312, 56)
        Me.dCCGDTo.Name = "dCCGDTo"
        Me.dCCGDTo.ShowCheckBox = True
        Me.dCCGDTo.Size = New System.Drawing.Size(110, 21)
        Me.dCCGDTo.TabIndex = 44
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(118, 60)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(35, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "From:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(283, 60)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(23, 13)
        Me.Label27.TabIndex = 42
        Me.Label27.Text = "To:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(23, 295)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(24, 13)
        Me.Label28.TabIndex = 60
        Me.Label28.Text = "Co:"
        '
        'txtCCGCo
        '
        Me.txtCCGCo.Location = New System.Drawing.Point(118, 292)
        Me.txtCCGCo.Name = "txtCCGCo"
        Me.txtCCGCo.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGCo.TabIndex = 59
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(18, 60)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(58, 13)
        Me.Label29.TabIndex = 35
        Me.Label29.Text = "StartDate:"
        '
        'dCCGDFrom
        '
        Me.dCCGDFrom.Checked = False
        Me.dCCGDFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dCCGDFrom.Location = New System.Drawing.Point(157, 56)
        Me.dCCGDFrom.Name = "dCCGDFrom"
        Me.dCCGDFrom.ShowCheckBox = True
        Me.dCCGDFrom.Size = New System.Drawing.Size(113, 21)
        Me.dCCGDFrom.TabIndex = 39
        '
        'nudCCGDurationTo
        '
        Me.nudCCGDurationTo.Location = New System.Drawing.Point(312, 127)
        Me.nudCCGDurationTo.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.nudCCGDurationTo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCGDurationTo.Name = "nudCCGDurationTo"
        Me.nudCCGDurationTo.Size = New System.Drawing.Size(56, 21)
        Me.nudCCGDurationTo.TabIndex = 49
        Me.nudCCGDurationTo.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(283, 156)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(23, 13)
        Me.Label43.TabIndex = 48
        Me.Label43.Text = "To:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(283, 129)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(23, 13)
        Me.Label30.TabIndex = 48
        Me.Label30.Text = "To:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(118, 160)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(35, 13)
        Me.Label44.TabIndex = 46
        Me.Label44.Text = "From:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(118, 133)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 13)
        Me.Label31.TabIndex = 46
        Me.Label31.Text = "From:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(21, 133)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(100, 13)
        Me.Label32.TabIndex = 45
        Me.Label32.Text = "Duration(Seconds):"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(21, 156)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(32, 13)
        Me.Label33.TabIndex = 56
        Me.Label33.Text = "Ring:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(20, 268)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(52, 13)
        Me.Label34.TabIndex = 54
        Me.Label34.Text = "Caller ID:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(21, 241)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 13)
        Me.Label35.TabIndex = 52
        Me.Label35.Text = "Call Number:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(19, 214)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(27, 13)
        Me.Label36.TabIndex = 50
        Me.Label36.Text = "Ext:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(283, 87)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(23, 13)
        Me.Label37.TabIndex = 41
        Me.Label37.Text = "To:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(118, 87)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(35, 13)
        Me.Label38.TabIndex = 37
        Me.Label38.Text = "From:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(19, 87)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(57, 13)
        Me.Label39.TabIndex = 36
        Me.Label39.Text = "StartTime:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(18, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(77, 13)
        Me.Label40.TabIndex = 33
        Me.Label40.Text = "Raw Message:"
        '
        'nudCCGDurationFrom
        '
        Me.nudCCGDurationFrom.Location = New System.Drawing.Point(157, 131)
        Me.nudCCGDurationFrom.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.nudCCGDurationFrom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCGDurationFrom.Name = "nudCCGDurationFrom"
        Me.nudCCGDurationFrom.Size = New System.Drawing.Size(56, 21)
        Me.nudCCGDurationFrom.TabIndex = 47
        Me.nudCCGDurationFrom.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nudCCGRingTo
        '
        Me.nudCCGRingTo.Location = New System.Drawing.Point(312, 154)
        Me.nudCCGRingTo.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudCCGRingTo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCGRingTo.Name = "nudCCGRingTo"
        Me.nudCCGRingTo.Size = New System.Drawing.Size(56, 21)
        Me.nudCCGRingTo.TabIndex = 57
        Me.nudCCGRingTo.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nudCCGRingfrom
        '
        Me.nudCCGRingfrom.Location = New System.Drawing.Point(157, 158)
        Me.nudCCGRingfrom.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nudCCGRingfrom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCGRingfrom.Name = "nudCCGRingfrom"
        Me.nudCCGRingfrom.Size = New System.Drawing.Size(56, 21)
        Me.nudCCGRingfrom.TabIndex = 57
        Me.nudCCGRingfrom.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'txtCCGCid
        '
        Me.txtCCGCid.Location = New System.Drawing.Point(118, 265)
        Me.txtCCGCid.Name = "txtCCGCid"
        Me.txtCCGCid.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGCid.TabIndex = 55
        '
        'txtCCGPhoneNumber
        '
        Me.txtCCGPhoneNumber.Location = New System.Drawing.Point(118, 238)
        Me.txtCCGPhoneNumber.Name = "txtCCGPhoneNumber"
        Me.txtCCGPhoneNumber.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGPhoneNumber.TabIndex = 53
        '
        'txtCCGExt
        '
        Me.txtCCGExt.Location = New System.Drawing.Point(118, 211)
        Me.txtCCGExt.Name = "txtCCGExt"
        Me.txtCCGExt.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGExt.TabIndex = 51
        '
        'dCCGTTo
        '
        Me.dCCGTTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dCCGTTo.Location = New System.Drawing.Point(312, 83)
        Me.dCCGTTo.Name = "dCCGTTo"
        Me.dCCGTTo.ShowCheckBox = True
        Me.dCCGTTo.ShowUpDown = True
        Me.dCCGTTo.Size = New System.Drawing.Size(110, 21)
        Me.dCCGTTo.TabIndex = 43
        Me.dCCGTTo.Value = New Date(2007, 12, 18, 0, 0, 0, 0)
        '
        'dCCGTFrom
        '
        Me.dCCGTFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dCCGTFrom.Location = New System.Drawing.Point(157, 83)
        Me.dCCGTFrom.Name = "dCCGTFrom"
        Me.dCCGTFrom.ShowCheckBox = True
        Me.dCCGTFrom.ShowUpDown = True
        Me.dCCGTFrom.Size = New System.Drawing.Size(113, 21)
        Me.dCCGTFrom.TabIndex = 40
        Me.dCCGTFrom.Value = New Date(2007, 12, 18, 0, 0, 0, 0)
        '
        'txtCCGRawMessages
        '
        Me.txtCCGRawMessages.Location = New System.Drawing.Point(118, 14)
        Me.txtCCGRawMessages.Name = "txtCCGRawMessages"
        Me.txtCCGRawMessages.Size = New System.Drawing.Size(263, 21)
        Me.txtCCGRawMessages.TabIndex = 34
        '
        'tbFR
        '
        Me.tbFR.Controls.Add(Me.GroupBox8)
        Me.tbFR.Controls.Add(Me.GroupBox6)
        Me.tbFR.Controls.Add(Me.GroupBox9)
        Me.tbFR.Controls.Add(Me.nudTop)
        Me.tbFR.Controls.Add(Me.chkNotDialled)
        Me.tbFR.Controls.Add(Me.GroupBox4)
        Me.tbFR.Controls.Add(Me.chkTop)
        Me.tbFR.Controls.Add(Me.GroupBox3)
        Me.tbFR.Controls.Add(Me.gbFPlay)
        Me.tbFR.Controls.Add(Me.GroupBox5)
        Me.tbFR.Controls.Add(Me.Label65)
        Me.tbFR.Controls.Add(Me.GroupBox1)
        Me.tbFR.Controls.Add(Me.gbSaveMode)
        Me.tbFR.Controls.Add(Me.gbFCidType)
        Me.tbFR.Controls.Add(Me.btnQuery)
        Me.tbFR.Controls.Add(Me.btnCartable)
        Me.tbFR.Controls.Add(Me.btnFNewSearch)
        Me.tbFR.Controls.Add(Me.btnFSearch)
        Me.tbFR.Controls.Add(Me.gbFSaveDate)
        Me.tbFR.Controls.Add(Me.GroupBox7)
        Me.tbFR.Location = New System.Drawing.Point(4, 22)
        Me.tbFR.Name = "tbFR"
        Me.tbFR.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFR.Size = New System.Drawing.Size(769, 503)
        Me.tbFR.TabIndex = 4
        Me.tbFR.Text = "جستجو در مکالمات"
        Me.tbFR.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.Panel2)
        Me.GroupBox8.Location = New System.Drawing.Point(227, -3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox8.Size = New System.Drawing.Size(364, 168)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = " اطلاعات تلفن"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(528, 35)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(74, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "شماره داخلی:"
        Me.Label24.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkFOutgoingMissed)
        Me.Panel2.Controls.Add(Me.dgv)
        Me.Panel2.Controls.Add(Me.chkFInNum)
        Me.Panel2.Controls.Add(Me.chkFAll)
        Me.Panel2.Controls.Add(Me.rbFTelContains)
        Me.Panel2.Controls.Add(Me.rbFTelStartWith)
        Me.Panel2.Controls.Add(Me.chkFOutComming)
        Me.Panel2.Controls.Add(Me.rbFTelPrecise)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.chkFInComming)
        Me.Panel2.Controls.Add(Me.chkFIncommingMissed)
        Me.Panel2.Controls.Add(Me.chkFInCC)
        Me.Panel2.Location = New System.Drawing.Point(3, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(355, 154)
        Me.Panel2.TabIndex = 10
        '
        'chkFOutgoingMissed
        '
        Me.chkFOutgoingMissed.AutoSize = True
        Me.chkFOutgoingMissed.BackColor = System.Drawing.Color.PaleGreen
        Me.chkFOutgoingMissed.Checked = True
        Me.chkFOutgoingMissed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFOutgoingMissed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFOutgoingMissed.Location = New System.Drawing.Point(140, 135)
        Me.chkFOutgoingMissed.Name = "chkFOutgoingMissed"
        Me.chkFOutgoingMissed.Size = New System.Drawing.Size(103, 17)
        Me.chkFOutgoingMissed.TabIndex = 10
        Me.chkFOutgoingMissed.Text = "خروجی بی پاسخ"
        Me.chkFOutgoingMissed.UseVisualStyleBackColor = False
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colNum})
        Me.dgv.Location = New System.Drawing.Point(36, 19)
        Me.dgv.Name = "dgv"
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(307, 91)
        Me.dgv.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.dgv, "برای اضافه کردن شماره کلیک کنید")
        '
        'colNum
        '
        Me.colNum.HeaderText = "شماره"
        Me.colNum.Name = "colNum"
        Me.colNum.Width = 300
        '
        'chkFInNum
        '
        Me.chkFInNum.AutoSize = True
        Me.chkFInNum.Checked = True
        Me.chkFInNum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFInNum.Location = New System.Drawing.Point(262, 117)
        Me.chkFInNum.Name = "chkFInNum"
        Me.chkFInNum.Size = New System.Drawing.Size(80, 17)
        Me.chkFInNum.TabIndex = 4
        Me.chkFInNum.Text = "شماره تلفن"
        Me.chkFInNum.UseVisualStyleBackColor = True
        '
        'chkFAll
        '
        Me.chkFAll.AutoSize = True
        Me.chkFAll.Checked = True
        Me.chkFAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFAll.Location = New System.Drawing.Point(115, 117)
        Me.chkFAll.Name = "chkFAll"
        Me.chkFAll.Size = New System.Drawing.Size(83, 17)
        Me.chkFAll.TabIndex = 4
        Me.chkFAll.Text = "همه تماسها"
        Me.chkFAll.UseVisualStyleBackColor = True
        '
        'rbFTelContains
        '
        Me.rbFTelContains.AutoSize = True
        Me.rbFTelContains.Location = New System.Drawing.Point(57, 3)
        Me.rbFTelContains.Name = "rbFTelContains"
        Me.rbFTelContains.Size = New System.Drawing.Size(53, 17)
        Me.rbFTelContains.TabIndex = 8
        Me.rbFTelContains.TabStop = True
        Me.rbFTelContains.Text = "شامل"
        Me.rbFTelContains.UseVisualStyleBackColor = True
        Me.rbFTelContains.Visible = False
        '
        'rbFTelStartWith
        '
        Me.rbFTelStartWith.AutoSize = True
        Me.rbFTelStartWith.Location = New System.Drawing.Point(121, 3)
        Me.rbFTelStartWith.Name = "rbFTelStartWith"
        Me.rbFTelStartWith.Size = New System.Drawing.Size(62, 17)
        Me.rbFTelStartWith.TabIndex = 8
        Me.rbFTelStartWith.TabStop = True
        Me.rbFTelStartWith.Text = "شروع با"
        Me.rbFTelStartWith.UseVisualStyleBackColor = True
        Me.rbFTelStartWith.Visible = False
        '
        'chkFOutComming
        '
        Me.chkFOutComming.AutoSize = True
        Me.chkFOutComming.BackColor = System.Drawing.Color.PaleGreen
        Me.chkFOutComming.Checked = True
        Me.chkFOutComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFOutComming.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFOutComming.Location = New System.Drawing.Point(24, 135)
        Me.chkFOutComming.Name = "chkFOutComming"
        Me.chkFOutComming.Size = New System.Drawing.Size(58, 17)
        Me.chkFOutComming.TabIndex = 7
        Me.chkFOutComming.Text = "خروجی"
        Me.chkFOutComming.UseVisualStyleBackColor = False
        '
        'rbFTelPrecise
        '
        Me.rbFTelPrecise.AutoSize = True
        Me.rbFTelPrecise.Checked = True
        Me.rbFTelPrecise.Location = New System.Drawing.Point(196, 3)
        Me.rbFTelPrecise.Name = "rbFTelPrecise"
        Me.rbFTelPrecise.Size = New System.Drawing.Size(79, 17)
        Me.rbFTelPrecise.TabIndex = 8
        Me.rbFTelPrecise.TabStop = True
        Me.rbFTelPrecise.Text = "دقیقا برابر با"
        Me.rbFTelPrecise.UseVisualStyleBackColor = True
        Me.rbFTelPrecise.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(281, 3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(65, 13)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "شماره تلفن:"
        '
        'chkFInComming
        '
        Me.chkFInComming.AutoSize = True
        Me.chkFInComming.BackColor = System.Drawing.Color.LightSkyBlue
        Me.chkFInComming.Checked = True
        Me.chkFInComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFInComming.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFInComming.Location = New System.Drawing.Point(85, 135)
        Me.chkFInComming.Name = "chkFInComming"
        Me.chkFInComming.Size = New System.Drawing.Size(52, 17)
        Me.chkFInComming.TabIndex = 6
        Me.chkFInComming.Text = "ورودی"
        Me.chkFInComming.UseVisualStyleBackColor = False
        '
        'chkFIncommingMissed
        '
        Me.chkFIncommingMissed.AutoSize = True
        Me.chkFIncommingMissed.BackColor = System.Drawing.Color.Red
        Me.chkFIncommingMissed.Checked = True
        Me.chkFIncommingMissed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFIncommingMissed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFIncommingMissed.Location = New System.Drawing.Point(245, 135)
        Me.chkFIncommingMissed.Name = "chkFIncommingMissed"
        Me.chkFIncommingMissed.Size = New System.Drawing.Size(97, 17)
        Me.chkFIncommingMissed.TabIndex = 5
        Me.chkFIncommingMissed.Text = "ورودی بی پاسخ"
        Me.chkFIncommingMissed.UseVisualStyleBackColor = False
        '
        'chkFInCC
        '
        Me.chkFInCC.AutoSize = True
        Me.chkFInCC.Checked = True
        Me.chkFInCC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFInCC.Location = New System.Drawing.Point(204, 117)
        Me.chkFInCC.Name = "chkFInCC"
        Me.chkFInCC.Size = New System.Drawing.Size(56, 17)
        Me.chkFInCC.TabIndex = 4
        Me.chkFInCC.Text = "داخلی"
        Me.chkFInCC.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.nudFDurationTo)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.nudFRingTo)
        Me.GroupBox6.Controls.Add(Me.nudFDurationFrom)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.nudFRingFrom)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Location = New System.Drawing.Point(227, 160)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox6.Size = New System.Drawing.Size(364, 53)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        '
        'nudFDurationTo
        '
        Me.nudFDurationTo.Location = New System.Drawing.Point(66, 9)
        Me.nudFDurationTo.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nudFDurationTo.Name = "nudFDurationTo"
        Me.nudFDurationTo.Size = New System.Drawing.Size(77, 21)
        Me.nudFDurationTo.TabIndex = 4
        Me.nudFDurationTo.Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(259, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(94, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "طول مکالمه: (ثانیه)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(293, 32)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(52, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "زمان زنگ:"
        '
        'nudFRingTo
        '
        Me.nudFRingTo.Location = New System.Drawing.Point(66, 30)
        Me.nudFRingTo.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nudFRingTo.Name = "nudFRingTo"
        Me.nudFRingTo.Size = New System.Drawing.Size(77, 21)
        Me.nudFRingTo.TabIndex = 9
        Me.nudFRingTo.Value = New Decimal(New Integer() {9999999, 0, 0, 0})
        '
        'nudFDurationFrom
        '
        Me.nudFDurationFrom.Location = New System.Drawing.Point(163, 9)
        Me.nudFDurationFrom.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudFDurationFrom.Name = "nudFDurationFrom"
        Me.nudFDurationFrom.Size = New System.Drawing.Size(76, 21)
        Me.nudFDurationFrom.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(244, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(14, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "از"
        '
        'nudFRingFrom
        '
        Me.nudFRingFrom.Location = New System.Drawing.Point(163, 30)
        Me.nudFRingFrom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudFRingFrom.Name = "nudFRingFrom"
        Me.nudFRingFrom.Size = New System.Drawing.Size(76, 21)
        Me.nudFRingFrom.TabIndex = 7
        Me.nudFRingFrom.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(146, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "تا"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(244, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(14, 13)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "از"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(146, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(13, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "تا"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.txtFComment)
        Me.GroupBox9.Controls.Add(Me.rbFNoBlank)
        Me.GroupBox9.Controls.Add(Me.rbFBlank)
        Me.GroupBox9.Controls.Add(Me.rbFContain)
        Me.GroupBox9.Location = New System.Drawing.Point(227, 209)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox9.Size = New System.Drawing.Size(364, 58)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "توضیحات"
        '
        'txtFComment
        '
        Me.txtFComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFComment.Location = New System.Drawing.Point(12, 30)
        Me.txtFComment.Multiline = True
        Me.txtFComment.Name = "txtFComment"
        Me.txtFComment.Size = New System.Drawing.Size(346, 23)
        Me.txtFComment.TabIndex = 3
        '
        'rbFNoBlank
        '
        Me.rbFNoBlank.AutoSize = True
        Me.rbFNoBlank.Location = New System.Drawing.Point(168, 13)
        Me.rbFNoBlank.Name = "rbFNoBlank"
        Me.rbFNoBlank.Size = New System.Drawing.Size(93, 17)
        Me.rbFNoBlank.TabIndex = 1
        Me.rbFNoBlank.Text = "دارای توضحیات"
        Me.rbFNoBlank.UseVisualStyleBackColor = True
        '
        'rbFBlank
        '
        Me.rbFBlank.AutoSize = True
        Me.rbFBlank.Location = New System.Drawing.Point(268, 13)
        Me.rbFBlank.Name = "rbFBlank"
        Me.rbFBlank.Size = New System.Drawing.Size(87, 17)
        Me.rbFBlank.TabIndex = 0
        Me.rbFBlank.Text = "فاقد توضیحات"
        Me.rbFBlank.UseVisualStyleBackColor = True
        '
        'rbFContain
        '
        Me.rbFContain.AutoSize = True
        Me.rbFContain.Checked = True
        Me.rbFContain.Location = New System.Drawing.Point(83, 13)
        Me.rbFContain.Name = "rbFContain"
        Me.rbFContain.Size = New System.Drawing.Size(82, 17)
        Me.rbFContain.TabIndex = 2
        Me.rbFContain.TabStop = True
        Me.rbFContain.Text = "فقط  شامل:"
        Me.rbFContain.UseVisualStyleBackColor = True
        '
        'nudTop
        '
        Me.nudTop.Location = New System.Drawing.Point(80, 466)
        Me.nudTop.Maximum = New Decimal(New Integer() {1661992959, 1808227885, 5, 0})
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(78, 21)
        Me.nudTop.TabIndex = 14
        '
        'chkNotDialled
        '
        Me.chkNotDialled.AutoSize = True
        Me.chkNotDialled.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkNotDialled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNotDialled.Location = New System.Drawing.Point(535, 441)
        Me.chkNotDialled.Name = "chkNotDialled"
        Me.chkNotDialled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkNotDialled.Size = New System.Drawing.Size(222, 17)
        Me.chkNotDialled.TabIndex = 4
        Me.chkNotDialled.Text = "مکالماتی که به ازای آنها خروجی وجود ندارد"
        Me.chkNotDialled.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lvFCartables)
        Me.GroupBox4.Controls.Add(Me.chkFLocks)
        Me.GroupBox4.Controls.Add(Me.chkFNoCartable)
        Me.GroupBox4.Controls.Add(Me.chkFOnlyCartable)
        Me.GroupBox4.Controls.Add(Me.chkFAllCartables)
        Me.GroupBox4.Location = New System.Drawing.Point(461, 334)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox4.Size = New System.Drawing.Size(301, 105)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "کارتابلها"
        '
        'lvFCartables
        '
        Me.lvFCartables.CheckBoxes = True
        Me.lvFCartables.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvFCartables.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFCartables.HideSelection = False
        Me.lvFCartables.Location = New System.Drawing.Point(6, 31)
        Me.lvFCartables.Name = "lvFCartables"
        Me.lvFCartables.Size = New System.Drawing.Size(282, 54)
        Me.lvFCartables.TabIndex = 3
        Me.lvFCartables.UseCompatibleStateImageBehavior = False
        Me.lvFCartables.View = System.Windows.Forms.View.List
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 150
        '
        'chkFLocks
        '
        Me.chkFLocks.AutoSize = True
        Me.chkFLocks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkFLocks.ForeColor = System.Drawing.Color.DarkRed
        Me.chkFLocks.Location = New System.Drawing.Point(174, 84)
        Me.chkFLocks.Name = "chkFLocks"
        Me.chkFLocks.Size = New System.Drawing.Size(114, 17)
        Me.chkFLocks.TabIndex = 4
        Me.chkFLocks.Text = "فقط قفل شده ها"
        Me.chkFLocks.UseVisualStyleBackColor = True
        '
        'chkFNoCartable
        '
        Me.chkFNoCartable.AutoSize = True
        Me.chkFNoCartable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkFNoCartable.ForeColor = System.Drawing.Color.DarkRed
        Me.chkFNoCartable.Location = New System.Drawing.Point(89, 15)
        Me.chkFNoCartable.Name = "chkFNoCartable"
        Me.chkFNoCartable.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkFNoCartable.Size = New System.Drawing.Size(102, 17)
        Me.chkFNoCartable.TabIndex = 1
        Me.chkFNoCartable.Text = "خارج از کارتابل"
        Me.chkFNoCartable.UseVisualStyleBackColor = True
        '
        'chkFOnlyCartable
        '
        Me.chkFOnlyCartable.AutoSize = True
        Me.chkFOnlyCartable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkFOnlyCartable.ForeColor = System.Drawing.Color.DarkRed
        Me.chkFOnlyCartable.Location = New System.Drawing.Point(197, 15)
        Me.chkFOnlyCartable.Name = "chkFOnlyCartable"
        Me.chkFOnlyCartable.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkFOnlyCartable.Size = New System.Drawing.Size(91, 17)
        Me.chkFOnlyCartable.TabIndex = 0
        Me.chkFOnlyCartable.Text = "فقط کارتابلها"
        Me.chkFOnlyCartable.UseVisualStyleBackColor = True
        '
        'chkFAllCartables
        '
        Me.chkFAllCartables.AutoSize = True
        Me.chkFAllCartables.Enabled = False
        Me.chkFAllCartables.Location = New System.Drawing.Point(11, 15)
        Me.chkFAllCartables.Name = "chkFAllCartables"
        Me.chkFAllCartables.Size = New System.Drawing.Size(50, 17)
        Me.chkFAllCartables.TabIndex = 2
        Me.chkFAllCartables.Text = "همه "
        Me.chkFAllCartables.UseVisualStyleBackColor = True
        '
        'chkTop
        '
        Me.chkTop.AutoSize = True
        Me.chkTop.Enabled = False
        Me.chkTop.Location = New System.Drawing.Point(3, 468)
        Me.chkTop.Name = "chkTop"
        Me.chkTop.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkTop.Size = New System.Drawing.Size(71, 17)
        Me.chkTop.TabIndex = 2
        Me.chkTop.Text = "همه نتایج"
        Me.chkTop.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbFC)
        Me.GroupBox3.Controls.Add(Me.btnFRefresh)
        Me.GroupBox3.Controls.Add(Me.picFPchName)
        Me.GroupBox3.Controls.Add(Me.rbFP)
        Me.GroupBox3.Controls.Add(Me.rbFCP)
        Me.GroupBox3.Controls.Add(Me.picFchPFName)
        Me.GroupBox3.Controls.Add(Me.PicFQ)
        Me.GroupBox3.Controls.Add(Me.PicFCreator)
        Me.GroupBox3.Controls.Add(Me.picFCchName)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label78)
        Me.GroupBox3.Controls.Add(Me.Label77)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.cmbFQ)
        Me.GroupBox3.Controls.Add(Me.cmbFCreator)
        Me.GroupBox3.Controls.Add(Me.cmbFCchName)
        Me.GroupBox3.Controls.Add(Me.cmbFchPFName)
        Me.GroupBox3.Controls.Add(Me.cmbFPchName)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 226)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox3.Size = New System.Drawing.Size(219, 184)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "شرکتها و افراد"
        '
        'rbFC
        '
        Me.rbFC.AutoSize = True
        Me.rbFC.Location = New System.Drawing.Point(101, 17)
        Me.rbFC.Margin = New System.Windows.Forms.Padding(2)
        Me.rbFC.Name = "rbFC"
        Me.rbFC.Size = New System.Drawing.Size(56, 17)
        Me.rbFC.TabIndex = 1
        Me.rbFC.Text = "شرکت"
        Me.rbFC.UseVisualStyleBackColor = True
        '
        'btnFRefresh
        '
        Me.btnFRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFRefresh.Location = New System.Drawing.Point(144, 35)
        Me.btnFRefresh.Name = "btnFRefresh"
        Me.btnFRefresh.Size = New System.Drawing.Size(66, 22)
        Me.btnFRefresh.TabIndex = 1
        Me.btnFRefresh.Text = "بازیابی"
        Me.btnFRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFRefresh.UseVisualStyleBackColor = True
        '
        'picFPchName
        '
        Me.picFPchName.Location = New System.Drawing.Point(5, 85)
        Me.picFPchName.Name = "picFPchName"
        Me.picFPchName.Size = New System.Drawing.Size(29, 24)
        Me.picFPchName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFPchName.TabIndex = 22
        Me.picFPchName.TabStop = False
        Me.picFPchName.Visible = False
        '
        'rbFP
        '
        Me.rbFP.AutoSize = True
        Me.rbFP.Location = New System.Drawing.Point(46, 17)
        Me.rbFP.Margin = New System.Windows.Forms.Padding(2)
        Me.rbFP.Name = "rbFP"
        Me.rbFP.Size = New System.Drawing.Size(56, 17)
        Me.rbFP.TabIndex = 2
        Me.rbFP.Text = "شخص"
        Me.rbFP.UseVisualStyleBackColor = True
        '
        'rbFCP
        '
        Me.rbFCP.AutoSize = True
        Me.rbFCP.Checked = True
        Me.rbFCP.Location = New System.Drawing.Point(156, 17)
        Me.rbFCP.Margin = New System.Windows.Forms.Padding(2)
        Me.rbFCP.Name = "rbFCP"
        Me.rbFCP.Size = New System.Drawing.Size(51, 17)
        Me.rbFCP.TabIndex = 0
        Me.rbFCP.TabStop = True
        Me.rbFCP.Text = "هر دو"
        Me.rbFCP.UseVisualStyleBackColor = True
        '
        'picFchPFName
        '
        Me.picFchPFName.Location = New System.Drawing.Point(5, 61)
        Me.picFchPFName.Name = "picFchPFName"
        Me.picFchPFName.Size = New System.Drawing.Size(29, 24)
        Me.picFchPFName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFchPFName.TabIndex = 21
        Me.picFchPFName.TabStop = False
        Me.picFchPFName.Visible = False
        '
        'PicFQ
        '
        Me.PicFQ.Location = New System.Drawing.Point(5, 157)
        Me.PicFQ.Name = "PicFQ"
        Me.PicFQ.Size = New System.Drawing.Size(29, 24)
        Me.PicFQ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicFQ.TabIndex = 23
        Me.PicFQ.TabStop = False
        Me.PicFQ.Visible = False
        '
        'PicFCreator
        '
        Me.PicFCreator.Location = New System.Drawing.Point(5, 133)
        Me.PicFCreator.Name = "PicFCreator"
        Me.PicFCreator.Size = New System.Drawing.Size(29, 24)
        Me.PicFCreator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicFCreator.TabIndex = 23
        Me.PicFCreator.TabStop = False
        Me.PicFCreator.Visible = False
        '
        'picFCchName
        '
        Me.picFCchName.Location = New System.Drawing.Point(5, 109)
        Me.picFCchName.Name = "picFCchName"
        Me.picFCchName.Size = New System.Drawing.Size(29, 24)
        Me.picFCchName.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFCchName.TabIndex = 23
        Me.picFCchName.TabStop = False
        Me.picFCchName.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(144, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "نام خانوادگی:"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(130, 161)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(83, 13)
        Me.Label78.TabIndex = 6
        Me.Label78.Text = "مالکیت مشتری:"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(154, 136)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(59, 13)
        Me.Label77.TabIndex = 6
        Me.Label77.Text = "ایجاد کننده:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(155, 111)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "نام شرکت:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(189, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "نام:"
        '
        'cmbFQ
        '
        Me.cmbFQ.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFQ.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFQ.DisplayMember = "NickName"
        Me.cmbFQ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFQ.FormattingEnabled = True
        Me.cmbFQ.Location = New System.Drawing.Point(6, 157)
        Me.cmbFQ.Name = "cmbFQ"
        Me.cmbFQ.Size = New System.Drawing.Size(123, 21)
        Me.cmbFQ.TabIndex = 7
        Me.cmbFQ.ValueMember = "Id"
        '
        'cmbFCreator
        '
        Me.cmbFCreator.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFCreator.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFCreator.DisplayMember = "NickName"
        Me.cmbFCreator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFCreator.FormattingEnabled = True
        Me.cmbFCreator.Location = New System.Drawing.Point(6, 133)
        Me.cmbFCreator.Name = "cmbFCreator"
        Me.cmbFCreator.Size = New System.Drawing.Size(123, 21)
        Me.cmbFCreator.TabIndex = 7
        Me.cmbFCreator.ValueMember = "Id"
        '
        'cmbFCchName
        '
        Me.cmbFCchName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFCchName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFCchName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFCchName.FormattingEnabled = True
        Me.cmbFCchName.Location = New System.Drawing.Point(6, 109)
        Me.cmbFCchName.Name = "cmbFCchName"
        Me.cmbFCchName.Size = New System.Drawing.Size(123, 21)
        Me.cmbFCchName.TabIndex = 7
        '
        'cmbFchPFName
        '
        Me.cmbFchPFName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFchPFName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFchPFName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFchPFName.FormattingEnabled = True
        Me.cmbFchPFName.Location = New System.Drawing.Point(6, 61)
        Me.cmbFchPFName.Name = "cmbFchPFName"
        Me.cmbFchPFName.Size = New System.Drawing.Size(123, 21)
        Me.cmbFchPFName.TabIndex = 3
        '
        'cmbFPchName
        '
        Me.cmbFPchName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFPchName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFPchName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFPchName.FormattingEnabled = True
        Me.cmbFPchName.Location = New System.Drawing.Point(6, 85)
        Me.cmbFPchName.Name = "cmbFPchName"
        Me.cmbFPchName.Size = New System.Drawing.Size(123, 21)
        Me.cmbFPchName.TabIndex = 5
        '
        'gbFPlay
        '
        Me.gbFPlay.Controls.Add(Me.chkFMarked)
        Me.gbFPlay.Controls.Add(Me.chkFLogicallyDeleted)
        Me.gbFPlay.Controls.Add(Me.chkFAllUsers)
        Me.gbFPlay.Controls.Add(Me.lvFUsers)
        Me.gbFPlay.Controls.Add(Me.cmbFSys)
        Me.gbFPlay.Controls.Add(Me.lblFUser)
        Me.gbFPlay.Controls.Add(Me.lblFSys)
        Me.gbFPlay.Controls.Add(Me.rbFNotPlayed)
        Me.gbFPlay.Controls.Add(Me.rbFPlayed)
        Me.gbFPlay.Controls.Add(Me.rbFBothPlayed)
        Me.gbFPlay.Location = New System.Drawing.Point(227, 265)
        Me.gbFPlay.Name = "gbFPlay"
        Me.gbFPlay.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.gbFPlay.Size = New System.Drawing.Size(228, 193)
        Me.gbFPlay.TabIndex = 13
        Me.gbFPlay.TabStop = False
        Me.gbFPlay.Text = "استفاده"
        '
        'chkFMarked
        '
        Me.chkFMarked.AutoSize = True
        Me.chkFMarked.Location = New System.Drawing.Point(4, 173)
        Me.chkFMarked.Name = "chkFMarked"
        Me.chkFMarked.Size = New System.Drawing.Size(99, 17)
        Me.chkFMarked.TabIndex = 14
        Me.chkFMarked.Text = "علامت زده شده"
        Me.chkFMarked.UseVisualStyleBackColor = True
        '
        'chkFLogicallyDeleted
        '
        Me.chkFLogicallyDeleted.AutoSize = True
        Me.chkFLogicallyDeleted.Location = New System.Drawing.Point(112, 173)
        Me.chkFLogicallyDeleted.Name = "chkFLogicallyDeleted"
        Me.chkFLogicallyDeleted.Size = New System.Drawing.Size(105, 17)
        Me.chkFLogicallyDeleted.TabIndex = 14
        Me.chkFLogicallyDeleted.Text = "کنار گذاشته شده"
        Me.chkFLogicallyDeleted.UseVisualStyleBackColor = True
        '
        'chkFAllUsers
        '
        Me.chkFAllUsers.AutoSize = True
        Me.chkFAllUsers.Location = New System.Drawing.Point(11, 70)
        Me.chkFAllUsers.Name = "chkFAllUsers"
        Me.chkFAllUsers.Size = New System.Drawing.Size(80, 17)
        Me.chkFAllUsers.TabIndex = 24
        Me.chkFAllUsers.Text = "همه کاربران"
        Me.chkFAllUsers.UseVisualStyleBackColor = True
        '
        'lvFUsers
        '
        Me.lvFUsers.CheckBoxes = True
        Me.lvFUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvFUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFUsers.HideSelection = False
        Me.lvFUsers.Location = New System.Drawing.Point(9, 87)
        Me.lvFUsers.Name = "lvFUsers"
        Me.lvFUsers.Size = New System.Drawing.Size(205, 84)
        Me.lvFUsers.SmallImageList = Me.ImageList2
        Me.lvFUsers.TabIndex = 9
        Me.lvFUsers.UseCompatibleStateImageBehavior = False
        Me.lvFUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 200
        '
        'cmbFSys
        '
        Me.cmbFSys.FormattingEnabled = True
        Me.cmbFSys.Location = New System.Drawing.Point(8, 49)
        Me.cmbFSys.Name = "cmbFSys"
        Me.cmbFSys.Size = New System.Drawing.Size(206, 21)
        Me.cmbFSys.TabIndex = 8
        '
        'lblFUser
        '
        Me.lblFUser.AutoSize = True
        Me.lblFUser.Location = New System.Drawing.Point(107, 72)
        Me.lblFUser.Name = "lblFUser"
        Me.lblFUser.Size = New System.Drawing.Size(108, 13)
        Me.lblFUser.TabIndex = 6
        Me.lblFUser.Text = "کاربران استفاده کننده:"
        '
        'lblFSys
        '
        Me.lblFSys.AutoSize = True
        Me.lblFSys.Location = New System.Drawing.Point(101, 31)
        Me.lblFSys.Name = "lblFSys"
        Me.lblFSys.Size = New System.Drawing.Size(113, 13)
        Me.lblFSys.TabIndex = 7
        Me.lblFSys.Text = "کامپیوتر استفاده کننده:"
        '
        'rbFNotPlayed
        '
        Me.rbFNotPlayed.AutoSize = True
        Me.rbFNotPlayed.Location = New System.Drawing.Point(78, 14)
        Me.rbFNotPlayed.Name = "rbFNotPlayed"
        Me.rbFNotPlayed.Size = New System.Drawing.Size(81, 17)
        Me.rbFNotPlayed.TabIndex = 1
        Me.rbFNotPlayed.Text = " پخش نشده"
        Me.rbFNotPlayed.UseVisualStyleBackColor = True
        '
        'rbFPlayed
        '
        Me.rbFPlayed.AutoSize = True
        Me.rbFPlayed.Location = New System.Drawing.Point(4, 15)
        Me.rbFPlayed.Name = "rbFPlayed"
        Me.rbFPlayed.Size = New System.Drawing.Size(74, 17)
        Me.rbFPlayed.TabIndex = 0
        Me.rbFPlayed.Text = "پخش شده"
        Me.rbFPlayed.UseVisualStyleBackColor = True
        '
        'rbFBothPlayed
        '
        Me.rbFBothPlayed.AutoSize = True
        Me.rbFBothPlayed.Checked = True
        Me.rbFBothPlayed.Location = New System.Drawing.Point(159, 13)
        Me.rbFBothPlayed.Name = "rbFBothPlayed"
        Me.rbFBothPlayed.Size = New System.Drawing.Size(51, 17)
        Me.rbFBothPlayed.TabIndex = 2
        Me.rbFBothPlayed.TabStop = True
        Me.rbFBothPlayed.Text = "هر دو"
        Me.rbFBothPlayed.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.pnlFT)
        Me.GroupBox5.Controls.Add(Me.chkAllTime)
        Me.GroupBox5.Location = New System.Drawing.Point(597, 160)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox5.Size = New System.Drawing.Size(166, 106)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "زمان شروع ضبط"
        '
        'pnlFT
        '
        Me.pnlFT.Controls.Add(Me.dFTFrom)
        Me.pnlFT.Controls.Add(Me.Label16)
        Me.pnlFT.Controls.Add(Me.dFTTo)
        Me.pnlFT.Controls.Add(Me.Label15)
        Me.pnlFT.Enabled = False
        Me.pnlFT.Location = New System.Drawing.Point(11, 37)
        Me.pnlFT.Name = "pnlFT"
        Me.pnlFT.Size = New System.Drawing.Size(145, 50)
        Me.pnlFT.TabIndex = 0
        '
        'dFTFrom
        '
        Me.dFTFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dFTFrom.Location = New System.Drawing.Point(3, 3)
        Me.dFTFrom.Name = "dFTFrom"
        Me.dFTFrom.RightToLeftLayout = True
        Me.dFTFrom.ShowUpDown = True
        Me.dFTFrom.Size = New System.Drawing.Size(122, 21)
        Me.dFTFrom.TabIndex = 1
        Me.dFTFrom.Value = New Date(2008, 2, 26, 0, 0, 0, 0)
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(131, 30)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "تا"
        '
        'dFTTo
        '
        Me.dFTTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dFTTo.Location = New System.Drawing.Point(3, 26)
        Me.dFTTo.Name = "dFTTo"
        Me.dFTTo.RightToLeftLayout = True
        Me.dFTTo.ShowUpDown = True
        Me.dFTTo.Size = New System.Drawing.Size(122, 21)
        Me.dFTTo.TabIndex = 3
        Me.dFTTo.Value = New Date(2008, 2, 26, 23, 59, 0, 0)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(130, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "از"
        '
        'chkAllTime
        '
        Me.chkAllTime.AutoSize = True
        Me.chkAllTime.BackColor = System.Drawing.Color.Transparent
        Me.chkAllTime.Checked = True
        Me.chkAllTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllTime.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAllTime.Location = New System.Drawing.Point(8, 12)
        Me.chkAllTime.Name = "chkAllTime"
        Me.chkAllTime.Size = New System.Drawing.Size(69, 16)
        Me.chkAllTime.TabIndex = 1
        Me.chkAllTime.Text = "تمام زمانها"
        Me.chkAllTime.UseVisualStyleBackColor = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(159, 470)
        Me.Label65.Name = "Label65"
        Me.Label65.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label65.Size = New System.Drawing.Size(64, 13)
        Me.Label65.TabIndex = 7
        Me.Label65.Text = "سقف تعداد:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkFOnlyFax)
        Me.GroupBox1.Controls.Add(Me.pnlFFax)
        Me.GroupBox1.Location = New System.Drawing.Point(460, 265)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(302, 70)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'chkFOnlyFax
        '
        Me.chkFOnlyFax.AutoSize = True
        Me.chkFOnlyFax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkFOnlyFax.ForeColor = System.Drawing.Color.DarkRed
        Me.chkFOnlyFax.Location = New System.Drawing.Point(187, 2)
        Me.chkFOnlyFax.Name = "chkFOnlyFax"
        Me.chkFOnlyFax.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkFOnlyFax.Size = New System.Drawing.Size(95, 17)
        Me.chkFOnlyFax.TabIndex = 0
        Me.chkFOnlyFax.Text = "فقط فکس ها"
        Me.chkFOnlyFax.UseVisualStyleBackColor = True
        '
        'pnlFFax
        '
        Me.pnlFFax.Controls.Add(Me.nudFPageTo)
        Me.pnlFFax.Controls.Add(Me.nudFPageFrom)
        Me.pnlFFax.Controls.Add(Me.Label56)
        Me.pnlFFax.Controls.Add(Me.lblcFToOage)
        Me.pnlFFax.Controls.Add(Me.Label2)
        Me.pnlFFax.Controls.Add(Me.Label3)
        Me.pnlFFax.Controls.Add(Me.cmbFProtocol)
        Me.pnlFFax.Enabled = False
        Me.pnlFFax.Location = New System.Drawing.Point(8, 7)
        Me.pnlFFax.Name = "pnlFFax"
        Me.pnlFFax.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlFFax.Size = New System.Drawing.Size(288, 60)
        Me.pnlFFax.TabIndex = 1
        '
        'nudFPageTo
        '
        Me.nudFPageTo.Location = New System.Drawing.Point(5, 9)
        Me.nudFPageTo.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudFPageTo.Name = "nudFPageTo"
        Me.nudFPageTo.Size = New System.Drawing.Size(45, 21)
        Me.nudFPageTo.TabIndex = 4
        Me.nudFPageTo.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'nudFPageFrom
        '
        Me.nudFPageFrom.Location = New System.Drawing.Point(94, 9)
        Me.nudFPageFrom.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudFPageFrom.Name = "nudFPageFrom"
        Me.nudFPageFrom.Size = New System.Drawing.Size(48, 21)
        Me.nudFPageFrom.TabIndex = 2
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(153, 14)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(18, 13)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "از:"
        '
        'lblcFToOage
        '
        Me.lblcFToOage.AutoSize = True
        Me.lblcFToOage.Location = New System.Drawing.Point(54, 13)
        Me.lblcFToOage.Name = "lblcFToOage"
        Me.lblcFToOage.Size = New System.Drawing.Size(17, 13)
        Me.lblcFToOage.TabIndex = 3
        Me.lblcFToOage.Text = "تا:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "پروتکل:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "تعداد صفحات :"
        '
        'cmbFProtocol
        '
        Me.cmbFProtocol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFProtocol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFProtocol.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbFProtocol.FormattingEnabled = True
        Me.cmbFProtocol.Items.AddRange(New Object() {"All", "V.27ter @12000", "V.17 @14400", "V.17 @7200", "V.17 @9600", "V.27 @2400", "V.27 @4800", "V.29 @7200", "V.29 @9600", "V.33 @12000", "V.33 @14400"})
        Me.cmbFProtocol.Location = New System.Drawing.Point(5, 36)
        Me.cmbFProtocol.Name = "cmbFProtocol"
        Me.cmbFProtocol.Size = New System.Drawing.Size(137, 21)
        Me.cmbFProtocol.TabIndex = 6
        '
        'gbSaveMode
        '
        Me.gbSaveMode.Controls.Add(Me.cmbFEndSaveMode)
        Me.gbSaveMode.Controls.Add(Me.cmbFStartSaveMode)
        Me.gbSaveMode.Controls.Add(Me.lblcdStartsaveMode)
        Me.gbSaveMode.Controls.Add(Me.lblcdEndSaveMode)
        Me.gbSaveMode.Location = New System.Drawing.Point(227, 455)
        Me.gbSaveMode.Name = "gbSaveMode"
        Me.gbSaveMode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.gbSaveMode.Size = New System.Drawing.Size(293, 34)
        Me.gbSaveMode.TabIndex = 7
        Me.gbSaveMode.TabStop = False
        Me.gbSaveMode.Text = "نوع ضبط"
        '
        'cmbFEndSaveMode
        '
        Me.cmbFEndSaveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFEndSaveMode.FormattingEnabled = True
        Me.cmbFEndSaveMode.Items.AddRange(New Object() {"ManualSave", "Scheduling", "Signalling", "VOX", "Ring", "CID", "UNKNOWN", "All"})
        Me.cmbFEndSaveMode.Location = New System.Drawing.Point(9, 10)
        Me.cmbFEndSaveMode.Name = "cmbFEndSaveMode"
        Me.cmbFEndSaveMode.Size = New System.Drawing.Size(79, 21)
        Me.cmbFEndSaveMode.TabIndex = 3
        '
        'cmbFStartSaveMode
        '
        Me.cmbFStartSaveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFStartSaveMode.FormattingEnabled = True
        Me.cmbFStartSaveMode.Items.AddRange(New Object() {"ManualSave", "Scheduling", "Signalling", "VOX", "Ring", "CID", "UNKNOWN", "All"})
        Me.cmbFStartSaveMode.Location = New System.Drawing.Point(156, 11)
        Me.cmbFStartSaveMode.Name = "cmbFStartSaveMode"
        Me.cmbFStartSaveMode.Size = New System.Drawing.Size(72, 21)
        Me.cmbFStartSaveMode.TabIndex = 1
        '
        'lblcdStartsaveMode
        '
        Me.lblcdStartsaveMode.AutoSize = True
        Me.lblcdStartsaveMode.Location = New System.Drawing.Point(234, 15)
        Me.lblcdStartsaveMode.Name = "lblcdStartsaveMode"
        Me.lblcdStartsaveMode.Size = New System.Drawing.Size(55, 13)
        Me.lblcdStartsaveMode.TabIndex = 0
        Me.lblcdStartsaveMode.Text = "آغاز:"
        '
        'lblcdEndSaveMode
        '
        Me.lblcdEndSaveMode.AutoSize = True
        Me.lblcdEndSaveMode.Location = New System.Drawing.Point(92, 13)
        Me.lblcdEndSaveMode.Name = "lblcdEndSaveMode"
        Me.lblcdEndSaveMode.Size = New System.Drawing.Size(54, 13)
        Me.lblcdEndSaveMode.TabIndex = 2
        Me.lblcdEndSaveMode.Text = "پایان ضبط:"
        '
        'gbFCidType
        '
        Me.gbFCidType.Controls.Add(Me.rbFBothCid)
        Me.gbFCidType.Controls.Add(Me.rbFDTMF)
        Me.gbFCidType.Controls.Add(Me.rbFFSK)
        Me.gbFCidType.Location = New System.Drawing.Point(3, 409)
        Me.gbFCidType.Name = "gbFCidType"
        Me.gbFCidType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.gbFCidType.Size = New System.Drawing.Size(218, 40)
        Me.gbFCidType.TabIndex = 8
        Me.gbFCidType.TabStop = False
        Me.gbFCidType.Text = "نوع CID"
        '
        'rbFBothCid
        '
        Me.rbFBothCid.AutoSize = True
        Me.rbFBothCid.Checked = True
        Me.rbFBothCid.Location = New System.Drawing.Point(113, 17)
        Me.rbFBothCid.Name = "rbFBothCid"
        Me.rbFBothCid.Size = New System.Drawing.Size(51, 17)
        Me.rbFBothCid.TabIndex = 0
        Me.rbFBothCid.TabStop = True
        Me.rbFBothCid.Text = "هر دو"
        Me.rbFBothCid.UseVisualStyleBackColor = True
        '
        'rbFDTMF
        '
        Me.rbFDTMF.AutoSize = True
        Me.rbFDTMF.Location = New System.Drawing.Point(11, 17)
        Me.rbFDTMF.Name = "rbFDTMF"
        Me.rbFDTMF.Size = New System.Drawing.Size(52, 17)
        Me.rbFDTMF.TabIndex = 2
        Me.rbFDTMF.Text = "DTMF"
        Me.rbFDTMF.UseVisualStyleBackColor = True
        '
        'rbFFSK
        '
        Me.rbFFSK.AutoSize = True
        Me.rbFFSK.Location = New System.Drawing.Point(64, 17)
        Me.rbFFSK.Name = "rbFFSK"
        Me.rbFFSK.Size = New System.Drawing.Size(43, 17)
        Me.rbFFSK.TabIndex = 1
        Me.rbFFSK.Text = "FSK"
        Me.rbFFSK.UseVisualStyleBackColor = True
        '
        'btnQuery
        '
        Me.btnQuery.Location = New System.Drawing.Point(523, 460)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(49, 23)
        Me.btnQuery.TabIndex = 11
        Me.btnQuery.Text = "Query"
        Me.btnQuery.UseVisualStyleBackColor = True
        '
        'btnCartable
        '
        Me.btnCartable.Location = New System.Drawing.Point(575, 460)
        Me.btnCartable.Name = "btnCartable"
        Me.btnCartable.Size = New System.Drawing.Size(44, 23)
        Me.btnCartable.TabIndex = 11
        Me.btnCartable.Text = "فرمول کارتابل"
        Me.btnCartable.UseVisualStyleBackColor = True
        '
        'btnFNewSearch
        '
        Me.btnFNewSearch.Location = New System.Drawing.Point(621, 460)
        Me.btnFNewSearch.Name = "btnFNewSearch"
        Me.btnFNewSearch.Size = New System.Drawing.Size(86, 23)
        Me.btnFNewSearch.TabIndex = 11
        Me.btnFNewSearch.Text = "جستجوی جدید"
        Me.btnFNewSearch.UseVisualStyleBackColor = True
        '
        'btnFSearch
        '
        Me.btnFSearch.Location = New System.Drawing.Point(710, 460)
        Me.btnFSearch.Name = "btnFSearch"
        Me.btnFSearch.Size = New System.Drawing.Size(56, 23)
        Me.btnFSearch.TabIndex = 10
        Me.btnFSearch.Text = "جستجو"
        Me.btnFSearch.UseVisualStyleBackColor = True
        '
        'gbFSaveDate
        '
        Me.gbFSaveDate.Controls.Add(Me.chkAllDate)
        Me.gbFSaveDate.Controls.Add(Me.rbFG)
        Me.gbFSaveDate.Controls.Add(Me.pnlFG)
        Me.gbFSaveDate.Controls.Add(Me.rbFF)
        Me.gbFSaveDate.Controls.Add(Me.pnlFF)
        Me.gbFSaveDate.Location = New System.Drawing.Point(597, 3)
        Me.gbFSaveDate.Name = "gbFSaveDate"
        Me.gbFSaveDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.gbFSaveDate.Size = New System.Drawing.Size(167, 157)
        Me.gbFSaveDate.TabIndex = 1
        Me.gbFSaveDate.TabStop = False
        Me.gbFSaveDate.Text = "تاریخ ضبط"
        '
        'chkAllDate
        '
        Me.chkAllDate.AutoSize = True
        Me.chkAllDate.BackColor = System.Drawing.Color.Transparent
        Me.chkAllDate.Checked = True
        Me.chkAllDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllDate.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.chkAllDate.Location = New System.Drawing.Point(7, 7)
        Me.chkAllDate.Name = "chkAllDate"
        Me.chkAllDate.Size = New System.Drawing.Size(74, 16)
        Me.chkAllDate.TabIndex = 1
        Me.chkAllDate.Text = "تمام تاریخها"
        Me.chkAllDate.UseVisualStyleBackColor = False
        '
        'rbFG
        '
        Me.rbFG.AutoSize = True
        Me.rbFG.Enabled = False
        Me.rbFG.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.rbFG.Location = New System.Drawing.Point(93, 80)
        Me.rbFG.Name = "rbFG"
        Me.rbFG.Size = New System.Drawing.Size(53, 16)
        Me.rbFG.TabIndex = 2
        Me.rbFG.TabStop = True
        Me.rbFG.Text = "میلادی"
        Me.rbFG.UseVisualStyleBackColor = True
        '
        'pnlFG
        '
        Me.pnlFG.Controls.Add(Me.dFGDTo)
        Me.pnlFG.Controls.Add(Me.Label4)
        Me.pnlFG.Controls.Add(Me.Label9)
        Me.pnlFG.Controls.Add(Me.dFGDFrom)
        Me.pnlFG.Enabled = False
        Me.pnlFG.Location = New System.Drawing.Point(6, 90)
        Me.pnlFG.Name = "pnlFG"
        Me.pnlFG.Size = New System.Drawing.Size(158, 61)
        Me.pnlFG.TabIndex = 3
        '
        'dFGDTo
        '
        Me.dFGDTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dFGDTo.Location = New System.Drawing.Point(8, 37)
        Me.dFGDTo.Name = "dFGDTo"
        Me.dFGDTo.Size = New System.Drawing.Size(124, 21)
        Me.dFGDTo.TabIndex = 3
        Me.dFGDTo.Value = New Date(9998, 12, 31, 0, 0, 0, 0)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(138, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "از:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(139, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "تا:"
        '
        'dFGDFrom
        '
        Me.dFGDFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dFGDFrom.Location = New System.Drawing.Point(8, 10)
        Me.dFGDFrom.Name = "dFGDFrom"
        Me.dFGDFrom.Size = New System.Drawing.Size(124, 21)
        Me.dFGDFrom.TabIndex = 1
        Me.dFGDFrom.Value = New Date(1753, 1, 1, 0, 0, 0, 0)
        '
        'rbFF
        '
        Me.rbFF.AutoSize = True
        Me.rbFF.Checked = True
        Me.rbFF.Enabled = False
        Me.rbFF.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.rbFF.Location = New System.Drawing.Point(61, 17)
        Me.rbFF.Name = "rbFF"
        Me.rbFF.Size = New System.Drawing.Size(90, 16)
        Me.rbFF.TabIndex = 0
        Me.rbFF.TabStop = True
        Me.rbFF.Text = "هجری شمسی"
        Me.rbFF.UseVisualStyleBackColor = True
        '
        'pnlFF
        '
        Me.pnlFF.Controls.Add(Me.dFFDTo)
        Me.pnlFF.Controls.Add(Me.Label10)
        Me.pnlFF.Controls.Add(Me.Label11)
        Me.pnlFF.Controls.Add(Me.dFFDFrom)
        Me.pnlFF.Enabled = False
        Me.pnlFF.Location = New System.Drawing.Point(6, 29)
        Me.pnlFF.Name = "pnlFF"
        Me.pnlFF.Size = New System.Drawing.Size(158, 54)
        Me.pnlFF.TabIndex = 1
        '
        'dFFDTo
        '
        Me.dFFDTo.Location = New System.Drawing.Point(8, 29)
        Me.dFFDTo.Name = "dFFDTo"
        Me.dFFDTo.Size = New System.Drawing.Size(124, 22)
        Me.dFFDTo.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(138, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "تا:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(137, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(18, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "از:"
        '
        'dFFDFrom
        '
        Me.dFFDFrom.Location = New System.Drawing.Point(8, 3)
        Me.dFFDFrom.Name = "dFFDFrom"
        Me.dFFDFrom.Size = New System.Drawing.Size(124, 20)
        Me.dFFDFrom.TabIndex = 1
        '
        'GroupBox7
        '
        Me.GroupBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GroupBox7.Controls.Add(Me.chkAllChannels)
        Me.GroupBox7.Controls.Add(Me.pnlFCard)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(220, 219)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "       سرور && کارت && کانال"
        '
        'chkAllChannels
        '
        Me.chkAllChannels.AutoSize = True
        Me.chkAllChannels.Checked = True
        Me.chkAllChannels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllChannels.Location = New System.Drawing.Point(6, 35)
        Me.chkAllChannels.Name = "chkAllChannels"
        Me.chkAllChannels.Size = New System.Drawing.Size(161, 17)
        Me.chkAllChannels.TabIndex = 8
        Me.chkAllChannels.Text = "جستجو در همه کانالها و کارتها"
        Me.chkAllChannels.UseVisualStyleBackColor = True
        '
        'pnlFCard
        '
        Me.pnlFCard.AutoScroll = True
        Me.pnlFCard.Controls.Add(Me.tvFCard)
        Me.pnlFCard.Location = New System.Drawing.Point(5, 63)
        Me.pnlFCard.Name = "pnlFCard"
        Me.pnlFCard.Size = New System.Drawing.Size(207, 150)
        Me.pnlFCard.TabIndex = 7
        '
        'tvFCard
        '
        Me.tvFCard.CheckBoxes = True
        Me.tvFCard.ContextMenuStrip = Me.cmsF
        Me.tvFCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFCard.FullRowSelect = True
        Me.tvFCard.ImageIndex = 0
        Me.tvFCard.ImageList = Me.ImageList2
        Me.tvFCard.LabelEdit = True
        Me.tvFCard.Location = New System.Drawing.Point(0, 0)
        Me.tvFCard.Name = "tvFCard"
        Me.tvFCard.SelectedImageIndex = 0
        Me.tvFCard.Size = New System.Drawing.Size(207, 150)
        Me.tvFCard.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.tvFCard, "تنها کانالهایی که تیک خورده باشند" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " در جستجو وارد خواهند شد")
        '
        'cmsF
        '
        Me.cmsF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiRename, Me.SetInActiveToolStripMenuItem, Me.SetActiveCardToolStripMenuItem, Me.ShowInActiveCardsToolStripMenuItem})
        Me.cmsF.Name = "ContextMenuStrip1"
        Me.cmsF.Size = New System.Drawing.Size(186, 92)
        '
        'tmiRename
        '
        Me.tmiRename.Name = "tmiRename"
        Me.tmiRename.Size = New System.Drawing.Size(185, 22)
        Me.tmiRename.Text = "تغییر نام"
        '
        'SetInActiveToolStripMenuItem
        '
        Me.SetInActiveToolStripMenuItem.Image = CType(resources.GetObject("SetInActiveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SetInActiveToolStripMenuItem.Name = "SetInActiveToolStripMenuItem"
        Me.SetInActiveToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SetInActiveToolStripMenuItem.Text = " غیر فعال سازی کارت"
        '
        'SetActiveCardToolStripMenuItem
        '
        Me.SetActiveCardToolStripMenuItem.Name = "SetActiveCardToolStripMenuItem"
        Me.SetActiveCardToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SetActiveCardToolStripMenuItem.Text = "فعال سازی کارت"
        '
        'ShowInActiveCardsToolStripMenuItem
        '
        Me.ShowInActiveCardsToolStripMenuItem.Name = "ShowInActiveCardsToolStripMenuItem"
        Me.ShowInActiveCardsToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ShowInActiveCardsToolStripMenuItem.Text = "نمایش کارتهای غیر فعال"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(21, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label23.Size = New System.Drawing.Size(191, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "لطفا کانالهای مورد جستجو را انتخاب کنید"
        '
        'tbFCC
        '
        Me.tbFCC.Controls.Add(Me.btnCCCartable)
        Me.tbFCC.Controls.Add(Me.btnCCQuery)
        Me.tbFCC.Controls.Add(Me.rbCCF)
        Me.tbFCC.Controls.Add(Me.rbCCG)
        Me.tbFCC.Controls.Add(Me.dCCFFDFrom)
        Me.tbFCC.Controls.Add(Me.dCCFFDTo)
        Me.tbFCC.Controls.Add(Me.chkCCFOutComming)
        Me.tbFCC.Controls.Add(Me.chkCCFTransfered)
        Me.tbFCC.Controls.Add(Me.chkCCFAll)
        Me.tbFCC.Controls.Add(Me.chkCCFInternal)
        Me.tbFCC.Controls.Add(Me.btnCCFNewSearch)
        Me.tbFCC.Controls.Add(Me.chkCCFMissed)
        Me.tbFCC.Controls.Add(Me.chkCCFInComming)
        Me.tbFCC.Controls.Add(Me.btnCCFSearch)
        Me.tbFCC.Controls.Add(Me.Label72)
        Me.tbFCC.Controls.Add(Me.Label47)
        Me.tbFCC.Controls.Add(Me.Label48)
        Me.tbFCC.Controls.Add(Me.Label50)
        Me.tbFCC.Controls.Add(Me.Label49)
        Me.tbFCC.Controls.Add(Me.Label51)
        Me.tbFCC.Controls.Add(Me.txtCCFName)
        Me.tbFCC.Controls.Add(Me.dCCFGDTo)
        Me.tbFCC.Controls.Add(Me.Label52)
        Me.tbFCC.Controls.Add(Me.Label53)
        Me.tbFCC.Controls.Add(Me.Label54)
        Me.tbFCC.Controls.Add(Me.txtCCFCo)
        Me.tbFCC.Controls.Add(Me.Label55)
        Me.tbFCC.Controls.Add(Me.dCCFGDFrom)
        Me.tbFCC.Controls.Add(Me.nudCCFDurationTo)
        Me.tbFCC.Controls.Add(Me.Label70)
        Me.tbFCC.Controls.Add(Me.Label57)
        Me.tbFCC.Controls.Add(Me.Label69)
        Me.tbFCC.Controls.Add(Me.Label59)
        Me.tbFCC.Controls.Add(Me.Label60)
        Me.tbFCC.Controls.Add(Me.Label61)
        Me.tbFCC.Controls.Add(Me.Label62)
        Me.tbFCC.Controls.Add(Me.Label63)
        Me.tbFCC.Controls.Add(Me.Label64)
        Me.tbFCC.Controls.Add(Me.lblcdCCFGFrom)
        Me.tbFCC.Controls.Add(Me.lblcdCCFFFrom)
        Me.tbFCC.Controls.Add(Me.lblcdCCFGTo)
        Me.tbFCC.Controls.Add(Me.lblcdCCFFTo)
        Me.tbFCC.Controls.Add(Me.Label67)
        Me.tbFCC.Controls.Add(Me.Label68)
        Me.tbFCC.Controls.Add(Me.nudCCFDurationFrom)
        Me.tbFCC.Controls.Add(Me.nudCCFRingTo)
        Me.tbFCC.Controls.Add(Me.nudCCFRingFrom)
        Me.tbFCC.Controls.Add(Me.txtCCFCid)
        Me.tbFCC.Controls.Add(Me.txtCCFPhoneNumber)
        Me.tbFCC.Controls.Add(Me.txtCCFExt)
        Me.tbFCC.Controls.Add(Me.dCCFTo)
        Me.tbFCC.Controls.Add(Me.dCCFFrom)
        Me.tbFCC.Controls.Add(Me.txtCCFRawMessages)
        Me.tbFCC.Location = New System.Drawing.Point(4, 22)
        Me.tbFCC.Name = "tbFCC"
        Me.tbFCC.Size = New System.Drawing.Size(769, 503)
        Me.tbFCC.TabIndex = 3
        Me.tbFCC.Text = "جستجو در گزارش مرکز تلفن"
        Me.tbFCC.UseVisualStyleBackColor = True
        '
        'btnCCCartable
        '
        Me.btnCCCartable.Location = New System.Drawing.Point(461, 437)
        Me.btnCCCartable.Name = "btnCCCartable"
        Me.btnCCCartable.Size = New System.Drawing.Size(44, 23)
        Me.btnCCCartable.TabIndex = 109
        Me.btnCCCartable.Text = "کارتابل"
        Me.btnCCCartable.UseVisualStyleBackColor = True
        '
        'btnCCQuery
        '
        Me.btnCCQuery.Location = New System.Drawing.Point(406, 437)
        Me.btnCCQuery.Name = "btnCCQuery"
        Me.btnCCQuery.Size = New System.Drawing.Size(49, 23)
        Me.btnCCQuery.TabIndex = 108
        Me.btnCCQuery.Text = "Query"
        Me.btnCCQuery.UseVisualStyleBackColor = True
        '
        'rbCCF
        '
        Me.rbCCF.AutoSize = True
        Me.rbCCF.Checked = True
        Me.rbCCF.Location = New System.Drawing.Point(635, 132)
        Me.rbCCF.Name = "rbCCF"
        Me.rbCCF.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.rbCCF.Size = New System.Drawing.Size(70, 17)
        Me.rbCCF.TabIndex = 107
        Me.rbCCF.TabStop = True
        Me.rbCCF.Text = "شمسی:"
        Me.rbCCF.UseVisualStyleBackColor = True
        '
        'rbCCG
        '
        Me.rbCCG.AutoSize = True
        Me.rbCCG.Location = New System.Drawing.Point(643, 168)
        Me.rbCCG.Name = "rbCCG"
        Me.rbCCG.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.rbCCG.Size = New System.Drawing.Size(62, 17)
        Me.rbCCG.TabIndex = 107
        Me.rbCCG.Text = "میلادی:"
        Me.rbCCG.UseVisualStyleBackColor = True
        '
        'dCCFFDFrom
        '
        Me.dCCFFDFrom.Location = New System.Drawing.Point(481, 129)
        Me.dCCFFDFrom.Name = "dCCFFDFrom"
        Me.dCCFFDFrom.Size = New System.Drawing.Size(116, 22)
        Me.dCCFFDFrom.TabIndex = 106
        '
        'dCCFFDTo
        '
        Me.dCCFFDTo.Location = New System.Drawing.Point(335, 131)
        Me.dCCFFDTo.Name = "dCCFFDTo"
        Me.dCCFFDTo.Size = New System.Drawing.Size(117, 20)
        Me.dCCFFDTo.TabIndex = 105
        '
        'chkCCFOutComming
        '
        Me.chkCCFOutComming.AutoSize = True
        Me.chkCCFOutComming.BackColor = System.Drawing.Color.PaleGreen
        Me.chkCCFOutComming.Checked = True
        Me.chkCCFOutComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFOutComming.Location = New System.Drawing.Point(176, 243)
        Me.chkCCFOutComming.Name = "chkCCFOutComming"
        Me.chkCCFOutComming.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFOutComming.Size = New System.Drawing.Size(61, 17)
        Me.chkCCFOutComming.TabIndex = 2
        Me.chkCCFOutComming.Text = "خروجی"
        Me.chkCCFOutComming.UseVisualStyleBackColor = False
        '
        'chkCCFTransfered
        '
        Me.chkCCFTransfered.AutoSize = True
        Me.chkCCFTransfered.Checked = True
        Me.chkCCFTransfered.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFTransfered.ForeColor = System.Drawing.Color.RoyalBlue
        Me.chkCCFTransfered.Location = New System.Drawing.Point(75, 217)
        Me.chkCCFTransfered.Name = "chkCCFTransfered"
        Me.chkCCFTransfered.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFTransfered.Size = New System.Drawing.Size(162, 17)
        Me.chkCCFTransfered.TabIndex = 5
        Me.chkCCFTransfered.Text = "انتقال داده شده (Transfered)"
        Me.chkCCFTransfered.UseVisualStyleBackColor = True
        '
        'chkCCFAll
        '
        Me.chkCCFAll.AutoSize = True
        Me.chkCCFAll.Checked = True
        Me.chkCCFAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFAll.Location = New System.Drawing.Point(190, 121)
        Me.chkCCFAll.Name = "chkCCFAll"
        Me.chkCCFAll.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFAll.Size = New System.Drawing.Size(47, 17)
        Me.chkCCFAll.TabIndex = 0
        Me.chkCCFAll.Text = "همه"
        Me.chkCCFAll.UseVisualStyleBackColor = True
        '
        'chkCCFInternal
        '
        Me.chkCCFInternal.AutoSize = True
        Me.chkCCFInternal.BackColor = System.Drawing.Color.Gainsboro
        Me.chkCCFInternal.Checked = True
        Me.chkCCFInternal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFInternal.Location = New System.Drawing.Point(136, 194)
        Me.chkCCFInternal.Name = "chkCCFInternal"
        Me.chkCCFInternal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFInternal.Size = New System.Drawing.Size(101, 17)
        Me.chkCCFInternal.TabIndex = 4
        Me.chkCCFInternal.Text = "داخلی به داخلی"
        Me.chkCCFInternal.UseVisualStyleBackColor = False
        '
        'btnCCFNewSearch
        '
        Me.btnCCFNewSearch.Location = New System.Drawing.Point(511, 437)
        Me.btnCCFNewSearch.Name = "btnCCFNewSearch"
        Me.btnCCFNewSearch.Size = New System.Drawing.Size(104, 23)
        Me.btnCCFNewSearch.TabIndex = 104
        Me.btnCCFNewSearch.Text = "جستجوی جدید"
        Me.btnCCFNewSearch.UseVisualStyleBackColor = True
        '
        'chkCCFMissed
        '
        Me.chkCCFMissed.AutoSize = True
        Me.chkCCFMissed.BackColor = System.Drawing.Color.Red
        Me.chkCCFMissed.Checked = True
        Me.chkCCFMissed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFMissed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkCCFMissed.Location = New System.Drawing.Point(165, 144)
        Me.chkCCFMissed.Name = "chkCCFMissed"
        Me.chkCCFMissed.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFMissed.Size = New System.Drawing.Size(72, 18)
        Me.chkCCFMissed.TabIndex = 3
        Me.chkCCFMissed.Text = "رها شده"
        Me.chkCCFMissed.UseVisualStyleBackColor = False
        '
        'chkCCFInComming
        '
        Me.chkCCFInComming.AutoSize = True
        Me.chkCCFInComming.BackColor = System.Drawing.Color.SkyBlue
        Me.chkCCFInComming.Checked = True
        Me.chkCCFInComming.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCFInComming.Location = New System.Drawing.Point(182, 168)
        Me.chkCCFInComming.Name = "chkCCFInComming"
        Me.chkCCFInComming.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkCCFInComming.Size = New System.Drawing.Size(55, 17)
        Me.chkCCFInComming.TabIndex = 1
        Me.chkCCFInComming.Text = "ورودی"
        Me.chkCCFInComming.UseVisualStyleBackColor = False
        '
        'btnCCFSearch
        '
        Me.btnCCFSearch.Location = New System.Drawing.Point(621, 437)
        Me.btnCCFSearch.Name = "btnCCFSearch"
        Me.btnCCFSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnCCFSearch.TabIndex = 103
        Me.btnCCFSearch.Text = "جستجو"
        Me.btnCCFSearch.UseVisualStyleBackColor = True
        '
        'Label72
        '
        Me.Label72.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label72.Location = New System.Drawing.Point(271, 25)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(3, 341)
        Me.Label72.TabIndex = 99
        '
        'Label47
        '
        Me.Label47.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label47.Location = New System.Drawing.Point(296, 420)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(400, 3)
        Me.Label47.TabIndex = 99
        '
        'Label48
        '
        Me.Label48.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label48.Location = New System.Drawing.Point(296, 275)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(400, 3)
        Me.Label48.TabIndex = 101
        '
        'Label50
        '
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label50.Location = New System.Drawing.Point(296, 54)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(400, 3)
        Me.Label50.TabIndex = 102
        '
        'Label49
        '
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label49.Location = New System.Drawing.Point(296, 193)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(400, 3)
        Me.Label49.TabIndex = 102
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(604, 392)
        Me.Label51.Name = "Label51"
        Me.Label51.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label51.Size = New System.Drawing.Size(95, 13)
        Me.Label51.TabIndex = 98
        Me.Label51.Text = "نام در دفتر تلفن:"
        '
        'txtCCFName
        '
        Me.txtCCFName.Location = New System.Drawing.Point(335, 391)
        Me.txtCCFName.Name = "txtCCFName"
        Me.txtCCFName.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFName.TabIndex = 97
        '
        'dCCFGDTo
        '
        Me.dCCFGDTo.Checked = False
        Me.dCCFGDTo.Enabled = False
        Me.dCCFGDTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dCCFGDTo.Location = New System.Drawing.Point(335, 166)
        Me.dCCFGDTo.Name = "dCCFGDTo"
        Me.dCCFGDTo.Size = New System.Drawing.Size(118, 21)
        Me.dCCFGDTo.TabIndex = 77
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(602, 68)
        Me.Label52.Name = "Label52"
        Me.Label52.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label52.Size = New System.Drawing.Size(18, 13)
        Me.Label52.TabIndex = 71
        Me.Label52.Text = "از:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(458, 68)
        Me.Label53.Name = "Label53"
        Me.Label53.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label53.Size = New System.Drawing.Size(17, 13)
        Me.Label53.TabIndex = 75
        Me.Label53.Text = "تا:"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(673, 366)
        Me.Label54.Name = "Label54"
        Me.Label54.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label54.Size = New System.Drawing.Size(26, 13)
        Me.Label54.TabIndex = 96
        Me.Label54.Text = "خط:"
        '
        'txtCCFCo
        '
        Me.txtCCFCo.Location = New System.Drawing.Point(335, 365)
        Me.txtCCFCo.Name = "txtCCFCo"
        Me.txtCCFCo.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFCo.TabIndex = 95
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(664, 106)
        Me.Label55.Name = "Label55"
        Me.Label55.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label55.Size = New System.Drawing.Size(35, 13)
        Me.Label55.TabIndex = 68
        Me.Label55.Text = "تاریخ :"
        '
        'dCCFGDFrom
        '
        Me.dCCFGDFrom.Checked = False
        Me.dCCFGDFrom.Enabled = False
        Me.dCCFGDFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dCCFGDFrom.Location = New System.Drawing.Point(481, 165)
        Me.dCCFGDFrom.Name = "dCCFGDFrom"
        Me.dCCFGDFrom.Size = New System.Drawing.Size(116, 21)
        Me.dCCFGDFrom.TabIndex = 72
        '
        'nudCCFDurationTo
        '
        Me.nudCCFDurationTo.Location = New System.Drawing.Point(358, 213)
        Me.nudCCFDurationTo.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.nudCCFDurationTo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCFDurationTo.Name = "nudCCFDurationTo"
        Me.nudCCFDurationTo.Size = New System.Drawing.Size(56, 21)
        Me.nudCCFDurationTo.TabIndex = 84
        Me.nudCCFDurationTo.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(420, 242)
        Me.Label70.Name = "Label70"
        Me.Label70.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label70.Size = New System.Drawing.Size(17, 13)
        Me.Label70.TabIndex = 82
        Me.Label70.Text = "تا:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(420, 213)
        Me.Label57.Name = "Label57"
        Me.Label57.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label57.Size = New System.Drawing.Size(17, 13)
        Me.Label57.TabIndex = 82
        Me.Label57.Text = "تا:"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(564, 242)
        Me.Label69.Name = "Label69"
        Me.Label69.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label69.Size = New System.Drawing.Size(18, 13)
        Me.Label69.TabIndex = 79
        Me.Label69.Text = "از:"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(564, 215)
        Me.Label59.Name = "Label59"
        Me.Label59.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label59.Size = New System.Drawing.Size(18, 13)
        Me.Label59.TabIndex = 79
        Me.Label59.Text = "از:"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(605, 215)
        Me.Label60.Name = "Label60"
        Me.Label60.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label60.Size = New System.Drawing.Size(94, 13)
        Me.Label60.TabIndex = 78
        Me.Label60.Text = "طول مکالمه (ثانیه):"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(670, 242)
        Me.Label61.Name = "Label61"
        Me.Label61.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label61.Size = New System.Drawing.Size(29, 13)
        Me.Label61.TabIndex = 91
        Me.Label61.Text = "زنگ:"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(636, 343)
        Me.Label62.Name = "Label62"
        Me.Label62.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label62.Size = New System.Drawing.Size(63, 13)
        Me.Label62.TabIndex = 89
        Me.Label62.Text = "شماره مبدا:"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(634, 317)
        Me.Label63.Name = "Label63"
        Me.Label63.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label63.Size = New System.Drawing.Size(65, 13)
        Me.Label63.TabIndex = 87
        Me.Label63.Text = "شماره تلفن:"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(658, 290)
        Me.Label64.Name = "Label64"
        Me.Label64.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label64.Size = New System.Drawing.Size(41, 13)
        Me.Label64.TabIndex = 85
        Me.Label64.Text = "داخلی:"
        '
        'lblcdCCFGFrom
        '
        Me.lblcdCCFGFrom.AutoSize = True
        Me.lblcdCCFGFrom.Enabled = False
        Me.lblcdCCFGFrom.Location = New System.Drawing.Point(602, 170)
        Me.lblcdCCFGFrom.Name = "lblcdCCFGFrom"
        Me.lblcdCCFGFrom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcdCCFGFrom.Size = New System.Drawing.Size(18, 13)
        Me.lblcdCCFGFrom.TabIndex = 74
        Me.lblcdCCFGFrom.Text = "از:"
        '
        'lblcdCCFFFrom
        '
        Me.lblcdCCFFFrom.AutoSize = True
        Me.lblcdCCFFFrom.Enabled = False
        Me.lblcdCCFFFrom.Location = New System.Drawing.Point(600, 134)
        Me.lblcdCCFFFrom.Name = "lblcdCCFFFrom"
        Me.lblcdCCFFFrom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcdCCFFFrom.Size = New System.Drawing.Size(18, 13)
        Me.lblcdCCFFFrom.TabIndex = 74
        Me.lblcdCCFFFrom.Text = "از:"
        '
        'lblcdCCFGTo
        '
        Me.lblcdCCFGTo.AutoSize = True
        Me.lblcdCCFGTo.Enabled = False
        Me.lblcdCCFGTo.Location = New System.Drawing.Point(458, 170)
        Me.lblcdCCFGTo.Name = "lblcdCCFGTo"
        Me.lblcdCCFGTo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcdCCFGTo.Size = New System.Drawing.Size(17, 13)
        Me.lblcdCCFGTo.TabIndex = 70
        Me.lblcdCCFGTo.Text = "تا:"
        '
        'lblcdCCFFTo
        '
        Me.lblcdCCFFTo.AutoSize = True
        Me.lblcdCCFFTo.Enabled = False
        Me.lblcdCCFFTo.Location = New System.Drawing.Point(458, 134)
        Me.lblcdCCFFTo.Name = "lblcdCCFFTo"
        Me.lblcdCCFFTo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcdCCFFTo.Size = New System.Drawing.Size(17, 13)
        Me.lblcdCCFFTo.TabIndex = 70
        Me.lblcdCCFFTo.Text = "تا:"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(637, 68)
        Me.Label67.Name = "Label67"
        Me.Label67.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label67.Size = New System.Drawing.Size(62, 13)
        Me.Label67.TabIndex = 69
        Me.Label67.Text = "زمان شروع:"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(645, 25)
        Me.Label68.Name = "Label68"
        Me.Label68.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label68.Size = New System.Drawing.Size(54, 13)
        Me.Label68.TabIndex = 66
        Me.Label68.Text = "پیغام خام:"
        '
        'nudCCFDurationFrom
        '
        Me.nudCCFDurationFrom.Location = New System.Drawing.Point(502, 213)
        Me.nudCCFDurationFrom.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.nudCCFDurationFrom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCFDurationFrom.Name = "nudCCFDurationFrom"
        Me.nudCCFDurationFrom.Size = New System.Drawing.Size(56, 21)
        Me.nudCCFDurationFrom.TabIndex = 81
        Me.nudCCFDurationFrom.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nudCCFRingTo
        '
        Me.nudCCFRingTo.Location = New System.Drawing.Point(357, 240)
        Me.nudCCFRingTo.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudCCFRingTo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCFRingTo.Name = "nudCCFRingTo"
        Me.nudCCFRingTo.Size = New System.Drawing.Size(56, 21)
        Me.nudCCFRingTo.TabIndex = 92
        Me.nudCCFRingTo.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'nudCCFRingFrom
        '
        Me.nudCCFRingFrom.Location = New System.Drawing.Point(502, 240)
        Me.nudCCFRingFrom.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nudCCFRingFrom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudCCFRingFrom.Name = "nudCCFRingFrom"
        Me.nudCCFRingFrom.Size = New System.Drawing.Size(56, 21)
        Me.nudCCFRingFrom.TabIndex = 93
        Me.nudCCFRingFrom.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'txtCCFCid
        '
        Me.txtCCFCid.Location = New System.Drawing.Point(335, 340)
        Me.txtCCFCid.Name = "txtCCFCid"
        Me.txtCCFCid.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFCid.TabIndex = 90
        '
        'txtCCFPhoneNumber
        '
        Me.txtCCFPhoneNumber.Location = New System.Drawing.Point(335, 314)
        Me.txtCCFPhoneNumber.Name = "txtCCFPhoneNumber"
        Me.txtCCFPhoneNumber.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFPhoneNumber.TabIndex = 88
        '
        'txtCCFExt
        '
        Me.txtCCFExt.BackColor = System.Drawing.Color.Khaki
        Me.txtCCFExt.Location = New System.Drawing.Point(335, 287)
        Me.txtCCFExt.Name = "txtCCFExt"
        Me.txtCCFExt.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFExt.TabIndex = 86
        '
        'dCCFTo
        '
        Me.dCCFTo.CustomFormat = "hh:mm:ss"
        Me.dCCFTo.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dCCFTo.Location = New System.Drawing.Point(335, 64)
        Me.dCCFTo.Name = "dCCFTo"
        Me.dCCFTo.ShowUpDown = True
        Me.dCCFTo.Size = New System.Drawing.Size(118, 21)
        Me.dCCFTo.TabIndex = 76
        Me.dCCFTo.Value = New Date(2007, 12, 18, 23, 59, 0, 0)
        '
        'dCCFFrom
        '
        Me.dCCFFrom.CustomFormat = "hh:mm:ss"
        Me.dCCFFrom.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dCCFFrom.Location = New System.Drawing.Point(481, 64)
        Me.dCCFFrom.Name = "dCCFFrom"
        Me.dCCFFrom.ShowUpDown = True
        Me.dCCFFrom.Size = New System.Drawing.Size(115, 21)
        Me.dCCFFrom.TabIndex = 73
        Me.dCCFFrom.Value = New Date(2007, 12, 18, 0, 0, 1, 0)
        '
        'txtCCFRawMessages
        '
        Me.txtCCFRawMessages.Location = New System.Drawing.Point(335, 19)
        Me.txtCCFRawMessages.Name = "txtCCFRawMessages"
        Me.txtCCFRawMessages.Size = New System.Drawing.Size(263, 21)
        Me.txtCCFRawMessages.TabIndex = 67
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(783, 535)
        Me.Controls.Add(Me.tblpnlSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSearch"
        Me.Text = "جستجو"
        Me.tblpnlSearch.ResumeLayout(False)
        Me.pnlSearch2.ResumeLayout(False)
        Me.tbSearch.ResumeLayout(False)
        Me.tbGR.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.gbGPlay.ResumeLayout(False)
        Me.gbGPlay.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.pnlGFax.ResumeLayout(False)
        Me.pnlGFax.PerformLayout()
        CType(Me.nudGPageTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGPageFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbGCid.ResumeLayout(False)
        Me.gbGCid.PerformLayout()
        Me.gbGSaveDate.ResumeLayout(False)
        Me.gbGSaveDate.PerformLayout()
        Me.pnlGG.ResumeLayout(False)
        Me.pnlGG.PerformLayout()
        Me.pnlGF.ResumeLayout(False)
        Me.pnlGF.PerformLayout()
        Me.gbGContactInfo.ResumeLayout(False)
        Me.gbGContactInfo.PerformLayout()
        CType(Me.picGPchName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGChPFName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGCreator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGQ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGCchName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGTime.ResumeLayout(False)
        Me.pnlGT.ResumeLayout(False)
        Me.pnlGT.PerformLayout()
        Me.gbDR.ResumeLayout(False)
        Me.gbDR.PerformLayout()
        CType(Me.nudGDurationTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGRingTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGDurationFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGRingFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGCardChannel.ResumeLayout(False)
        Me.gbGCardChannel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.cmsG.ResumeLayout(False)
        Me.gbGRecords.ResumeLayout(False)
        Me.gbGRecords.PerformLayout()
        Me.gbGComment.ResumeLayout(False)
        Me.gbGComment.PerformLayout()
        Me.tbGCC.ResumeLayout(False)
        Me.tbGCC.PerformLayout()
        CType(Me.nudCCGDurationTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCGDurationFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCGRingTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCGRingfrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbFR.ResumeLayout(False)
        Me.tbFR.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.nudFDurationTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFRingTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFDurationFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFRingFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.nudTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picFPchName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFchPFName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFQ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFCreator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFCchName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFPlay.ResumeLayout(False)
        Me.gbFPlay.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.pnlFT.ResumeLayout(False)
        Me.pnlFT.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlFFax.ResumeLayout(False)
        Me.pnlFFax.PerformLayout()
        CType(Me.nudFPageTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFPageFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSaveMode.ResumeLayout(False)
        Me.gbSaveMode.PerformLayout()
        Me.gbFCidType.ResumeLayout(False)
        Me.gbFCidType.PerformLayout()
        Me.gbFSaveDate.ResumeLayout(False)
        Me.gbFSaveDate.PerformLayout()
        Me.pnlFG.ResumeLayout(False)
        Me.pnlFG.PerformLayout()
        Me.pnlFF.ResumeLayout(False)
        Me.pnlFF.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.pnlFCard.ResumeLayout(False)
        Me.cmsF.ResumeLayout(False)
        Me.tbFCC.ResumeLayout(False)
        Me.tbFCC.PerformLayout()
        CType(Me.nudCCFDurationTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCFDurationFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCFRingTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCCFRingFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
