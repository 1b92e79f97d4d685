Partial Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Node2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("RMS")
        Dim Node3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("OMS")
        Dim Node4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
        Dim Node5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Settings")
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Flip", New System.Windows.Forms.TreeNode() {Node2, Node3, Node4, Node5})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlipAppSettings))
        Me.tvitems = New System.Windows.Forms.TreeView
        Me.TabControlRMS = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.txtsquareoffrecoveypercentage = New System.Windows.Forms.TextBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.txtRTdebitSMSmail = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtMinDebitAmount = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtMVCalcEndTime = New System.Windows.Forms.TextBox
        Me.txtMVCalcStartTime = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rbRMSSqoffNo = New System.Windows.Forms.RadioButton
        Me.Label20 = New System.Windows.Forms.Label
        Me.rbRMSSqoffYes = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rdbCombinedNo = New System.Windows.Forms.RadioButton
        Me.Label19 = New System.Windows.Forms.Label
        Me.rdbCombinedYes = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtRMSEndTime = New System.Windows.Forms.TextBox
        Me.txtRMSStartTime = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TabPageBlockingandUnBlocking = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.txtusercode = New System.Windows.Forms.TextBox
        Me.lstboxusers = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnInsertclient = New System.Windows.Forms.Button
        Me.btnDeleteClient = New System.Windows.Forms.Button
        Me.gboxpermanent = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lstboxLoxPermanetnUsers = New System.Windows.Forms.ListBox
        Me.lstboxLocation = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstboxRegion = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdbUsers = New System.Windows.Forms.RadioButton
        Me.btnRemoveregionLocation = New System.Windows.Forms.Button
        Me.btnAddRegionLocation = New System.Windows.Forms.Button
        Me.rdbRegion = New System.Windows.Forms.RadioButton
        Me.rdbLocation = New System.Windows.Forms.RadioButton
        Me.txtRegionLocation = New System.Windows.Forms.TextBox
        Me.lblRegionLocationUsers = New System.Windows.Forms.Label
        Me.TabPageAutosquareoff = New System.Windows.Forms.TabPage
        Me.BtFillAutoSquareoff = New System.Windows.Forms.Button
        Me.cgdAutoSquareoff = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.tpgcommoditygroups = New System.Windows.Forms.TabPage
        Me.lblinfo = New System.Windows.Forms.Label
        Me.btnadd = New System.Windows.Forms.Button
        Me.cgdagricommgroups = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbAgrigropus = New System.Windows.Forms.ComboBox
        Me.tpgAutoSquareOffTimings = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.cgdAutoSquareofftimings = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.tpgformula = New System.Windows.Forms.TabPage
        Me.BtnSelectFormula = New System.Windows.Forms.Button
        Me.lblMTM = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.txtNPANDLDenomenator = New System.Windows.Forms.TextBox
        Me.txtMTMDenomenator = New System.Windows.Forms.TextBox
        Me.txtNPANDLNumerator = New System.Windows.Forms.TextBox
        Me.txtMTMNumerator = New System.Windows.Forms.TextBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TabControlOMS = New System.Windows.Forms.TabControl
        Me.tpgOMSGeneral = New System.Windows.Forms.TabPage
        Me.gboxnotionalMTM = New System.Windows.Forms.GroupBox
        Me.rblocalDB = New System.Windows.Forms.RadioButton
        Me.rbRMS = New System.Windows.Forms.RadioButton
        Me.chkincludeMTM = New System.Windows.Forms.CheckBox
        Me.tpg_BasketCreation = New System.Windows.Forms.TabPage
        Me.lblvarmargin = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.btn_addrow = New System.Windows.Forms.Button
        Me.btndltrow = New System.Windows.Forms.Button
        Me.chk_scripmgn = New System.Windows.Forms.CheckBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.cgdbasketsecuritylst = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.mnupopup2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolstripcheckall = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripuncheckall = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.cgdseclist = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.uncheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.btndelete = New System.Windows.Forms.Button
        Me.btn_plus = New System.Windows.Forms.Button
        Me.btngo = New System.Windows.Forms.Button
        Me.cmb_basket = New System.Windows.Forms.ComboBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtSearchAdded = New System.Windows.Forms.TextBox
        Me.btnAddedSearch = New System.Windows.Forms.Button
        Me.lblstatus = New System.Windows.Forms.Label
        Me.CmbInstType = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.CmbSeries = New System.Windows.Forms.ComboBox
        Me.txtmargin = New System.Windows.Forms.TextBox
        Me.cmbstatus = New System.Windows.Forms.ComboBox
        Me.btnapplyall = New System.Windows.Forms.Button
        Me.btnsearch = New System.Windows.Forms.Button
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.txtseccode = New System.Windows.Forms.TextBox
        Me.cmbvenue = New System.Windows.Forms.ComboBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.tab_BasketMapping = New System.Windows.Forms.TabPage
        Me.CmbBrokFactor = New System.Windows.Forms.ComboBox
        Me.btnrefresh = New System.Windows.Forms.Button
        Me.grpprocess = New System.Windows.Forms.GroupBox
        Me.chkModifyprocess = New System.Windows.Forms.CheckBox
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.chkavailableprocess = New System.Windows.Forms.CheckBox
        Me.cgdavailableprocess = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.btnProcessadd = New System.Windows.Forms.Button
        Me.btnprocessremove = New System.Windows.Forms.Button
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.chkneadedprocess = New System.Windows.Forms.CheckBox
        Me.cgdneadedprocess = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.chkSelectFlat = New System.Windows.Forms.CheckBox
        Me.chkSelectAddMargin = New System.Windows.Forms.CheckBox
        Me.chkSelectSpan = New System.Windows.Forms.CheckBox
        Me.cgdkeyvalue = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.cmb_producttype = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.cmb_clienttype = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.btndltbasket = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.chk_basketmap = New System.Windows.Forms.CheckBox
        Me.cgd_basketmapping = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.btn_basketadd = New System.Windows.Forms.Button
        Me.cmbBaskets = New System.Windows.Forms.ComboBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.TabControlGeneral = New System.Windows.Forms.TabControl
        Me.tpgCharts = New System.Windows.Forms.TabPage
        Me.txtPlottingInterval = New System.Windows.Forms.TextBox
        Me.Label70 = New System.Windows.Forms.Label
        Me.cmbenableTickchart = New System.Windows.Forms.ComboBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.tooltipinfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblFlatMarDescription = New System.Windows.Forms.Label
        Me.lblOmsRestart = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.C1FlexGridClassic1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.C1FlexGridClassic2 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Button9 = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.C1FlexGridClassic3 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel24 = New System.Windows.Forms.Panel
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Panel25 = New System.Windows.Forms.Panel
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.C1FlexGridClassic4 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Panel26 = New System.Windows.Forms.Panel
        Me.C1FlexGridClassic5 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Panel27 = New System.Windows.Forms.Panel
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Panel28 = New System.Windows.Forms.Panel
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.C1FlexGridClassic6 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Button14 = New System.Windows.Forms.Button
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.TabControlSettings = New System.Windows.Forms.TabControl
        Me.TabSetting = New System.Windows.Forms.TabPage
        Me.chkEnableTopRankingSort = New System.Windows.Forms.CheckBox
        Me.chkDPRchekFrontEnd = New System.Windows.Forms.CheckBox
        Me.chkWatchDoubleClickMbp = New System.Windows.Forms.CheckBox
        Me.chkWatchDoubleClickChart = New System.Windows.Forms.CheckBox
        Me.chkWatchDoubleClickFochain = New System.Windows.Forms.CheckBox
        Me.lblWatchDoubleClick = New System.Windows.Forms.Label
        Me.chkConvertedPosition = New System.Windows.Forms.CheckBox
        Me.lblConvertedPosition = New System.Windows.Forms.Label
        Me.chkWebChart = New System.Windows.Forms.CheckBox
        Me.chkThickChart = New System.Windows.Forms.CheckBox
        Me.chkBothChart = New System.Windows.Forms.CheckBox
        Me.chkMtmCalculationYes = New System.Windows.Forms.CheckBox
        Me.chkMtmCalculationNo = New System.Windows.Forms.CheckBox
        Me.chkPortfolioTypeNew = New System.Windows.Forms.CheckBox
        Me.chkPortfolioTypeOld = New System.Windows.Forms.CheckBox
        Me.chkGetMtmFromTrue = New System.Windows.Forms.CheckBox
        Me.chkGetMtmFromFalse = New System.Windows.Forms.CheckBox
        Me.lblEnableMtmCalculation = New System.Windows.Forms.Label
        Me.lblGetMtmFrom = New System.Windows.Forms.Label
        Me.lblPortfolioType = New System.Windows.Forms.Label
        Me.lblChartChoice = New System.Windows.Forms.Label
        Me.chkDPRchek = New System.Windows.Forms.CheckBox
        Me.chkTradinginFAOBanned = New System.Windows.Forms.CheckBox
        Me.chkConversionwithExixtingPosition = New System.Windows.Forms.CheckBox
        Me.chkEnablePieChart = New System.Windows.Forms.CheckBox
        Me.chkEnableOtp = New System.Windows.Forms.CheckBox
        Dim Label78 As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Me.TabControlRMS.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPageBlockingandUnBlocking.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.gboxpermanent.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPageAutosquareoff.SuspendLayout()
        CType(Me.cgdAutoSquareoff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgcommoditygroups.SuspendLayout()
        CType(Me.cgdagricommgroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgAutoSquareOffTimings.SuspendLayout()
        CType(Me.cgdAutoSquareofftimings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgformula.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControlOMS.SuspendLayout()
        Me.tpgOMSGeneral.SuspendLayout()
        Me.gboxnotionalMTM.SuspendLayout()
        Me.tpg_BasketCreation.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.cgdbasketsecuritylst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnupopup2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.cgdseclist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuPopup.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.tab_BasketMapping.SuspendLayout()
        Me.grpprocess.SuspendLayout()
        Me.Panel13.SuspendLayout()
        CType(Me.cgdavailableprocess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.Panel15.SuspendLayout()
        CType(Me.cgdneadedprocess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        CType(Me.cgdkeyvalue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.Panel16.SuspendLayout()
        CType(Me.cgd_basketmapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlGeneral.SuspendLayout()
        Me.tpgCharts.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel19.SuspendLayout()
        CType(Me.C1FlexGridClassic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel20.SuspendLayout()
        CType(Me.C1FlexGridClassic2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel21.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel23.SuspendLayout()
        CType(Me.C1FlexGridClassic3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel24.SuspendLayout()
        Me.Panel25.SuspendLayout()
        CType(Me.C1FlexGridClassic4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel26.SuspendLayout()
        CType(Me.C1FlexGridClassic5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel27.SuspendLayout()
        Me.Panel28.SuspendLayout()
        CType(Me.C1FlexGridClassic6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlSettings.SuspendLayout()
        Me.TabSetting.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label78
        '
        Label78.AutoSize = True
        Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label78.ForeColor = System.Drawing.Color.Black
        Label78.Location = New System.Drawing.Point(6, 64)
        Label78.Name = "lblNLV"
        Label78.Size = New System.Drawing.Size(78, 18)
        Label78.TabIndex = 1
        Label78.Text = "NLV % = "
        '
        'tvitems
        '
        Me.tvitems.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tvitems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvitems.Location = New System.Drawing.Point(0, 0)
        Me.tvitems.Name = "tvitems"
        Node2.Name = "NodeRMS"
        Node2.Text = "RMS"
        Node2.ToolTipText = "RMS"
        Node3.Name = "NodeOMS"
        Node3.Text = "OMS"
        Node3.ToolTipText = "OMS"
        Node4.Name = "NodeGeneral"
        Node4.Text = "General"
        Node4.ToolTipText = "General"
        Node5.Name = "NodeSettings"
        Node5.Text = "Settings"
        Node5.ToolTipText = "Ultimate Settings"
        TreeNode1.Name = "Flip"
        TreeNode1.Text = "Flip"
        Me.tvitems.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.tvitems.Size = New System.Drawing.Size(116, 468)
        Me.tvitems.TabIndex = 0
        '
        'TabControlRMS
        '
        Me.TabControlRMS.Controls.Add(Me.TabGeneral)
        Me.TabControlRMS.Controls.Add(Me.TabPageBlockingandUnBlocking)
        Me.TabControlRMS.Controls.Add(Me.TabPageAutosquareoff)
        Me.TabControlRMS.Controls.Add(Me.tpgcommoditygroups)
        Me.TabControlRMS.Controls.Add(Me.tpgAutoSquareOffTimings)
        Me.TabControlRMS.Controls.Add(Me.tpgformula)
        Me.TabControlRMS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlRMS.Location = New System.Drawing.Point(0, 0)
        Me.TabControlRMS.Name = "TabControlRMS"
        Me.TabControlRMS.SelectedIndex = 0
        Me.TabControlRMS.Size = New System.Drawing.Size(855, 433)
        Me.TabControlRMS.TabIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.TabGeneral.Controls.Add(Me.txtsquareoffrecoveypercentage)
        Me.TabGeneral.Controls.Add(Me.Label74)
        Me.TabGeneral.Controls.Add(Me.txtRTdebitSMSmail)
        Me.TabGeneral.Controls.Add(Me.Label25)
        Me.TabGeneral.Controls.Add(Me.txtMinDebitAmount)
        Me.TabGeneral.Controls.Add(Me.Label23)
        Me.TabGeneral.Controls.Add(Me.GroupBox5)
        Me.TabGeneral.Controls.Add(Me.GroupBox4)
        Me.TabGeneral.Controls.Add(Me.GroupBox3)
        Me.TabGeneral.Controls.Add(Me.GroupBox2)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGeneral.Size = New System.Drawing.Size(847, 407)
        Me.TabGeneral.TabIndex = 4
        Me.TabGeneral.Text = "General"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'txtsquareoffrecoveypercentage
        '
        Me.txtsquareoffrecoveypercentage.Location = New System.Drawing.Point(730, 71)
        Me.txtsquareoffrecoveypercentage.Name = "txtsquareoffrecoveypercentage"
        Me.txtsquareoffrecoveypercentage.Size = New System.Drawing.Size(84, 20)
        Me.txtsquareoffrecoveypercentage.TabIndex = 15
        Me.txtsquareoffrecoveypercentage.Tag = "SQUAREOFFLIMIT"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(628, 75)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(101, 13)
        Me.Label74.TabIndex = 16
        Me.Label74.Text = "Sq-off Recovery % :"
        '
        'txtRTdebitSMSmail
        '
        Me.txtRTdebitSMSmail.Location = New System.Drawing.Point(306, 159)
        Me.txtRTdebitSMSmail.Name = "txtRTdebitSMSmail"
        Me.txtRTdebitSMSmail.Size = New System.Drawing.Size(100, 20)
        Me.txtRTdebitSMSmail.TabIndex = 8
        Me.txtRTdebitSMSmail.Tag = "RTDEBITLIMIT"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(9, 162)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(292, 13)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "Real Time Debit above Which SMS and Mail send to Client :"
        '
        'txtMinDebitAmount
        '
        Me.txtMinDebitAmount.Location = New System.Drawing.Point(223, 121)
        Me.txtMinDebitAmount.Name = "txtMinDebitAmount"
        Me.txtMinDebitAmount.Size = New System.Drawing.Size(100, 20)
        Me.txtMinDebitAmount.TabIndex = 7
        Me.txtMinDebitAmount.Tag = "MINIMUMSQUAREOFFDEBITVALUE"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 124)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(210, 13)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Debit Amount Which RMS Sq-off avoided :"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtMVCalcEndTime)
        Me.GroupBox5.Controls.Add(Me.txtMVCalcStartTime)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Location = New System.Drawing.Point(378, 9)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(433, 51)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Margin Violation Calculation Timings (In 24 Hr Format)"
        '
        'txtMVCalcEndTime
        '
        Me.txtMVCalcEndTime.Location = New System.Drawing.Point(234, 21)
        Me.txtMVCalcEndTime.Name = "txtMVCalcEndTime"
        Me.txtMVCalcEndTime.Size = New System.Drawing.Size(100, 20)
        Me.txtMVCalcEndTime.TabIndex = 1
        Me.txtMVCalcEndTime.Tag = "MGNVIOLATIONCALCENDTIME"
        '
        'txtMVCalcStartTime
        '
        Me.txtMVCalcStartTime.Location = New System.Drawing.Point(69, 21)
        Me.txtMVCalcStartTime.Name = "txtMVCalcStartTime"
        Me.txtMVCalcStartTime.Size = New System.Drawing.Size(100, 20)
        Me.txtMVCalcStartTime.TabIndex = 0
        Me.txtMVCalcStartTime.Tag = "MGNVIOLATIONCALCSTARTTIME"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(177, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "End Time :"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Start Time :"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbRMSSqoffNo)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.rbRMSSqoffYes)
        Me.GroupBox4.Location = New System.Drawing.Point(392, 59)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(221, 43)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        '
        'rbRMSSqoffNo
        '
        Me.rbRMSSqoffNo.Location = New System.Drawing.Point(163, 15)
        Me.rbRMSSqoffNo.Name = "rbRMSSqoffNo"
        Me.rbRMSSqoffNo.Size = New System.Drawing.Size(39, 17)
        Me.rbRMSSqoffNo.TabIndex = 1
        Me.rbRMSSqoffNo.TabStop = True
        Me.rbRMSSqoffNo.Tag = "ENABLEAUTOSQUAREOFF"
        Me.rbRMSSqoffNo.Text = "No"
        Me.rbRMSSqoffNo.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(11, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 13)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Enable RMS Sq-off :"
        '
        'rbRMSSqoffYes
        '
        Me.rbRMSSqoffYes.Location = New System.Drawing.Point(116, 15)
        Me.rbRMSSqoffYes.Name = "rbRMSSqoffYes"
        Me.rbRMSSqoffYes.Size = New System.Drawing.Size(43, 17)
        Me.rbRMSSqoffYes.TabIndex = 0
        Me.rbRMSSqoffYes.TabStop = True
        Me.rbRMSSqoffYes.Tag = "ENABLEAUTOSQUAREOFF"
        Me.rbRMSSqoffYes.Text = "Yes"
        Me.rbRMSSqoffYes.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbCombinedNo)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.rdbCombinedYes)
        Me.GroupBox3.Location = New System.Drawing.Point(5, 59)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(383, 43)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        '
        'rdbCombinedNo
        '
        Me.rdbCombinedNo.AutoSize = True
        Me.rdbCombinedNo.Location = New System.Drawing.Point(337, 16)
        Me.rdbCombinedNo.Name = "rdbCombinedNo"
        Me.rdbCombinedNo.Size = New System.Drawing.Size(39, 17)
        Me.rdbCombinedNo.TabIndex = 1
        Me.rdbCombinedNo.TabStop = True
        Me.rdbCombinedNo.Tag = "COMBINED_RISK_MANAGEMENT"
        Me.rdbCombinedNo.Text = "No"
        Me.rdbCombinedNo.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 18)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(279, 13)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Combined Ledger (Ledger = Cash Ledger + Com Ledger) :"
        '
        'rdbCombinedYes
        '
        Me.rdbCombinedYes.AutoSize = True
        Me.rdbCombinedYes.Location = New System.Drawing.Point(290, 16)
        Me.rdbCombinedYes.Name = "rdbCombinedYes"
        Me.rdbCombinedYes.Size = New System.Drawing.Size(43, 17)
        Me.rdbCombinedYes.TabIndex = 0
        Me.rdbCombinedYes.TabStop = True
        Me.rdbCombinedYes.Tag = "COMBINED_RISK_MANAGEMENT"
        Me.rdbCombinedYes.Text = "Yes"
        Me.rdbCombinedYes.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRMSEndTime)
        Me.GroupBox2.Controls.Add(Me.txtRMSStartTime)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(357, 51)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "RMS Sq-off Timings (In 24 Hr Format)"
        '
        'txtRMSEndTime
        '
        Me.txtRMSEndTime.Location = New System.Drawing.Point(214, 21)
        Me.txtRMSEndTime.Name = "txtRMSEndTime"
        Me.txtRMSEndTime.Size = New System.Drawing.Size(84, 20)
        Me.txtRMSEndTime.TabIndex = 1
        Me.txtRMSEndTime.Tag = "AUTOSQUAREOFFENDTIME"
        '
        'txtRMSStartTime
        '
        Me.txtRMSStartTime.Location = New System.Drawing.Point(65, 21)
        Me.txtRMSStartTime.Name = "txtRMSStartTime"
        Me.txtRMSStartTime.Size = New System.Drawing.Size(85, 20)
        Me.txtRMSStartTime.TabIndex = 0
        Me.txtRMSStartTime.Tag = "AUTOSQUAREOFFSTARTTIME"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(156, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "End Time :"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(5, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Start Time :"
        '
        'TabPageBlockingandUnBlocking
        '
        Me.TabPageBlockingandUnBlocking.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.TabPageBlockingandUnBlocking.Controls.Add(Me.GroupBox1)
        Me.TabPageBlockingandUnBlocking.Controls.Add(Me.gboxpermanent)
        Me.TabPageBlockingandUnBlocking.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBlockingandUnBlocking.Name = "TabPageBlockingandUnBlocking"
        Me.TabPageBlockingandUnBlocking.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBlockingandUnBlocking.Size = New System.Drawing.Size(847, 407)
        Me.TabPageBlockingandUnBlocking.TabIndex = 3
        Me.TabPageBlockingandUnBlocking.Text = "Disable RMS Sq-off (Client)"
        Me.TabPageBlockingandUnBlocking.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 240)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(402, 162)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Temporary disable from Auto -Sq-off  (These settings will be cleared after EOD)"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.txtusercode)
        Me.Panel4.Controls.Add(Me.lstboxusers)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.btnInsertclient)
        Me.Panel4.Controls.Add(Me.btnDeleteClient)
        Me.Panel4.Location = New System.Drawing.Point(16, 21)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(367, 135)
        Me.Panel4.TabIndex = 316
        '
        'txtusercode
        '
        Me.txtusercode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtusercode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtusercode.Location = New System.Drawing.Point(11, 27)
        Me.txtusercode.MaxLength = 10
        Me.txtusercode.Name = "txtusercode"
        Me.txtusercode.Size = New System.Drawing.Size(155, 20)
        Me.txtusercode.TabIndex = 9
        '
        'lstboxusers
        '
        Me.lstboxusers.FormattingEnabled = True
        Me.lstboxusers.Location = New System.Drawing.Point(229, 27)
        Me.lstboxusers.Name = "lstboxusers"
        Me.lstboxusers.Size = New System.Drawing.Size(77, 95)
        Me.lstboxusers.TabIndex = 308
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 301
        Me.Label2.Text = "UserCode"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(229, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 311
        Me.Label4.Text = "Users"
        '
        'btnInsertclient
        '
        Me.btnInsertclient.Location = New System.Drawing.Point(11, 97)
        Me.btnInsertclient.Name = "btnInsertclient"
        Me.btnInsertclient.Size = New System.Drawing.Size(62, 25)
        Me.btnInsertclient.TabIndex = 304
        Me.btnInsertclient.Text = "Add"
        Me.btnInsertclient.UseVisualStyleBackColor = True
        '
        'btnDeleteClient
        '
        Me.btnDeleteClient.Location = New System.Drawing.Point(103, 97)
        Me.btnDeleteClient.Name = "btnDeleteClient"
        Me.btnDeleteClient.Size = New System.Drawing.Size(62, 25)
        Me.btnDeleteClient.TabIndex = 305
        Me.btnDeleteClient.Text = "Remove"
        Me.btnDeleteClient.UseVisualStyleBackColor = True
        '
        'gboxpermanent
        '
        Me.gboxpermanent.Controls.Add(Me.Panel2)
        Me.gboxpermanent.Controls.Add(Me.Panel1)
        Me.gboxpermanent.Location = New System.Drawing.Point(12, 6)
        Me.gboxpermanent.Name = "gboxpermanent"
        Me.gboxpermanent.Size = New System.Drawing.Size(402, 231)
        Me.gboxpermanent.TabIndex = 2
        Me.gboxpermanent.TabStop = False
        Me.gboxpermanent.Text = "Permanently Disable from Auto Sq-off "
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lstboxLoxPermanetnUsers)
        Me.Panel2.Controls.Add(Me.lstboxLocation)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.lstboxRegion)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(16, 84)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(358, 140)
        Me.Panel2.TabIndex = 315
        '
        'lstboxLoxPermanetnUsers
        '
        Me.lstboxLoxPermanetnUsers.FormattingEnabled = True
        Me.lstboxLoxPermanetnUsers.Location = New System.Drawing.Point(229, 24)
        Me.lstboxLoxPermanetnUsers.Name = "lstboxLoxPermanetnUsers"
        Me.lstboxLoxPermanetnUsers.Size = New System.Drawing.Size(77, 108)
        Me.lstboxLoxPermanetnUsers.TabIndex = 311
        '
        'lstboxLocation
        '
        Me.lstboxLocation.FormattingEnabled = True
        Me.lstboxLocation.Location = New System.Drawing.Point(134, 24)
        Me.lstboxLocation.Name = "lstboxLocation"
        Me.lstboxLocation.Size = New System.Drawing.Size(77, 108)
        Me.lstboxLocation.TabIndex = 308
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(229, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 312
        Me.Label5.Text = "Users"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(134, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 310
        Me.Label3.Text = "Locations"
        '
        'lstboxRegion
        '
        Me.lstboxRegion.FormattingEnabled = True
        Me.lstboxRegion.Location = New System.Drawing.Point(40, 24)
        Me.lstboxRegion.Name = "lstboxRegion"
        Me.lstboxRegion.Size = New System.Drawing.Size(77, 108)
        Me.lstboxRegion.TabIndex = 307
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(40, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 309
        Me.Label6.Text = "Regions"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.rdbUsers)
        Me.Panel1.Controls.Add(Me.btnRemoveregionLocation)
        Me.Panel1.Controls.Add(Me.btnAddRegionLocation)
        Me.Panel1.Controls.Add(Me.rdbRegion)
        Me.Panel1.Controls.Add(Me.rdbLocation)
        Me.Panel1.Controls.Add(Me.txtRegionLocation)
        Me.Panel1.Controls.Add(Me.lblRegionLocationUsers)
        Me.Panel1.Location = New System.Drawing.Point(16, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(358, 59)
        Me.Panel1.TabIndex = 314
        '
        'rdbUsers
        '
        Me.rdbUsers.AutoSize = True
        Me.rdbUsers.Location = New System.Drawing.Point(161, 7)
        Me.rdbUsers.Name = "rdbUsers"
        Me.rdbUsers.Size = New System.Drawing.Size(52, 17)
        Me.rdbUsers.TabIndex = 313
        Me.rdbUsers.Text = "Users"
        Me.rdbUsers.UseVisualStyleBackColor = True
        '
        'btnRemoveregionLocation
        '
        Me.btnRemoveregionLocation.Location = New System.Drawing.Point(284, 30)
        Me.btnRemoveregionLocation.Name = "btnRemoveregionLocation"
        Me.btnRemoveregionLocation.Size = New System.Drawing.Size(61, 25)
        Me.btnRemoveregionLocation.TabIndex = 305
        Me.btnRemoveregionLocation.Text = "Remove"
        Me.btnRemoveregionLocation.UseVisualStyleBackColor = True
        '
        'btnAddRegionLocation
        '
        Me.btnAddRegionLocation.Location = New System.Drawing.Point(219, 30)
        Me.btnAddRegionLocation.Name = "btnAddRegionLocation"
        Me.btnAddRegionLocation.Size = New System.Drawing.Size(62, 25)
        Me.btnAddRegionLocation.TabIndex = 304
        Me.btnAddRegionLocation.Text = "Add"
        Me.btnAddRegionLocation.UseVisualStyleBackColor = True
        '
        'rdbRegion
        '
        Me.rdbRegion.AutoSize = True
        Me.rdbRegion.Location = New System.Drawing.Point(8, 7)
        Me.rdbRegion.Name = "rdbRegion"
        Me.rdbRegion.Size = New System.Drawing.Size(59, 17)
        Me.rdbRegion.TabIndex = 5
        Me.rdbRegion.Text = "Region"
        Me.rdbRegion.UseVisualStyleBackColor = True
        '
        'rdbLocation
        '
        Me.rdbLocation.AutoSize = True
        Me.rdbLocation.Location = New System.Drawing.Point(81, 7)
        Me.rdbLocation.Name = "rdbLocation"
        Me.rdbLocation.Size = New System.Drawing.Size(66, 17)
        Me.rdbLocation.TabIndex = 6
        Me.rdbLocation.Text = "Location"
        Me.rdbLocation.UseVisualStyleBackColor = True
        '
        'txtRegionLocation
        '
        Me.txtRegionLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRegionLocation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRegionLocation.Location = New System.Drawing.Point(81, 32)
        Me.txtRegionLocation.MaxLength = 10
        Me.txtRegionLocation.Name = "txtRegionLocation"
        Me.txtRegionLocation.Size = New System.Drawing.Size(132, 20)
        Me.txtRegionLocation.TabIndex = 302
        '
        'lblRegionLocationUsers
        '
        Me.lblRegionLocationUsers.AutoSize = True
        Me.lblRegionLocationUsers.Location = New System.Drawing.Point(6, 35)
        Me.lblRegionLocationUsers.Name = "lblRegionLocationUsers"
        Me.lblRegionLocationUsers.Size = New System.Drawing.Size(41, 13)
        Me.lblRegionLocationUsers.TabIndex = 303
        Me.lblRegionLocationUsers.Text = "Region"
        '
        'TabPageAutosquareoff
        '
        Me.TabPageAutosquareoff.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.TabPageAutosquareoff.Controls.Add(Me.BtFillAutoSquareoff)
        Me.TabPageAutosquareoff.Controls.Add(Me.cgdAutoSquareoff)
        Me.TabPageAutosquareoff.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAutosquareoff.Name = "TabPageAutosquareoff"
        Me.TabPageAutosquareoff.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAutosquareoff.Size = New System.Drawing.Size(847, 407)
        Me.TabPageAutosquareoff.TabIndex = 2
        Me.TabPageAutosquareoff.Text = "Enable RMS sq.off (Product)"
        Me.TabPageAutosquareoff.UseVisualStyleBackColor = True
        '
        'BtFillAutoSquareoff
        '
        Me.BtFillAutoSquareoff.Location = New System.Drawing.Point(331, 6)
        Me.BtFillAutoSquareoff.Name = "BtFillAutoSquareoff"
        Me.BtFillAutoSquareoff.Size = New System.Drawing.Size(89, 23)
        Me.BtFillAutoSquareoff.TabIndex = 4
        Me.BtFillAutoSquareoff.Text = "Get Data"
        Me.BtFillAutoSquareoff.UseVisualStyleBackColor = True
        '
        'cgdAutoSquareoff
        '
        Me.cgdAutoSquareoff.BackColor = System.Drawing.Color.Transparent
        Me.cgdAutoSquareoff.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdAutoSquareoff.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdAutoSquareoff.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdAutoSquareoff.BackColorSel = System.Drawing.SystemColors.GradientInactiveCaption
        Me.cgdAutoSquareoff.Cols = 5
        Me.cgdAutoSquareoff.ColumnInfo = resources.GetString("cgdAutoSquareoff.ColumnInfo")
        Me.cgdAutoSquareoff.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdAutoSquareoff.ExtendLastCol = True
        Me.cgdAutoSquareoff.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdAutoSquareoff.Location = New System.Drawing.Point(4, 41)
        Me.cgdAutoSquareoff.Name = "cgdAutoSquareoff"
        Me.cgdAutoSquareoff.NodeClosedPicture = Nothing
        Me.cgdAutoSquareoff.NodeOpenPicture = Nothing
        Me.cgdAutoSquareoff.OutlineCol = -1
        Me.cgdAutoSquareoff.Rows = 1
        Me.cgdAutoSquareoff.ShowCellLabels = True
        Me.cgdAutoSquareoff.Size = New System.Drawing.Size(417, 360)
        Me.cgdAutoSquareoff.StyleInfo = resources.GetString("cgdAutoSquareoff.StyleInfo")
        Me.cgdAutoSquareoff.TabIndex = 3
        Me.cgdAutoSquareoff.TreeColor = System.Drawing.Color.DarkGray
        '
        'tpgcommoditygroups
        '
        Me.tpgcommoditygroups.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.tpgcommoditygroups.Controls.Add(Me.lblinfo)
        Me.tpgcommoditygroups.Controls.Add(Me.btnadd)
        Me.tpgcommoditygroups.Controls.Add(Me.cgdagricommgroups)
        Me.tpgcommoditygroups.Controls.Add(Me.Label1)
        Me.tpgcommoditygroups.Controls.Add(Me.cmbAgrigropus)
        Me.tpgcommoditygroups.Location = New System.Drawing.Point(4, 22)
        Me.tpgcommoditygroups.Name = "tpgcommoditygroups"
        Me.tpgcommoditygroups.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgcommoditygroups.Size = New System.Drawing.Size(847, 407)
        Me.tpgcommoditygroups.TabIndex = 1
        Me.tpgcommoditygroups.Text = "Commodity Groups *"
        Me.tpgcommoditygroups.UseVisualStyleBackColor = True
        '
        'lblinfo
        '
        Me.lblinfo.AutoSize = True
        Me.lblinfo.BackColor = System.Drawing.Color.Transparent
        Me.lblinfo.ForeColor = System.Drawing.Color.Black
        Me.lblinfo.Location = New System.Drawing.Point(63, 362)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.Size = New System.Drawing.Size(197, 13)
        Me.lblinfo.TabIndex = 3
        Me.lblinfo.Text = "* Only Applicable for Commodity Markets"
        '
        'btnadd
        '
        Me.btnadd.Location = New System.Drawing.Point(185, 40)
        Me.btnadd.Name = "btnadd"
        Me.btnadd.Size = New System.Drawing.Size(75, 23)
        Me.btnadd.TabIndex = 1
        Me.btnadd.Text = "Add"
        Me.btnadd.UseVisualStyleBackColor = True
        '
        'cgdagricommgroups
        '
        Me.cgdagricommgroups.AllowDelete = True
        Me.cgdagricommgroups.BackColor = System.Drawing.Color.Transparent
        Me.cgdagricommgroups.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdagricommgroups.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdagricommgroups.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdagricommgroups.BackColorSel = System.Drawing.SystemColors.GradientInactiveCaption
        Me.cgdagricommgroups.Cols = 1
        Me.cgdagricommgroups.ColumnInfo = "1,0,0,0,0,85,Columns:0{Width:50;AllowSorting:False;Name:""agricommoditygroups"";Capt" & _
            "ion:""Agri Commodity Groups"";AllowEditing:False;DataType:System.String;TextAlign:" & _
            "LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.cgdagricommgroups.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdagricommgroups.ExtendLastCol = True
        Me.cgdagricommgroups.FixedCols = 0
        Me.cgdagricommgroups.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdagricommgroups.Location = New System.Drawing.Point(29, 80)
        Me.cgdagricommgroups.Name = "cgdagricommgroups"
        Me.cgdagricommgroups.NodeClosedPicture = Nothing
        Me.cgdagricommgroups.NodeOpenPicture = Nothing
        Me.cgdagricommgroups.OutlineCol = -1
        Me.cgdagricommgroups.Rows = 1
        Me.cgdagricommgroups.ShowCellLabels = True
        Me.cgdagricommgroups.Size = New System.Drawing.Size(231, 252)
        Me.cgdagricommgroups.StyleInfo = resources.GetString("cgdagricommgroups.StyleInfo")
        Me.cgdagricommgroups.TabIndex = 2
        Me.cgdagricommgroups.TreeColor = System.Drawing.Color.DarkGray
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "AGRI COMMODITIES"
        '
        'cmbAgrigropus
        '
        Me.cmbAgrigropus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAgrigropus.FormattingEnabled = True
        Me.cmbAgrigropus.Location = New System.Drawing.Point(29, 42)
        Me.cmbAgrigropus.Name = "cmbAgrigropus"
        Me.cmbAgrigropus.Size = New System.Drawing.Size(135, 21)
        Me.cmbAgrigropus.TabIndex = 0
        '
        'tpgAutoSquareOffTimings
        '
        Me.tpgAutoSquareOffTimings.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.tpgAutoSquareOffTimings.Controls.Add(Me.Label7)
        Me.tpgAutoSquareOffTimings.Controls.Add(Me.cgdAutoSquareofftimings)
        Me.tpgAutoSquareOffTimings.Location = New System.Drawing.Point(4, 22)
        Me.tpgAutoSquareOffTimings.Name = "tpgAutoSquareOffTimings"
        Me.tpgAutoSquareOffTimings.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgAutoSquareOffTimings.Size = New System.Drawing.Size(847, 407)
        Me.tpgAutoSquareOffTimings.TabIndex = 0
        Me.tpgAutoSquareOffTimings.Text = "Evening Sq-off Timings"
        Me.tpgAutoSquareOffTimings.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(301, 388)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(197, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "* Only Applicable for Commodity Markets"
        '
        'cgdAutoSquareofftimings
        '
        Me.cgdAutoSquareofftimings.AllowAddNew = True
        Me.cgdAutoSquareofftimings.AllowDelete = True
        Me.cgdAutoSquareofftimings.BackColor = System.Drawing.Color.Transparent
        Me.cgdAutoSquareofftimings.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdAutoSquareofftimings.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdAutoSquareofftimings.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdAutoSquareofftimings.BackColorSel = System.Drawing.SystemColors.GradientInactiveCaption
        Me.cgdAutoSquareofftimings.Cols = 6
        Me.cgdAutoSquareofftimings.ColumnInfo = resources.GetString("cgdAutoSquareofftimings.ColumnInfo")
        Me.cgdAutoSquareofftimings.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdAutoSquareofftimings.ExtendLastCol = True
        Me.cgdAutoSquareofftimings.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdAutoSquareofftimings.Location = New System.Drawing.Point(3, 3)
        Me.cgdAutoSquareofftimings.Name = "cgdAutoSquareofftimings"
        Me.cgdAutoSquareofftimings.NodeClosedPicture = Nothing
        Me.cgdAutoSquareofftimings.NodeOpenPicture = Nothing
        Me.cgdAutoSquareofftimings.OutlineCol = -1
        Me.cgdAutoSquareofftimings.Rows = 1
        Me.cgdAutoSquareofftimings.ShowCellLabels = True
        Me.cgdAutoSquareofftimings.Size = New System.Drawing.Size(496, 382)
        Me.cgdAutoSquareofftimings.StyleInfo = resources.GetString("cgdAutoSquareofftimings.StyleInfo")
        Me.cgdAutoSquareofftimings.TabIndex = 2
        Me.cgdAutoSquareofftimings.TreeColor = System.Drawing.Color.DarkGray
        '
        'tpgformula
        '
        Me.tpgformula.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.tpgformula.Controls.Add(Me.BtnSelectFormula)
        Me.tpgformula.Controls.Add(Me.lblMTM)
        Me.tpgformula.Controls.Add(Me.Label77)
        Me.tpgformula.Controls.Add(Me.txtNPANDLDenomenator)
        Me.tpgformula.Controls.Add(Me.txtMTMDenomenator)
        Me.tpgformula.Controls.Add(Me.txtNPANDLNumerator)
        Me.tpgformula.Controls.Add(Me.txtMTMNumerator)
        Me.tpgformula.Controls.Add(Me.Label71)
        Me.tpgformula.Controls.Add(Me.Label76)
        Me.tpgformula.Controls.Add(Me.Label75)
        Me.tpgformula.Controls.Add(Me.Label73)
        Me.tpgformula.Controls.Add(Label78)
        Call Me.InitializeComponentPart2()
        Call Me.InitializeComponentPart3()
        Call Me.InitializeComponentPart4()
    End Sub

End Class
