Partial Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlipAppSettings))
        Me.tpgformula.ForeColor = System.Drawing.Color.Transparent
        Me.tpgformula.Location = New System.Drawing.Point(4, 22)
        Me.tpgformula.Name = "tpgformula"
        Me.tpgformula.Size = New System.Drawing.Size(847, 407)
        Me.tpgformula.TabIndex = 5
        Me.tpgformula.Text = "Formula *"
        Me.tpgformula.UseVisualStyleBackColor = True
        '
        'BtnSelectFormula
        '
        Me.BtnSelectFormula.ForeColor = System.Drawing.Color.Black
        Me.BtnSelectFormula.Location = New System.Drawing.Point(633, 59)
        Me.BtnSelectFormula.Name = "BtnSelectFormula"
        Me.BtnSelectFormula.Size = New System.Drawing.Size(27, 20)
        Me.BtnSelectFormula.TabIndex = 307
        Me.BtnSelectFormula.Text = "..."
        Me.tooltipinfo.SetToolTip(Me.BtnSelectFormula, "Click to edit")
        Me.BtnSelectFormula.UseVisualStyleBackColor = True
        '
        'lblMTM
        '
        Me.lblMTM.AutoSize = True
        Me.lblMTM.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMTM.ForeColor = System.Drawing.Color.Black
        Me.lblMTM.Location = New System.Drawing.Point(95, 64)
        Me.lblMTM.Name = "lblMTM"
        Me.lblMTM.Size = New System.Drawing.Size(43, 18)
        Me.lblMTM.TabIndex = 306
        Me.lblMTM.Text = "MTM"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.ForeColor = System.Drawing.Color.Black
        Me.Label77.Location = New System.Drawing.Point(86, 8)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(310, 20)
        Me.Label77.TabIndex = 304
        Me.Label77.Text = "Configure NLV % Calculation Formula"
        '
        'txtNPANDLDenomenator
        '
        Me.txtNPANDLDenomenator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNPANDLDenomenator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNPANDLDenomenator.Location = New System.Drawing.Point(384, 125)
        Me.txtNPANDLDenomenator.MaxLength = 5000
        Me.txtNPANDLDenomenator.Multiline = True
        Me.txtNPANDLDenomenator.Name = "txtNPANDLDenomenator"
        Me.txtNPANDLDenomenator.Size = New System.Drawing.Size(269, 48)
        Me.txtNPANDLDenomenator.TabIndex = 303
        Me.txtNPANDLDenomenator.Visible = False
        '
        'txtMTMDenomenator
        '
        Me.txtMTMDenomenator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMTMDenomenator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMTMDenomenator.Location = New System.Drawing.Point(185, 48)
        Me.txtMTMDenomenator.MaxLength = 5000
        Me.txtMTMDenomenator.Multiline = True
        Me.txtMTMDenomenator.Name = "txtMTMDenomenator"
        Me.txtMTMDenomenator.ReadOnly = True
        Me.txtMTMDenomenator.Size = New System.Drawing.Size(442, 48)
        Me.txtMTMDenomenator.TabIndex = 303
        Me.tooltipinfo.SetToolTip(Me.txtMTMDenomenator, "Click double click to get formula ")
        '
        'txtNPANDLNumerator
        '
        Me.txtNPANDLNumerator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNPANDLNumerator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNPANDLNumerator.Location = New System.Drawing.Point(86, 126)
        Me.txtNPANDLNumerator.MaxLength = 5000
        Me.txtNPANDLNumerator.Multiline = True
        Me.txtNPANDLNumerator.Name = "txtNPANDLNumerator"
        Me.txtNPANDLNumerator.Size = New System.Drawing.Size(269, 48)
        Me.txtNPANDLNumerator.TabIndex = 303
        Me.txtNPANDLNumerator.Visible = False
        '
        'txtMTMNumerator
        '
        Me.txtMTMNumerator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMTMNumerator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMTMNumerator.Location = New System.Drawing.Point(86, 49)
        Me.txtMTMNumerator.MaxLength = 5000
        Me.txtMTMNumerator.Multiline = True
        Me.txtMTMNumerator.Name = "txtMTMNumerator"
        Me.txtMTMNumerator.Size = New System.Drawing.Size(269, 48)
        Me.txtMTMNumerator.TabIndex = 303
        Me.txtMTMNumerator.Visible = False
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(86, 218)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(561, 20)
        Me.Label71.TabIndex = 5
        Me.Label71.Text = "* Please enclose fields with '#'  (Example : '#MTM# + #BOOKEDPL#' )"
        Me.Label71.Visible = False
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Times New Roman", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(347, 114)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(50, 73)
        Me.Label76.TabIndex = 4
        Me.Label76.Text = "/"
        Me.Label76.Visible = False
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Times New Roman", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(143, 39)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(50, 73)
        Me.Label75.TabIndex = 4
        Me.Label75.Text = "/"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(6, 141)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(75, 18)
        Me.Label73.TabIndex = 2
        Me.Label73.Text = "N P&&L %"
        Me.Label73.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(206, 157)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(71, 20)
        Me.TextBox1.TabIndex = 16
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(105, 157)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(71, 20)
        Me.TextBox2.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(41, 164)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "MCX"
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(206, 129)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(71, 20)
        Me.TextBox3.TabIndex = 13
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(105, 129)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(71, 20)
        Me.TextBox4.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(41, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "DGCX"
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(206, 101)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(71, 20)
        Me.TextBox5.TabIndex = 10
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Location = New System.Drawing.Point(105, 101)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(71, 20)
        Me.TextBox6.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(41, 108)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "BSECD"
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.Location = New System.Drawing.Point(206, 45)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(71, 20)
        Me.TextBox7.TabIndex = 7
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.Location = New System.Drawing.Point(105, 45)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(71, 20)
        Me.TextBox8.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(41, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "BSE"
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(206, 73)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(71, 20)
        Me.TextBox9.TabIndex = 4
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(105, 73)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(71, 20)
        Me.TextBox10.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(206, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "End Time"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(105, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Start Time"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(41, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "BSEFO"
        '
        'btnSave
        '
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnSave.Location = New System.Drawing.Point(775, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TabControlOMS)
        Me.Panel3.Controls.Add(Me.TabControlGeneral)
        Me.Panel3.Controls.Add(Me.TabControlRMS)
        Me.Panel3.Location = New System.Drawing.Point(118, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(855, 433)
        Me.Panel3.TabIndex = 3
        '
        'TabControlOMS
        '
        Me.TabControlOMS.Controls.Add(Me.tpgOMSGeneral)
        Me.TabControlOMS.Controls.Add(Me.tpg_BasketCreation)
        Me.TabControlOMS.Controls.Add(Me.tab_BasketMapping)
        Me.TabControlOMS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlOMS.Location = New System.Drawing.Point(0, 0)
        Me.TabControlOMS.Name = "TabControlOMS"
        Me.TabControlOMS.SelectedIndex = 0
        Me.TabControlOMS.Size = New System.Drawing.Size(855, 433)
        Me.TabControlOMS.TabIndex = 0
        '
        'tpgOMSGeneral
        '
        Me.tpgOMSGeneral.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.tpgOMSGeneral.Controls.Add(Me.gboxnotionalMTM)
        Me.tpgOMSGeneral.Controls.Add(Me.chkincludeMTM)
        Me.tpgOMSGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpgOMSGeneral.Name = "tpgOMSGeneral"
        Me.tpgOMSGeneral.Size = New System.Drawing.Size(847, 407)
        Me.tpgOMSGeneral.TabIndex = 3
        Me.tpgOMSGeneral.Text = "General"
        Me.tpgOMSGeneral.UseVisualStyleBackColor = True
        '
        'gboxnotionalMTM
        '
        Me.gboxnotionalMTM.Controls.Add(Me.rblocalDB)
        Me.gboxnotionalMTM.Controls.Add(Me.rbRMS)
        Me.gboxnotionalMTM.Location = New System.Drawing.Point(19, 42)
        Me.gboxnotionalMTM.Name = "gboxnotionalMTM"
        Me.gboxnotionalMTM.Size = New System.Drawing.Size(200, 41)
        Me.gboxnotionalMTM.TabIndex = 0
        Me.gboxnotionalMTM.TabStop = False
        Me.gboxnotionalMTM.Text = "Calculate MTM from "
        '
        'rblocalDB
        '
        Me.rblocalDB.AutoSize = True
        Me.rblocalDB.Location = New System.Drawing.Point(76, 17)
        Me.rblocalDB.Name = "rblocalDB"
        Me.rblocalDB.Size = New System.Drawing.Size(69, 17)
        Me.rblocalDB.TabIndex = 4
        Me.rblocalDB.TabStop = True
        Me.rblocalDB.Text = "Local DB"
        Me.rblocalDB.UseVisualStyleBackColor = True
        '
        'rbRMS
        '
        Me.rbRMS.AutoSize = True
        Me.rbRMS.Location = New System.Drawing.Point(9, 17)
        Me.rbRMS.Name = "rbRMS"
        Me.rbRMS.Size = New System.Drawing.Size(49, 17)
        Me.rbRMS.TabIndex = 3
        Me.rbRMS.TabStop = True
        Me.rbRMS.Text = "RMS"
        Me.rbRMS.UseVisualStyleBackColor = True
        '
        'chkincludeMTM
        '
        Me.chkincludeMTM.AutoSize = True
        Me.chkincludeMTM.Location = New System.Drawing.Point(19, 16)
        Me.chkincludeMTM.Name = "chkincludeMTM"
        Me.chkincludeMTM.Size = New System.Drawing.Size(210, 17)
        Me.chkincludeMTM.TabIndex = 1
        Me.chkincludeMTM.Text = "Include Notional MTM in Buying Power"
        Me.chkincludeMTM.UseVisualStyleBackColor = True
        '
        'tpg_BasketCreation
        '
        Me.tpg_BasketCreation.BackgroundImage = CType(resources.GetObject("tpg_BasketCreation.BackgroundImage"), System.Drawing.Image)
        Me.tpg_BasketCreation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tpg_BasketCreation.Controls.Add(Me.lblvarmargin)
        Me.tpg_BasketCreation.Controls.Add(Me.Panel8)
        Me.tpg_BasketCreation.Controls.Add(Me.chk_scripmgn)
        Me.tpg_BasketCreation.Controls.Add(Me.Panel7)
        Me.tpg_BasketCreation.Controls.Add(Me.Panel10)
        Me.tpg_BasketCreation.Controls.Add(Me.Panel11)
        Me.tpg_BasketCreation.Controls.Add(Me.Panel12)
        Me.tpg_BasketCreation.Location = New System.Drawing.Point(4, 22)
        Me.tpg_BasketCreation.Name = "tpg_BasketCreation"
        Me.tpg_BasketCreation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpg_BasketCreation.Size = New System.Drawing.Size(847, 407)
        Me.tpg_BasketCreation.TabIndex = 1
        Me.tpg_BasketCreation.Text = "Basket Creation"
        Me.tpg_BasketCreation.UseVisualStyleBackColor = True
        '
        'lblvarmargin
        '
        Me.lblvarmargin.AutoSize = True
        Me.lblvarmargin.Image = CType(resources.GetObject("lblvarmargin.Image"), System.Drawing.Image)
        Me.lblvarmargin.Location = New System.Drawing.Point(154, 384)
        Me.lblvarmargin.Name = "lblvarmargin"
        Me.lblvarmargin.Size = New System.Drawing.Size(22, 13)
        Me.lblvarmargin.TabIndex = 50
        Me.lblvarmargin.Text = "     "
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.btn_addrow)
        Me.Panel8.Controls.Add(Me.btndltrow)
        Me.Panel8.Location = New System.Drawing.Point(404, 180)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(37, 100)
        Me.Panel8.TabIndex = 14
        '
        'btn_addrow
        '
        Me.btn_addrow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_addrow.Location = New System.Drawing.Point(1, 14)
        Me.btn_addrow.Name = "btn_addrow"
        Me.btn_addrow.Size = New System.Drawing.Size(35, 30)
        Me.btn_addrow.TabIndex = 313
        Me.btn_addrow.Text = ">>"
        Me.btn_addrow.UseVisualStyleBackColor = True
        '
        'btndltrow
        '
        Me.btndltrow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btndltrow.Location = New System.Drawing.Point(1, 57)
        Me.btndltrow.Name = "btndltrow"
        Me.btndltrow.Size = New System.Drawing.Size(35, 30)
        Me.btndltrow.TabIndex = 314
        Me.btndltrow.Text = "<<"
        Me.btndltrow.UseVisualStyleBackColor = True
        '
        'chk_scripmgn
        '
        Me.chk_scripmgn.AutoSize = True
        Me.chk_scripmgn.BackColor = System.Drawing.Color.Transparent
        Me.chk_scripmgn.Location = New System.Drawing.Point(8, 381)
        Me.chk_scripmgn.Name = "chk_scripmgn"
        Me.chk_scripmgn.Size = New System.Drawing.Size(148, 17)
        Me.chk_scripmgn.TabIndex = 13
        Me.chk_scripmgn.Text = "Apply Scrip Margin + VAR"
        Me.chk_scripmgn.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.cgdbasketsecuritylst)
        Me.Panel7.Location = New System.Drawing.Point(445, 111)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(395, 262)
        Me.Panel7.TabIndex = 11
        '
        'cgdbasketsecuritylst
        '
        Me.cgdbasketsecuritylst.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgdbasketsecuritylst.BackColor = System.Drawing.Color.White
        Me.cgdbasketsecuritylst.BackColorAlternate = System.Drawing.Color.White
        Me.cgdbasketsecuritylst.BackColorBkg = System.Drawing.Color.White
        Me.cgdbasketsecuritylst.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdbasketsecuritylst.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdbasketsecuritylst.Cols = 9
        Me.cgdbasketsecuritylst.ColumnInfo = resources.GetString("cgdbasketsecuritylst.ColumnInfo")
        Me.cgdbasketsecuritylst.ContextMenuStrip = Me.mnupopup2
        Me.cgdbasketsecuritylst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdbasketsecuritylst.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdbasketsecuritylst.ExtendLastCol = True
        Me.cgdbasketsecuritylst.FixedCols = 0
        Me.cgdbasketsecuritylst.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdbasketsecuritylst.Location = New System.Drawing.Point(0, 0)
        Me.cgdbasketsecuritylst.Name = "cgdbasketsecuritylst"
        Me.cgdbasketsecuritylst.NodeClosedPicture = Nothing
        Me.cgdbasketsecuritylst.NodeOpenPicture = Nothing
        Me.cgdbasketsecuritylst.OutlineCol = -1
        Me.cgdbasketsecuritylst.Rows = 1
        Me.cgdbasketsecuritylst.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgdbasketsecuritylst.Size = New System.Drawing.Size(395, 262)
        Me.cgdbasketsecuritylst.StyleInfo = resources.GetString("cgdbasketsecuritylst.StyleInfo")
        Me.cgdbasketsecuritylst.TabIndex = 351
        Me.cgdbasketsecuritylst.TreeColor = System.Drawing.Color.DarkGray
        '
        'mnupopup2
        '
        Me.mnupopup2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolstripcheckall, Me.ToolStripSeparator2, Me.ToolStripuncheckall})
        Me.mnupopup2.Name = "ContextMenuStrip1"
        Me.mnupopup2.Size = New System.Drawing.Size(143, 54)
        Me.mnupopup2.Text = "Gate Keeper"
        '
        'toolstripcheckall
        '
        Me.toolstripcheckall.BackColor = System.Drawing.Color.Transparent
        Me.toolstripcheckall.Name = "toolstripcheckall"
        Me.toolstripcheckall.Size = New System.Drawing.Size(142, 22)
        Me.toolstripcheckall.Text = "Check All"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        '
        'ToolStripuncheckall
        '
        Me.ToolStripuncheckall.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripuncheckall.Name = "ToolStripuncheckall"
        Me.ToolStripuncheckall.Size = New System.Drawing.Size(142, 22)
        Me.ToolStripuncheckall.Text = "Un Check All"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.cgdseclist)
        Me.Panel10.Location = New System.Drawing.Point(6, 111)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(395, 262)
        Me.Panel10.TabIndex = 12
        '
        'cgdseclist
        '
        Me.cgdseclist.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgdseclist.BackColor = System.Drawing.Color.White
        Me.cgdseclist.BackColorAlternate = System.Drawing.Color.White
        Me.cgdseclist.BackColorBkg = System.Drawing.Color.White
        Me.cgdseclist.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdseclist.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdseclist.Cols = 6
        Me.cgdseclist.ColumnInfo = resources.GetString("cgdseclist.ColumnInfo")
        Me.cgdseclist.ContextMenuStrip = Me.mnuPopup
        Me.cgdseclist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdseclist.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdseclist.ExtendLastCol = True
        Me.cgdseclist.FixedCols = 0
        Me.cgdseclist.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdseclist.Location = New System.Drawing.Point(0, 0)
        Me.cgdseclist.Name = "cgdseclist"
        Me.cgdseclist.NodeClosedPicture = Nothing
        Me.cgdseclist.NodeOpenPicture = Nothing
        Me.cgdseclist.OutlineCol = -1
        Me.cgdseclist.Rows = 1
        Me.cgdseclist.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgdseclist.Size = New System.Drawing.Size(395, 262)
        Me.cgdseclist.StyleInfo = resources.GetString("cgdseclist.StyleInfo")
        Me.cgdseclist.TabIndex = 351
        Me.cgdseclist.TreeColor = System.Drawing.Color.DarkGray
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckToolStripMenuItem, Me.ToolStripSeparator1, Me.uncheckToolStripMenuItem})
        Me.mnuPopup.Name = "ContextMenuStrip1"
        Me.mnuPopup.Size = New System.Drawing.Size(143, 54)
        Me.mnuPopup.Text = "Gate Keeper"
        '
        'CheckToolStripMenuItem
        '
        Me.CheckToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.CheckToolStripMenuItem.Name = "CheckToolStripMenuItem"
        Me.CheckToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CheckToolStripMenuItem.Text = "Check All"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'uncheckToolStripMenuItem
        '
        Me.uncheckToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.uncheckToolStripMenuItem.Name = "uncheckToolStripMenuItem"
        Me.uncheckToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.uncheckToolStripMenuItem.Text = "Un Check All"
        '
        'Panel11
        '
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Controls.Add(Me.btnClear)
        Me.Panel11.Controls.Add(Me.btndelete)
        Me.Panel11.Controls.Add(Me.btn_plus)
        Me.Panel11.Controls.Add(Me.btngo)
        Me.Panel11.Controls.Add(Me.cmb_basket)
        Me.Panel11.Controls.Add(Me.Label49)
        Me.Panel11.Location = New System.Drawing.Point(6, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(834, 39)
        Me.Panel11.TabIndex = 11
        '
        'btnClear
        '
        Me.btnClear.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnClear.Location = New System.Drawing.Point(398, 6)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 25)
        Me.btnClear.TabIndex = 5
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btndelete
        '
        Me.btndelete.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btndelete.Location = New System.Drawing.Point(320, 6)
        Me.btndelete.Name = "btndelete"
        Me.btndelete.Size = New System.Drawing.Size(75, 25)
        Me.btndelete.TabIndex = 4
        Me.btndelete.Text = "Delete"
        Me.btndelete.UseVisualStyleBackColor = True
        '
        'btn_plus
        '
        Me.btn_plus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_plus.Location = New System.Drawing.Point(297, 6)
        Me.btn_plus.Name = "btn_plus"
        Me.btn_plus.Size = New System.Drawing.Size(20, 25)
        Me.btn_plus.TabIndex = 3
        Me.btn_plus.Text = "+"
        Me.btn_plus.UseVisualStyleBackColor = True
        '
        'btngo
        '
        Me.btngo.Location = New System.Drawing.Point(254, 6)
        Me.btngo.Name = "btngo"
        Me.btngo.Size = New System.Drawing.Size(40, 25)
        Me.btngo.TabIndex = 2
        Me.btngo.Text = "GO"
        Me.btngo.UseVisualStyleBackColor = True
        '
        'cmb_basket
        '
        Me.cmb_basket.FormattingEnabled = True
        Me.cmb_basket.Location = New System.Drawing.Point(56, 8)
        Me.cmb_basket.Name = "cmb_basket"
        Me.cmb_basket.Size = New System.Drawing.Size(194, 21)
        Me.cmb_basket.TabIndex = 1
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Location = New System.Drawing.Point(8, 12)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(40, 13)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "Basket"
        '
        'Panel12
        '
        Me.Panel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel12.Controls.Add(Me.Label17)
        Me.Panel12.Controls.Add(Me.txtSearchAdded)
        Me.Panel12.Controls.Add(Me.btnAddedSearch)
        Me.Panel12.Controls.Add(Me.lblstatus)
        Me.Panel12.Controls.Add(Me.CmbInstType)
        Me.Panel12.Controls.Add(Me.Label29)
        Me.Panel12.Controls.Add(Me.Label26)
        Me.Panel12.Controls.Add(Me.CmbSeries)
        Me.Panel12.Controls.Add(Me.txtmargin)
        Me.Panel12.Controls.Add(Me.cmbstatus)
        Me.Panel12.Controls.Add(Me.btnapplyall)
        Me.Panel12.Controls.Add(Me.btnsearch)
        Me.Panel12.Controls.Add(Me.Label50)
        Me.Panel12.Controls.Add(Me.Label51)
        Me.Panel12.Controls.Add(Me.Label52)
        Me.Panel12.Controls.Add(Me.txtseccode)
        Me.Panel12.Controls.Add(Me.cmbvenue)
        Me.Panel12.Controls.Add(Me.Label53)
        Me.Panel12.Location = New System.Drawing.Point(6, 50)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(834, 55)
        Me.Panel12.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(463, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 13)
        Me.Label17.TabIndex = 331
        Me.Label17.Text = "Search Text"
        Me.Label17.Visible = False
        '
        'txtSearchAdded
        '
        Me.txtSearchAdded.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchAdded.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearchAdded.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSearchAdded.Location = New System.Drawing.Point(458, 28)
        Me.txtSearchAdded.MaxLength = 10
        Me.txtSearchAdded.Name = "txtSearchAdded"
        Me.txtSearchAdded.Size = New System.Drawing.Size(98, 20)
        Me.txtSearchAdded.TabIndex = 330
        Me.txtSearchAdded.Visible = False
        '
        'btnAddedSearch
        '
        Me.btnAddedSearch.Location = New System.Drawing.Point(564, 25)
        Me.btnAddedSearch.Name = "btnAddedSearch"
        Me.btnAddedSearch.Size = New System.Drawing.Size(57, 25)
        Me.btnAddedSearch.TabIndex = 329
        Me.btnAddedSearch.Text = "Search"
        Me.btnAddedSearch.UseVisualStyleBackColor = True
        Me.btnAddedSearch.Visible = False
        '
        'lblstatus
        '
        Me.lblstatus.AutoSize = True
        Me.lblstatus.Image = CType(resources.GetObject("lblstatus.Image"), System.Drawing.Image)
        Me.lblstatus.Location = New System.Drawing.Point(650, 33)
        Me.lblstatus.Name = "lblstatus"
        Me.lblstatus.Size = New System.Drawing.Size(22, 13)
        Me.lblstatus.TabIndex = 328
        Me.lblstatus.Text = "     "
        '
        'CmbInstType
        '
        Me.CmbInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbInstType.FormattingEnabled = True
        Me.CmbInstType.Location = New System.Drawing.Point(187, 28)
        Me.CmbInstType.Name = "CmbInstType"
        Me.CmbInstType.Size = New System.Drawing.Size(97, 21)
        Me.CmbInstType.TabIndex = 327
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(721, 11)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(50, 13)
        Me.Label29.TabIndex = 326
        Me.Label29.Text = "Margin %"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(679, 11)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(37, 13)
        Me.Label26.TabIndex = 325
        Me.Label26.Text = "Status"
        '
        'CmbSeries
        '
        Me.CmbSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSeries.FormattingEnabled = True
        Me.CmbSeries.Location = New System.Drawing.Point(290, 28)
        Me.CmbSeries.Name = "CmbSeries"
        Me.CmbSeries.Size = New System.Drawing.Size(44, 21)
        Me.CmbSeries.TabIndex = 324
        '
        'txtmargin
        '
        Me.txtmargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtmargin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtmargin.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtmargin.Location = New System.Drawing.Point(724, 29)
        Me.txtmargin.MaxLength = 10
        Me.txtmargin.Name = "txtmargin"
        Me.txtmargin.Size = New System.Drawing.Size(44, 20)
        Me.txtmargin.TabIndex = 318
        '
        'cmbstatus
        '
        Me.cmbstatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbstatus.FormattingEnabled = True
        Me.cmbstatus.Items.AddRange(New Object() {"", "T", "W", "BS", "SS", "MBS", "MSS", "SO"})
        Me.cmbstatus.Location = New System.Drawing.Point(675, 28)
        Me.cmbstatus.Name = "cmbstatus"
        Me.cmbstatus.Size = New System.Drawing.Size(44, 21)
        Me.cmbstatus.TabIndex = 322
        '
        'btnapplyall
        '
        Me.btnapplyall.Location = New System.Drawing.Point(772, 26)
        Me.btnapplyall.Name = "btnapplyall"
        Me.btnapplyall.Size = New System.Drawing.Size(57, 25)
        Me.btnapplyall.TabIndex = 323
        Me.btnapplyall.Text = "Apply All"
        Me.btnapplyall.UseVisualStyleBackColor = True
        '
        'btnsearch
        '
        Me.btnsearch.Location = New System.Drawing.Point(338, 25)
        Me.btnsearch.Name = "btnsearch"
        Me.btnsearch.Size = New System.Drawing.Size(57, 25)
        Me.btnsearch.TabIndex = 4
        Me.btnsearch.Text = "Search"
        Me.btnsearch.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Location = New System.Drawing.Point(294, 11)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(36, 13)
        Me.Label50.TabIndex = 320
        Me.Label50.Text = "Series"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(193, 11)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(83, 13)
        Me.Label51.TabIndex = 320
        Me.Label51.Text = "Instrument Type"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Location = New System.Drawing.Point(90, 10)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(73, 13)
        Me.Label52.TabIndex = 318
        Me.Label52.Text = "Security Code"
        '
        'txtseccode
        '
        Me.txtseccode.BackColor = System.Drawing.SystemColors.Window
        Me.txtseccode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtseccode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtseccode.Location = New System.Drawing.Point(85, 28)
        Me.txtseccode.MaxLength = 10
        Me.txtseccode.Name = "txtseccode"
        Me.txtseccode.Size = New System.Drawing.Size(98, 20)
        Me.txtseccode.TabIndex = 317
        '
        'cmbvenue
        '
        Me.cmbvenue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbvenue.FormattingEnabled = True
        Me.cmbvenue.Location = New System.Drawing.Point(6, 27)
        Me.cmbvenue.Name = "cmbvenue"
        Me.cmbvenue.Size = New System.Drawing.Size(75, 21)
        Me.cmbvenue.TabIndex = 316
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Location = New System.Drawing.Point(10, 10)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(66, 13)
        Me.Label53.TabIndex = 315
        Me.Label53.Text = "Venue Code"
        '
        'tab_BasketMapping
        '
        Me.tab_BasketMapping.BackgroundImage = CType(resources.GetObject("tab_BasketMapping.BackgroundImage"), System.Drawing.Image)
        Me.tab_BasketMapping.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tab_BasketMapping.Controls.Add(Me.CmbBrokFactor)
        Me.tab_BasketMapping.Controls.Add(Me.btnrefresh)
        Me.tab_BasketMapping.Controls.Add(Me.grpprocess)
        Me.tab_BasketMapping.Controls.Add(Me.Panel14)
        Me.tab_BasketMapping.Controls.Add(Me.cmb_producttype)
        Me.tab_BasketMapping.Controls.Add(Me.Label32)
        Me.tab_BasketMapping.Controls.Add(Me.cmb_clienttype)
        Me.tab_BasketMapping.Controls.Add(Me.Label30)
        Me.tab_BasketMapping.Controls.Add(Me.Panel9)
        Me.tab_BasketMapping.Location = New System.Drawing.Point(4, 22)
        Me.tab_BasketMapping.Name = "tab_BasketMapping"
        Me.tab_BasketMapping.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_BasketMapping.Size = New System.Drawing.Size(847, 407)
        Me.tab_BasketMapping.TabIndex = 2
        Me.tab_BasketMapping.Text = "Basket Mapping"
        Me.tab_BasketMapping.UseVisualStyleBackColor = True
        '
        'CmbBrokFactor
        '
        Me.CmbBrokFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBrokFactor.FormattingEnabled = True
        Me.CmbBrokFactor.Items.AddRange(New Object() {"FLAT", "PERCENTAGE", "VAL_PER_LOT"})
        Me.CmbBrokFactor.Location = New System.Drawing.Point(645, 68)
        Me.CmbBrokFactor.Name = "CmbBrokFactor"
        Me.CmbBrokFactor.Size = New System.Drawing.Size(170, 21)
        Me.CmbBrokFactor.TabIndex = 326
        Me.CmbBrokFactor.Visible = False
        '
        'btnrefresh
        '
        Me.btnrefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnrefresh.Location = New System.Drawing.Point(322, 27)
        Me.btnrefresh.Name = "btnrefresh"
        Me.btnrefresh.Size = New System.Drawing.Size(75, 25)
        Me.btnrefresh.TabIndex = 325
        Me.btnrefresh.Text = "Refresh"
        Me.btnrefresh.UseVisualStyleBackColor = True
        '
        'grpprocess
        '
        Me.grpprocess.Controls.Add(Me.chkModifyprocess)
        Me.grpprocess.Controls.Add(Me.Panel13)
        Me.grpprocess.Controls.Add(Me.Panel17)
        Me.grpprocess.Controls.Add(Me.Panel15)
        Me.grpprocess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpprocess.Location = New System.Drawing.Point(15, 221)
        Me.grpprocess.Name = "grpprocess"
        Me.grpprocess.Size = New System.Drawing.Size(810, 180)
        Me.grpprocess.TabIndex = 324
        Me.grpprocess.TabStop = False
        Me.grpprocess.Text = "                                                  "
        '
        'chkModifyprocess
        '
        Me.chkModifyprocess.AutoSize = True
        Me.chkModifyprocess.Location = New System.Drawing.Point(14, -1)
        Me.chkModifyprocess.Name = "chkModifyprocess"
        Me.chkModifyprocess.Size = New System.Drawing.Size(142, 17)
        Me.chkModifyprocess.TabIndex = 324
        Me.chkModifyprocess.Text = "Modify Process Mapping"
        Me.chkModifyprocess.UseVisualStyleBackColor = True
        '
        'Panel13
        '
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel13.Controls.Add(Me.chkavailableprocess)
        Me.Panel13.Controls.Add(Me.cgdavailableprocess)
        Me.Panel13.Location = New System.Drawing.Point(8, 23)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(375, 145)
        Me.Panel13.TabIndex = 3
        '
        'chkavailableprocess
        '
        Me.chkavailableprocess.AutoSize = True
        Me.chkavailableprocess.Location = New System.Drawing.Point(5, 3)
        Me.chkavailableprocess.Name = "chkavailableprocess"
        Me.chkavailableprocess.Size = New System.Drawing.Size(15, 14)
        Me.chkavailableprocess.TabIndex = 357
        Me.chkavailableprocess.UseVisualStyleBackColor = True
        '
        'cgdavailableprocess
        '
        Me.cgdavailableprocess.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgdavailableprocess.BackColor = System.Drawing.Color.White
        Me.cgdavailableprocess.BackColorAlternate = System.Drawing.Color.White
        Me.cgdavailableprocess.BackColorBkg = System.Drawing.Color.White
        Me.cgdavailableprocess.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdavailableprocess.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdavailableprocess.Cols = 4
        Me.cgdavailableprocess.ColumnInfo = resources.GetString("cgdavailableprocess.ColumnInfo")
        Me.cgdavailableprocess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdavailableprocess.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdavailableprocess.ExtendLastCol = True
        Me.cgdavailableprocess.FixedCols = 0
        Me.cgdavailableprocess.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdavailableprocess.Location = New System.Drawing.Point(0, 0)
        Me.cgdavailableprocess.Name = "cgdavailableprocess"
        Me.cgdavailableprocess.NodeClosedPicture = Nothing
        Me.cgdavailableprocess.NodeOpenPicture = Nothing
        Me.cgdavailableprocess.OutlineCol = -1
        Me.cgdavailableprocess.Rows = 1
        Me.cgdavailableprocess.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgdavailableprocess.Size = New System.Drawing.Size(373, 143)
        Me.cgdavailableprocess.StyleInfo = resources.GetString("cgdavailableprocess.StyleInfo")
        Me.cgdavailableprocess.TabIndex = 0
        Me.cgdavailableprocess.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.btnProcessadd)
        Me.Panel17.Controls.Add(Me.btnprocessremove)
        Me.Panel17.Location = New System.Drawing.Point(387, 41)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(37, 100)
        Me.Panel17.TabIndex = 323
        '
        'btnProcessadd
        '
        Me.btnProcessadd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcessadd.Location = New System.Drawing.Point(1, 14)
        Me.btnProcessadd.Name = "btnProcessadd"
        Me.btnProcessadd.Size = New System.Drawing.Size(35, 30)
        Me.btnProcessadd.TabIndex = 313
        Me.btnProcessadd.Text = ">>"
        Me.btnProcessadd.UseVisualStyleBackColor = True
        '
        'btnprocessremove
        '
        Me.btnprocessremove.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnprocessremove.Location = New System.Drawing.Point(1, 57)
        Me.btnprocessremove.Name = "btnprocessremove"
        Me.btnprocessremove.Size = New System.Drawing.Size(35, 30)
        Me.btnprocessremove.TabIndex = 314
        Me.btnprocessremove.Text = "<<"
        Me.btnprocessremove.UseVisualStyleBackColor = True
        '
        'Panel15
        '
        Me.Panel15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel15.Controls.Add(Me.chkneadedprocess)
        Me.Panel15.Controls.Add(Me.cgdneadedprocess)
        Me.Panel15.Location = New System.Drawing.Point(428, 23)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(375, 144)
        Me.Panel15.TabIndex = 2
        '
        'chkneadedprocess
        '
        Me.chkneadedprocess.AutoSize = True
        Me.chkneadedprocess.Location = New System.Drawing.Point(5, 3)
        Me.chkneadedprocess.Name = "chkneadedprocess"
        Me.chkneadedprocess.Size = New System.Drawing.Size(15, 14)
        Me.chkneadedprocess.TabIndex = 356
        Me.chkneadedprocess.UseVisualStyleBackColor = True
        '
        'cgdneadedprocess
        '
        Me.cgdneadedprocess.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.cgdneadedprocess.BackColor = System.Drawing.Color.White
        Me.cgdneadedprocess.BackColorAlternate = System.Drawing.Color.White
        Me.cgdneadedprocess.BackColorBkg = System.Drawing.Color.White
        Me.cgdneadedprocess.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdneadedprocess.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdneadedprocess.Cols = 4
        Me.cgdneadedprocess.ColumnInfo = resources.GetString("cgdneadedprocess.ColumnInfo")
        Me.cgdneadedprocess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdneadedprocess.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdneadedprocess.ExtendLastCol = True
        Me.cgdneadedprocess.FixedCols = 0
        Me.cgdneadedprocess.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdneadedprocess.Location = New System.Drawing.Point(0, 0)
        Me.cgdneadedprocess.Name = "cgdneadedprocess"
        Me.cgdneadedprocess.NodeClosedPicture = Nothing
        Me.cgdneadedprocess.NodeOpenPicture = Nothing
        Me.cgdneadedprocess.OutlineCol = -1
        Me.cgdneadedprocess.Rows = 1
        Me.cgdneadedprocess.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.cgdneadedprocess.Size = New System.Drawing.Size(373, 142)
        Me.cgdneadedprocess.StyleInfo = resources.GetString("cgdneadedprocess.StyleInfo")
        Me.cgdneadedprocess.TabIndex = 0
        Me.cgdneadedprocess.TreeColor = System.Drawing.Color.DarkGray
        '
        'Panel14
        '
        Me.Panel14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel14.Controls.Add(Me.chkSelectFlat)
        Me.Panel14.Controls.Add(Me.chkSelectAddMargin)
        Me.Panel14.Controls.Add(Me.chkSelectSpan)
        Me.Panel14.Controls.Add(Me.cgdkeyvalue)
        Me.Panel14.Location = New System.Drawing.Point(444, 3)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(374, 215)
        Me.Panel14.TabIndex = 1
        '
        'chkSelectFlat
        '
        Me.chkSelectFlat.AutoSize = True
        Me.chkSelectFlat.BackColor = System.Drawing.Color.White
        Me.chkSelectFlat.ForeColor = System.Drawing.Color.White
        Me.chkSelectFlat.Location = New System.Drawing.Point(205, 171)
        Me.chkSelectFlat.Name = "chkSelectFlat"
        Me.chkSelectFlat.Size = New System.Drawing.Size(15, 14)
        Me.chkSelectFlat.TabIndex = 3
        Me.chkSelectFlat.UseVisualStyleBackColor = False
        '
        'chkSelectAddMargin
        '
        Me.chkSelectAddMargin.AutoSize = True
        Me.chkSelectAddMargin.BackColor = System.Drawing.Color.White
        Me.chkSelectAddMargin.ForeColor = System.Drawing.Color.White
        Me.chkSelectAddMargin.Location = New System.Drawing.Point(205, 150)
        Me.chkSelectAddMargin.Name = "chkSelectAddMargin"
        Me.chkSelectAddMargin.Size = New System.Drawing.Size(94, 17)
        Me.chkSelectAddMargin.TabIndex = 2
        Me.chkSelectAddMargin.Text = "||||||||||||||||||||||||||||||||||"
        Me.chkSelectAddMargin.UseVisualStyleBackColor = False
        '
        'chkSelectSpan
        '
        Me.chkSelectSpan.AutoSize = True
    End Sub

End Class
