Partial Class frmRiskMgt
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRiskMgt))
        Me.txtUserCode = New System.Windows.Forms.TextBox
        Me.lblUsercode = New System.Windows.Forms.Label
        Me.radAll = New System.Windows.Forms.RadioButton
        Me.radProfit = New System.Windows.Forms.RadioButton
        Me.radLoss = New System.Windows.Forms.RadioButton
        Me.lblason = New System.Windows.Forms.Label
        Me.txtMtm = New System.Windows.Forms.TextBox
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.txtLoc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTotalNetval = New System.Windows.Forms.Label
        Me.lblTotMTMVal = New System.Windows.Forms.Label
        Me.lblBuyVal = New System.Windows.Forms.Label
        Me.lblSellVal = New System.Windows.Forms.Label
        Me.grpRpt = New System.Windows.Forms.GroupBox
        Me.lblTotbookedpl = New System.Windows.Forms.Label
        Me.txtTotcashMTM = New System.Windows.Forms.Label
        Me.lblTotfaoMTM = New System.Windows.Forms.Label
        Me.txtTotbookedpl = New System.Windows.Forms.Label
        Me.lblTotbtstMTM = New System.Windows.Forms.Label
        Me.lblTotintraMTM = New System.Windows.Forms.Label
        Me.txtTotfaoMTM = New System.Windows.Forms.Label
        Me.txtTotintraMTM = New System.Windows.Forms.Label
        Me.lblTotcashMTM = New System.Windows.Forms.Label
        Me.txtTotbtstMTM = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblTotBookedPandL = New System.Windows.Forms.Label
        Me.lblTotNetPandL = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmbVenueCode = New System.Windows.Forms.ComboBox
        Me.cmbSearchType = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CmbSegment = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtVenue = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.gbxConnection = New System.Windows.Forms.GroupBox
        Me.rdbRMSConnection = New System.Windows.Forms.RadioButton
        Me.rdbDBConnection = New System.Windows.Forms.RadioButton
        Me.cmbVenue = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.radValSell = New System.Windows.Forms.RadioButton
        Me.radValAll = New System.Windows.Forms.RadioButton
        Me.radValBuy = New System.Windows.Forms.RadioButton
        Me.lblGreater = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.txtScripcode = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblExchange = New System.Windows.Forms.Label
        Me.cmbClientType = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblSellLimitWarning = New System.Windows.Forms.Label
        Me.lblBuyLimitWarning = New System.Windows.Forms.Label
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.cgdRiskMgt = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.cnmnuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExportExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryInterval = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFieldChooser = New System.Windows.Forms.ToolStripMenuItem
        Me.colorFontSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cgdClientMTMReport = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.errWarning = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tmrWarnning = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuCopyToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.grpRpt.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.gbxConnection.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        CType(Me.cgdRiskMgt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cnmnuExport.SuspendLayout()
        CType(Me.cgdClientMTMReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtUserCode
        '
        Me.txtUserCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUserCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserCode.Location = New System.Drawing.Point(76, 45)
        Me.txtUserCode.Name = "txtUserCode"
        Me.txtUserCode.Size = New System.Drawing.Size(80, 21)
        Me.txtUserCode.TabIndex = 2
        '
        'lblUsercode
        '
        Me.lblUsercode.AutoSize = True
        Me.lblUsercode.Location = New System.Drawing.Point(15, 48)
        Me.lblUsercode.Name = "lblUsercode"
        Me.lblUsercode.Size = New System.Drawing.Size(57, 13)
        Me.lblUsercode.TabIndex = 56
        Me.lblUsercode.Text = "User Code"
        '
        'radAll
        '
        Me.radAll.AutoSize = True
        Me.radAll.Checked = True
        Me.radAll.Location = New System.Drawing.Point(19, 19)
        Me.radAll.Name = "radAll"
        Me.radAll.Size = New System.Drawing.Size(36, 17)
        Me.radAll.TabIndex = 3
        Me.radAll.TabStop = True
        Me.radAll.Text = "All"
        Me.radAll.UseVisualStyleBackColor = True
        '
        'radProfit
        '
        Me.radProfit.AutoSize = True
        Me.radProfit.Location = New System.Drawing.Point(110, 19)
        Me.radProfit.Name = "radProfit"
        Me.radProfit.Size = New System.Drawing.Size(51, 17)
        Me.radProfit.TabIndex = 5
        Me.radProfit.Text = "Profit"
        Me.radProfit.UseVisualStyleBackColor = True
        '
        'radLoss
        '
        Me.radLoss.AutoSize = True
        Me.radLoss.Location = New System.Drawing.Point(62, 19)
        Me.radLoss.Name = "radLoss"
        Me.radLoss.Size = New System.Drawing.Size(46, 17)
        Me.radLoss.TabIndex = 4
        Me.radLoss.Text = "Loss"
        Me.radLoss.UseVisualStyleBackColor = True
        '
        'lblason
        '
        Me.lblason.AutoSize = True
        Me.lblason.Location = New System.Drawing.Point(327, 13)
        Me.lblason.Name = "lblason"
        Me.lblason.Size = New System.Drawing.Size(84, 13)
        Me.lblason.TabIndex = 45
        Me.lblason.Text = "Net P&&L As On :"
        '
        'txtMtm
        '
        Me.txtMtm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMtm.Location = New System.Drawing.Point(234, 16)
        Me.txtMtm.Name = "txtMtm"
        Me.txtMtm.Size = New System.Drawing.Size(79, 21)
        Me.txtMtm.TabIndex = 8
        Me.txtMtm.Text = "1000"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(905, 57)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(75, 23)
        Me.cmdRefresh.TabIndex = 7
        Me.cmdRefresh.Text = "Submit"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'txtLoc
        '
        Me.txtLoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLoc.Enabled = False
        Me.txtLoc.Location = New System.Drawing.Point(222, 8)
        Me.txtLoc.Name = "txtLoc"
        Me.txtLoc.Size = New System.Drawing.Size(80, 21)
        Me.txtLoc.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(161, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Location"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Type"
        '
        'Label11
        '
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(-2, 468)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(983, 1)
        Me.Label11.TabIndex = 206
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(884, 30)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1000
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(160, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Greater Than "
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(-8, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(1249, 10)
        Me.Label4.TabIndex = 208
        '
        'lblTotalNetval
        '
        Me.lblTotalNetval.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalNetval.Location = New System.Drawing.Point(250, 31)
        Me.lblTotalNetval.Name = "lblTotalNetval"
        Me.lblTotalNetval.Size = New System.Drawing.Size(121, 20)
        Me.lblTotalNetval.TabIndex = 210
        Me.lblTotalNetval.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotMTMVal
        '
        Me.lblTotMTMVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotMTMVal.Location = New System.Drawing.Point(372, 31)
        Me.lblTotMTMVal.Name = "lblTotMTMVal"
        Me.lblTotMTMVal.Size = New System.Drawing.Size(121, 20)
        Me.lblTotMTMVal.TabIndex = 210
        Me.lblTotMTMVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBuyVal
        '
        Me.lblBuyVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBuyVal.Location = New System.Drawing.Point(128, 31)
        Me.lblBuyVal.Name = "lblBuyVal"
        Me.lblBuyVal.Size = New System.Drawing.Size(121, 20)
        Me.lblBuyVal.TabIndex = 210
        Me.lblBuyVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSellVal
        '
        Me.lblSellVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSellVal.Location = New System.Drawing.Point(6, 31)
        Me.lblSellVal.Name = "lblSellVal"
        Me.lblSellVal.Size = New System.Drawing.Size(121, 20)
        Me.lblSellVal.TabIndex = 210
        Me.lblSellVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpRpt
        '
        Me.grpRpt.BackColor = System.Drawing.Color.Transparent
        Me.grpRpt.Controls.Add(Me.lblTotbookedpl)
        Me.grpRpt.Controls.Add(Me.txtTotcashMTM)
        Me.grpRpt.Controls.Add(Me.lblTotfaoMTM)
        Me.grpRpt.Controls.Add(Me.txtTotbookedpl)
        Me.grpRpt.Controls.Add(Me.lblTotbtstMTM)
        Me.grpRpt.Controls.Add(Me.lblTotintraMTM)
        Me.grpRpt.Controls.Add(Me.txtTotfaoMTM)
        Me.grpRpt.Controls.Add(Me.txtTotintraMTM)
        Me.grpRpt.Controls.Add(Me.lblTotcashMTM)
        Me.grpRpt.Controls.Add(Me.txtTotbtstMTM)
        Me.grpRpt.Controls.Add(Me.Label9)
        Me.grpRpt.Controls.Add(Me.Label13)
        Me.grpRpt.Controls.Add(Me.Label12)
        Me.grpRpt.Controls.Add(Me.Label8)
        Me.grpRpt.Controls.Add(Me.cmdClose)
        Me.grpRpt.Controls.Add(Me.Label7)
        Me.grpRpt.Controls.Add(Me.Label6)
        Me.grpRpt.Controls.Add(Me.lblSellVal)
        Me.grpRpt.Controls.Add(Me.lblTotBookedPandL)
        Me.grpRpt.Controls.Add(Me.lblTotNetPandL)
        Me.grpRpt.Controls.Add(Me.lblTotMTMVal)
        Me.grpRpt.Controls.Add(Me.lblBuyVal)
        Me.grpRpt.Controls.Add(Me.lblTotalNetval)
        Me.grpRpt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpRpt.Location = New System.Drawing.Point(0, 527)
        Me.grpRpt.Name = "grpRpt"
        Me.grpRpt.Size = New System.Drawing.Size(998, 66)
        Me.grpRpt.TabIndex = 211
        Me.grpRpt.TabStop = False
        '
        'lblTotbookedpl
        '
        Me.lblTotbookedpl.AutoSize = True
        Me.lblTotbookedpl.Location = New System.Drawing.Point(497, 14)
        Me.lblTotbookedpl.Name = "lblTotbookedpl"
        Me.lblTotbookedpl.Size = New System.Drawing.Size(90, 13)
        Me.lblTotbookedpl.TabIndex = 216
        Me.lblTotbookedpl.Text = "Total Booked P&&L"
        '
        'txtTotcashMTM
        '
        Me.txtTotcashMTM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotcashMTM.Location = New System.Drawing.Point(6, 31)
        Me.txtTotcashMTM.Name = "txtTotcashMTM"
        Me.txtTotcashMTM.Size = New System.Drawing.Size(121, 20)
        Me.txtTotcashMTM.TabIndex = 215
        Me.txtTotcashMTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotfaoMTM
        '
        Me.lblTotfaoMTM.AutoSize = True
        Me.lblTotfaoMTM.Location = New System.Drawing.Point(369, 14)
        Me.lblTotfaoMTM.Name = "lblTotfaoMTM"
        Me.lblTotfaoMTM.Size = New System.Drawing.Size(80, 13)
        Me.lblTotfaoMTM.TabIndex = 215
        Me.lblTotfaoMTM.Text = "Total FAO MTM"
        '
        'txtTotbookedpl
        '
        Me.txtTotbookedpl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotbookedpl.Location = New System.Drawing.Point(494, 31)
        Me.txtTotbookedpl.Name = "txtTotbookedpl"
        Me.txtTotbookedpl.Size = New System.Drawing.Size(121, 20)
        Me.txtTotbookedpl.TabIndex = 216
        Me.txtTotbookedpl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotbtstMTM
        '
        Me.lblTotbtstMTM.AutoSize = True
        Me.lblTotbtstMTM.Location = New System.Drawing.Point(253, 14)
        Me.lblTotbtstMTM.Name = "lblTotbtstMTM"
        Me.lblTotbtstMTM.Size = New System.Drawing.Size(83, 13)
        Me.lblTotbtstMTM.TabIndex = 213
        Me.lblTotbtstMTM.Text = "Total BTST MTM"
        '
        'lblTotintraMTM
        '
        Me.lblTotintraMTM.AutoSize = True
        Me.lblTotintraMTM.Location = New System.Drawing.Point(131, 14)
        Me.lblTotintraMTM.Name = "lblTotintraMTM"
        Me.lblTotintraMTM.Size = New System.Drawing.Size(101, 13)
        Me.lblTotintraMTM.TabIndex = 214
        Me.lblTotintraMTM.Text = "Total Intraday MTM"
        '
        'txtTotfaoMTM
        '
        Me.txtTotfaoMTM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotfaoMTM.Location = New System.Drawing.Point(372, 31)
        Me.txtTotfaoMTM.Name = "txtTotfaoMTM"
        Me.txtTotfaoMTM.Size = New System.Drawing.Size(121, 20)
        Me.txtTotfaoMTM.TabIndex = 214
        Me.txtTotfaoMTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotintraMTM
        '
        Me.txtTotintraMTM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotintraMTM.Location = New System.Drawing.Point(128, 31)
        Me.txtTotintraMTM.Name = "txtTotintraMTM"
        Me.txtTotintraMTM.Size = New System.Drawing.Size(121, 20)
        Me.txtTotintraMTM.TabIndex = 212
        Me.txtTotintraMTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotcashMTM
        '
        Me.lblTotcashMTM.AutoSize = True
        Me.lblTotcashMTM.Location = New System.Drawing.Point(6, 14)
        Me.lblTotcashMTM.Name = "lblTotcashMTM"
        Me.lblTotcashMTM.Size = New System.Drawing.Size(83, 13)
        Me.lblTotcashMTM.TabIndex = 212
        Me.lblTotcashMTM.Text = "Total Cash MTM"
        '
        'txtTotbtstMTM
        '
        Me.txtTotbtstMTM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotbtstMTM.Location = New System.Drawing.Point(250, 31)
        Me.txtTotbtstMTM.Name = "txtTotbtstMTM"
        Me.txtTotbtstMTM.Size = New System.Drawing.Size(121, 20)
        Me.txtTotbtstMTM.TabIndex = 213
        Me.txtTotbtstMTM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(253, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 211
        Me.Label9.Text = "Total Volume"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(619, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(87, 13)
        Me.Label13.TabIndex = 211
        Me.Label13.Text = "Total BookedP&&L"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(497, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 211
        Me.Label12.Text = "Total NetP&&L"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(375, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 211
        Me.Label8.Text = "Total MTMVal"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(131, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 211
        Me.Label7.Text = "Total BuyVal"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 211
        Me.Label6.Text = "Total SellVal"
        '
        'lblTotBookedPandL
        '
        Me.lblTotBookedPandL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotBookedPandL.Location = New System.Drawing.Point(616, 31)
        Me.lblTotBookedPandL.Name = "lblTotBookedPandL"
        Me.lblTotBookedPandL.Size = New System.Drawing.Size(121, 20)
        Me.lblTotBookedPandL.TabIndex = 210
        Me.lblTotBookedPandL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotNetPandL
        '
        Me.lblTotNetPandL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotNetPandL.Location = New System.Drawing.Point(494, 31)
        Me.lblTotNetPandL.Name = "lblTotNetPandL"
        Me.lblTotNetPandL.Size = New System.Drawing.Size(121, 20)
        Me.lblTotNetPandL.TabIndex = 210
        Me.lblTotNetPandL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.Controls.Add(Me.Label16)
        Me.pnlTop.Controls.Add(Me.cmbVenueCode)
        Me.pnlTop.Controls.Add(Me.cmbSearchType)
        Me.pnlTop.Controls.Add(Me.Label5)
        Me.pnlTop.Controls.Add(Me.CmbSegment)
        Me.pnlTop.Controls.Add(Me.Label15)
        Me.pnlTop.Controls.Add(Me.txtVenue)
        Me.pnlTop.Controls.Add(Me.Label14)
        Me.pnlTop.Controls.Add(Me.cmbType)
        Me.pnlTop.Controls.Add(Me.gbxConnection)
        Me.pnlTop.Controls.Add(Me.cmbVenue)
        Me.pnlTop.Controls.Add(Me.GroupBox2)
        Me.pnlTop.Controls.Add(Me.txtScripcode)
        Me.pnlTop.Controls.Add(Me.GroupBox1)
        Me.pnlTop.Controls.Add(Me.lblExchange)
        Me.pnlTop.Controls.Add(Me.cmbClientType)
        Me.pnlTop.Controls.Add(Me.Label10)
        Me.pnlTop.Controls.Add(Me.PictureBox1)
        Me.pnlTop.Controls.Add(Me.lblSellLimitWarning)
        Me.pnlTop.Controls.Add(Me.lblBuyLimitWarning)
        Me.pnlTop.Controls.Add(Me.cmdRefresh)
        Me.pnlTop.Controls.Add(Me.Label4)
        Me.pnlTop.Controls.Add(Me.txtLoc)
        Me.pnlTop.Controls.Add(Me.txtUserCode)
        Me.pnlTop.Controls.Add(Me.lblason)
        Me.pnlTop.Controls.Add(Me.Label2)
        Me.pnlTop.Controls.Add(Me.lblUsercode)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(998, 112)
        Me.pnlTop.TabIndex = 212
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(725, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 13)
        Me.Label16.TabIndex = 327
        Me.Label16.Text = "Venue Code"
        '
        'cmbVenueCode
        '
        Me.cmbVenueCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVenueCode.FormattingEnabled = True
        Me.cmbVenueCode.Items.AddRange(New Object() {"ALL", "CASH", "DERIVATIVES"})
        Me.cmbVenueCode.Location = New System.Drawing.Point(797, 44)
        Me.cmbVenueCode.Name = "cmbVenueCode"
        Me.cmbVenueCode.Size = New System.Drawing.Size(101, 21)
        Me.cmbVenueCode.TabIndex = 326
        '
        'cmbSearchType
        '
        Me.cmbSearchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchType.FormattingEnabled = True
        Me.cmbSearchType.Items.AddRange(New Object() {"ALL", "ZONE", "SUBBROKER", "REGION", "LOCATION"})
        Me.cmbSearchType.Location = New System.Drawing.Point(76, 8)
        Me.cmbSearchType.Name = "cmbSearchType"
        Me.cmbSearchType.Size = New System.Drawing.Size(80, 21)
        Me.cmbSearchType.TabIndex = 325
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(534, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 315
        Me.Label5.Text = "Segment"
        '
        'CmbSegment
        '
        Me.CmbSegment.FormattingEnabled = True
        Me.CmbSegment.Items.AddRange(New Object() {"ALL", "CASH", "DERIVATIVES"})
        Me.CmbSegment.Location = New System.Drawing.Point(606, 44)
        Me.CmbSegment.Name = "CmbSegment"
        Me.CmbSegment.Size = New System.Drawing.Size(101, 21)
        Me.CmbSegment.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(725, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 13)
        Me.Label15.TabIndex = 324
        Me.Label15.Text = "Product Type"
        Me.Label15.Visible = False
        '
        'txtVenue
        '
        Me.txtVenue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVenue.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtVenue.Location = New System.Drawing.Point(926, 84)
        Me.txtVenue.Name = "txtVenue"
        Me.txtVenue.Size = New System.Drawing.Size(25, 21)
        Me.txtVenue.TabIndex = 323
        Me.txtVenue.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(891, 86)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 13)
        Me.Label14.TabIndex = 322
        Me.Label14.Text = "Venue"
        Me.Label14.Visible = False
        '
        'cmbType
        '
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(797, 85)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(101, 21)
        Me.cmbType.TabIndex = 6
        Me.cmbType.Visible = False
        '
        'gbxConnection
        '
        Me.gbxConnection.Controls.Add(Me.rdbRMSConnection)
        Me.gbxConnection.Controls.Add(Me.rdbDBConnection)
        Me.gbxConnection.Location = New System.Drawing.Point(537, 30)
        Me.gbxConnection.Name = "gbxConnection"
        Me.gbxConnection.Size = New System.Drawing.Size(153, 40)
        Me.gbxConnection.TabIndex = 0
        Me.gbxConnection.TabStop = False
        Me.gbxConnection.Text = "Connection"
        Me.gbxConnection.Visible = False
        '
        'rdbRMSConnection
        '
        Me.rdbRMSConnection.AutoSize = True
        Me.rdbRMSConnection.Enabled = False
        Me.rdbRMSConnection.Location = New System.Drawing.Point(85, 16)
        Me.rdbRMSConnection.Name = "rdbRMSConnection"
        Me.rdbRMSConnection.Size = New System.Drawing.Size(46, 17)
        Me.rdbRMSConnection.TabIndex = 1
        Me.rdbRMSConnection.TabStop = True
        Me.rdbRMSConnection.Text = "RMS"
        Me.rdbRMSConnection.UseVisualStyleBackColor = True
        '
        'rdbDBConnection
        '
        Me.rdbDBConnection.AutoSize = True
        Me.rdbDBConnection.Location = New System.Drawing.Point(28, 16)
        Me.rdbDBConnection.Name = "rdbDBConnection"
        Me.rdbDBConnection.Size = New System.Drawing.Size(38, 17)
        Me.rdbDBConnection.TabIndex = 0
        Me.rdbDBConnection.TabStop = True
        Me.rdbDBConnection.Text = "DB"
        Me.rdbDBConnection.UseVisualStyleBackColor = True
        '
        'cmbVenue
        '
        Me.cmbVenue.FormattingEnabled = True
        Me.cmbVenue.Location = New System.Drawing.Point(926, 86)
        Me.cmbVenue.Name = "cmbVenue"
        Me.cmbVenue.Size = New System.Drawing.Size(26, 21)
        Me.cmbVenue.TabIndex = 317
        Me.cmbVenue.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radValSell)
        Me.GroupBox2.Controls.Add(Me.radValAll)
        Me.GroupBox2.Controls.Add(Me.radValBuy)
        Me.GroupBox2.Controls.Add(Me.lblGreater)
        Me.GroupBox2.Controls.Add(Me.txtValue)
        Me.GroupBox2.Location = New System.Drawing.Point(195, 70)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(323, 39)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Value"
        '
        'radValSell
        '
        Me.radValSell.AutoSize = True
        Me.radValSell.Location = New System.Drawing.Point(110, 18)
        Me.radValSell.Name = "radValSell"
        Me.radValSell.Size = New System.Drawing.Size(41, 17)
        Me.radValSell.TabIndex = 306
        Me.radValSell.Text = "Sell"
        Me.radValSell.UseVisualStyleBackColor = True
        '
        'radValAll
        '
        Me.radValAll.AutoSize = True
        Me.radValAll.Checked = True
        Me.radValAll.Location = New System.Drawing.Point(18, 18)
        Me.radValAll.Name = "radValAll"
        Me.radValAll.Size = New System.Drawing.Size(36, 17)
        Me.radValAll.TabIndex = 304
        Me.radValAll.TabStop = True
        Me.radValAll.Text = "All"
        Me.radValAll.UseVisualStyleBackColor = True
        '
        'radValBuy
        '
        Me.radValBuy.AutoSize = True
        Me.radValBuy.Location = New System.Drawing.Point(62, 19)
        Me.radValBuy.Name = "radValBuy"
        Me.radValBuy.Size = New System.Drawing.Size(43, 17)
        Me.radValBuy.TabIndex = 305
        Me.radValBuy.Text = "Buy"
        Me.radValBuy.UseVisualStyleBackColor = True
        '
        'lblGreater
        '
        Me.lblGreater.AutoSize = True
        Me.lblGreater.Location = New System.Drawing.Point(159, 20)
        Me.lblGreater.Name = "lblGreater"
        Me.lblGreater.Size = New System.Drawing.Size(74, 13)
        Me.lblGreater.TabIndex = 307
        Me.lblGreater.Text = "Greater Than "
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtValue.Location = New System.Drawing.Point(234, 16)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(79, 21)
        Me.txtValue.TabIndex = 9
        Me.txtValue.Text = "1000"
        '
        'txtScripcode
        '
        Me.txtScripcode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScripcode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtScripcode.Location = New System.Drawing.Point(606, 81)
        Me.txtScripcode.Name = "txtScripcode"
        Me.txtScripcode.Size = New System.Drawing.Size(101, 21)
        Me.txtScripcode.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radLoss)
        Me.GroupBox1.Controls.Add(Me.radAll)
        Me.GroupBox1.Controls.Add(Me.radProfit)
        Me.GroupBox1.Controls.Add(Me.txtMtm)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(195, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 40)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Net P&&L"
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Location = New System.Drawing.Point(534, 85)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(71, 13)
        Me.lblExchange.TabIndex = 302
        Me.lblExchange.Text = "SecurityCode"
        '
        'cmbClientType
        '
        Me.cmbClientType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientType.FormattingEnabled = True
        Me.cmbClientType.Items.AddRange(New Object() {"ALL", "CLI-RETAIL", "CLI-RETAIL-NRI", "CLI-ONLINE", "CLI-ONLINE-NRI", "HNI", "CLI-DMA", "FII"})
        Me.cmbClientType.Location = New System.Drawing.Point(76, 82)
        Me.cmbClientType.Name = "cmbClientType"
        Me.cmbClientType.Size = New System.Drawing.Size(106, 21)
        Me.cmbClientType.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 212
        Me.Label10.Text = "ClientType"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(938, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(21, 20)
        Me.PictureBox1.TabIndex = 210
        Me.PictureBox1.TabStop = False
        '
        'lblSellLimitWarning
        '
        Me.lblSellLimitWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSellLimitWarning.Location = New System.Drawing.Point(925, 9)
        Me.lblSellLimitWarning.Name = "lblSellLimitWarning"
        Me.lblSellLimitWarning.Size = New System.Drawing.Size(34, 20)
        Me.lblSellLimitWarning.TabIndex = 6
        Me.lblSellLimitWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSellLimitWarning.Visible = False
        '
        'lblBuyLimitWarning
        '
        Me.lblBuyLimitWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBuyLimitWarning.Location = New System.Drawing.Point(944, 9)
        Me.lblBuyLimitWarning.Name = "lblBuyLimitWarning"
        Me.lblBuyLimitWarning.Size = New System.Drawing.Size(15, 20)
        Me.lblBuyLimitWarning.TabIndex = 6
        Me.lblBuyLimitWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBuyLimitWarning.Visible = False
        '
        'pnlGrid
        '
        Me.pnlGrid.BackColor = System.Drawing.Color.Transparent
        Me.pnlGrid.Controls.Add(Me.cgdRiskMgt)
        Me.pnlGrid.Controls.Add(Me.cgdClientMTMReport)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 112)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlGrid.Size = New System.Drawing.Size(998, 415)
        Me.pnlGrid.TabIndex = 213
        '
        'cgdRiskMgt
        '
        Me.cgdRiskMgt.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.cgdRiskMgt.BackColor = System.Drawing.Color.Transparent
        Me.cgdRiskMgt.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdRiskMgt.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdRiskMgt.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdRiskMgt.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdRiskMgt.Cols = 21
        Me.cgdRiskMgt.ColumnInfo = resources.GetString("cgdRiskMgt.ColumnInfo")
        Me.cgdRiskMgt.ContextMenuStrip = Me.cnmnuExport
        Me.cgdRiskMgt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdRiskMgt.ExtendLastCol = True
        Me.cgdRiskMgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgdRiskMgt.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdRiskMgt.Location = New System.Drawing.Point(5, 5)
        Me.cgdRiskMgt.Name = "cgdRiskMgt"
        Me.cgdRiskMgt.NodeClosedPicture = Nothing
        Me.cgdRiskMgt.NodeOpenPicture = Nothing
        Me.cgdRiskMgt.OutlineCol = -1
        Me.cgdRiskMgt.Rows = 2
        Me.cgdRiskMgt.Size = New System.Drawing.Size(988, 405)
        Me.cgdRiskMgt.StyleInfo = resources.GetString("cgdRiskMgt.StyleInfo")
        Me.cgdRiskMgt.TabIndex = 43
        Me.cgdRiskMgt.TreeColor = System.Drawing.Color.DarkGray
        '
        'cnmnuExport
        '
        Me.cnmnuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportExcel, Me.mnuCopyToExcel, Me.mnuQueryInterval, Me.ToolStripSeparator1, Me.mnuFieldChooser, Me.colorFontSettingsToolStripMenuItem})
        Me.cnmnuExport.Name = "cnmnuExport"
        Me.cnmnuExport.Size = New System.Drawing.Size(201, 142)
        '
        'mnuExportExcel
        '
        Me.mnuExportExcel.Name = "mnuExportExcel"
        Me.mnuExportExcel.Size = New System.Drawing.Size(200, 22)
        Me.mnuExportExcel.Text = "Export to  Excel"
        '
        'mnuQueryInterval
        '
        Me.mnuQueryInterval.Name = "mnuQueryInterval"
        Me.mnuQueryInterval.Size = New System.Drawing.Size(200, 22)
        Me.mnuQueryInterval.Text = "Set MTM Query Interval"
        Me.mnuQueryInterval.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'mnuFieldChooser
        '
        Me.mnuFieldChooser.Name = "mnuFieldChooser"
        Me.mnuFieldChooser.Size = New System.Drawing.Size(200, 22)
        Me.mnuFieldChooser.Text = "Field Chooser"
        '
        'colorFontSettingsToolStripMenuItem
        '
        Me.colorFontSettingsToolStripMenuItem.Name = "colorFontSettingsToolStripMenuItem"
        Me.colorFontSettingsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.colorFontSettingsToolStripMenuItem.Text = "Save Column Settings"
        '
        'cgdClientMTMReport
        '
        Me.cgdClientMTMReport.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.cgdClientMTMReport.BackColor = System.Drawing.Color.Transparent
        Me.cgdClientMTMReport.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdClientMTMReport.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdClientMTMReport.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdClientMTMReport.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdClientMTMReport.Cols = 14
        Me.cgdClientMTMReport.ColumnInfo = resources.GetString("cgdClientMTMReport.ColumnInfo")
        Me.cgdClientMTMReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdClientMTMReport.ExtendLastCol = True
        Me.cgdClientMTMReport.FixedRows = 2
        Me.cgdClientMTMReport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgdClientMTMReport.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdClientMTMReport.Location = New System.Drawing.Point(5, 5)
        Me.cgdClientMTMReport.Name = "cgdClientMTMReport"
        Me.cgdClientMTMReport.NodeClosedPicture = Nothing
        Me.cgdClientMTMReport.NodeOpenPicture = Nothing
        Me.cgdClientMTMReport.OutlineCol = -1
        Me.cgdClientMTMReport.Rows = 2
        Me.cgdClientMTMReport.Size = New System.Drawing.Size(988, 405)
        Me.cgdClientMTMReport.StyleInfo = resources.GetString("cgdClientMTMReport.StyleInfo")
        Me.cgdClientMTMReport.TabIndex = 42
        Me.cgdClientMTMReport.TreeColor = System.Drawing.Color.DarkGray
        '
        'errWarning
        '
        Me.errWarning.ContainerControl = Me
        '
        'tmrWarnning
        '
        Me.tmrWarnning.Interval = 2500
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 60000
        '
        'mnuCopyToExcel
        '
        Me.mnuCopyToExcel.Name = "mnuCopyToExcel"
        Me.mnuCopyToExcel.Size = New System.Drawing.Size(200, 22)
        Me.mnuCopyToExcel.Text = "Copy to Excel"
        '
        'frmRiskMgt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(998, 593)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.grpRpt)
        Me.Controls.Add(Me.Label11)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1006, 627)
        Me.Name = "frmRiskMgt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Risk Management"
        Me.grpRpt.ResumeLayout(False)
        Me.grpRpt.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.gbxConnection.ResumeLayout(False)
        Me.gbxConnection.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.cgdRiskMgt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cnmnuExport.ResumeLayout(False)
        CType(Me.cgdClientMTMReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
