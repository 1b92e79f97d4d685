Partial Class frmAdminModule
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdminModule))
        Me.mnuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tabUserRights = New System.Windows.Forms.TabControl
        Me.tabUserDetails = New System.Windows.Forms.TabPage
        Me.tabOtherUserDetails = New System.Windows.Forms.TabControl
        Me.tabpgCommanDetails = New System.Windows.Forms.TabPage
        Me.chk_highrisk = New System.Windows.Forms.CheckBox
        Me.chkRMSMSGPopup = New System.Windows.Forms.CheckBox
        Me.cmbOccupation = New System.Windows.Forms.ComboBox
        Me.chkAvoidRMSSquareOff = New System.Windows.Forms.CheckBox
        Me.chkTerminated = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cgdTradableExchanges = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.LoginPermission = New System.Windows.Forms.GroupBox
        Me.chkITClient = New System.Windows.Forms.CheckBox
        Me.chkPlatinum = New System.Windows.Forms.CheckBox
        Me.chkMobileClient = New System.Windows.Forms.CheckBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.cmbClientSubType = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.chkMaxOrdVal = New System.Windows.Forms.CheckBox
        Me.chkMaxOrderQty = New System.Windows.Forms.CheckBox
        Me.chkMinOrdVal = New System.Windows.Forms.CheckBox
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.CmbCliSubType = New System.Windows.Forms.ComboBox
        Me.dtpPasswordExpiryDate = New System.Windows.Forms.DateTimePicker
        Me.lblPasswordExpiryDate = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmbClientType = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkActive = New System.Windows.Forms.CheckBox
        Me.lblDisabledDate = New System.Windows.Forms.Label
        Me.chkOrderAllowed = New System.Windows.Forms.CheckBox
        Me.chkTwofactor = New System.Windows.Forms.CheckBox
        Me.tabpgClientDetails = New System.Windows.Forms.TabPage
        Me.grpClientDetails = New System.Windows.Forms.GroupBox
        Me.chkVenueWiseMarginChk = New System.Windows.Forms.CheckBox
        Me.chkSecwiseMarginChk = New System.Windows.Forms.CheckBox
        Me.chkBpvalidationreq = New System.Windows.Forms.CheckBox
        Me.chkParentCheckReq = New System.Windows.Forms.CheckBox
        Me.chkLimitValidationReq = New System.Windows.Forms.CheckBox
        Me.chkBrkgCalculationReq = New System.Windows.Forms.CheckBox
        Me.chkMarginFundingAllowed = New System.Windows.Forms.CheckBox
        Me.chkViewOnly = New System.Windows.Forms.CheckBox
        Me.chkMarginTradeAllow = New System.Windows.Forms.CheckBox
        Me.tabpgOtherParentuser = New System.Windows.Forms.TabPage
        Me.chkMapDefault = New System.Windows.Forms.CheckBox
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.listparentUsers = New System.Windows.Forms.ListBox
        Me.cmbUsers = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.tabpgCollateral = New System.Windows.Forms.TabPage
        Me.txtMultiplier = New System.Windows.Forms.TextBox
        Me.chkCollateralFactor = New System.Windows.Forms.CheckBox
        Me.gbColleral = New System.Windows.Forms.GroupBox
        Me.radFixedMargin = New System.Windows.Forms.RadioButton
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.chkUnSettled = New System.Windows.Forms.CheckBox
        Me.radScripwise = New System.Windows.Forms.RadioButton
        Me.Label36 = New System.Windows.Forms.Label
        Me.radFlat = New System.Windows.Forms.RadioButton
        Me.txtFixedMargin = New System.Windows.Forms.TextBox
        Me.txtFlat = New System.Windows.Forms.TextBox
        Me.lblFixedMargin = New System.Windows.Forms.Label
        Me.lblDiscription = New System.Windows.Forms.Label
        Me.lblDescription1 = New System.Windows.Forms.Label
        Me.txtRecovery = New System.Windows.Forms.TextBox
        Me.cgdProductWiseExposure = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.tabpgDPDetails = New System.Windows.Forms.TabPage
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.cmbAccountType = New System.Windows.Forms.ComboBox
        Me.cmbFHKYC = New System.Windows.Forms.ComboBox
        Me.cmbSex = New System.Windows.Forms.ComboBox
        Me.cgdBankDetails = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.cmbMOH = New System.Windows.Forms.ComboBox
        Me.cmbOtherDp = New System.Windows.Forms.ComboBox
        Me.cmbDPid = New System.Windows.Forms.ComboBox
        Me.cgdDPDetails = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.grpCommonUserDetails = New System.Windows.Forms.GroupBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtNin = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.cmbApplicationCatagory = New System.Windows.Forms.ComboBox
        Me.txtMobileNo = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.txtPAN = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtPinCode = New System.Windows.Forms.TextBox
        Me.lblPinCode = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.cmbProfile = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtInvalidLogAttempt = New System.Windows.Forms.TextBox
        Me.cmdLocation = New System.Windows.Forms.Button
        Me.txtLimit = New System.Windows.Forms.TextBox
        Me.lblLimit = New System.Windows.Forms.Label
        Me.lblInvalidLogAttempt = New System.Windows.Forms.Label
        Me.txtPhoneno = New System.Windows.Forms.TextBox
        Me.lblPhoneNo = New System.Windows.Forms.Label
        Me.dtpDOB = New System.Windows.Forms.DateTimePicker
        Me.txtState = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPasword = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtUserCode = New System.Windows.Forms.TextBox
        Me.lbluserCode = New System.Windows.Forms.Label
        Me.tvwUsers = New System.Windows.Forms.TreeView
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.tabUserRoles = New System.Windows.Forms.TabPage
        Me.cgdModuleRights = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.txtMessageTopic = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtRole = New System.Windows.Forms.TextBox
        Me.lblRole = New System.Windows.Forms.Label
        Me.tabGeoArea = New System.Windows.Forms.TabPage
        Me.lblGAType = New System.Windows.Forms.Label
        Me.dtpGeoStartDate = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtGeoCountry = New System.Windows.Forms.TextBox
        Me.txtGeoIncharge = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblIncharge = New System.Windows.Forms.Label
        Me.txtGeoFax = New System.Windows.Forms.TextBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.txtGeoState = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtGeoDistrict = New System.Windows.Forms.TextBox
        Me.lblDistrict = New System.Windows.Forms.Label
        Me.txtGeoEmail = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtGeoContactPerson = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtGeoPhone1 = New System.Windows.Forms.TextBox
        Me.lblContactPerson = New System.Windows.Forms.Label
        Me.txtGeoPhone2 = New System.Windows.Forms.TextBox
        Me.txtGeoPinCode = New System.Windows.Forms.TextBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.txtGeoCity = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtGeoAddress2 = New System.Windows.Forms.TextBox
        Me.txtGeoLandMark = New System.Windows.Forms.TextBox
        Me.lblLandMark = New System.Windows.Forms.Label
        Me.txtGeoAddress1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtGeoDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtGeoName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.cmdGeoCountry = New System.Windows.Forms.Button
        Me.cmCreate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuComapany = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDealer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteUser = New System.Windows.Forms.ToolStripMenuItem
        Me.lblPath = New System.Windows.Forms.Label
        Me.ttUser = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrWait = New System.Windows.Forms.Timer(Me.components)
        Me.opdlgLogo = New System.Windows.Forms.OpenFileDialog
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtProfileName = New System.Windows.Forms.TextBox
        Me.btnProfileSave = New System.Windows.Forms.Button
        Me.cmnuOtherParentUser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteOtherParentUser = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.C1FlexGridClassic1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.mnuPopUp.SuspendLayout()
        Me.tabUserRights.SuspendLayout()
        Me.tabUserDetails.SuspendLayout()
        Me.tabOtherUserDetails.SuspendLayout()
        Me.tabpgCommanDetails.SuspendLayout()
        CType(Me.cgdTradableExchanges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LoginPermission.SuspendLayout()
        Me.tabpgClientDetails.SuspendLayout()
        Me.grpClientDetails.SuspendLayout()
        Me.tabpgOtherParentuser.SuspendLayout()
        Me.tabpgCollateral.SuspendLayout()
        Me.gbColleral.SuspendLayout()
        CType(Me.cgdProductWiseExposure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpgDPDetails.SuspendLayout()
        CType(Me.cgdBankDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgdDPDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCommonUserDetails.SuspendLayout()
        Me.tabUserRoles.SuspendLayout()
        CType(Me.cgdModuleRights, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGeoArea.SuspendLayout()
        Me.cmCreate.SuspendLayout()
        Me.cmnuOtherParentUser.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.C1FlexGridClassic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuPopUp
        '
        Me.mnuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuRename, Me.mnuModify, Me.mnuDelete})
        Me.mnuPopUp.Name = "ContextMenuStrip1"
        Me.mnuPopUp.Size = New System.Drawing.Size(118, 92)
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(117, 22)
        Me.mnuAdd.Text = "Add"
        '
        'mnuRename
        '
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.Size = New System.Drawing.Size(117, 22)
        Me.mnuRename.Text = "Rename"
        '
        'mnuModify
        '
        Me.mnuModify.Name = "mnuModify"
        Me.mnuModify.Size = New System.Drawing.Size(117, 22)
        Me.mnuModify.Text = "Modify"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(117, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'tabUserRights
        '
        Me.tabUserRights.Controls.Add(Me.tabUserDetails)
        Me.tabUserRights.Controls.Add(Me.tabUserRoles)
        Me.tabUserRights.Controls.Add(Me.tabGeoArea)
        Me.tabUserRights.Location = New System.Drawing.Point(11, -26)
        Me.tabUserRights.Multiline = True
        Me.tabUserRights.Name = "tabUserRights"
        Me.tabUserRights.SelectedIndex = 0
        Me.tabUserRights.Size = New System.Drawing.Size(984, 444)
        Me.tabUserRights.TabIndex = 0
        '
        'tabUserDetails
        '
        Me.tabUserDetails.Controls.Add(Me.tabOtherUserDetails)
        Me.tabUserDetails.Controls.Add(Me.grpCommonUserDetails)
        Me.tabUserDetails.Controls.Add(Me.tvwUsers)
        Me.tabUserDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabUserDetails.Name = "tabUserDetails"
        Me.tabUserDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUserDetails.Size = New System.Drawing.Size(976, 418)
        Me.tabUserDetails.TabIndex = 2
        Me.tabUserDetails.Text = "User Details"
        Me.tabUserDetails.UseVisualStyleBackColor = True
        '
        'tabOtherUserDetails
        '
        Me.tabOtherUserDetails.Controls.Add(Me.tabpgCommanDetails)
        Me.tabOtherUserDetails.Controls.Add(Me.tabpgClientDetails)
        Me.tabOtherUserDetails.Controls.Add(Me.tabpgOtherParentuser)
        Me.tabOtherUserDetails.Controls.Add(Me.tabpgCollateral)
        Me.tabOtherUserDetails.Controls.Add(Me.tabpgDPDetails)
        Me.tabOtherUserDetails.Location = New System.Drawing.Point(254, 193)
        Me.tabOtherUserDetails.Multiline = True
        Me.tabOtherUserDetails.Name = "tabOtherUserDetails"
        Me.tabOtherUserDetails.SelectedIndex = 0
        Me.tabOtherUserDetails.Size = New System.Drawing.Size(715, 226)
        Me.tabOtherUserDetails.TabIndex = 19
        '
        'tabpgCommanDetails
        '
        Me.tabpgCommanDetails.Controls.Add(Me.chk_highrisk)
        Me.tabpgCommanDetails.Controls.Add(Me.chkRMSMSGPopup)
        Me.tabpgCommanDetails.Controls.Add(Me.cmbOccupation)
        Me.tabpgCommanDetails.Controls.Add(Me.chkAvoidRMSSquareOff)
        Me.tabpgCommanDetails.Controls.Add(Me.chkTerminated)
        Me.tabpgCommanDetails.Controls.Add(Me.Label16)
        Me.tabpgCommanDetails.Controls.Add(Me.cgdTradableExchanges)
        Me.tabpgCommanDetails.Controls.Add(Me.LoginPermission)
        Me.tabpgCommanDetails.Controls.Add(Me.Label33)
        Me.tabpgCommanDetails.Controls.Add(Me.cmbClientSubType)
        Me.tabpgCommanDetails.Controls.Add(Me.Label24)
        Me.tabpgCommanDetails.Controls.Add(Me.chkMaxOrdVal)
        Me.tabpgCommanDetails.Controls.Add(Me.chkMaxOrderQty)
        Me.tabpgCommanDetails.Controls.Add(Me.chkMinOrdVal)
        Me.tabpgCommanDetails.Controls.Add(Me.cmbStatus)
        Me.tabpgCommanDetails.Controls.Add(Me.CmbCliSubType)
        Me.tabpgCommanDetails.Controls.Add(Me.dtpPasswordExpiryDate)
        Me.tabpgCommanDetails.Controls.Add(Me.lblPasswordExpiryDate)
        Me.tabpgCommanDetails.Controls.Add(Me.Label25)
        Me.tabpgCommanDetails.Controls.Add(Me.cmbClientType)
        Me.tabpgCommanDetails.Controls.Add(Me.Label12)
        Me.tabpgCommanDetails.Controls.Add(Me.chkActive)
        Me.tabpgCommanDetails.Controls.Add(Me.lblDisabledDate)
        Me.tabpgCommanDetails.Controls.Add(Me.chkOrderAllowed)
        Me.tabpgCommanDetails.Controls.Add(Me.chkTwofactor)
        Me.tabpgCommanDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpgCommanDetails.Name = "tabpgCommanDetails"
        Me.tabpgCommanDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgCommanDetails.Size = New System.Drawing.Size(707, 200)
        Me.tabpgCommanDetails.TabIndex = 3
        Me.tabpgCommanDetails.Text = "CommonDetails"
        Me.tabpgCommanDetails.UseVisualStyleBackColor = True
        '
        'chk_highrisk
        '
        Me.chk_highrisk.AutoSize = True
        Me.chk_highrisk.Location = New System.Drawing.Point(437, 11)
        Me.chk_highrisk.Name = "chk_highrisk"
        Me.chk_highrisk.Size = New System.Drawing.Size(69, 17)
        Me.chk_highrisk.TabIndex = 298
        Me.chk_highrisk.Text = "High Risk"
        Me.chk_highrisk.UseVisualStyleBackColor = True
        '
        'chkRMSMSGPopup
        '
        Me.chkRMSMSGPopup.AutoSize = True
        Me.chkRMSMSGPopup.Location = New System.Drawing.Point(166, 32)
        Me.chkRMSMSGPopup.Name = "chkRMSMSGPopup"
        Me.chkRMSMSGPopup.Size = New System.Drawing.Size(102, 17)
        Me.chkRMSMSGPopup.TabIndex = 297
        Me.chkRMSMSGPopup.Text = "RMS Msg Popup"
        Me.chkRMSMSGPopup.UseVisualStyleBackColor = True
        '
        'cmbOccupation
        '
        Me.cmbOccupation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOccupation.FormattingEnabled = True
        Me.cmbOccupation.Location = New System.Drawing.Point(138, 145)
        Me.cmbOccupation.Name = "cmbOccupation"
        Me.cmbOccupation.Size = New System.Drawing.Size(121, 21)
        Me.cmbOccupation.TabIndex = 296
        Me.cmbOccupation.Visible = False
        '
        'chkAvoidRMSSquareOff
        '
        Me.chkAvoidRMSSquareOff.AutoSize = True
        Me.chkAvoidRMSSquareOff.Location = New System.Drawing.Point(69, 32)
        Me.chkAvoidRMSSquareOff.Name = "chkAvoidRMSSquareOff"
        Me.chkAvoidRMSSquareOff.Size = New System.Drawing.Size(100, 17)
        Me.chkAvoidRMSSquareOff.TabIndex = 25
        Me.chkAvoidRMSSquareOff.Text = "RMS SquareOff"
        Me.chkAvoidRMSSquareOff.UseVisualStyleBackColor = True
        '
        'chkTerminated
        '
        Me.chkTerminated.AutoSize = True
        Me.chkTerminated.Location = New System.Drawing.Point(268, 32)
        Me.chkTerminated.Name = "chkTerminated"
        Me.chkTerminated.Size = New System.Drawing.Size(110, 17)
        Me.chkTerminated.TabIndex = 26
        Me.chkTerminated.Text = "Terminated in Flip"
        Me.chkTerminated.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 46)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(97, 13)
        Me.Label16.TabIndex = 221
        Me.Label16.Text = "Venue Membership"
        '
        'cgdTradableExchanges
        '
        Me.cgdTradableExchanges.BackColor = System.Drawing.Color.Transparent
        Me.cgdTradableExchanges.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdTradableExchanges.BackColorBkg = System.Drawing.SystemColors.ActiveBorder
        Me.cgdTradableExchanges.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdTradableExchanges.Cols = 19
        Me.cgdTradableExchanges.ColumnInfo = resources.GetString("cgdTradableExchanges.ColumnInfo")
        Me.cgdTradableExchanges.Cursor = System.Windows.Forms.Cursors.Default
        Me.cgdTradableExchanges.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdTradableExchanges.ExtendLastCol = True
        Me.cgdTradableExchanges.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdTradableExchanges.Location = New System.Drawing.Point(6, 62)
        Me.cgdTradableExchanges.Name = "cgdTradableExchanges"
        Me.cgdTradableExchanges.NodeClosedPicture = Nothing
        Me.cgdTradableExchanges.NodeOpenPicture = Nothing
        Me.cgdTradableExchanges.OutlineCol = -1
        Me.cgdTradableExchanges.Rows = 2
        Me.cgdTradableExchanges.Size = New System.Drawing.Size(698, 139)
        Me.cgdTradableExchanges.StyleInfo = resources.GetString("cgdTradableExchanges.StyleInfo")
        Me.cgdTradableExchanges.TabIndex = 6
        Me.cgdTradableExchanges.TreeColor = System.Drawing.Color.DarkGray
        '
        'LoginPermission
        '
        Me.LoginPermission.Controls.Add(Me.chkITClient)
        Me.LoginPermission.Controls.Add(Me.chkPlatinum)
        Me.LoginPermission.Controls.Add(Me.chkMobileClient)
        Me.LoginPermission.Location = New System.Drawing.Point(518, 2)
        Me.LoginPermission.Name = "LoginPermission"
        Me.LoginPermission.Size = New System.Drawing.Size(184, 39)
        Me.LoginPermission.TabIndex = 20
        Me.LoginPermission.TabStop = False
        Me.LoginPermission.Text = "Flip Login Permission"
        '
        'chkITClient
        '
        Me.chkITClient.AutoSize = True
        Me.chkITClient.Enabled = False
        Me.chkITClient.Location = New System.Drawing.Point(8, 15)
        Me.chkITClient.Name = "chkITClient"
        Me.chkITClient.Size = New System.Drawing.Size(48, 17)
        Me.chkITClient.TabIndex = 21
        Me.chkITClient.Text = "Web"
        Me.chkITClient.UseVisualStyleBackColor = True
        '
        'chkPlatinum
        '
        Me.chkPlatinum.AutoSize = True
        Me.chkPlatinum.Location = New System.Drawing.Point(112, 15)
        Me.chkPlatinum.Name = "chkPlatinum"
        Me.chkPlatinum.Size = New System.Drawing.Size(66, 17)
        Me.chkPlatinum.TabIndex = 23
        Me.chkPlatinum.Text = "Platinum"
        Me.chkPlatinum.UseVisualStyleBackColor = True
        '
        'chkMobileClient
        '
        Me.chkMobileClient.AutoSize = True
        Me.chkMobileClient.Location = New System.Drawing.Point(59, 15)
        Me.chkMobileClient.Name = "chkMobileClient"
        Me.chkMobileClient.Size = New System.Drawing.Size(56, 17)
        Me.chkMobileClient.TabIndex = 22
        Me.chkMobileClient.Text = "Mobile"
        Me.chkMobileClient.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.Red
        Me.Label33.Location = New System.Drawing.Point(169, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(13, 13)
        Me.Label33.TabIndex = 295
        Me.Label33.Text = "*"
        '
        'cmbClientSubType
        '
        Me.cmbClientSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientSubType.FormattingEnabled = True
        Me.cmbClientSubType.Location = New System.Drawing.Point(260, 7)
        Me.cmbClientSubType.Name = "cmbClientSubType"
        Me.cmbClientSubType.Size = New System.Drawing.Size(69, 21)
        Me.cmbClientSubType.TabIndex = 18
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(179, 11)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(79, 13)
        Me.Label24.TabIndex = 294
        Me.Label24.Text = "Client SubType"
        '
        'chkMaxOrdVal
        '
        Me.chkMaxOrdVal.AutoSize = True
        Me.chkMaxOrdVal.Location = New System.Drawing.Point(543, 78)
        Me.chkMaxOrdVal.Name = "chkMaxOrdVal"
        Me.chkMaxOrdVal.Size = New System.Drawing.Size(15, 14)
        Me.chkMaxOrdVal.TabIndex = 290
        Me.chkMaxOrdVal.UseVisualStyleBackColor = True
        '
        'chkMaxOrderQty
        '
        Me.chkMaxOrderQty.AutoSize = True
        Me.chkMaxOrderQty.Location = New System.Drawing.Point(627, 78)
        Me.chkMaxOrderQty.Name = "chkMaxOrderQty"
        Me.chkMaxOrderQty.Size = New System.Drawing.Size(15, 14)
        Me.chkMaxOrderQty.TabIndex = 289
        Me.chkMaxOrderQty.UseVisualStyleBackColor = True
        '
        'chkMinOrdVal
        '
        Me.chkMinOrdVal.AutoSize = True
        Me.chkMinOrdVal.Location = New System.Drawing.Point(448, 78)
        Me.chkMinOrdVal.Name = "chkMinOrdVal"
        Me.chkMinOrdVal.Size = New System.Drawing.Size(15, 14)
        Me.chkMinOrdVal.TabIndex = 288
        Me.chkMinOrdVal.UseVisualStyleBackColor = True
        '
        'cmbStatus
        '
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Items.AddRange(New Object() {"T", "V", "W", "BS", "SS", "SO"})
        Me.cmbStatus.Location = New System.Drawing.Point(1110, -2)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(52, 21)
        Me.cmbStatus.TabIndex = 225
        Me.cmbStatus.Visible = False
        '
        'CmbCliSubType
        '
        Me.CmbCliSubType.FormattingEnabled = True
        Me.CmbCliSubType.Items.AddRange(New Object() {"CLI-RETAIL", "CLI-RETAIL-NRI", "CLI-ONLINE", "CLI-ONLINE-NRI", "FII", "HNI", "CLI-DMA", "CLI-FII", "CLI-INS", "CLI-MF", "CLI-BANK"})
        Me.CmbCliSubType.Location = New System.Drawing.Point(1077, -29)
        Me.CmbCliSubType.Name = "CmbCliSubType"
        Me.CmbCliSubType.Size = New System.Drawing.Size(85, 21)
        Me.CmbCliSubType.TabIndex = 226
        Me.CmbCliSubType.Visible = False
        '
        'dtpPasswordExpiryDate
        '
        Me.dtpPasswordExpiryDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpPasswordExpiryDate.Enabled = False
        Me.dtpPasswordExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPasswordExpiryDate.Location = New System.Drawing.Point(440, 58)
        Me.dtpPasswordExpiryDate.Name = "dtpPasswordExpiryDate"
        Me.dtpPasswordExpiryDate.Size = New System.Drawing.Size(106, 21)
        Me.dtpPasswordExpiryDate.TabIndex = 22
        Me.dtpPasswordExpiryDate.Value = New Date(2011, 1, 17, 0, 0, 0, 0)
        Me.dtpPasswordExpiryDate.Visible = False
        '
        'lblPasswordExpiryDate
        '
        Me.lblPasswordExpiryDate.AutoSize = True
        Me.lblPasswordExpiryDate.Enabled = False
        Me.lblPasswordExpiryDate.Location = New System.Drawing.Point(314, 62)
        Me.lblPasswordExpiryDate.Name = "lblPasswordExpiryDate"
        Me.lblPasswordExpiryDate.Size = New System.Drawing.Size(112, 13)
        Me.lblPasswordExpiryDate.TabIndex = 287
        Me.lblPasswordExpiryDate.Text = "Password Expiry Date"
        Me.lblPasswordExpiryDate.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Red
        Me.Label25.Location = New System.Drawing.Point(-2, 13)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(13, 13)
        Me.Label25.TabIndex = 285
        Me.Label25.Text = "*"
        '
        'cmbClientType
        '
        Me.cmbClientType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientType.FormattingEnabled = True
        Me.cmbClientType.Items.AddRange(New Object() {"CLI-RETAIL", "CLI-ONLINE"})
        Me.cmbClientType.Location = New System.Drawing.Point(71, 7)
        Me.cmbClientType.Name = "cmbClientType"
        Me.cmbClientType.Size = New System.Drawing.Size(95, 21)
        Me.cmbClientType.TabIndex = 17
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 11)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 284
        Me.Label12.Text = "ClientType"
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(383, 33)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(111, 17)
        Me.chkActive.TabIndex = 19
        Me.chkActive.Text = "User Active in Flip"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'lblDisabledDate
        '
        Me.lblDisabledDate.AutoSize = True
        Me.lblDisabledDate.Location = New System.Drawing.Point(605, 11)
        Me.lblDisabledDate.Name = "lblDisabledDate"
        Me.lblDisabledDate.Size = New System.Drawing.Size(0, 13)
        Me.lblDisabledDate.TabIndex = 220
        Me.lblDisabledDate.Visible = False
        '
        'chkOrderAllowed
        '
        Me.chkOrderAllowed.AutoSize = True
        Me.chkOrderAllowed.Location = New System.Drawing.Point(338, 11)
        Me.chkOrderAllowed.Name = "chkOrderAllowed"
        Me.chkOrderAllowed.Size = New System.Drawing.Size(96, 17)
        Me.chkOrderAllowed.TabIndex = 27
        Me.chkOrderAllowed.Text = "DisableTrading"
        Me.chkOrderAllowed.UseVisualStyleBackColor = True
        '
        'chkTwofactor
        '
        Me.chkTwofactor.AutoSize = True
        Me.chkTwofactor.Location = New System.Drawing.Point(5, 31)
        Me.chkTwofactor.Name = "chkTwofactor"
        Me.chkTwofactor.Size = New System.Drawing.Size(66, 17)
        Me.chkTwofactor.TabIndex = 24
        Me.chkTwofactor.Text = "2 Factor"
        Me.chkTwofactor.UseVisualStyleBackColor = True
        '
        'tabpgClientDetails
        '
        Me.tabpgClientDetails.Controls.Add(Me.grpClientDetails)
        Me.tabpgClientDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpgClientDetails.Name = "tabpgClientDetails"
        Me.tabpgClientDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgClientDetails.Size = New System.Drawing.Size(707, 200)
        Me.tabpgClientDetails.TabIndex = 0
        Me.tabpgClientDetails.Text = "Permissions"
        Me.tabpgClientDetails.UseVisualStyleBackColor = True
        '
        'grpClientDetails
        '
        Me.grpClientDetails.Controls.Add(Me.chkVenueWiseMarginChk)
        Me.grpClientDetails.Controls.Add(Me.chkSecwiseMarginChk)
        Me.grpClientDetails.Controls.Add(Me.chkBpvalidationreq)
        Me.grpClientDetails.Controls.Add(Me.chkParentCheckReq)
        Me.grpClientDetails.Controls.Add(Me.chkLimitValidationReq)
        Me.grpClientDetails.Controls.Add(Me.chkBrkgCalculationReq)
        Me.grpClientDetails.Controls.Add(Me.chkMarginFundingAllowed)
        Me.grpClientDetails.Controls.Add(Me.chkViewOnly)
        Me.grpClientDetails.Controls.Add(Me.chkMarginTradeAllow)
        Me.grpClientDetails.Location = New System.Drawing.Point(6, 6)
        Me.grpClientDetails.Name = "grpClientDetails"
        Me.grpClientDetails.Size = New System.Drawing.Size(593, 194)
        Me.grpClientDetails.TabIndex = 0
        Me.grpClientDetails.TabStop = False
        '
        'chkVenueWiseMarginChk
        '
        Me.chkVenueWiseMarginChk.AutoSize = True
        Me.chkVenueWiseMarginChk.Location = New System.Drawing.Point(8, 106)
        Me.chkVenueWiseMarginChk.Name = "chkVenueWiseMarginChk"
        Me.chkVenueWiseMarginChk.Size = New System.Drawing.Size(143, 17)
        Me.chkVenueWiseMarginChk.TabIndex = 17
        Me.chkVenueWiseMarginChk.Text = "Venue WiseMarginCheck"
        Me.chkVenueWiseMarginChk.UseVisualStyleBackColor = True
        Me.chkVenueWiseMarginChk.Visible = False
        '
        'chkSecwiseMarginChk
        '
        Me.chkSecwiseMarginChk.AutoSize = True
        Me.chkSecwiseMarginChk.Location = New System.Drawing.Point(161, 84)
        Me.chkSecwiseMarginChk.Name = "chkSecwiseMarginChk"
        Me.chkSecwiseMarginChk.Size = New System.Drawing.Size(152, 17)
        Me.chkSecwiseMarginChk.TabIndex = 16
        Me.chkSecwiseMarginChk.Text = "Security WiseMarginCheck"
        Me.chkSecwiseMarginChk.UseVisualStyleBackColor = True
        Me.chkSecwiseMarginChk.Visible = False
        '
        'chkBpvalidationreq
        '
        Me.chkBpvalidationreq.AutoSize = True
        Me.chkBpvalidationreq.Location = New System.Drawing.Point(8, 83)
        Me.chkBpvalidationreq.Name = "chkBpvalidationreq"
        Me.chkBpvalidationreq.Size = New System.Drawing.Size(136, 17)
        Me.chkBpvalidationreq.TabIndex = 11
        Me.chkBpvalidationreq.Text = "Bp Validation Required "
        Me.chkBpvalidationreq.UseVisualStyleBackColor = True
        Me.chkBpvalidationreq.Visible = False
        '
        'chkParentCheckReq
        '
        Me.chkParentCheckReq.AutoSize = True
        Me.chkParentCheckReq.Location = New System.Drawing.Point(8, 61)
        Me.chkParentCheckReq.Name = "chkParentCheckReq"
        Me.chkParentCheckReq.Size = New System.Drawing.Size(131, 17)
        Me.chkParentCheckReq.TabIndex = 10
        Me.chkParentCheckReq.Text = "StrictlyChkParentUser"
        Me.chkParentCheckReq.UseVisualStyleBackColor = True
        Me.chkParentCheckReq.Visible = False
        '
        'chkLimitValidationReq
        '
        Me.chkLimitValidationReq.AutoSize = True
        Me.chkLimitValidationReq.Location = New System.Drawing.Point(160, 61)
        Me.chkLimitValidationReq.Name = "chkLimitValidationReq"
        Me.chkLimitValidationReq.Size = New System.Drawing.Size(142, 17)
        Me.chkLimitValidationReq.TabIndex = 14
        Me.chkLimitValidationReq.Text = "LimitValidation Required "
        Me.chkLimitValidationReq.UseVisualStyleBackColor = True
        Me.chkLimitValidationReq.Visible = False
        '
        'chkBrkgCalculationReq
        '
        Me.chkBrkgCalculationReq.AutoSize = True
        Me.chkBrkgCalculationReq.Location = New System.Drawing.Point(161, 106)
        Me.chkBrkgCalculationReq.Name = "chkBrkgCalculationReq"
        Me.chkBrkgCalculationReq.Size = New System.Drawing.Size(170, 17)
        Me.chkBrkgCalculationReq.TabIndex = 12
        Me.chkBrkgCalculationReq.Text = "BrokerageCalculationRequired"
        Me.chkBrkgCalculationReq.UseVisualStyleBackColor = True
        Me.chkBrkgCalculationReq.Visible = False
        '
        'chkMarginFundingAllowed
        '
        Me.chkMarginFundingAllowed.AutoSize = True
        Me.chkMarginFundingAllowed.Location = New System.Drawing.Point(161, 129)
        Me.chkMarginFundingAllowed.Name = "chkMarginFundingAllowed"
        Me.chkMarginFundingAllowed.Size = New System.Drawing.Size(136, 17)
        Me.chkMarginFundingAllowed.TabIndex = 13
        Me.chkMarginFundingAllowed.Text = "MarginFunding Allowed"
        Me.chkMarginFundingAllowed.UseVisualStyleBackColor = True
        Me.chkMarginFundingAllowed.Visible = False
        '
        'chkViewOnly
        '
        Me.chkViewOnly.AutoSize = True
        Me.chkViewOnly.Location = New System.Drawing.Point(8, 38)
        Me.chkViewOnly.Name = "chkViewOnly"
        Me.chkViewOnly.Size = New System.Drawing.Size(116, 17)
        Me.chkViewOnly.TabIndex = 9
        Me.chkViewOnly.Text = "View Only Terminal"
        Me.chkViewOnly.UseVisualStyleBackColor = True
        '
        'chkMarginTradeAllow
        '
        Me.chkMarginTradeAllow.AutoSize = True
        Me.chkMarginTradeAllow.Location = New System.Drawing.Point(8, 129)
        Me.chkMarginTradeAllow.Name = "chkMarginTradeAllow"
        Me.chkMarginTradeAllow.Size = New System.Drawing.Size(134, 17)
        Me.chkMarginTradeAllow.TabIndex = 6
        Me.chkMarginTradeAllow.Text = "MarginTrading Allowed"
        Me.chkMarginTradeAllow.UseVisualStyleBackColor = True
        Me.chkMarginTradeAllow.Visible = False
        '
        'tabpgOtherParentuser
        '
        Me.tabpgOtherParentuser.Controls.Add(Me.chkMapDefault)
        Me.tabpgOtherParentuser.Controls.Add(Me.btnRemove)
        Me.tabpgOtherParentuser.Controls.Add(Me.btnAdd)
        Me.tabpgOtherParentuser.Controls.Add(Me.listparentUsers)
        Me.tabpgOtherParentuser.Controls.Add(Me.cmbUsers)
        Me.tabpgOtherParentuser.Controls.Add(Me.Label15)
        Me.tabpgOtherParentuser.Location = New System.Drawing.Point(4, 22)
        Me.tabpgOtherParentuser.Name = "tabpgOtherParentuser"
        Me.tabpgOtherParentuser.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpgOtherParentuser.Size = New System.Drawing.Size(707, 200)
        Me.tabpgOtherParentuser.TabIndex = 4
        Me.tabpgOtherParentuser.Text = "Mapped Dealers"
        Me.tabpgOtherParentuser.UseVisualStyleBackColor = True
        '
        'chkMapDefault
        '
        Me.chkMapDefault.AutoSize = True
        Me.chkMapDefault.Location = New System.Drawing.Point(149, 19)
        Me.chkMapDefault.Name = "chkMapDefault"
        Me.chkMapDefault.Size = New System.Drawing.Size(187, 17)
        Me.chkMapDefault.TabIndex = 99
        Me.chkMapDefault.Text = "Map all dealers under the location"
        Me.chkMapDefault.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(14, 112)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(109, 23)
        Me.btnRemove.TabIndex = 98
        Me.btnRemove.Text = "REMOVE"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(14, 83)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(109, 23)
        Me.btnAdd.TabIndex = 97
        Me.btnAdd.Text = "ADD"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'listparentUsers
        '
        Me.listparentUsers.FormattingEnabled = True
        Me.listparentUsers.Location = New System.Drawing.Point(149, 42)
        Me.listparentUsers.MultiColumn = True
        Me.listparentUsers.Name = "listparentUsers"
        Me.listparentUsers.Size = New System.Drawing.Size(343, 95)
        Me.listparentUsers.TabIndex = 100
        '
        'cmbUsers
        '
        Me.cmbUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUsers.FormattingEnabled = True
        Me.cmbUsers.Location = New System.Drawing.Point(14, 45)
        Me.cmbUsers.Name = "cmbUsers"
        Me.cmbUsers.Size = New System.Drawing.Size(109, 21)
        Me.cmbUsers.TabIndex = 96
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(14, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(103, 13)
        Me.Label15.TabIndex = 95
        Me.Label15.Text = "Select other dealers"
        '
        'tabpgCollateral
        '
        Me.tabpgCollateral.Controls.Add(Me.txtMultiplier)
        Me.tabpgCollateral.Controls.Add(Me.chkCollateralFactor)
        Me.tabpgCollateral.Controls.Add(Me.gbColleral)
        Me.tabpgCollateral.Controls.Add(Me.cgdProductWiseExposure)
        Me.tabpgCollateral.Location = New System.Drawing.Point(4, 22)
        Me.tabpgCollateral.Name = "tabpgCollateral"
        Me.tabpgCollateral.Size = New System.Drawing.Size(707, 200)
        Me.tabpgCollateral.TabIndex = 6
        Me.tabpgCollateral.Text = "Collateral"
        Me.tabpgCollateral.UseVisualStyleBackColor = True
        '
        'txtMultiplier
        '
        Me.txtMultiplier.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMultiplier.Location = New System.Drawing.Point(549, 194)
        Me.txtMultiplier.MaxLength = 333
        Me.txtMultiplier.Name = "txtMultiplier"
        Me.txtMultiplier.Size = New System.Drawing.Size(73, 21)
        Me.txtMultiplier.TabIndex = 288
        Me.txtMultiplier.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMultiplier.Visible = False
        '
        'chkCollateralFactor
        '
        Me.chkCollateralFactor.AutoSize = True
        Me.chkCollateralFactor.Location = New System.Drawing.Point(15, 22)
        Me.chkCollateralFactor.Name = "chkCollateralFactor"
        Me.chkCollateralFactor.Size = New System.Drawing.Size(228, 17)
        Me.chkCollateralFactor.TabIndex = 0
        Me.chkCollateralFactor.Text = "This client wishes to have collateral facility"
        Me.chkCollateralFactor.UseVisualStyleBackColor = True
        '
        'gbColleral
        '
        Me.gbColleral.Controls.Add(Me.radFixedMargin)
        Me.gbColleral.Controls.Add(Me.Label37)
        Me.gbColleral.Controls.Add(Me.Label38)
        Me.gbColleral.Controls.Add(Me.chkUnSettled)
        Me.gbColleral.Controls.Add(Me.radScripwise)
        Me.gbColleral.Controls.Add(Me.Label36)
        Me.gbColleral.Controls.Add(Me.radFlat)
        Me.gbColleral.Controls.Add(Me.txtFixedMargin)
        Me.gbColleral.Controls.Add(Me.txtFlat)
        Me.gbColleral.Controls.Add(Me.lblFixedMargin)
        Me.gbColleral.Controls.Add(Me.lblDiscription)
        Me.gbColleral.Controls.Add(Me.lblDescription1)
        Me.gbColleral.Controls.Add(Me.txtRecovery)
        Me.gbColleral.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gbColleral.Location = New System.Drawing.Point(22, 21)
        Me.gbColleral.Name = "gbColleral"
        Me.gbColleral.Size = New System.Drawing.Size(473, 199)
        Me.gbColleral.TabIndex = 10
        Me.gbColleral.TabStop = False
        Me.gbColleral.Text = "This client wishes to have Collateral Facility"
        '
        'radFixedMargin
        '
        Me.radFixedMargin.AutoSize = True
        Me.radFixedMargin.Location = New System.Drawing.Point(9, 74)
        Me.radFixedMargin.Name = "radFixedMargin"
        Me.radFixedMargin.Size = New System.Drawing.Size(109, 17)
        Me.radFixedMargin.TabIndex = 14
        Me.radFixedMargin.TabStop = True
        Me.radFixedMargin.Text = "Fixed Margin only"
        Me.radFixedMargin.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 154)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(220, 13)
        Me.Label37.TabIndex = 13
        Me.Label37.Text = "Note: Exp multiplier will appear automatically"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 96)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(107, 13)
        Me.Label38.TabIndex = 12
        Me.Label38.Text = "Fixed margin amount"
        '
        'chkUnSettled
        '
        Me.chkUnSettled.AutoSize = True
        Me.chkUnSettled.Location = New System.Drawing.Point(366, 45)
        Me.chkUnSettled.Name = "chkUnSettled"
        Me.chkUnSettled.Size = New System.Drawing.Size(110, 17)
        Me.chkUnSettled.TabIndex = 11
        Me.chkUnSettled.Text = "Include Unsettled"
        Me.chkUnSettled.UseVisualStyleBackColor = True
        '
        'radScripwise
        '
        Me.radScripwise.AutoSize = True
        Me.radScripwise.Location = New System.Drawing.Point(8, 19)
        Me.radScripwise.Name = "radScripwise"
        Me.radScripwise.Size = New System.Drawing.Size(345, 17)
        Me.radScripwise.TabIndex = 1
        Me.radScripwise.TabStop = True
        Me.radScripwise.Text = "Scrip wise(% of value set in scrip master,recovery based on same)"
        Me.radScripwise.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 154)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(0, 13)
        Me.Label36.TabIndex = 9
        '
        'radFlat
        '
        Me.radFlat.AutoSize = True
        Me.radFlat.Location = New System.Drawing.Point(8, 47)
        Me.radFlat.Name = "radFlat"
        Me.radFlat.Size = New System.Drawing.Size(43, 17)
        Me.radFlat.TabIndex = 2
        Me.radFlat.TabStop = True
        Me.radFlat.Text = "Flat"
        Me.radFlat.UseVisualStyleBackColor = True
        '
        'txtFixedMargin
        '
        Me.txtFixedMargin.Location = New System.Drawing.Point(119, 92)
        Me.txtFixedMargin.MaxLength = 30
        Me.txtFixedMargin.Name = "txtFixedMargin"
        Me.txtFixedMargin.Size = New System.Drawing.Size(91, 21)
        Me.txtFixedMargin.TabIndex = 8
        '
        'txtFlat
        '
        Me.txtFlat.Location = New System.Drawing.Point(52, 44)
        Me.txtFlat.MaxLength = 9
        Me.txtFlat.Name = "txtFlat"
        Me.txtFlat.Size = New System.Drawing.Size(50, 21)
        Me.txtFlat.TabIndex = 3
        '
        'lblFixedMargin
        '
        Me.lblFixedMargin.AutoSize = True
        Me.lblFixedMargin.Location = New System.Drawing.Point(8, 79)
        Me.lblFixedMargin.Name = "lblFixedMargin"
        Me.lblFixedMargin.Size = New System.Drawing.Size(0, 13)
        Me.lblFixedMargin.TabIndex = 7
        '
        'lblDiscription
        '
        Me.lblDiscription.AutoSize = True
        Me.lblDiscription.Location = New System.Drawing.Point(104, 47)
        Me.lblDiscription.Name = "lblDiscription"
        Me.lblDiscription.Size = New System.Drawing.Size(67, 13)
        Me.lblDiscription.TabIndex = 4
        Me.lblDiscription.Text = "% Recovery"
        '
        'lblDescription1
        '
        Me.lblDescription1.AutoSize = True
        Me.lblDescription1.Location = New System.Drawing.Point(234, 47)
        Me.lblDescription1.Name = "lblDescription1"
        Me.lblDescription1.Size = New System.Drawing.Size(134, 13)
        Me.lblDescription1.TabIndex = 6
        Me.lblDescription1.Text = "% ( Based on closing rate)"
        '
        'txtRecovery
        '
        Me.txtRecovery.Location = New System.Drawing.Point(179, 44)
        Me.txtRecovery.MaxLength = 9
        Me.txtRecovery.Name = "txtRecovery"
        Me.txtRecovery.Size = New System.Drawing.Size(50, 21)
        Me.txtRecovery.TabIndex = 5
        '
        'cgdProductWiseExposure
        '
        Me.cgdProductWiseExposure.BackColor = System.Drawing.Color.Transparent
        Me.cgdProductWiseExposure.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdProductWiseExposure.BackColorBkg = System.Drawing.SystemColors.ActiveBorder
        Me.cgdProductWiseExposure.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdProductWiseExposure.Cols = 4
        Me.cgdProductWiseExposure.ColumnInfo = resources.GetString("cgdProductWiseExposure.ColumnInfo")
        Me.cgdProductWiseExposure.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdProductWiseExposure.ExtendLastCol = True
        Me.cgdProductWiseExposure.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdProductWiseExposure.Location = New System.Drawing.Point(503, 28)
        Me.cgdProductWiseExposure.Name = "cgdProductWiseExposure"
        Me.cgdProductWiseExposure.NodeClosedPicture = Nothing
        Me.cgdProductWiseExposure.NodeOpenPicture = Nothing
        Me.cgdProductWiseExposure.OutlineCol = -1
        Me.cgdProductWiseExposure.Rows = 2
        Me.cgdProductWiseExposure.Size = New System.Drawing.Size(194, 165)
        Me.cgdProductWiseExposure.StyleInfo = resources.GetString("cgdProductWiseExposure.StyleInfo")
        Me.cgdProductWiseExposure.TabIndex = 7
        Me.cgdProductWiseExposure.TreeColor = System.Drawing.Color.DarkGray
        '
        'tabpgDPDetails
        '
        Me.tabpgDPDetails.Controls.Add(Me.Label40)
        Me.tabpgDPDetails.Controls.Add(Me.Label39)
        Me.tabpgDPDetails.Controls.Add(Me.cmbAccountType)
        Me.tabpgDPDetails.Controls.Add(Me.cmbFHKYC)
        Me.tabpgDPDetails.Controls.Add(Me.cmbSex)
        Me.tabpgDPDetails.Controls.Add(Me.cgdBankDetails)
        Me.tabpgDPDetails.Controls.Add(Me.cmbMOH)
        Me.tabpgDPDetails.Controls.Add(Me.cmbOtherDp)
        Me.tabpgDPDetails.Controls.Add(Me.cmbDPid)
        Me.tabpgDPDetails.Controls.Add(Me.cgdDPDetails)
        Me.tabpgDPDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpgDPDetails.Name = "tabpgDPDetails"
        Me.tabpgDPDetails.Size = New System.Drawing.Size(707, 200)
        Me.tabpgDPDetails.TabIndex = 7
        Me.tabpgDPDetails.Text = "DP Details"
        Me.tabpgDPDetails.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(8, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(64, 13)
        Me.Label40.TabIndex = 423
        Me.Label40.Text = "DP Details"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(8, 106)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 13)
        Me.Label39.TabIndex = 287
        Me.Label39.Text = "Bank Details"
        '
        'cmbAccountType
        '
        Me.cmbAccountType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAccountType.Enabled = False
        Me.cmbAccountType.FormattingEnabled = True
        Me.cmbAccountType.Items.AddRange(New Object() {"SAVINGS", "CURRENT"})
        Me.cmbAccountType.Location = New System.Drawing.Point(432, 171)
        Me.cmbAccountType.Name = "cmbAccountType"
        Me.cmbAccountType.Size = New System.Drawing.Size(91, 21)
        Me.cmbAccountType.TabIndex = 422
        Me.cmbAccountType.Visible = False
        '
        'cmbFHKYC
        '
        Me.cmbFHKYC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFHKYC.FormattingEnabled = True
        Me.cmbFHKYC.Items.AddRange(New Object() {"Y", "N"})
        Me.cmbFHKYC.Location = New System.Drawing.Point(576, 198)
        Me.cmbFHKYC.Name = "cmbFHKYC"
        Me.cmbFHKYC.Size = New System.Drawing.Size(121, 21)
        Me.cmbFHKYC.TabIndex = 13
        Me.cmbFHKYC.Visible = False
        '
        'cmbSex
        '
        Me.cmbSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSex.FormattingEnabled = True
        Me.cmbSex.Items.AddRange(New Object() {"M", "F"})
        Me.cmbSex.Location = New System.Drawing.Point(432, 198)
        Me.cmbSex.Name = "cmbSex"
        Me.cmbSex.Size = New System.Drawing.Size(121, 21)
        Me.cmbSex.TabIndex = 12
        Me.cmbSex.Visible = False
        '
        'cgdBankDetails
        '
        Me.cgdBankDetails.AccessibleName = "ClientsGroups"
        Me.cgdBankDetails.AllowAddNew = True
        Me.cgdBankDetails.AllowDelete = True
        Me.cgdBankDetails.Cols = 5
        Me.cgdBankDetails.ColumnInfo = resources.GetString("cgdBankDetails.ColumnInfo")
        Me.cgdBankDetails.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdBankDetails.ExtendLastCol = True
        Me.cgdBankDetails.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdBankDetails.Location = New System.Drawing.Point(8, 121)
        Me.cgdBankDetails.Name = "cgdBankDetails"
        Me.cgdBankDetails.NodeClosedPicture = Nothing
        Me.cgdBankDetails.NodeOpenPicture = Nothing
        Me.cgdBankDetails.OutlineCol = -1
        Me.cgdBankDetails.Rows = 2
        Me.cgdBankDetails.Size = New System.Drawing.Size(396, 104)
        Me.cgdBankDetails.StyleInfo = resources.GetString("cgdBankDetails.StyleInfo")
        Me.cgdBankDetails.TabIndex = 421
        Me.cgdBankDetails.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmbMOH
        '
        Me.cmbMOH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMOH.FormattingEnabled = True
        Me.cmbMOH.Items.AddRange(New Object() {"SI", "JO"})
        Me.cmbMOH.Location = New System.Drawing.Point(305, 195)
        Me.cmbMOH.Name = "cmbMOH"
        Me.cmbMOH.Size = New System.Drawing.Size(121, 21)
        Me.cmbMOH.TabIndex = 11
        Me.cmbMOH.Visible = False
        '
        'cmbOtherDp
        '
        Me.cmbOtherDp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOtherDp.FormattingEnabled = True
        Me.cmbOtherDp.Items.AddRange(New Object() {"Y", "N"})
        Me.cmbOtherDp.Location = New System.Drawing.Point(142, 195)
        Me.cmbOtherDp.Name = "cmbOtherDp"
        Me.cmbOtherDp.Size = New System.Drawing.Size(121, 21)
        Me.cmbOtherDp.TabIndex = 10
        Me.cmbOtherDp.Visible = False
        '
        'cmbDPid
        '
        Me.cmbDPid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPid.FormattingEnabled = True
        Me.cmbDPid.Items.AddRange(New Object() {"NSDL", "CDSL"})
        Me.cmbDPid.Location = New System.Drawing.Point(3, 195)
        Me.cmbDPid.Name = "cmbDPid"
        Me.cmbDPid.Size = New System.Drawing.Size(121, 21)
        Me.cmbDPid.TabIndex = 9
        Me.cmbDPid.Visible = False
        '
        'cgdDPDetails
        '
        Me.cgdDPDetails.AllowAddNew = True
        Me.cgdDPDetails.AllowDelete = True
        Me.cgdDPDetails.BackColor = System.Drawing.Color.Transparent
        Me.cgdDPDetails.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdDPDetails.BackColorBkg = System.Drawing.SystemColors.ActiveBorder
        Me.cgdDPDetails.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdDPDetails.Cols = 17
        Me.cgdDPDetails.ColumnInfo = resources.GetString("cgdDPDetails.ColumnInfo")
        Me.cgdDPDetails.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdDPDetails.ExtendLastCol = True
        Me.cgdDPDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.cgdDPDetails.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdDPDetails.Location = New System.Drawing.Point(8, 14)
        Me.cgdDPDetails.Name = "cgdDPDetails"
        Me.cgdDPDetails.NodeClosedPicture = Nothing
        Me.cgdDPDetails.NodeOpenPicture = Nothing
        Me.cgdDPDetails.OutlineCol = -1
        Me.cgdDPDetails.Rows = 2
        Me.cgdDPDetails.Size = New System.Drawing.Size(697, 89)
        Me.cgdDPDetails.StyleInfo = resources.GetString("cgdDPDetails.StyleInfo")
        Me.cgdDPDetails.TabIndex = 8
        Me.cgdDPDetails.TreeColor = System.Drawing.Color.DarkGray
        '
        'grpCommonUserDetails
        '
        Me.grpCommonUserDetails.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpCommonUserDetails.Controls.Add(Me.lblEmail)
        Me.grpCommonUserDetails.Controls.Add(Me.txtNin)
        Me.grpCommonUserDetails.Controls.Add(Me.Label44)
        Me.grpCommonUserDetails.Controls.Add(Me.Label43)
        Me.grpCommonUserDetails.Controls.Add(Me.btnProfileSave)
        Me.grpCommonUserDetails.Controls.Add(Me.cmbApplicationCatagory)
        Me.grpCommonUserDetails.Controls.Add(Me.txtMobileNo)
        Me.grpCommonUserDetails.Controls.Add(Me.Label14)
        Me.grpCommonUserDetails.Controls.Add(Me.Label42)
        Me.grpCommonUserDetails.Controls.Add(Me.txtProfileName)
        Me.grpCommonUserDetails.Controls.Add(Me.txtPAN)
        Me.grpCommonUserDetails.Controls.Add(Me.Label41)
        Me.grpCommonUserDetails.Controls.Add(Me.txtPinCode)
        Me.grpCommonUserDetails.Controls.Add(Me.lblPinCode)
        Me.grpCommonUserDetails.Controls.Add(Me.btnApply)
        Me.grpCommonUserDetails.Controls.Add(Me.cmbProfile)
        Me.grpCommonUserDetails.Controls.Add(Me.Label13)
        Me.grpCommonUserDetails.Controls.Add(Me.Label23)
        Me.grpCommonUserDetails.Controls.Add(Me.Label21)
        Me.grpCommonUserDetails.Controls.Add(Me.Label22)
        Me.grpCommonUserDetails.Controls.Add(Me.Label19)
        Me.grpCommonUserDetails.Controls.Add(Me.Label20)
        Me.grpCommonUserDetails.Controls.Add(Me.txtInvalidLogAttempt)
        Me.grpCommonUserDetails.Controls.Add(Me.cmdLocation)
        Me.grpCommonUserDetails.Controls.Add(Me.txtLimit)
        Me.grpCommonUserDetails.Controls.Add(Me.lblLimit)
        Me.grpCommonUserDetails.Controls.Add(Me.lblInvalidLogAttempt)
        Me.grpCommonUserDetails.Controls.Add(Me.txtPhoneno)
        Me.grpCommonUserDetails.Controls.Add(Me.lblPhoneNo)
        Me.grpCommonUserDetails.Controls.Add(Me.dtpDOB)
        Me.grpCommonUserDetails.Controls.Add(Me.txtState)
        Me.grpCommonUserDetails.Controls.Add(Me.Label18)
        Me.grpCommonUserDetails.Controls.Add(Me.lblState)
        Me.grpCommonUserDetails.Controls.Add(Me.txtCity)
        Me.grpCommonUserDetails.Controls.Add(Me.lblCity)
        Me.grpCommonUserDetails.Controls.Add(Me.txtAddress2)
        Me.grpCommonUserDetails.Controls.Add(Me.txtAddress)
        Me.grpCommonUserDetails.Controls.Add(Me.lblAddress)
        Me.grpCommonUserDetails.Controls.Add(Me.txtLocation)
        Me.grpCommonUserDetails.Controls.Add(Me.lblLocation)
        Me.grpCommonUserDetails.Controls.Add(Me.txtEmail)
        Me.grpCommonUserDetails.Controls.Add(Me.txtPassword)
        Me.grpCommonUserDetails.Controls.Add(Me.lblPasword)
        Me.grpCommonUserDetails.Controls.Add(Me.txtUserName)
        Me.grpCommonUserDetails.Controls.Add(Me.lblUserName)
        Me.grpCommonUserDetails.Controls.Add(Me.txtUserCode)
        Me.grpCommonUserDetails.Controls.Add(Me.lbluserCode)
        Me.grpCommonUserDetails.Location = New System.Drawing.Point(254, 7)
        Me.grpCommonUserDetails.Margin = New System.Windows.Forms.Padding(0)
        Me.grpCommonUserDetails.Name = "grpCommonUserDetails"
        Me.grpCommonUserDetails.Size = New System.Drawing.Size(701, 203)
        Me.grpCommonUserDetails.TabIndex = 7
        Me.grpCommonUserDetails.TabStop = False
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(318, 114)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(31, 13)
        Me.lblEmail.TabIndex = 154
        Me.lblEmail.Text = "Email"
        '
        'txtNin
        '
        Me.txtNin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNin.Location = New System.Drawing.Point(201, 108)
        Me.txtNin.MaxLength = 50
        Me.txtNin.Name = "txtNin"
        Me.txtNin.Size = New System.Drawing.Size(108, 21)
        Me.txtNin.TabIndex = 9
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(170, 113)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(25, 13)
        Me.Label44.TabIndex = 294
        Me.Label44.Text = "NIN"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(474, 165)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(82, 13)
        Me.Label43.TabIndex = 292
        Me.Label43.Text = "Streaming Type"
        '
        'cmbApplicationCatagory
        '
        Me.cmbApplicationCatagory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbApplicationCatagory.FormattingEnabled = True
        Me.cmbApplicationCatagory.Items.AddRange(New Object() {"SILVER", "GOLD", "PLATINUM"})
        Me.cmbApplicationCatagory.Location = New System.Drawing.Point(558, 161)
        Me.cmbApplicationCatagory.Name = "cmbApplicationCatagory"
        Me.cmbApplicationCatagory.Size = New System.Drawing.Size(91, 21)
        Me.cmbApplicationCatagory.TabIndex = 291
        '
        'txtMobileNo
        '
        Me.txtMobileNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMobileNo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMobileNo.Location = New System.Drawing.Point(548, 135)
        Me.txtMobileNo.MaxLength = 50
        Me.txtMobileNo.Name = "txtMobileNo"
        Me.txtMobileNo.Size = New System.Drawing.Size(100, 21)
        Me.txtMobileNo.TabIndex = 18
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(498, 139)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(50, 13)
        Me.Label42.TabIndex = 290
        Me.Label42.Text = "MobileNo"
        '
        'txtPAN
        '
        Me.txtPAN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPAN.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPAN.Location = New System.Drawing.Point(201, 134)
        Me.txtPAN.MaxLength = 10
        Me.txtPAN.Name = "txtPAN"
        Me.txtPAN.Size = New System.Drawing.Size(108, 21)
        Me.txtPAN.TabIndex = 11
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(171, 138)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(27, 13)
        Me.Label41.TabIndex = 288
        Me.Label41.Text = "PAN"
        '
        'txtPinCode
        '
        Me.txtPinCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPinCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPinCode.Location = New System.Drawing.Point(522, 86)
        Me.txtPinCode.MaxLength = 50
        Me.txtPinCode.Name = "txtPinCode"
        Me.txtPinCode.Size = New System.Drawing.Size(126, 21)
        Me.txtPinCode.TabIndex = 14
        '
        'lblPinCode
        '
        Me.lblPinCode.AutoSize = True
        Me.lblPinCode.Location = New System.Drawing.Point(474, 90)
        Me.lblPinCode.Name = "lblPinCode"
        Me.lblPinCode.Size = New System.Drawing.Size(44, 13)
        Me.lblPinCode.TabIndex = 286
        Me.lblPinCode.Text = "Pincode"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(239, 9)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(71, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'cmbProfile
        '
        Me.cmbProfile.FormattingEnabled = True
        Me.cmbProfile.Location = New System.Drawing.Point(83, 11)
        Me.cmbProfile.Name = "cmbProfile"
        Me.cmbProfile.Size = New System.Drawing.Size(149, 21)
        Me.cmbProfile.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 282
        Me.Label13.Text = "Profile"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Red
        Me.Label23.Location = New System.Drawing.Point(310, 117)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(13, 13)
        Me.Label23.TabIndex = 281
        Me.Label23.Text = "*"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(2, 43)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 13)
        Me.Label21.TabIndex = 279
        Me.Label21.Text = "*"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Red
        Me.Label22.Location = New System.Drawing.Point(2, 90)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(13, 13)
        Me.Label22.TabIndex = 278
        Me.Label22.Text = "*"
        Me.Label22.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(2, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 13)
        Me.Label19.TabIndex = 277
        Me.Label19.Text = "*"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(172, 41)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(13, 13)
        Me.Label20.TabIndex = 276
        Me.Label20.Text = "*"
        '
        'txtInvalidLogAttempt
        '
        Me.txtInvalidLogAttempt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInvalidLogAttempt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInvalidLogAttempt.Location = New System.Drawing.Point(280, 83)
        Me.txtInvalidLogAttempt.Name = "txtInvalidLogAttempt"
        Me.txtInvalidLogAttempt.Size = New System.Drawing.Size(29, 21)
        Me.txtInvalidLogAttempt.TabIndex = 7
        Me.txtInvalidLogAttempt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdLocation
        '
        Me.cmdLocation.Font = New System.Drawing.Font("Arial Black", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLocation.Image = CType(resources.GetObject("cmdLocation.Image"), System.Drawing.Image)
        Me.cmdLocation.Location = New System.Drawing.Point(150, 36)
        Me.cmdLocation.Name = "cmdLocation"
        Me.cmdLocation.Size = New System.Drawing.Size(18, 18)
        Me.cmdLocation.TabIndex = 3
        Me.cmdLocation.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtLimit
        '
        Me.txtLimit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLimit.Location = New System.Drawing.Point(85, 134)
        Me.txtLimit.MaxLength = 10
        Me.txtLimit.Name = "txtLimit"
        Me.txtLimit.Size = New System.Drawing.Size(84, 21)
        Me.txtLimit.TabIndex = 10
        Me.txtLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLimit
        '
        Me.lblLimit.AutoSize = True
        Me.lblLimit.Location = New System.Drawing.Point(15, 138)
        Me.lblLimit.Name = "lblLimit"
        Me.lblLimit.Size = New System.Drawing.Size(60, 13)
        Me.lblLimit.TabIndex = 209
        Me.lblLimit.Text = "Limit (Lacs)"
        '
        'lblInvalidLogAttempt
        '
        Me.lblInvalidLogAttempt.AutoSize = True
        Me.lblInvalidLogAttempt.Location = New System.Drawing.Point(172, 88)
        Me.lblInvalidLogAttempt.Name = "lblInvalidLogAttempt"
        Me.lblInvalidLogAttempt.Size = New System.Drawing.Size(109, 13)
        Me.lblInvalidLogAttempt.TabIndex = 176
        Me.lblInvalidLogAttempt.Text = "Invalid Login Attempt"
        '
        'txtPhoneno
        '
        Me.txtPhoneno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPhoneno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPhoneno.Location = New System.Drawing.Point(368, 135)
        Me.txtPhoneno.MaxLength = 20
        Me.txtPhoneno.Name = "txtPhoneno"
        Me.txtPhoneno.Size = New System.Drawing.Size(128, 21)
        Me.txtPhoneno.TabIndex = 17
        '
        'lblPhoneNo
        '
        Me.lblPhoneNo.AutoSize = True
        Me.lblPhoneNo.Location = New System.Drawing.Point(318, 138)
        Me.lblPhoneNo.Name = "lblPhoneNo"
        Me.lblPhoneNo.Size = New System.Drawing.Size(50, 13)
        Me.lblPhoneNo.TabIndex = 174
        Me.lblPhoneNo.Text = "PhoneNo"
        '
        'dtpDOB
        '
        Me.dtpDOB.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDOB.Location = New System.Drawing.Point(85, 108)
        Me.dtpDOB.Name = "dtpDOB"
        Me.dtpDOB.Size = New System.Drawing.Size(84, 21)
        Me.dtpDOB.TabIndex = 8
        '
        'txtState
        '
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtState.Location = New System.Drawing.Point(368, 86)
        Me.txtState.MaxLength = 20
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(102, 21)
        Me.txtState.TabIndex = 15
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 112)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(68, 13)
        Me.Label18.TabIndex = 214
        Me.Label18.Text = "Date of Birth"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.Location = New System.Drawing.Point(318, 88)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(33, 13)
        Me.lblState.TabIndex = 170
        Me.lblState.Text = "State"
        '
        'txtCity
        '
        Me.txtCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCity.Location = New System.Drawing.Point(368, 60)
        Me.txtCity.MaxLength = 30
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(280, 21)
        Me.txtCity.TabIndex = 14
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.Location = New System.Drawing.Point(318, 64)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(26, 13)
        Me.lblCity.TabIndex = 168
        Me.lblCity.Text = "City"
        '
        'txtAddress2
        '
        Me.txtAddress2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress2.Location = New System.Drawing.Point(368, 34)
        Me.txtAddress2.MaxLength = 100
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(280, 21)
        Me.txtAddress2.TabIndex = 13
        '
        'txtAddress
        '
        Me.txtAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress.Location = New System.Drawing.Point(368, 12)
        Me.txtAddress.MaxLength = 100
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(280, 21)
        Me.txtAddress.TabIndex = 12
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(318, 16)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(46, 13)
        Me.lblAddress.TabIndex = 163
        Me.lblAddress.Text = "Address"
        '
        'txtLocation
        '
        Me.txtLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLocation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLocation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLocation.Location = New System.Drawing.Point(85, 35)
        Me.txtLocation.MaxLength = 100
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.Size = New System.Drawing.Size(84, 21)
        Me.txtLocation.TabIndex = 2
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(15, 39)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(47, 13)
        Me.lblLocation.TabIndex = 156
        Me.lblLocation.Text = "Location"
        '
        'txtEmail
        '
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Location = New System.Drawing.Point(368, 110)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(280, 21)
        Me.txtEmail.TabIndex = 16
        '
        'txtPassword
        '
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.Location = New System.Drawing.Point(85, 84)
        Me.txtPassword.MaxLength = 20
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(84, 21)
        Me.txtPassword.TabIndex = 6
        '
        'lblPasword
        '
        Me.lblPasword.AutoSize = True
        Me.lblPasword.Location = New System.Drawing.Point(15, 88)
        Me.lblPasword.Name = "lblPasword"
        Me.lblPasword.Size = New System.Drawing.Size(53, 13)
        Me.lblPasword.TabIndex = 94
        Me.lblPasword.Text = "Password"
        '
        'txtUserName
        '
        Me.txtUserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserName.Location = New System.Drawing.Point(85, 60)
        Me.txtUserName.MaxLength = 100
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(224, 21)
        Me.txtUserName.TabIndex = 5
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(15, 64)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(59, 13)
        Me.lblUserName.TabIndex = 88
        Me.lblUserName.Text = "User Name"
        '
        'txtUserCode
        '
        Me.txtUserCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserCode.Location = New System.Drawing.Point(238, 34)
        Me.txtUserCode.MaxLength = 20
        Me.txtUserCode.Name = "txtUserCode"
        Me.txtUserCode.Size = New System.Drawing.Size(71, 21)
        Me.txtUserCode.TabIndex = 4
        '
        'lbluserCode
        '
        Me.lbluserCode.AutoSize = True
        Me.lbluserCode.Location = New System.Drawing.Point(182, 38)
        Me.lbluserCode.Name = "lbluserCode"
        Me.lbluserCode.Size = New System.Drawing.Size(57, 13)
        Me.lbluserCode.TabIndex = 85
        Me.lbluserCode.Text = "User Code"
        '
        'tvwUsers
        '
        Me.tvwUsers.AllowDrop = True
        Me.tvwUsers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tvwUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.tvwUsers.HideSelection = False
        Me.tvwUsers.ImageIndex = 0
        Me.tvwUsers.ImageList = Me.imgList
        Me.tvwUsers.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tvwUsers.Location = New System.Drawing.Point(3, 15)
        Me.tvwUsers.Name = "tvwUsers"
        Me.tvwUsers.SelectedImageIndex = 0
        Me.tvwUsers.Size = New System.Drawing.Size(236, 405)
        Me.tvwUsers.TabIndex = 0
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "")
        Me.imgList.Images.SetKeyName(1, "")
        Me.imgList.Images.SetKeyName(2, "")
        Me.imgList.Images.SetKeyName(3, "")
        Me.imgList.Images.SetKeyName(4, "")
        Me.imgList.Images.SetKeyName(5, "")
        Me.imgList.Images.SetKeyName(6, "")
        Me.imgList.Images.SetKeyName(7, "")
        Me.imgList.Images.SetKeyName(8, "sb.png")
        '
        'tabUserRoles
        '
        Me.tabUserRoles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabUserRoles.Controls.Add(Me.cgdModuleRights)
        Me.tabUserRoles.Controls.Add(Me.txtMessageTopic)
        Me.tabUserRoles.Controls.Add(Me.Label17)
        Me.tabUserRoles.Controls.Add(Me.txtRole)
        Me.tabUserRoles.Controls.Add(Me.lblRole)
        Me.tabUserRoles.Location = New System.Drawing.Point(4, 22)
        Me.tabUserRoles.Name = "tabUserRoles"
        Me.tabUserRoles.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUserRoles.Size = New System.Drawing.Size(976, 418)
        Me.tabUserRoles.TabIndex = 1
        Me.tabUserRoles.Text = "Roles"
        Me.tabUserRoles.UseVisualStyleBackColor = True
        '
        'cgdModuleRights
        '
        Me.cgdModuleRights.AllowAddNew = True
        Me.cgdModuleRights.AllowDelete = True
        Me.cgdModuleRights.AutoClipboard = True
        Me.cgdModuleRights.AutoGenerateColumns = False
        Me.cgdModuleRights.AutoResize = False
        Me.cgdModuleRights.Cols = 8
        Me.cgdModuleRights.ColumnInfo = resources.GetString("cgdModuleRights.ColumnInfo")
        Me.cgdModuleRights.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdModuleRights.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdModuleRights.Location = New System.Drawing.Point(266, 196)
        Me.cgdModuleRights.Name = "cgdModuleRights"
        Me.cgdModuleRights.NodeClosedPicture = Nothing
        Me.cgdModuleRights.NodeOpenPicture = Nothing
        Me.cgdModuleRights.OutlineCol = -1
        Me.cgdModuleRights.Rows = 2
        Me.cgdModuleRights.Size = New System.Drawing.Size(524, 274)
        Me.cgdModuleRights.StyleInfo = resources.GetString("cgdModuleRights.StyleInfo")
        Me.cgdModuleRights.TabIndex = 2
        Me.cgdModuleRights.TreeColor = System.Drawing.Color.DarkGray
        '
        'txtMessageTopic
        '
        Me.txtMessageTopic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMessageTopic.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageTopic.Location = New System.Drawing.Point(559, 18)
        Me.txtMessageTopic.Name = "txtMessageTopic"
        Me.txtMessageTopic.Size = New System.Drawing.Size(220, 21)
        Me.txtMessageTopic.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(473, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 13)
        Me.Label17.TabIndex = 153
        Me.Label17.Text = "Message Topic"
        '
        'txtRole
        '
        Me.txtRole.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRole.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRole.Location = New System.Drawing.Point(298, 18)
        Me.txtRole.Name = "txtRole"
        Me.txtRole.Size = New System.Drawing.Size(169, 21)
        Me.txtRole.TabIndex = 0
        '
        'lblRole
        '
        Me.lblRole.AutoSize = True
        Me.lblRole.Location = New System.Drawing.Point(263, 22)
        Me.lblRole.Name = "lblRole"
        Me.lblRole.Size = New System.Drawing.Size(28, 13)
        Me.lblRole.TabIndex = 153
        Me.lblRole.Text = "Role"
        '
        'tabGeoArea
        '
        Me.tabGeoArea.Controls.Add(Me.lblGAType)
        Me.tabGeoArea.Controls.Add(Me.dtpGeoStartDate)
        Me.tabGeoArea.Controls.Add(Me.Label4)
        Me.tabGeoArea.Controls.Add(Me.Label3)
        Me.tabGeoArea.Controls.Add(Me.Label1)
        Me.tabGeoArea.Controls.Add(Me.Label2)
        Me.tabGeoArea.Controls.Add(Me.txtGeoCountry)
        Me.tabGeoArea.Controls.Add(Me.txtGeoIncharge)
        Me.tabGeoArea.Controls.Add(Me.Label10)
        Me.tabGeoArea.Controls.Add(Me.Label11)
        Me.tabGeoArea.Controls.Add(Me.lblIncharge)
        Me.tabGeoArea.Controls.Add(Me.txtGeoFax)
        Me.tabGeoArea.Controls.Add(Me.lblFax)
        Me.tabGeoArea.Controls.Add(Me.txtGeoState)
        Me.tabGeoArea.Controls.Add(Me.Label5)
        Me.tabGeoArea.Controls.Add(Me.txtGeoDistrict)
        Me.tabGeoArea.Controls.Add(Me.lblDistrict)
        Me.tabGeoArea.Controls.Add(Me.txtGeoEmail)
        Me.tabGeoArea.Controls.Add(Me.Label6)
        Me.tabGeoArea.Controls.Add(Me.txtGeoContactPerson)
        Me.tabGeoArea.Controls.Add(Me.Label7)
        Me.tabGeoArea.Controls.Add(Me.txtGeoPhone1)
        Me.tabGeoArea.Controls.Add(Me.lblContactPerson)
        Me.tabGeoArea.Controls.Add(Me.txtGeoPhone2)
        Me.tabGeoArea.Controls.Add(Me.txtGeoPinCode)
        Me.tabGeoArea.Controls.Add(Me.lblPhone)
        Me.tabGeoArea.Controls.Add(Me.txtGeoCity)
        Me.tabGeoArea.Controls.Add(Me.Label8)
        Me.tabGeoArea.Controls.Add(Me.txtGeoAddress2)
        Me.tabGeoArea.Controls.Add(Me.txtGeoLandMark)
        Me.tabGeoArea.Controls.Add(Me.lblLandMark)
        Me.tabGeoArea.Controls.Add(Me.txtGeoAddress1)
        Me.tabGeoArea.Controls.Add(Me.Label9)
        Me.tabGeoArea.Controls.Add(Me.txtGeoDescription)
        Me.tabGeoArea.Controls.Add(Me.lblDescription)
        Me.tabGeoArea.Controls.Add(Me.txtGeoName)
        Me.tabGeoArea.Controls.Add(Me.lblName)
        Me.tabGeoArea.Controls.Add(Me.cmdGeoCountry)
        Me.tabGeoArea.Location = New System.Drawing.Point(4, 22)
        Me.tabGeoArea.Name = "tabGeoArea"
        Me.tabGeoArea.Size = New System.Drawing.Size(976, 418)
        Me.tabGeoArea.TabIndex = 3
        Me.tabGeoArea.Text = "Geographical Areas"
        Me.tabGeoArea.UseVisualStyleBackColor = True
        '
        'lblGAType
        '
        Me.lblGAType.AutoSize = True
        Me.lblGAType.Location = New System.Drawing.Point(344, 9)
        Me.lblGAType.Name = "lblGAType"
        Me.lblGAType.Size = New System.Drawing.Size(48, 13)
        Me.lblGAType.TabIndex = 244
        Me.lblGAType.Text = "GA Type"
        '
        'dtpGeoStartDate
        '
        Me.dtpGeoStartDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpGeoStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGeoStartDate.Location = New System.Drawing.Point(347, 452)
        Me.dtpGeoStartDate.Name = "dtpGeoStartDate"
        Me.dtpGeoStartDate.Size = New System.Drawing.Size(120, 21)
        Me.dtpGeoStartDate.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(264, 221)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 241
        Me.Label4.Text = "Phone 2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(263, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 240
        Me.Label3.Text = "Address 2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(256, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 239
        Me.Label1.Text = "*"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(256, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 13)
        Me.Label2.TabIndex = 238
        Me.Label2.Text = "*"
        '
        'txtGeoCountry
        '
        Me.txtGeoCountry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoCountry.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoCountry.Location = New System.Drawing.Point(347, 425)
        Me.txtGeoCountry.MaxLength = 64
        Me.txtGeoCountry.Name = "txtGeoCountry"
        Me.txtGeoCountry.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoCountry.TabIndex = 15
        '
        'txtGeoIncharge
        '
        Me.txtGeoIncharge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoIncharge.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoIncharge.Location = New System.Drawing.Point(347, 399)
        Me.txtGeoIncharge.MaxLength = 64
        Me.txtGeoIncharge.Name = "txtGeoIncharge"
        Me.txtGeoIncharge.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoIncharge.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(264, 456)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 236
        Me.Label10.Text = "StartDate"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(264, 430)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 236
        Me.Label11.Text = "Country"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIncharge
        '
        Me.lblIncharge.AutoSize = True
        Me.lblIncharge.Location = New System.Drawing.Point(264, 403)
        Me.lblIncharge.Name = "lblIncharge"
        Me.lblIncharge.Size = New System.Drawing.Size(50, 13)
        Me.lblIncharge.TabIndex = 236
        Me.lblIncharge.Text = "Incharge"
        '
        'txtGeoFax
        '
        Me.txtGeoFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoFax.Location = New System.Drawing.Point(347, 373)
        Me.txtGeoFax.MaxLength = 32
        Me.txtGeoFax.Name = "txtGeoFax"
        Me.txtGeoFax.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoFax.TabIndex = 13
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(264, 377)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(25, 13)
        Me.lblFax.TabIndex = 234
        Me.lblFax.Text = "Fax"
        '
        'txtGeoState
        '
        Me.txtGeoState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoState.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoState.Location = New System.Drawing.Point(347, 347)
        Me.txtGeoState.MaxLength = 32
        Me.txtGeoState.Name = "txtGeoState"
        Me.txtGeoState.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoState.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(264, 351)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 232
        Me.Label5.Text = "State"
        '
        'txtGeoDistrict
        '
        Me.txtGeoDistrict.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoDistrict.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoDistrict.Location = New System.Drawing.Point(347, 321)
        Me.txtGeoDistrict.MaxLength = 32
        Me.txtGeoDistrict.Name = "txtGeoDistrict"
        Me.txtGeoDistrict.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoDistrict.TabIndex = 11
        '
        'lblDistrict
        '
        Me.lblDistrict.AutoSize = True
        Me.lblDistrict.Location = New System.Drawing.Point(264, 325)
        Me.lblDistrict.Name = "lblDistrict"
        Me.lblDistrict.Size = New System.Drawing.Size(40, 13)
        Me.lblDistrict.TabIndex = 230
        Me.lblDistrict.Text = "District"
        '
        'txtGeoEmail
        '
        Me.txtGeoEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoEmail.Location = New System.Drawing.Point(347, 269)
        Me.txtGeoEmail.Name = "txtGeoEmail"
        Me.txtGeoEmail.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoEmail.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(264, 299)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 228
        Me.Label6.Text = "ZipCode"
        '
        'txtGeoContactPerson
        '
        Me.txtGeoContactPerson.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoContactPerson.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoContactPerson.Location = New System.Drawing.Point(347, 243)
        Me.txtGeoContactPerson.Name = "txtGeoContactPerson"
        Me.txtGeoContactPerson.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoContactPerson.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(264, 273)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 226
        Me.Label7.Text = "E-mail"
        '
        'txtGeoPhone1
        '
        Me.txtGeoPhone1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoPhone1.Location = New System.Drawing.Point(347, 191)
        Me.txtGeoPhone1.MaxLength = 24
        Me.txtGeoPhone1.Name = "txtGeoPhone1"
        Me.txtGeoPhone1.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoPhone1.TabIndex = 6
        '
        'lblContactPerson
        '
        Me.lblContactPerson.AutoSize = True
        Me.lblContactPerson.Location = New System.Drawing.Point(264, 247)
        Me.lblContactPerson.Name = "lblContactPerson"
        Me.lblContactPerson.Size = New System.Drawing.Size(81, 13)
        Me.lblContactPerson.TabIndex = 224
        Me.lblContactPerson.Text = "Contact Person"
        '
        'txtGeoPhone2
        '
        Me.txtGeoPhone2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoPhone2.Location = New System.Drawing.Point(347, 217)
        Me.txtGeoPhone2.MaxLength = 24
        Me.txtGeoPhone2.Name = "txtGeoPhone2"
        Me.txtGeoPhone2.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoPhone2.TabIndex = 7
        '
        'txtGeoPinCode
        '
        Me.txtGeoPinCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoPinCode.Location = New System.Drawing.Point(347, 295)
        Me.txtGeoPinCode.MaxLength = 24
        Me.txtGeoPinCode.Name = "txtGeoPinCode"
        Me.txtGeoPinCode.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoPinCode.TabIndex = 10
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.Location = New System.Drawing.Point(264, 195)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(46, 13)
        Me.lblPhone.TabIndex = 221
        Me.lblPhone.Text = "Phone 1"
        '
        'txtGeoCity
        '
        Me.txtGeoCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoCity.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoCity.Location = New System.Drawing.Point(347, 165)
        Me.txtGeoCity.Name = "txtGeoCity"
        Me.txtGeoCity.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoCity.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(264, 169)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 13)
        Me.Label8.TabIndex = 219
        Me.Label8.Text = "City"
        '
        'txtGeoAddress2
        '
        Me.txtGeoAddress2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoAddress2.Location = New System.Drawing.Point(347, 113)
        Me.txtGeoAddress2.Name = "txtGeoAddress2"
        Me.txtGeoAddress2.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoAddress2.TabIndex = 3
        '
        'txtGeoLandMark
        '
        Me.txtGeoLandMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoLandMark.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoLandMark.Location = New System.Drawing.Point(347, 139)
        Me.txtGeoLandMark.Name = "txtGeoLandMark"
        Me.txtGeoLandMark.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoLandMark.TabIndex = 4
        '
        'lblLandMark
        '
        Me.lblLandMark.AutoSize = True
        Me.lblLandMark.Location = New System.Drawing.Point(263, 143)
        Me.lblLandMark.Name = "lblLandMark"
        Me.lblLandMark.Size = New System.Drawing.Size(56, 13)
        Me.lblLandMark.TabIndex = 217
        Me.lblLandMark.Text = "Land Mark"
        '
        'txtGeoAddress1
        '
        Me.txtGeoAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoAddress1.Location = New System.Drawing.Point(347, 87)
        Me.txtGeoAddress1.Name = "txtGeoAddress1"
        Me.txtGeoAddress1.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoAddress1.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(264, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 214
        Me.Label9.Text = "Address 1"
        '
        'txtGeoDescription
        '
        Me.txtGeoDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoDescription.Location = New System.Drawing.Point(347, 61)
        Me.txtGeoDescription.Name = "txtGeoDescription"
        Me.txtGeoDescription.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoDescription.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(263, 65)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 212
        Me.lblDescription.Text = "Description"
        '
        'txtGeoName
        '
        Me.txtGeoName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGeoName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGeoName.Location = New System.Drawing.Point(347, 35)
        Me.txtGeoName.MaxLength = 10
        Me.txtGeoName.Name = "txtGeoName"
        Me.txtGeoName.Size = New System.Drawing.Size(219, 21)
        Me.txtGeoName.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(263, 39)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 13)
        Me.lblName.TabIndex = 210
        Me.lblName.Text = "Name"
        '
        'cmdGeoCountry
        '
        Me.cmdGeoCountry.Font = New System.Drawing.Font("Arial Black", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGeoCountry.Image = CType(resources.GetObject("cmdGeoCountry.Image"), System.Drawing.Image)
        Me.cmdGeoCountry.Location = New System.Drawing.Point(547, 426)
        Me.cmdGeoCountry.Name = "cmdGeoCountry"
        Me.cmdGeoCountry.Size = New System.Drawing.Size(18, 18)
        Me.cmdGeoCountry.TabIndex = 16
        Me.cmdGeoCountry.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmCreate
        '
        Me.cmCreate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuComapany, Me.mnuDealer, Me.mnuDeleteUser})
        Me.cmCreate.Name = "ContextMenuStrip1"
        Me.cmCreate.Size = New System.Drawing.Size(178, 70)
        '
        'mnuComapany
        '
        Me.mnuComapany.Name = "mnuComapany"
        Me.mnuComapany.Size = New System.Drawing.Size(177, 22)
        Me.mnuComapany.Text = "Company Structure"
        '
        'mnuDealer
        '
        Me.mnuDealer.Name = "mnuDealer"
        Me.mnuDealer.Size = New System.Drawing.Size(177, 22)
        Me.mnuDealer.Text = "Dealer Mapping"
        '
        'mnuDeleteUser
        '
        Me.mnuDeleteUser.Name = "mnuDeleteUser"
        Me.mnuDeleteUser.Size = New System.Drawing.Size(177, 22)
        Me.mnuDeleteUser.Text = "Delete"
        Me.mnuDeleteUser.Visible = False
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(12, 426)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(46, 13)
        Me.lblPath.TabIndex = 164
        Me.lblPath.Text = "lblPath"
        Me.lblPath.Visible = False
        '
        'opdlgLogo
        '
        Me.opdlgLogo.FileName = "OpenFileDialog1"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 163)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 13)
        Me.Label14.TabIndex = 213
        Me.Label14.Text = "ProfileName"
        '
        'txtProfileName
        '
        Me.txtProfileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProfileName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProfileName.Location = New System.Drawing.Point(85, 160)
        Me.txtProfileName.MaxLength = 28
        Me.txtProfileName.Name = "txtProfileName"
        Me.txtProfileName.Size = New System.Drawing.Size(225, 21)
        Me.txtProfileName.TabIndex = 211
        '
        'btnProfileSave
        '
        Me.btnProfileSave.Location = New System.Drawing.Point(320, 159)
        Me.btnProfileSave.Name = "btnProfileSave"
        Me.btnProfileSave.Size = New System.Drawing.Size(82, 23)
        Me.btnProfileSave.TabIndex = 29
        Me.btnProfileSave.Text = " Save Profile"
        Me.btnProfileSave.UseVisualStyleBackColor = True
        '
        'cmnuOtherParentUser
        '
        Me.cmnuOtherParentUser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteOtherParentUser})
        Me.cmnuOtherParentUser.Name = "ContextMenuStrip1"
        Me.cmnuOtherParentUser.Size = New System.Drawing.Size(108, 26)
        '
        'DeleteOtherParentUser
        '
        Me.DeleteOtherParentUser.Name = "DeleteOtherParentUser"
        Me.DeleteOtherParentUser.Size = New System.Drawing.Size(107, 22)
        Me.DeleteOtherParentUser.Text = "Delete"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.CheckBox2)
        Me.TabPage1.Controls.Add(Me.CheckBox3)
        Me.TabPage1.Controls.Add(Me.CheckBox4)
        Me.TabPage1.Controls.Add(Me.CheckBox5)
        Me.TabPage1.Controls.Add(Me.ComboBox2)
        Me.TabPage1.Controls.Add(Me.ComboBox3)
        Me.TabPage1.Controls.Add(Me.DateTimePicker1)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.ComboBox4)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.C1FlexGridClassic1)
        Me.TabPage1.Controls.Add(Me.CheckBox6)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(707, 219)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "CommonDetails"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(235, 41)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox1.TabIndex = 21
        Me.CheckBox1.Text = "Mobile Client"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(102, 36)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(95, 21)
        Me.ComboBox1.TabIndex = 20
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(11, 41)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(79, 13)
        Me.Label26.TabIndex = 294
        Me.Label26.Text = "Client SubType"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(235, 11)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(137, 17)
        Me.CheckBox2.TabIndex = 18
        Me.CheckBox2.Text = "Receive Order By OMS"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(543, 78)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox3.TabIndex = 290
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(627, 78)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox4.TabIndex = 289
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(448, 78)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox5.TabIndex = 288
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"T", "V", "W", "BS", "SS"})
        Me.ComboBox2.Location = New System.Drawing.Point(1110, -2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(52, 21)
        Me.ComboBox2.TabIndex = 225
        Me.ComboBox2.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"CLI-RETAIL", "CLI-RETAIL-NRI", "CLI-ONLINE", "CLI-ONLINE-NRI", "FII", "HNI", "CLI-DMA", "CLI-FII", "CLI-INS", "CLI-MF", "CLI-BANK"})
        Me.ComboBox3.Location = New System.Drawing.Point(1077, -29)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(85, 21)
        Me.ComboBox3.TabIndex = 226
        Me.ComboBox3.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "dd/MMM/yyyy"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(516, 37)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(106, 20)
        Me.DateTimePicker1.TabIndex = 22
        Me.DateTimePicker1.Value = New Date(2011, 1, 17, 0, 0, 0, 0)
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(390, 41)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(110, 13)
        Me.Label27.TabIndex = 287
        Me.Label27.Text = "Password Expiry Date"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Red
        Me.Label28.Location = New System.Drawing.Point(-2, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(11, 13)
        Me.Label28.TabIndex = 285
        Me.Label28.Text = "*"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"CLI-RETAIL", "CLI-ONLINE"})
        Me.ComboBox4.Location = New System.Drawing.Point(102, 8)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(95, 21)
        Me.ComboBox4.TabIndex = 17
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(11, 11)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(57, 13)
        Me.Label29.TabIndex = 284
        Me.Label29.Text = "ClientType"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(9, 61)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(98, 13)
        Me.Label30.TabIndex = 221
        Me.Label30.Text = "Venue Membership"
        '
        'C1FlexGridClassic1
        '
        Me.C1FlexGridClassic1.BackColor = System.Drawing.Color.Transparent
        Me.C1FlexGridClassic1.BackColorAlternate = System.Drawing.Color.Transparent
        Me.C1FlexGridClassic1.BackColorBkg = System.Drawing.SystemColors.ActiveBorder
        Me.C1FlexGridClassic1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic1.Cols = 12
        Me.C1FlexGridClassic1.ColumnInfo = resources.GetString("C1FlexGridClassic1.ColumnInfo")
        Me.C1FlexGridClassic1.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic1.ExtendLastCol = True
        Me.C1FlexGridClassic1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic1.Location = New System.Drawing.Point(12, 76)
        Me.C1FlexGridClassic1.Name = "C1FlexGridClassic1"
        Me.C1FlexGridClassic1.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic1.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic1.OutlineCol = -1
        Me.C1FlexGridClassic1.Rows = 2
        Me.C1FlexGridClassic1.Size = New System.Drawing.Size(698, 137)
        Me.C1FlexGridClassic1.StyleInfo = resources.GetString("C1FlexGridClassic1.StyleInfo")
        Me.C1FlexGridClassic1.TabIndex = 6
        Me.C1FlexGridClassic1.TreeColor = System.Drawing.Color.DarkGray
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(390, 11)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox6.TabIndex = 19
        Me.CheckBox6.Text = "Active"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(516, 14)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(0, 13)
        Me.Label31.TabIndex = 220
        Me.Label31.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(707, 219)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Permissions"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox7)
        Me.GroupBox1.Controls.Add(Me.CheckBox8)
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.CheckBox10)
        Me.GroupBox1.Controls.Add(Me.CheckBox11)
        Me.GroupBox1.Controls.Add(Me.CheckBox12)
        Me.GroupBox1.Controls.Add(Me.CheckBox13)
        Me.GroupBox1.Controls.Add(Me.CheckBox14)
        Me.GroupBox1.Controls.Add(Me.CheckBox15)
        Me.GroupBox1.Controls.Add(Me.CheckBox16)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(593, 194)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(160, 38)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(65, 17)
        Me.CheckBox7.TabIndex = 148
        Me.CheckBox7.Text = "IT Client"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(8, 106)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(147, 17)
        Me.CheckBox8.TabIndex = 17
        Me.CheckBox8.Text = "Venue WiseMarginCheck"
        Me.CheckBox8.UseVisualStyleBackColor = True
        Me.CheckBox8.Visible = False
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(161, 84)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(154, 17)
        Me.CheckBox9.TabIndex = 16
        Me.CheckBox9.Text = "Security WiseMarginCheck"
        Me.CheckBox9.UseVisualStyleBackColor = True
        Me.CheckBox9.Visible = False
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(8, 83)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(137, 17)
        Me.CheckBox10.TabIndex = 11
        Me.CheckBox10.Text = "Bp Validation Required "
        Me.CheckBox10.UseVisualStyleBackColor = True
        Me.CheckBox10.Visible = False
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(8, 61)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(129, 17)
        Me.CheckBox11.TabIndex = 10
        Me.CheckBox11.Text = "StrictlyChkParentUser"
        Me.CheckBox11.UseVisualStyleBackColor = True
        Me.CheckBox11.Visible = False
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(160, 61)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(142, 17)
        Me.CheckBox12.TabIndex = 14
        Me.CheckBox12.Text = "LimitValidation Required "
        Me.CheckBox12.UseVisualStyleBackColor = True
        Me.CheckBox12.Visible = False
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(161, 106)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(170, 17)
        Me.CheckBox13.TabIndex = 12
        Me.CheckBox13.Text = "BrokerageCalculationRequired"
        Me.CheckBox13.UseVisualStyleBackColor = True
        Me.CheckBox13.Visible = False
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(161, 129)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(136, 17)
        Me.CheckBox14.TabIndex = 13
        Me.CheckBox14.Text = "MarginFunding Allowed"
        Me.CheckBox14.UseVisualStyleBackColor = True
        Me.CheckBox14.Visible = False
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(8, 38)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(116, 17)
        Me.CheckBox15.TabIndex = 9
        Me.CheckBox15.Text = "View Only Terminal"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(8, 129)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(134, 17)
        Me.CheckBox16.TabIndex = 6
        Me.CheckBox16.Text = "MarginTrading Allowed"
        Me.CheckBox16.UseVisualStyleBackColor = True
        Me.CheckBox16.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CheckBox17)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.Button2)
        Me.TabPage3.Controls.Add(Me.ListBox1)
        Me.TabPage3.Controls.Add(Me.ComboBox5)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(707, 219)
        Me.TabPage3.TabIndex = 4
        Me.TabPage3.Text = "Mapped Dealers"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(149, 19)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(185, 17)
        Me.CheckBox17.TabIndex = 99
        Me.CheckBox17.Text = "Map all dealers under the location"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(14, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 23)
        Me.Button1.TabIndex = 98
        Me.Button1.Text = "Remove"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(14, 83)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 23)
        Me.Button2.TabIndex = 97
        Me.Button2.Text = "ADD"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(149, 42)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(343, 95)
        Me.ListBox1.TabIndex = 100
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(14, 45)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(109, 21)
        Me.ComboBox5.TabIndex = 96
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(14, 29)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(101, 13)
        Me.Label32.TabIndex = 95
        Me.Label32.Text = "Select other dealers"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(282, 90)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 13)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "% Based on closing rate"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(211, 88)
        Me.TextBox1.MaxLength = 3
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.TabIndex = 5
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(141, 90)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(64, 13)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "% Recovery"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(82, 87)
        Me.TextBox2.MaxLength = 3
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(50, 20)
        Me.TextBox2.TabIndex = 3
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(42, 88)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(42, 17)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Flat"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(42, 50)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(331, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Scrip wise(% of value set in strip master,recovery based on same)"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Location = New System.Drawing.Point(6, 18)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(227, 17)
        Me.CheckBox18.TabIndex = 0
        Me.CheckBox18.Text = "This client wishes to have Collateral Factor"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'frmAdminModule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(996, 401)
        Me.Controls.Add(Me.tabUserRights)
        Me.Controls.Add(Me.lblPath)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdminModule"
        Me.Text = "User Settings"
        Me.mnuPopUp.ResumeLayout(False)
        Me.tabUserRights.ResumeLayout(False)
        Me.tabUserDetails.ResumeLayout(False)
        Me.tabOtherUserDetails.ResumeLayout(False)
        Me.tabpgCommanDetails.ResumeLayout(False)
        Me.tabpgCommanDetails.PerformLayout()
        CType(Me.cgdTradableExchanges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LoginPermission.ResumeLayout(False)
        Me.LoginPermission.PerformLayout()
        Me.tabpgClientDetails.ResumeLayout(False)
        Me.grpClientDetails.ResumeLayout(False)
        Me.grpClientDetails.PerformLayout()
        Me.tabpgOtherParentuser.ResumeLayout(False)
        Me.tabpgOtherParentuser.PerformLayout()
        Me.tabpgCollateral.ResumeLayout(False)
        Me.tabpgCollateral.PerformLayout()
        Me.gbColleral.ResumeLayout(False)
        Me.gbColleral.PerformLayout()
        CType(Me.cgdProductWiseExposure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpgDPDetails.ResumeLayout(False)
        Me.tabpgDPDetails.PerformLayout()
        CType(Me.cgdBankDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgdDPDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCommonUserDetails.ResumeLayout(False)
        Me.grpCommonUserDetails.PerformLayout()
        Me.tabUserRoles.ResumeLayout(False)
        Me.tabUserRoles.PerformLayout()
        CType(Me.cgdModuleRights, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGeoArea.ResumeLayout(False)
        Me.tabGeoArea.PerformLayout()
        Me.cmCreate.ResumeLayout(False)
        Me.cmnuOtherParentUser.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.C1FlexGridClassic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
