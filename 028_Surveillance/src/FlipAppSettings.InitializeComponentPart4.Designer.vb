Partial Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FlipAppSettings))
        '
        'C1FlexGridClassic5
        '
        Me.C1FlexGridClassic5.Size = New System.Drawing.Size(372, 148)
        Me.C1FlexGridClassic5.StyleInfo = resources.GetString("C1FlexGridClassic5.StyleInfo")
        Me.C1FlexGridClassic5.TabIndex = 0
        Me.C1FlexGridClassic5.TreeColor = System.Drawing.Color.DarkGray
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(176, 28)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(129, 21)
        Me.ComboBox7.TabIndex = 3
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Location = New System.Drawing.Point(181, 11)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(71, 13)
        Me.Label66.TabIndex = 1
        Me.Label66.Text = "Product Type"
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Location = New System.Drawing.Point(15, 28)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(156, 21)
        Me.ComboBox8.TabIndex = 2
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Location = New System.Drawing.Point(18, 11)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(60, 13)
        Me.Label67.TabIndex = 0
        Me.Label67.Text = "Client Type"
        '
        'Panel27
        '
        Me.Panel27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel27.Controls.Add(Me.Button12)
        Me.Panel27.Controls.Add(Me.Button13)
        Me.Panel27.Controls.Add(Me.Panel28)
        Me.Panel27.Controls.Add(Me.Button14)
        Me.Panel27.Controls.Add(Me.ComboBox9)
        Me.Panel27.Controls.Add(Me.Label68)
        Me.Panel27.Location = New System.Drawing.Point(15, 64)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(382, 150)
        Me.Panel27.TabIndex = 0
        '
        'Button12
        '
        Me.Button12.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Button12.Location = New System.Drawing.Point(214, 7)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(75, 25)
        Me.Button12.TabIndex = 313
        Me.Button12.Text = "Delete"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Button13.Location = New System.Drawing.Point(300, 7)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(48, 25)
        Me.Button13.TabIndex = 6
        Me.Button13.Text = "New"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Panel28
        '
        Me.Panel28.Controls.Add(Me.CheckBox5)
        Me.Panel28.Controls.Add(Me.C1FlexGridClassic6)
        Me.Panel28.Location = New System.Drawing.Point(8, 40)
        Me.Panel28.Name = "Panel28"
        Me.Panel28.Size = New System.Drawing.Size(340, 100)
        Me.Panel28.TabIndex = 5
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(5, 2)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox5.TabIndex = 355
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'C1FlexGridClassic6
        '
        Me.C1FlexGridClassic6.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns
        Me.C1FlexGridClassic6.BackColor = System.Drawing.Color.White
        Me.C1FlexGridClassic6.BackColorAlternate = System.Drawing.Color.White
        Me.C1FlexGridClassic6.BackColorBkg = System.Drawing.Color.White
        Me.C1FlexGridClassic6.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.C1FlexGridClassic6.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.C1FlexGridClassic6.Cols = 3
        Me.C1FlexGridClassic6.ColumnInfo = resources.GetString("C1FlexGridClassic6.ColumnInfo")
        Me.C1FlexGridClassic6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGridClassic6.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.C1FlexGridClassic6.ExtendLastCol = True
        Me.C1FlexGridClassic6.FixedCols = 0
        Me.C1FlexGridClassic6.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.C1FlexGridClassic6.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGridClassic6.Name = "C1FlexGridClassic6"
        Me.C1FlexGridClassic6.NodeClosedPicture = Nothing
        Me.C1FlexGridClassic6.NodeOpenPicture = Nothing
        Me.C1FlexGridClassic6.OutlineCol = -1
        Me.C1FlexGridClassic6.Rows = 1
        Me.C1FlexGridClassic6.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.C1FlexGridClassic6.Size = New System.Drawing.Size(340, 100)
        Me.C1FlexGridClassic6.StyleInfo = resources.GetString("C1FlexGridClassic6.StyleInfo")
        Me.C1FlexGridClassic6.TabIndex = 0
        Me.C1FlexGridClassic6.TreeColor = System.Drawing.Color.DarkGray
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(184, 7)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(20, 25)
        Me.Button14.TabIndex = 4
        Me.Button14.Text = "+"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Location = New System.Drawing.Point(53, 9)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox9.TabIndex = 3
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Location = New System.Drawing.Point(8, 13)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(40, 13)
        Me.Label68.TabIndex = 2
        Me.Label68.Text = "Basket"
        '
        'TabControlSettings
        '
        Me.TabControlSettings.Controls.Add(Me.TabSetting)
        Me.TabControlSettings.Location = New System.Drawing.Point(118, 2)
        Me.TabControlSettings.Name = "TabControlSettings"
        Me.TabControlSettings.SelectedIndex = 0
        Me.TabControlSettings.Size = New System.Drawing.Size(855, 433)
        Me.TabControlSettings.TabIndex = 5
        '
        'TabSetting
        '
        Me.TabSetting.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.TabSetting.Controls.Add(Me.lblOmsRestart)
        Me.TabSetting.Controls.Add(Me.chkEnableTopRankingSort)
        Me.TabSetting.Controls.Add(Me.chkDPRchekFrontEnd)
        Me.TabSetting.Controls.Add(Me.chkWatchDoubleClickMbp)
        Me.TabSetting.Controls.Add(Me.chkWatchDoubleClickChart)
        Me.TabSetting.Controls.Add(Me.chkWatchDoubleClickFochain)
        Me.TabSetting.Controls.Add(Me.lblWatchDoubleClick)
        Me.TabSetting.Controls.Add(Me.chkConvertedPosition)
        Me.TabSetting.Controls.Add(Me.lblConvertedPosition)
        Me.TabSetting.Controls.Add(Me.chkWebChart)
        Me.TabSetting.Controls.Add(Me.chkThickChart)
        Me.TabSetting.Controls.Add(Me.chkBothChart)
        Me.TabSetting.Controls.Add(Me.chkMtmCalculationYes)
        Me.TabSetting.Controls.Add(Me.chkMtmCalculationNo)
        Me.TabSetting.Controls.Add(Me.chkPortfolioTypeNew)
        Me.TabSetting.Controls.Add(Me.chkPortfolioTypeOld)
        Me.TabSetting.Controls.Add(Me.chkGetMtmFromTrue)
        Me.TabSetting.Controls.Add(Me.chkGetMtmFromFalse)
        Me.TabSetting.Controls.Add(Me.lblEnableMtmCalculation)
        Me.TabSetting.Controls.Add(Me.lblGetMtmFrom)
        Me.TabSetting.Controls.Add(Me.lblPortfolioType)
        Me.TabSetting.Controls.Add(Me.lblChartChoice)
        Me.TabSetting.Controls.Add(Me.chkDPRchek)
        Me.TabSetting.Controls.Add(Me.chkTradinginFAOBanned)
        Me.TabSetting.Controls.Add(Me.chkConversionwithExixtingPosition)
        Me.TabSetting.Controls.Add(Me.chkEnablePieChart)
        Me.TabSetting.Controls.Add(Me.chkEnableOtp)
        Me.TabSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabSetting.Name = "TabSetting"
        Me.TabSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSetting.Size = New System.Drawing.Size(847, 407)
        Me.TabSetting.TabIndex = 0
        Me.TabSetting.Text = "Setting"
        Me.TabSetting.UseVisualStyleBackColor = True
        '
        'chkEnableTopRankingSort
        '
        Me.chkEnableTopRankingSort.AutoSize = True
        Me.chkEnableTopRankingSort.Location = New System.Drawing.Point(11, 156)
        Me.chkEnableTopRankingSort.Name = "chkEnableTopRankingSort"
        Me.chkEnableTopRankingSort.Size = New System.Drawing.Size(223, 17)
        Me.chkEnableTopRankingSort.TabIndex = 44
        Me.chkEnableTopRankingSort.Text = "Enable current month sort in Top Ranking"
        Me.chkEnableTopRankingSort.UseVisualStyleBackColor = True
        '
        'chkDPRchekFrontEnd
        '
        Me.chkDPRchekFrontEnd.AutoSize = True
        Me.chkDPRchekFrontEnd.Location = New System.Drawing.Point(11, 132)
        Me.chkDPRchekFrontEnd.Name = "chkDPRchekFrontEnd"
        Me.chkDPRchekFrontEnd.Size = New System.Drawing.Size(174, 17)
        Me.chkDPRchekFrontEnd.TabIndex = 43
        Me.chkDPRchekFrontEnd.Text = "Enable DPR check in front end"
        Me.chkDPRchekFrontEnd.UseVisualStyleBackColor = True
        '
        'chkWatchDoubleClickMbp
        '
        Me.chkWatchDoubleClickMbp.AutoSize = True
        Me.chkWatchDoubleClickMbp.Location = New System.Drawing.Point(191, 300)
        Me.chkWatchDoubleClickMbp.Name = "chkWatchDoubleClickMbp"
        Me.chkWatchDoubleClickMbp.Size = New System.Drawing.Size(49, 17)
        Me.chkWatchDoubleClickMbp.TabIndex = 41
        Me.chkWatchDoubleClickMbp.Text = "MBP"
        Me.chkWatchDoubleClickMbp.UseVisualStyleBackColor = True
        '
        'chkWatchDoubleClickChart
        '
        Me.chkWatchDoubleClickChart.AutoSize = True
        Me.chkWatchDoubleClickChart.Location = New System.Drawing.Point(249, 300)
        Me.chkWatchDoubleClickChart.Name = "chkWatchDoubleClickChart"
        Me.chkWatchDoubleClickChart.Size = New System.Drawing.Size(51, 17)
        Me.chkWatchDoubleClickChart.TabIndex = 40
        Me.chkWatchDoubleClickChart.Text = "Chart"
        Me.chkWatchDoubleClickChart.UseVisualStyleBackColor = True
        '
        'chkWatchDoubleClickFochain
        '
        Me.chkWatchDoubleClickFochain.AutoSize = True
        Me.chkWatchDoubleClickFochain.Location = New System.Drawing.Point(306, 300)
        Me.chkWatchDoubleClickFochain.Name = "chkWatchDoubleClickFochain"
        Me.chkWatchDoubleClickFochain.Size = New System.Drawing.Size(70, 17)
        Me.chkWatchDoubleClickFochain.TabIndex = 39
        Me.chkWatchDoubleClickFochain.Text = "FO Chain"
        Me.chkWatchDoubleClickFochain.UseVisualStyleBackColor = True
        '
        'lblWatchDoubleClick
        '
        Me.lblWatchDoubleClick.AutoSize = True
        Me.lblWatchDoubleClick.Location = New System.Drawing.Point(11, 300)
        Me.lblWatchDoubleClick.Name = "lblWatchDoubleClick"
        Me.lblWatchDoubleClick.Size = New System.Drawing.Size(129, 13)
        Me.lblWatchDoubleClick.TabIndex = 38
        Me.lblWatchDoubleClick.Text = "Select watch double click"
        '
        'chkConvertedPosition
        '
        Me.chkConvertedPosition.AutoSize = True
        Me.chkConvertedPosition.Location = New System.Drawing.Point(191, 276)
        Me.chkConvertedPosition.Name = "chkConvertedPosition"
        Me.chkConvertedPosition.Size = New System.Drawing.Size(15, 14)
        Me.chkConvertedPosition.TabIndex = 37
        Me.chkConvertedPosition.UseVisualStyleBackColor = True
        '
        'lblConvertedPosition
        '
        Me.lblConvertedPosition.AutoSize = True
        Me.lblConvertedPosition.Location = New System.Drawing.Point(11, 276)
        Me.lblConvertedPosition.Name = "lblConvertedPosition"
        Me.lblConvertedPosition.Size = New System.Drawing.Size(161, 13)
        Me.lblConvertedPosition.TabIndex = 36
        Me.lblConvertedPosition.Text = "Show converted position in color"
        '
        'chkWebChart
        '
        Me.chkWebChart.AutoSize = True
        Me.chkWebChart.Location = New System.Drawing.Point(191, 180)
        Me.chkWebChart.Name = "chkWebChart"
        Me.chkWebChart.Size = New System.Drawing.Size(49, 17)
        Me.chkWebChart.TabIndex = 35
        Me.chkWebChart.Text = "Web"
        Me.chkWebChart.UseVisualStyleBackColor = True
        '
        'chkThickChart
        '
        Me.chkThickChart.AutoSize = True
        Me.chkThickChart.Location = New System.Drawing.Point(249, 180)
        Me.chkThickChart.Name = "chkThickChart"
        Me.chkThickChart.Size = New System.Drawing.Size(53, 17)
        Me.chkThickChart.TabIndex = 34
        Me.chkThickChart.Text = "Thick"
        Me.chkThickChart.UseVisualStyleBackColor = True
        '
        'chkBothChart
        '
        Me.chkBothChart.AutoSize = True
        Me.chkBothChart.Location = New System.Drawing.Point(306, 180)
        Me.chkBothChart.Name = "chkBothChart"
        Me.chkBothChart.Size = New System.Drawing.Size(48, 17)
        Me.chkBothChart.TabIndex = 32
        Me.chkBothChart.Text = "Both"
        Me.chkBothChart.UseVisualStyleBackColor = True
        '
        'chkMtmCalculationYes
        '
        Me.chkMtmCalculationYes.AutoSize = True
        Me.chkMtmCalculationYes.Location = New System.Drawing.Point(191, 228)
        Me.chkMtmCalculationYes.Name = "chkMtmCalculationYes"
        Me.chkMtmCalculationYes.Size = New System.Drawing.Size(44, 17)
        Me.chkMtmCalculationYes.TabIndex = 31
        Me.chkMtmCalculationYes.Text = "Yes"
        Me.chkMtmCalculationYes.UseVisualStyleBackColor = True
        '
        'chkMtmCalculationNo
        '
        Me.chkMtmCalculationNo.AutoSize = True
        Me.chkMtmCalculationNo.Location = New System.Drawing.Point(249, 228)
        Me.chkMtmCalculationNo.Name = "chkMtmCalculationNo"
        Me.chkMtmCalculationNo.Size = New System.Drawing.Size(40, 17)
        Me.chkMtmCalculationNo.TabIndex = 30
        Me.chkMtmCalculationNo.Text = "No"
        Me.chkMtmCalculationNo.UseVisualStyleBackColor = True
        '
        'chkPortfolioTypeNew
        '
        Me.chkPortfolioTypeNew.AutoSize = True
        Me.chkPortfolioTypeNew.Location = New System.Drawing.Point(191, 204)
        Me.chkPortfolioTypeNew.Name = "chkPortfolioTypeNew"
        Me.chkPortfolioTypeNew.Size = New System.Drawing.Size(48, 17)
        Me.chkPortfolioTypeNew.TabIndex = 29
        Me.chkPortfolioTypeNew.Text = "New"
        Me.chkPortfolioTypeNew.UseVisualStyleBackColor = True
        '
        'chkPortfolioTypeOld
        '
        Me.chkPortfolioTypeOld.AutoSize = True
        Me.chkPortfolioTypeOld.Location = New System.Drawing.Point(249, 204)
        Me.chkPortfolioTypeOld.Name = "chkPortfolioTypeOld"
        Me.chkPortfolioTypeOld.Size = New System.Drawing.Size(42, 17)
        Me.chkPortfolioTypeOld.TabIndex = 28
        Me.chkPortfolioTypeOld.Text = "Old"
        Me.chkPortfolioTypeOld.UseVisualStyleBackColor = True
        '
        'chkGetMtmFromTrue
        '
        Me.chkGetMtmFromTrue.AutoSize = True
        Me.chkGetMtmFromTrue.Location = New System.Drawing.Point(191, 252)
        Me.chkGetMtmFromTrue.Name = "chkGetMtmFromTrue"
        Me.chkGetMtmFromTrue.Size = New System.Drawing.Size(44, 17)
        Me.chkGetMtmFromTrue.TabIndex = 20
        Me.chkGetMtmFromTrue.Text = "Yes"
        Me.chkGetMtmFromTrue.UseVisualStyleBackColor = True
        '
        'chkGetMtmFromFalse
        '
        Me.chkGetMtmFromFalse.AutoSize = True
        Me.chkGetMtmFromFalse.Location = New System.Drawing.Point(249, 252)
        Me.chkGetMtmFromFalse.Name = "chkGetMtmFromFalse"
        Me.chkGetMtmFromFalse.Size = New System.Drawing.Size(40, 17)
        Me.chkGetMtmFromFalse.TabIndex = 19
        Me.chkGetMtmFromFalse.Text = "No"
        Me.chkGetMtmFromFalse.UseVisualStyleBackColor = True
        '
        'lblEnableMtmCalculation
        '
        Me.lblEnableMtmCalculation.AutoSize = True
        Me.lblEnableMtmCalculation.Location = New System.Drawing.Point(11, 228)
        Me.lblEnableMtmCalculation.Name = "lblEnableMtmCalculation"
        Me.lblEnableMtmCalculation.Size = New System.Drawing.Size(156, 13)
        Me.lblEnableMtmCalculation.TabIndex = 18
        Me.lblEnableMtmCalculation.Text = "Enable total MTM calculation **"
        '
        'lblGetMtmFrom
        '
        Me.lblGetMtmFrom.AutoSize = True
        Me.lblGetMtmFrom.Location = New System.Drawing.Point(11, 252)
        Me.lblGetMtmFrom.Name = "lblGetMtmFrom"
        Me.lblGetMtmFrom.Size = New System.Drawing.Size(110, 13)
        Me.lblGetMtmFrom.TabIndex = 15
        Me.lblGetMtmFrom.Text = "Get MTM from RMS**"
        '
        'lblPortfolioType
        '
        Me.lblPortfolioType.AutoSize = True
        Me.lblPortfolioType.Location = New System.Drawing.Point(11, 204)
        Me.lblPortfolioType.Name = "lblPortfolioType"
        Me.lblPortfolioType.Size = New System.Drawing.Size(68, 13)
        Me.lblPortfolioType.TabIndex = 12
        Me.lblPortfolioType.Text = "Portfolio type"
        '
        'lblChartChoice
        '
        Me.lblChartChoice.AutoSize = True
        Me.lblChartChoice.Location = New System.Drawing.Point(11, 180)
        Me.lblChartChoice.Name = "lblChartChoice"
        Me.lblChartChoice.Size = New System.Drawing.Size(99, 13)
        Me.lblChartChoice.TabIndex = 7
        Me.lblChartChoice.Text = "Select chart choice"
        '
        'chkDPRchek
        '
        Me.chkDPRchek.AutoSize = True
        Me.chkDPRchek.Location = New System.Drawing.Point(11, 108)
        Me.chkDPRchek.Name = "chkDPRchek"
        Me.chkDPRchek.Size = New System.Drawing.Size(218, 17)
        Me.chkDPRchek.TabIndex = 4
        Me.chkDPRchek.Text = "Enable DPR check for Stop Loss order**"
        Me.chkDPRchek.UseVisualStyleBackColor = True
        '
        'chkTradinginFAOBanned
        '
        Me.chkTradinginFAOBanned.AutoSize = True
        Me.chkTradinginFAOBanned.Location = New System.Drawing.Point(11, 84)
        Me.chkTradinginFAOBanned.Name = "chkTradinginFAOBanned"
        Me.chkTradinginFAOBanned.Size = New System.Drawing.Size(171, 17)
        Me.chkTradinginFAOBanned.TabIndex = 3
        Me.chkTradinginFAOBanned.Text = "Enable trading in FAO banned "
        Me.chkTradinginFAOBanned.UseVisualStyleBackColor = True
        '
        'chkConversionwithExixtingPosition
        '
        Me.chkConversionwithExixtingPosition.AutoSize = True
        Me.chkConversionwithExixtingPosition.Location = New System.Drawing.Point(11, 60)
        Me.chkConversionwithExixtingPosition.Name = "chkConversionwithExixtingPosition"
        Me.chkConversionwithExixtingPosition.Size = New System.Drawing.Size(213, 17)
        Me.chkConversionwithExixtingPosition.TabIndex = 2
        Me.chkConversionwithExixtingPosition.Text = "Enable conversion with existing position"
        Me.chkConversionwithExixtingPosition.UseVisualStyleBackColor = True
        '
        'chkEnablePieChart
        '
        Me.chkEnablePieChart.AutoSize = True
        Me.chkEnablePieChart.Location = New System.Drawing.Point(11, 36)
        Me.chkEnablePieChart.Name = "chkEnablePieChart"
        Me.chkEnablePieChart.Size = New System.Drawing.Size(237, 17)
        Me.chkEnablePieChart.TabIndex = 1
        Me.chkEnablePieChart.Text = "Enable product expansion in consolidate grid"
        Me.chkEnablePieChart.UseVisualStyleBackColor = True
        '
        'chkEnableOtp
        '
        Me.chkEnableOtp.AutoSize = True
        Me.chkEnableOtp.Location = New System.Drawing.Point(11, 12)
        Me.chkEnableOtp.Name = "chkEnableOtp"
        Me.chkEnableOtp.Size = New System.Drawing.Size(194, 17)
        Me.chkEnableOtp.TabIndex = 0
        Me.chkEnableOtp.Text = "Enable OTP for password change**"
        Me.chkEnableOtp.UseVisualStyleBackColor = True
        '
        'FlipAppSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = My.Resources.Resources.frmBackGroundImg
        Me.ClientSize = New System.Drawing.Size(969, 468)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.TabControlSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FlipAppSettings"
        Me.Text = "Flip Application Settings"
        Me.TabControlRMS.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPageBlockingandUnBlocking.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.gboxpermanent.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPageAutosquareoff.ResumeLayout(False)
        CType(Me.cgdAutoSquareoff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgcommoditygroups.ResumeLayout(False)
        Me.tpgcommoditygroups.PerformLayout()
        CType(Me.cgdagricommgroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgAutoSquareOffTimings.ResumeLayout(False)
        Me.tpgAutoSquareOffTimings.PerformLayout()
        CType(Me.cgdAutoSquareofftimings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgformula.ResumeLayout(False)
        Me.tpgformula.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.TabControlOMS.ResumeLayout(False)
        Me.tpgOMSGeneral.ResumeLayout(False)
        Me.tpgOMSGeneral.PerformLayout()
        Me.gboxnotionalMTM.ResumeLayout(False)
        Me.gboxnotionalMTM.PerformLayout()
        Me.tpg_BasketCreation.ResumeLayout(False)
        Me.tpg_BasketCreation.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.cgdbasketsecuritylst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnupopup2.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.cgdseclist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuPopup.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.tab_BasketMapping.ResumeLayout(False)
        Me.tab_BasketMapping.PerformLayout()
        Me.grpprocess.ResumeLayout(False)
        Me.grpprocess.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.cgdavailableprocess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        CType(Me.cgdneadedprocess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.cgdkeyvalue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        CType(Me.cgd_basketmapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlGeneral.ResumeLayout(False)
        Me.tpgCharts.ResumeLayout(False)
        Me.tpgCharts.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel18.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        CType(Me.C1FlexGridClassic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel20.ResumeLayout(False)
        CType(Me.C1FlexGridClassic2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        CType(Me.C1FlexGridClassic3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel24.ResumeLayout(False)
        Me.Panel25.ResumeLayout(False)
        Me.Panel25.PerformLayout()
        CType(Me.C1FlexGridClassic4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel26.ResumeLayout(False)
        CType(Me.C1FlexGridClassic5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel27.ResumeLayout(False)
        Me.Panel27.PerformLayout()
        Me.Panel28.ResumeLayout(False)
        Me.Panel28.PerformLayout()
        CType(Me.C1FlexGridClassic6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlSettings.ResumeLayout(False)
        Me.TabSetting.ResumeLayout(False)
        Me.TabSetting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
