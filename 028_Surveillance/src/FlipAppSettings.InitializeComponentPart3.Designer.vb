Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlipAppSettings))
        '
        'chkSelectSpan
        '
        Me.chkSelectSpan.BackColor = System.Drawing.Color.White
        Me.chkSelectSpan.ForeColor = System.Drawing.Color.White
        Me.chkSelectSpan.Location = New System.Drawing.Point(205, 129)
        Me.chkSelectSpan.Name = "chkSelectSpan"
        Me.chkSelectSpan.Size = New System.Drawing.Size(94, 17)
        Me.chkSelectSpan.TabIndex = 1
        Me.chkSelectSpan.Text = "||||||||||||||||||||||||||||||||||"
        Me.chkSelectSpan.UseVisualStyleBackColor = False
        '
        'cgdkeyvalue
        '
        Me.cgdkeyvalue.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgdkeyvalue.BackColor = System.Drawing.Color.White
        Me.cgdkeyvalue.BackColorAlternate = System.Drawing.Color.White
        Me.cgdkeyvalue.BackColorBkg = System.Drawing.Color.White
        Me.cgdkeyvalue.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdkeyvalue.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdkeyvalue.Cols = 3
        Me.cgdkeyvalue.ColumnInfo = resources.GetString("cgdkeyvalue.ColumnInfo")
        Me.cgdkeyvalue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdkeyvalue.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdkeyvalue.ExtendLastCol = True
        Me.cgdkeyvalue.FixedCols = 0
        Me.cgdkeyvalue.ForeColorSel = System.Drawing.SystemColors.Control
        Me.cgdkeyvalue.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdkeyvalue.Location = New System.Drawing.Point(0, 0)
        Me.cgdkeyvalue.Name = "cgdkeyvalue"
        Me.cgdkeyvalue.NodeClosedPicture = Nothing
        Me.cgdkeyvalue.NodeOpenPicture = Nothing
        Me.cgdkeyvalue.OutlineCol = -1
        Me.cgdkeyvalue.RowHeightMax = 25
        Me.cgdkeyvalue.RowHeightMin = 21
        Me.cgdkeyvalue.Rows = 10
        Me.cgdkeyvalue.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgdkeyvalue.Size = New System.Drawing.Size(372, 213)
        Me.cgdkeyvalue.StyleInfo = resources.GetString("cgdkeyvalue.StyleInfo")
        Me.cgdkeyvalue.TabIndex = 0
        Me.cgdkeyvalue.TreeColor = System.Drawing.Color.DarkGray
        '
        'cmb_producttype
        '
        Me.cmb_producttype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_producttype.FormattingEnabled = True
        Me.cmb_producttype.Location = New System.Drawing.Point(176, 27)
        Me.cmb_producttype.Name = "cmb_producttype"
        Me.cmb_producttype.Size = New System.Drawing.Size(129, 21)
        Me.cmb_producttype.TabIndex = 3
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(181, 11)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(71, 13)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Product Type"
        '
        'cmb_clienttype
        '
        Me.cmb_clienttype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_clienttype.FormattingEnabled = True
        Me.cmb_clienttype.Location = New System.Drawing.Point(15, 27)
        Me.cmb_clienttype.Name = "cmb_clienttype"
        Me.cmb_clienttype.Size = New System.Drawing.Size(156, 21)
        Me.cmb_clienttype.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(18, 11)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(60, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Client Type"
        '
        'Panel9
        '
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.btndltbasket)
        Me.Panel9.Controls.Add(Me.Button1)
        Me.Panel9.Controls.Add(Me.Panel16)
        Me.Panel9.Controls.Add(Me.btn_basketadd)
        Me.Panel9.Controls.Add(Me.cmbBaskets)
        Me.Panel9.Controls.Add(Me.Label40)
        Me.Panel9.Location = New System.Drawing.Point(15, 64)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(382, 150)
        Me.Panel9.TabIndex = 0
        '
        'btndltbasket
        '
        Me.btndltbasket.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btndltbasket.Location = New System.Drawing.Point(214, 7)
        Me.btndltbasket.Name = "btndltbasket"
        Me.btndltbasket.Size = New System.Drawing.Size(75, 25)
        Me.btndltbasket.TabIndex = 313
        Me.btndltbasket.Text = "Delete"
        Me.btndltbasket.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button1.Location = New System.Drawing.Point(300, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 25)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "New"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.chk_basketmap)
        Me.Panel16.Controls.Add(Me.cgd_basketmapping)
        Me.Panel16.Location = New System.Drawing.Point(8, 40)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(340, 100)
        Me.Panel16.TabIndex = 5
        '
        'chk_basketmap
        '
        Me.chk_basketmap.AutoSize = True
        Me.chk_basketmap.Location = New System.Drawing.Point(5, 2)
        Me.chk_basketmap.Name = "chk_basketmap"
        Me.chk_basketmap.Size = New System.Drawing.Size(15, 14)
        Me.chk_basketmap.TabIndex = 355
        Me.chk_basketmap.UseVisualStyleBackColor = True
        '
        'cgd_basketmapping
        '
        Me.cgd_basketmapping.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgd_basketmapping.BackColor = System.Drawing.Color.White
        Me.cgd_basketmapping.BackColorAlternate = System.Drawing.Color.White
        Me.cgd_basketmapping.BackColorBkg = System.Drawing.Color.White
        Me.cgd_basketmapping.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgd_basketmapping.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgd_basketmapping.Cols = 3
        Me.cgd_basketmapping.ColumnInfo = resources.GetString("cgd_basketmapping.ColumnInfo")
        Me.cgd_basketmapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgd_basketmapping.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgd_basketmapping.ExtendLastCol = True
        Me.cgd_basketmapping.FixedCols = 0
        Me.cgd_basketmapping.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgd_basketmapping.Location = New System.Drawing.Point(0, 0)
        Me.cgd_basketmapping.Name = "cgd_basketmapping"
        Me.cgd_basketmapping.NodeClosedPicture = Nothing
        Me.cgd_basketmapping.NodeOpenPicture = Nothing
        Me.cgd_basketmapping.OutlineCol = -1
        Me.cgd_basketmapping.Rows = 1
        Me.cgd_basketmapping.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgd_basketmapping.Size = New System.Drawing.Size(340, 100)
        Me.cgd_basketmapping.StyleInfo = resources.GetString("cgd_basketmapping.StyleInfo")
        Me.cgd_basketmapping.TabIndex = 0
        Me.cgd_basketmapping.TreeColor = System.Drawing.Color.DarkGray
        '
        'btn_basketadd
        '
        Me.btn_basketadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_basketadd.Location = New System.Drawing.Point(184, 7)
        Me.btn_basketadd.Name = "btn_basketadd"
        Me.btn_basketadd.Size = New System.Drawing.Size(20, 25)
        Me.btn_basketadd.TabIndex = 4
        Me.btn_basketadd.Text = "+"
        Me.btn_basketadd.UseVisualStyleBackColor = True
        '
        'cmbBaskets
        '
        Me.cmbBaskets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaskets.FormattingEnabled = True
        Me.cmbBaskets.Location = New System.Drawing.Point(53, 9)
        Me.cmbBaskets.Name = "cmbBaskets"
        Me.cmbBaskets.Size = New System.Drawing.Size(121, 21)
        Me.cmbBaskets.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(8, 13)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(40, 13)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "Basket"
        '
        'TabControlGeneral
        '
        Me.TabControlGeneral.Controls.Add(Me.tpgCharts)
        Me.TabControlGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlGeneral.Location = New System.Drawing.Point(0, 0)
        Me.TabControlGeneral.Name = "TabControlGeneral"
        Me.TabControlGeneral.SelectedIndex = 0
        Me.TabControlGeneral.Size = New System.Drawing.Size(855, 433)
        Me.TabControlGeneral.TabIndex = 3
        '
        'tpgCharts
        '
        Me.tpgCharts.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.tpgCharts.Controls.Add(Me.txtPlottingInterval)
        Me.tpgCharts.Controls.Add(Me.Label70)
        Me.tpgCharts.Controls.Add(Me.cmbenableTickchart)
        Me.tpgCharts.Controls.Add(Me.Label69)
        Me.tpgCharts.Location = New System.Drawing.Point(4, 22)
        Me.tpgCharts.Name = "tpgCharts"
        Me.tpgCharts.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgCharts.Size = New System.Drawing.Size(847, 407)
        Me.tpgCharts.TabIndex = 0
        Me.tpgCharts.Text = "Charts"
        Me.tpgCharts.UseVisualStyleBackColor = True
        '
        'txtPlottingInterval
        '
        Me.txtPlottingInterval.Location = New System.Drawing.Point(270, 81)
        Me.txtPlottingInterval.Name = "txtPlottingInterval"
        Me.txtPlottingInterval.Size = New System.Drawing.Size(75, 20)
        Me.txtPlottingInterval.TabIndex = 7
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(54, 84)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(210, 13)
        Me.Label70.TabIndex = 6
        Me.Label70.Text = "Minimum Chart Plotting Interval (seconds) : "
        '
        'cmbenableTickchart
        '
        Me.cmbenableTickchart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbenableTickchart.FormattingEnabled = True
        Me.cmbenableTickchart.Items.AddRange(New Object() {"YES", "NO"})
        Me.cmbenableTickchart.Location = New System.Drawing.Point(270, 25)
        Me.cmbenableTickchart.Name = "cmbenableTickchart"
        Me.cmbenableTickchart.Size = New System.Drawing.Size(75, 21)
        Me.cmbenableTickchart.TabIndex = 5
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(54, 30)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(152, 13)
        Me.Label69.TabIndex = 4
        Me.Label69.Text = "Enable Tick Chart by Default : "
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.lblFlatMarDescription)
        Me.Panel5.Controls.Add(Me.btnSave)
        Me.Panel5.Location = New System.Drawing.Point(118, 437)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(855, 31)
        Me.Panel5.TabIndex = 4
        '
        'lblFlatMarDescription
        '
        Me.lblFlatMarDescription.AutoSize = True
        Me.lblFlatMarDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlatMarDescription.ForeColor = System.Drawing.Color.DarkRed
        Me.lblFlatMarDescription.Location = New System.Drawing.Point(14, 9)
        Me.lblFlatMarDescription.Name = "lblFlatMarDescription"
        Me.lblFlatMarDescription.Size = New System.Drawing.Size(440, 13)
        Me.lblFlatMarDescription.TabIndex = 1
        Me.lblFlatMarDescription.Text = "*Flat margin will be booked/released with Additional margin fields in portfolio"
        '
        'lblOmsRestart
        '
        Me.lblOmsRestart.AutoSize = True
        Me.lblOmsRestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOmsRestart.ForeColor = System.Drawing.Color.DarkRed
        Me.lblOmsRestart.Location = New System.Drawing.Point(13, 391)
        Me.lblOmsRestart.Name = "lblOmsRestart"
        Me.lblOmsRestart.Size = New System.Drawing.Size(240, 13)
        Me.lblOmsRestart.TabIndex = 2
        Me.lblOmsRestart.Text = "**Need to restart OMS to reflect changes"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.tvitems)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(116, 468)
        Me.Panel6.TabIndex = 312
        '
        'TabPage1
        '
        Me.TabPage1.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.Label41)
        Me.TabPage1.Controls.Add(Me.Label42)
        Me.TabPage1.Controls.Add(Me.Label43)
        Me.TabPage1.Controls.Add(Me.Label44)
        Me.TabPage1.Controls.Add(Me.Label45)
        Me.TabPage1.Controls.Add(Me.TextBox11)
        Me.TabPage1.Controls.Add(Me.Label46)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TabPage1.Controls.Add(Me.TextBox12)
        Me.TabPage1.Controls.Add(Me.Label48)
        Me.TabPage1.Controls.Add(Me.TextBox13)
        Me.TabPage1.Controls.Add(Me.Label54)
        Me.TabPage1.Controls.Add(Me.TextBox14)
        Me.TabPage1.Controls.Add(Me.Label55)
        Me.TabPage1.Controls.Add(Me.Label56)
        Me.TabPage1.Controls.Add(Me.TextBox15)
        Me.TabPage1.Controls.Add(Me.Label57)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Label58)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(847, 407)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Order Limit Settings *"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Image = CType(resources.GetObject("Label31.Image"), System.Drawing.Image)
        Me.Label31.Location = New System.Drawing.Point(295, 144)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(22, 13)
        Me.Label31.TabIndex = 53
        Me.Label31.Text = "     "
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Image = CType(resources.GetObject("Label41.Image"), System.Drawing.Image)
        Me.Label41.Location = New System.Drawing.Point(295, 182)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(22, 13)
        Me.Label41.TabIndex = 52
        Me.Label41.Text = "     "
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Image = CType(resources.GetObject("Label42.Image"), System.Drawing.Image)
        Me.Label42.Location = New System.Drawing.Point(296, 221)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(22, 13)
        Me.Label42.TabIndex = 51
        Me.Label42.Text = "     "
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Image = CType(resources.GetObject("Label43.Image"), System.Drawing.Image)
        Me.Label43.Location = New System.Drawing.Point(295, 283)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(22, 13)
        Me.Label43.TabIndex = 50
        Me.Label43.Text = "     "
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Image = CType(resources.GetObject("Label44.Image"), System.Drawing.Image)
        Me.Label44.Location = New System.Drawing.Point(295, 107)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(22, 13)
        Me.Label44.TabIndex = 49
        Me.Label44.Text = "     "
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(22, 367)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(431, 13)
        Me.Label45.TabIndex = 48
        Me.Label45.Text = "* This updation will affect all clients and changes will be visible after EOD."
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(189, 280)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(100, 20)
        Me.TextBox11.TabIndex = 5
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(20, 282)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(162, 13)
        Me.Label46.TabIndex = 45
        Me.Label46.Text = "Maximum Cumulative Limit (Lacs)"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(11, 248)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(113, 16)
        Me.Label47.TabIndex = 44
        Me.Label47.Text = "Cumulative Limit"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(189, 140)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(100, 20)
        Me.TextBox12.TabIndex = 2
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(20, 142)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(142, 13)
        Me.Label48.TabIndex = 38
        Me.Label48.Text = "Maximum Order Value (Lacs)"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(189, 177)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(100, 20)
        Me.TextBox13.TabIndex = 3
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(20, 179)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(99, 13)
        Me.Label54.TabIndex = 36
        Me.Label54.Text = "Maximum Order Qty"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(189, 217)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(100, 20)
        Me.TextBox14.TabIndex = 4
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(20, 219)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(147, 13)
        Me.Label55.TabIndex = 34
        Me.Label55.Text = "Maximum Allowed Limit (Lacs)"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(10, 70)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(121, 16)
        Me.Label56.TabIndex = 33
        Me.Label56.Text = "Single Order Limit"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(189, 104)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(100, 20)
        Me.TextBox15.TabIndex = 1
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(20, 106)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(139, 13)
        Me.Label57.TabIndex = 31
        Me.Label57.Text = "Minimum Order Value (Lacs)"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(82, 31)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(97, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(20, 35)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(55, 13)
        Me.Label58.TabIndex = 29
        Me.Label58.Text = "Exchange"
        '
        'TabPage2
        '
        Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
        Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage2.Controls.Add(Me.Panel18)
        Me.TabPage2.Controls.Add(Me.CheckBox1)
        Me.TabPage2.Controls.Add(Me.Panel19)
        Me.TabPage2.Controls.Add(Me.Panel20)
        Me.TabPage2.Controls.Add(Me.Panel21)
        Me.TabPage2.Controls.Add(Me.Panel22)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(847, 407)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Basket Creation"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.Button2)
        Me.Panel18.Controls.Add(Me.Button3)
        Me.Panel18.Location = New System.Drawing.Point(404, 180)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(37, 100)
        Me.Panel18.TabIndex = 14
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(1, 14)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(35, 30)
        Me.Button2.TabIndex = 313
        Me.Button2.Text = ">>"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(1, 57)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(35, 30)
        Me.Button3.TabIndex = 314
        Me.Button3.Text = "<<"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(8, 381)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "Apply Scrip Margin + VAR"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.C1FlexGridClassic1)
        Me.Panel19.Location = New System.Drawing.Point(445, 111)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(395, 262)
        Me.Panel19.TabIndex = 11
        '
        'C1FlexGridClassic1
        '
        Me.C1FlexGridClassic1.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic1.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic1.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic1.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic1.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic1.Cols = 9
        Me.C1FlexGridClassic1.ColumnInfo = resources.GetString("C1FlexGridClassic1.ColumnInfo")
        Me.C1FlexGridClassic1.ContextMenuStrip = Me.mnupopup2
        Me.C1FlexGridClassic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic1.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic1.ExtendLastCol = True
        Me.C1FlexGridClassic1.FixedCols = 0
        Me.C1FlexGridClassic1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic1.Name = "C1FlexGridClassic1"
        Me.C1FlexGridClassic1.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic1.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic1.OutlineCol = -1
        Me.C1FlexGridClassic1.Rows = 1
        Me.C1FlexGridClassic1.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.C1FlexGridClassic1.Size = New System.Drawing.Size(395, 262)
        Me.C1FlexGridClassic1.StyleInfo = resources.GetString("C1FlexGridClassic1.StyleInfo")
        Me.C1FlexGridClassic1.TabIndex = 351
        Me.C1FlexGridClassic1.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.C1FlexGridClassic2)
        Me.Panel20.Location = New System.Drawing.Point(6, 111)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(395, 262)
        Me.Panel20.TabIndex = 12
        '
        'C1FlexGridClassic2
        '
        Me.C1FlexGridClassic2.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic2.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic2.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic2.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic2.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic2.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic2.Cols = 6
        Me.C1FlexGridClassic2.ColumnInfo = resources.GetString("C1FlexGridClassic2.ColumnInfo")
        Me.C1FlexGridClassic2.ContextMenuStrip = Me.mnuPopup
        Me.C1FlexGridClassic2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic2.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic2.ExtendLastCol = True
        Me.C1FlexGridClassic2.FixedCols = 0
        Me.C1FlexGridClassic2.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic2.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic2.Name = "C1FlexGridClassic2"
        Me.C1FlexGridClassic2.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic2.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic2.OutlineCol = -1
        Me.C1FlexGridClassic2.Rows = 1
        Me.C1FlexGridClassic2.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.C1FlexGridClassic2.Size = New System.Drawing.Size(395, 262)
        Me.C1FlexGridClassic2.StyleInfo = resources.GetString("C1FlexGridClassic2.StyleInfo")
        Me.C1FlexGridClassic2.TabIndex = 351
        Me.C1FlexGridClassic2.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel21
        '
        Me.Panel21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel21.Controls.Add(Me.Button4)
        Me.Panel21.Controls.Add(Me.Button5)
        Me.Panel21.Controls.Add(Me.Button6)
        Me.Panel21.Controls.Add(Me.ComboBox2)
        Me.Panel21.Controls.Add(Me.Label59)
        Me.Panel21.Location = New System.Drawing.Point(6, 5)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(834, 39)
        Me.Panel21.TabIndex = 11
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Button4.Location = New System.Drawing.Point(320, 6)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 25)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Delete"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Location = New System.Drawing.Point(297, 6)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(20, 25)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "+"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(254, 6)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(40, 25)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "GO"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(56, 8)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(194, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Location = New System.Drawing.Point(8, 12)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(40, 13)
        Me.Label59.TabIndex = 0
        Me.Label59.Text = "Basket"
        '
        'Panel22
        '
        Me.Panel22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel22.Controls.Add(Me.ComboBox3)
        Me.Panel22.Controls.Add(Me.Label60)
        Me.Panel22.Controls.Add(Me.Label61)
        Me.Panel22.Controls.Add(Me.ComboBox4)
        Me.Panel22.Controls.Add(Me.TextBox16)
        Me.Panel22.Controls.Add(Me.ComboBox5)
        Me.Panel22.Controls.Add(Me.Button7)
        Me.Panel22.Controls.Add(Me.Button8)
        Me.Panel22.Controls.Add(Me.Label62)
        Me.Panel22.Controls.Add(Me.Label63)
        Me.Panel22.Controls.Add(Me.Label64)
        Me.Panel22.Controls.Add(Me.TextBox17)
        Me.Panel22.Controls.Add(Me.ComboBox6)
        Me.Panel22.Controls.Add(Me.Label65)
        Me.Panel22.Location = New System.Drawing.Point(6, 50)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(834, 55)
        Me.Panel22.TabIndex = 10
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(187, 28)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(97, 21)
        Me.ComboBox3.TabIndex = 327
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Location = New System.Drawing.Point(721, 11)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(39, 13)
        Me.Label60.TabIndex = 326
        Me.Label60.Text = "Margin"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Location = New System.Drawing.Point(679, 11)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(37, 13)
        Me.Label61.TabIndex = 325
        Me.Label61.Text = "Status"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(290, 28)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(44, 21)
        Me.ComboBox4.TabIndex = 324
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox16.Location = New System.Drawing.Point(724, 29)
        Me.TextBox16.MaxLength = 10
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(44, 20)
        Me.TextBox16.TabIndex = 318
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"T", "WS", "SS"})
        Me.ComboBox5.Location = New System.Drawing.Point(675, 28)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(44, 21)
        Me.ComboBox5.TabIndex = 322
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(772, 26)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(57, 25)
        Me.Button7.TabIndex = 323
        Me.Button7.Text = "Apply"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(338, 25)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(57, 25)
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "Search"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Location = New System.Drawing.Point(294, 11)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(36, 13)
        Me.Label62.TabIndex = 320
        Me.Label62.Text = "Series"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Location = New System.Drawing.Point(193, 11)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(83, 13)
        Me.Label63.TabIndex = 320
        Me.Label63.Text = "Instrument Type"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Location = New System.Drawing.Point(90, 10)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(73, 13)
        Me.Label64.TabIndex = 318
        Me.Label64.Text = "Security Code"
        '
        'TextBox17
        '
        Me.TextBox17.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox17.Location = New System.Drawing.Point(85, 28)
        Me.TextBox17.MaxLength = 10
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(98, 20)
        Me.TextBox17.TabIndex = 317
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(6, 27)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(75, 21)
        Me.ComboBox6.TabIndex = 316
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Location = New System.Drawing.Point(10, 10)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(66, 13)
        Me.Label65.TabIndex = 315
        Me.Label65.Text = "Venue Code"
        '
        'TabPage3
        '
        Me.TabPage3.BackgroundImage = CType(resources.GetObject("TabPage3.BackgroundImage"), System.Drawing.Image)
        Me.TabPage3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage3.Controls.Add(Me.Button9)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.Panel26)
        Me.TabPage3.Controls.Add(Me.ComboBox7)
        Me.TabPage3.Controls.Add(Me.Label66)
        Me.TabPage3.Controls.Add(Me.ComboBox8)
        Me.TabPage3.Controls.Add(Me.Label67)
        Me.TabPage3.Controls.Add(Me.Panel27)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(847, 407)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Basket Mapping"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button9.Location = New System.Drawing.Point(322, 26)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 25)
        Me.Button9.TabIndex = 325
        Me.Button9.Text = "Refresh"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox2)
        Me.GroupBox6.Controls.Add(Me.Panel23)
        Me.GroupBox6.Controls.Add(Me.Panel24)
        Me.GroupBox6.Controls.Add(Me.Panel25)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox6.Location = New System.Drawing.Point(15, 221)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(810, 180)
        Me.GroupBox6.TabIndex = 324
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "                                                  "
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(14, -1)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(142, 17)
        Me.CheckBox2.TabIndex = 324
        Me.CheckBox2.Text = "Modify Process Mapping"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Panel23
        '
        Me.Panel23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel23.Controls.Add(Me.CheckBox3)
        Me.Panel23.Controls.Add(Me.C1FlexGridClassic3)
        Me.Panel23.Location = New System.Drawing.Point(8, 23)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(375, 145)
        Me.Panel23.TabIndex = 3
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(5, 3)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox3.TabIndex = 357
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'C1FlexGridClassic3
        '
        Me.C1FlexGridClassic3.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic3.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic3.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic3.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic3.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic3.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic3.Cols = 3
        Me.C1FlexGridClassic3.ColumnInfo = resources.GetString("C1FlexGridClassic3.ColumnInfo")
        Me.C1FlexGridClassic3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic3.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic3.ExtendLastCol = True
        Me.C1FlexGridClassic3.FixedCols = 0
        Me.C1FlexGridClassic3.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic3.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic3.Name = "C1FlexGridClassic3"
        Me.C1FlexGridClassic3.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic3.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic3.OutlineCol = -1
        Me.C1FlexGridClassic3.Rows = 1
        Me.C1FlexGridClassic3.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.C1FlexGridClassic3.Size = New System.Drawing.Size(373, 143)
        Me.C1FlexGridClassic3.StyleInfo = resources.GetString("C1FlexGridClassic3.StyleInfo")
        Me.C1FlexGridClassic3.TabIndex = 0
        Me.C1FlexGridClassic3.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel24
        '
        Me.Panel24.Controls.Add(Me.Button10)
        Me.Panel24.Controls.Add(Me.Button11)
        Me.Panel24.Location = New System.Drawing.Point(387, 41)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(37, 100)
        Me.Panel24.TabIndex = 323
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(1, 14)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(35, 30)
        Me.Button10.TabIndex = 313
        Me.Button10.Text = ">>"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Location = New System.Drawing.Point(1, 57)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(35, 30)
        Me.Button11.TabIndex = 314
        Me.Button11.Text = "<<"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Panel25
        '
        Me.Panel25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel25.Controls.Add(Me.CheckBox4)
        Me.Panel25.Controls.Add(Me.C1FlexGridClassic4)
        Me.Panel25.Location = New System.Drawing.Point(428, 23)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(375, 144)
        Me.Panel25.TabIndex = 2
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(5, 3)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox4.TabIndex = 356
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'C1FlexGridClassic4
        '
        Me.C1FlexGridClassic4.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic4.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic4.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic4.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic4.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic4.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic4.Cols = 3
        Me.C1FlexGridClassic4.ColumnInfo = resources.GetString("C1FlexGridClassic4.ColumnInfo")
        Me.C1FlexGridClassic4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic4.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic4.ExtendLastCol = True
        Me.C1FlexGridClassic4.FixedCols = 0
        Me.C1FlexGridClassic4.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic4.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic4.Name = "C1FlexGridClassic4"
        Me.C1FlexGridClassic4.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic4.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic4.OutlineCol = -1
        Me.C1FlexGridClassic4.Rows = 1
        Me.C1FlexGridClassic4.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.C1FlexGridClassic4.Size = New System.Drawing.Size(373, 142)
        Me.C1FlexGridClassic4.StyleInfo = resources.GetString("C1FlexGridClassic4.StyleInfo")
        Me.C1FlexGridClassic4.TabIndex = 0
        Me.C1FlexGridClassic4.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel26
        '
        Me.Panel26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel26.Controls.Add(Me.C1FlexGridClassic5)
        Me.Panel26.Location = New System.Drawing.Point(444, 64)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Size = New System.Drawing.Size(374, 150)
        Me.Panel26.TabIndex = 1
        '
        'C1FlexGridClassic5
        '
        Me.C1FlexGridClassic5.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic5.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic5.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic5.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic5.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic5.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.C1FlexGridClassic5.Cols = 2
        Me.C1FlexGridClassic5.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:200;Name:""Name"";Caption:""Name"";AllowEditing:False;T" & _
            "extAlign:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:120;Name:""Value"";Caption:""Value"";TextAlign:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.C1FlexGridClassic5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic5.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic5.ExtendLastCol = True
        Me.C1FlexGridClassic5.FixedCols = 0
        Me.C1FlexGridClassic5.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic5.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic5.Name = "C1FlexGridClassic5"
        Me.C1FlexGridClassic5.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic5.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic5.OutlineCol = -1
        Me.C1FlexGridClassic5.Rows = 1
        Me.C1FlexGridClassic5.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow

    End Sub

#End Region

End Class
