Partial Class frmCreditRqstApproval
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreditRqstApproval))
        Dim CheckBoxProperties1 As PresentationControls.CheckBoxProperties = New PresentationControls.CheckBoxProperties
        Me.cgdCreditRequest = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.dtCrRequest = New System.Data.DataTable
        Me.DataColumn1 = New System.Data.DataColumn
        Me.DataColumn3 = New System.Data.DataColumn
        Me.DataColumn4 = New System.Data.DataColumn
        Me.DataColumn5 = New System.Data.DataColumn
        Me.DataColumn6 = New System.Data.DataColumn
        Me.DataColumn7 = New System.Data.DataColumn
        Me.DataColumn8 = New System.Data.DataColumn
        Me.DataColumn9 = New System.Data.DataColumn
        Me.DataColumn10 = New System.Data.DataColumn
        Me.DataColumn11 = New System.Data.DataColumn
        Me.DataColumn12 = New System.Data.DataColumn
        Me.DataColumn13 = New System.Data.DataColumn
        Me.DataColumn14 = New System.Data.DataColumn
        Me.DataColumn2 = New System.Data.DataColumn
        Me.DataColumn15 = New System.Data.DataColumn
        Me.DataColumn16 = New System.Data.DataColumn
        Me.CheckBounce = New System.Data.DataColumn
        Me.PendingCheque = New System.Data.DataColumn
        Me.dsCreditRequest = New System.Data.DataSet
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.grpApprovalMode = New System.Windows.Forms.GroupBox
        Me.radPayout = New System.Windows.Forms.RadioButton
        Me.radBulk = New System.Windows.Forms.RadioButton
        Me.radSingle = New System.Windows.Forms.RadioButton
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ApproveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RejectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopytoExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFieldChooser = New System.Windows.Forms.ToolStripMenuItem
        Me.colorFontSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lstRegion = New System.Windows.Forms.CheckedListBox
        Me.mnuListPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripChkAll = New System.Windows.Forms.ToolStripMenuItem
        Me.UnCheckAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblOrderingUserCode = New System.Windows.Forms.Label
        Me.txtOrderingUserCode = New System.Windows.Forms.TextBox
        Me.lbl1 = New System.Windows.Forms.Label
        Me.txtEnteringUserCode = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chk_multiple = New System.Windows.Forms.CheckBox
        Me.cmbProductType = New PresentationControls.CheckBoxComboBox
        Me.Lblproducttype = New System.Windows.Forms.Label
        Me.grbBulk = New System.Windows.Forms.GroupBox
        Me.rdbBulkReject = New System.Windows.Forms.RadioButton
        Me.rdbBulkApprove = New System.Windows.Forms.RadioButton
        Me.grpViewStatus = New System.Windows.Forms.GroupBox
        Me.chkApproved = New System.Windows.Forms.CheckBox
        Me.chkRejected = New System.Windows.Forms.CheckBox
        Me.chkPending = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        CType(Me.cgdCreditRequest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtCrRequest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsCreditRequest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpApprovalMode.SuspendLayout()
        Me.mnuPopup.SuspendLayout()
        Me.mnuListPopup.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grbBulk.SuspendLayout()
        Me.grpViewStatus.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cgdCreditRequest
        '
        Me.cgdCreditRequest.AutoResize = False
        Me.cgdCreditRequest.BackColor = System.Drawing.Color.Transparent
        Me.cgdCreditRequest.BackColorAlternate = System.Drawing.Color.Transparent
        Me.cgdCreditRequest.BackColorBkg = System.Drawing.Color.Transparent
        Me.cgdCreditRequest.BackColorFixed = System.Drawing.Color.PowderBlue
        Me.cgdCreditRequest.BackColorSel = System.Drawing.SystemColors.GradientActiveCaption
        Me.cgdCreditRequest.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.cgdCreditRequest.Cols = 19
        Me.cgdCreditRequest.ColumnInfo = resources.GetString("cgdCreditRequest.ColumnInfo")
        Me.cgdCreditRequest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cgdCreditRequest.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdCreditRequest.ExtendLastCol = True
        Me.cgdCreditRequest.FixedCols = 0
        Me.cgdCreditRequest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cgdCreditRequest.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.cgdCreditRequest.Location = New System.Drawing.Point(0, 0)
        Me.cgdCreditRequest.Name = "cgdCreditRequest"
        Me.cgdCreditRequest.NodeClosedPicture = Nothing
        Me.cgdCreditRequest.NodeOpenPicture = Nothing
        Me.cgdCreditRequest.OutlineCol = -1
        Me.cgdCreditRequest.Rows = 1
        Me.cgdCreditRequest.Size = New System.Drawing.Size(1011, 371)
        Me.cgdCreditRequest.StyleInfo = resources.GetString("cgdCreditRequest.StyleInfo")
        Me.cgdCreditRequest.TabIndex = 32
        Me.cgdCreditRequest.TreeColor = System.Drawing.Color.DarkGray
        '
        'dtCrRequest
        '
        Me.dtCrRequest.CaseSensitive = True
        Me.dtCrRequest.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn3, Me.DataColumn4, Me.DataColumn5, Me.DataColumn6, Me.DataColumn7, Me.DataColumn8, Me.DataColumn9, Me.DataColumn10, Me.DataColumn11, Me.DataColumn12, Me.DataColumn13, Me.DataColumn14, Me.DataColumn2, Me.DataColumn15, Me.DataColumn16, Me.CheckBounce, Me.PendingCheque})
        Me.dtCrRequest.Locale = New System.Globalization.CultureInfo("en-US")
        Me.dtCrRequest.RemotingFormat = System.Data.SerializationFormat.Binary
        Me.dtCrRequest.TableName = "CrRequest"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "BulkUpdate"
        Me.DataColumn1.DefaultValue = "A"
        '
        'DataColumn3
        '
        Me.DataColumn3.AutoIncrement = True
        Me.DataColumn3.ColumnName = "SlNo"
        Me.DataColumn3.DataType = GetType(Integer)
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "Region"
        Me.DataColumn4.ReadOnly = True
        '
        'DataColumn5
        '
        Me.DataColumn5.AllowDBNull = False
        Me.DataColumn5.ColumnName = "OrderingUserCode"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "EnteringUserCode"
        '
        'DataColumn7
        '
        Me.DataColumn7.ColumnName = "ReqTime"
        Me.DataColumn7.DataType = GetType(Date)
        Me.DataColumn7.DateTimeMode = System.Data.DataSetDateTime.Local
        '
        'DataColumn8
        '
        Me.DataColumn8.ColumnName = "ReqRemarks"
        '
        'DataColumn9
        '
        Me.DataColumn9.ColumnName = "AppUserCode"
        '
        'DataColumn10
        '
        Me.DataColumn10.ColumnName = "ApprovedTime"
        Me.DataColumn10.DataType = GetType(Date)
        '
        'DataColumn11
        '
        Me.DataColumn11.ColumnName = "Status"
        '
        'DataColumn12
        '
        Me.DataColumn12.ColumnName = "ApprovalStatus"
        Me.DataColumn12.DataType = GetType(Integer)
        '
        'DataColumn13
        '
        Me.DataColumn13.ColumnName = "ReqId"
        Me.DataColumn13.DataType = GetType(Long)
        '
        'DataColumn14
        '
        Me.DataColumn14.ColumnName = "AppRemarks"
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnMapping = System.Data.MappingType.Hidden
        Me.DataColumn2.ColumnName = "RoleId"
        Me.DataColumn2.DataType = GetType(Integer)
        '
        'DataColumn15
        '
        Me.DataColumn15.ColumnName = "ClientType"
        '
        'DataColumn16
        '
        Me.DataColumn16.ColumnName = "TYPE"
        '
        'CheckBounce
        '
        Me.CheckBounce.Caption = "cheque Bounce"
        Me.CheckBounce.ColumnName = "Chequebounce"
        '
        'PendingCheque
        '
        Me.PendingCheque.Caption = "PendingCheque"
        Me.PendingCheque.ColumnName = "PendingCheque"
        '
        'dsCreditRequest
        '
        Me.dsCreditRequest.DataSetName = "CreditRequest"
        Me.dsCreditRequest.RemotingFormat = System.Data.SerializationFormat.Binary
        Me.dsCreditRequest.Tables.AddRange(New System.Data.DataTable() {Me.dtCrRequest})
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.Color.Transparent
        Me.cmdRefresh.Location = New System.Drawing.Point(912, 13)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(75, 23)
        Me.cmdRefresh.TabIndex = 35
        Me.cmdRefresh.Text = "Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'grpApprovalMode
        '
        Me.grpApprovalMode.BackColor = System.Drawing.Color.Transparent
        Me.grpApprovalMode.Controls.Add(Me.radPayout)
        Me.grpApprovalMode.Controls.Add(Me.radBulk)
        Me.grpApprovalMode.Controls.Add(Me.radSingle)
        Me.grpApprovalMode.Location = New System.Drawing.Point(3, 1)
        Me.grpApprovalMode.Name = "grpApprovalMode"
        Me.grpApprovalMode.Size = New System.Drawing.Size(154, 37)
        Me.grpApprovalMode.TabIndex = 36
        Me.grpApprovalMode.TabStop = False
        Me.grpApprovalMode.Text = "Approval Mode"
        '
        'radPayout
        '
        Me.radPayout.AutoSize = True
        Me.radPayout.Location = New System.Drawing.Point(95, 13)
        Me.radPayout.Name = "radPayout"
        Me.radPayout.Size = New System.Drawing.Size(59, 17)
        Me.radPayout.TabIndex = 2
        Me.radPayout.Text = "Payout"
        Me.radPayout.UseVisualStyleBackColor = True
        '
        'radBulk
        '
        Me.radBulk.AutoSize = True
        Me.radBulk.Location = New System.Drawing.Point(53, 13)
        Me.radBulk.Name = "radBulk"
        Me.radBulk.Size = New System.Drawing.Size(44, 17)
        Me.radBulk.TabIndex = 1
        Me.radBulk.Text = "Bulk"
        Me.radBulk.UseVisualStyleBackColor = True
        '
        'radSingle
        '
        Me.radSingle.AutoSize = True
        Me.radSingle.Checked = True
        Me.radSingle.Location = New System.Drawing.Point(3, 13)
        Me.radSingle.Name = "radSingle"
        Me.radSingle.Size = New System.Drawing.Size(53, 17)
        Me.radSingle.TabIndex = 0
        Me.radSingle.TabStop = True
        Me.radSingle.Text = "Single"
        Me.radSingle.UseVisualStyleBackColor = True
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.Location = New System.Drawing.Point(769, 2)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(75, 23)
        Me.cmdUpdate.TabIndex = 38
        Me.cmdUpdate.Text = "&Update"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Location = New System.Drawing.Point(849, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 39
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.Location = New System.Drawing.Point(929, 2)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 40
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApproveToolStripMenuItem, Me.RejectToolStripMenuItem, Me.mnuExportExcel, Me.mnuCopytoExcel, Me.ToolStripSeparator1, Me.mnuFieldChooser, Me.colorFontSettingsToolStripMenuItem})
        Me.mnuPopup.Name = "ContextMenuStrip1"
        Me.mnuPopup.Size = New System.Drawing.Size(206, 142)
        '
        'ApproveToolStripMenuItem
        '
        Me.ApproveToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.ApproveToolStripMenuItem.Name = "ApproveToolStripMenuItem"
        Me.ApproveToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ApproveToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ApproveToolStripMenuItem.Text = "Approve"
        '
        'RejectToolStripMenuItem
        '
        Me.RejectToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.RejectToolStripMenuItem.Name = "RejectToolStripMenuItem"
        Me.RejectToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RejectToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.RejectToolStripMenuItem.Text = "Reject"
        '
        'mnuExportExcel
        '
        Me.mnuExportExcel.Name = "mnuExportExcel"
        Me.mnuExportExcel.Size = New System.Drawing.Size(205, 22)
        Me.mnuExportExcel.Text = "Export to Excel"
        '
        'mnuCopytoExcel
        '
        Me.mnuCopytoExcel.Name = "mnuCopytoExcel"
        Me.mnuCopytoExcel.Size = New System.Drawing.Size(205, 22)
        Me.mnuCopytoExcel.Text = "Copy to Excel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(202, 6)
        '
        'mnuFieldChooser
        '
        Me.mnuFieldChooser.Name = "mnuFieldChooser"
        Me.mnuFieldChooser.Size = New System.Drawing.Size(205, 22)
        Me.mnuFieldChooser.Text = "Field Chooser"
        '
        'colorFontSettingsToolStripMenuItem
        '
        Me.colorFontSettingsToolStripMenuItem.Name = "colorFontSettingsToolStripMenuItem"
        Me.colorFontSettingsToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.colorFontSettingsToolStripMenuItem.Text = "Save Column Settings"
        '
        'lstRegion
        '
        Me.lstRegion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstRegion.CheckOnClick = True
        Me.lstRegion.ColumnWidth = 50
        Me.lstRegion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRegion.FormattingEnabled = True
        Me.lstRegion.Location = New System.Drawing.Point(0, 0)
        Me.lstRegion.MultiColumn = True
        Me.lstRegion.Name = "lstRegion"
        Me.lstRegion.Size = New System.Drawing.Size(1011, 50)
        Me.lstRegion.TabIndex = 41
        '
        'mnuListPopup
        '
        Me.mnuListPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripChkAll, Me.UnCheckAllToolStripMenuItem})
        Me.mnuListPopup.Name = "ContextMenuStrip1"
        Me.mnuListPopup.Size = New System.Drawing.Size(186, 48)
        '
        'ToolStripChkAll
        '
        Me.ToolStripChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripChkAll.Name = "ToolStripChkAll"
        Me.ToolStripChkAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
        Me.ToolStripChkAll.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripChkAll.Text = "Check All"
        '
        'UnCheckAllToolStripMenuItem
        '
        Me.UnCheckAllToolStripMenuItem.Name = "UnCheckAllToolStripMenuItem"
        Me.UnCheckAllToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.UnCheckAllToolStripMenuItem.Text = "UnCheck All"
        '
        'lblOrderingUserCode
        '
        Me.lblOrderingUserCode.AutoSize = True
        Me.lblOrderingUserCode.BackColor = System.Drawing.Color.Transparent
        Me.lblOrderingUserCode.Location = New System.Drawing.Point(469, 1)
        Me.lblOrderingUserCode.Name = "lblOrderingUserCode"
        Me.lblOrderingUserCode.Size = New System.Drawing.Size(69, 13)
        Me.lblOrderingUserCode.TabIndex = 43
        Me.lblOrderingUserCode.Text = "O. UserCode"
        '
        'txtOrderingUserCode
        '
        Me.txtOrderingUserCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrderingUserCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOrderingUserCode.Location = New System.Drawing.Point(469, 15)
        Me.txtOrderingUserCode.Name = "txtOrderingUserCode"
        Me.txtOrderingUserCode.Size = New System.Drawing.Size(85, 21)
        Me.txtOrderingUserCode.TabIndex = 42
        Me.txtOrderingUserCode.TabStop = False
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Location = New System.Drawing.Point(379, 1)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(67, 13)
        Me.lbl1.TabIndex = 45
        Me.lbl1.Text = "E. UserCode"
        '
        'txtEnteringUserCode
        '
        Me.txtEnteringUserCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEnteringUserCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEnteringUserCode.Location = New System.Drawing.Point(377, 15)
        Me.txtEnteringUserCode.Name = "txtEnteringUserCode"
        Me.txtEnteringUserCode.Size = New System.Drawing.Size(86, 21)
        Me.txtEnteringUserCode.TabIndex = 44
        Me.txtEnteringUserCode.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(649, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "From Date"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(647, 15)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(84, 21)
        Me.dtpFromDate.TabIndex = 47
        Me.dtpFromDate.Value = New Date(2011, 1, 13, 0, 0, 0, 0)
        '
        'dtpToDate
        '
        Me.dtpToDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(737, 15)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(83, 21)
        Me.dtpToDate.TabIndex = 49
        Me.dtpToDate.Value = New Date(2011, 1, 13, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(740, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "To Date"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.chk_multiple)
        Me.Panel1.Controls.Add(Me.cmbProductType)
        Me.Panel1.Controls.Add(Me.Lblproducttype)
        Me.Panel1.Controls.Add(Me.grbBulk)
        Me.Panel1.Controls.Add(Me.grpViewStatus)
        Me.Panel1.Controls.Add(Me.lblOrderingUserCode)
        Me.Panel1.Controls.Add(Me.cmdRefresh)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.dtpToDate)
        Me.Panel1.Controls.Add(Me.grpApprovalMode)
        Me.Panel1.Controls.Add(Me.txtEnteringUserCode)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.dtpFromDate)
        Me.Panel1.Controls.Add(Me.lbl1)
        Me.Panel1.Controls.Add(Me.txtOrderingUserCode)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1011, 41)
        Me.Panel1.TabIndex = 51
        '
        'chk_multiple
        '
        Me.chk_multiple.AutoSize = True
        Me.chk_multiple.Location = New System.Drawing.Point(826, 18)
        Me.chk_multiple.Name = "chk_multiple"
        Me.chk_multiple.Size = New System.Drawing.Size(87, 17)
        Me.chk_multiple.TabIndex = 58
        Me.chk_multiple.Text = "Multiple Rqst"
        Me.chk_multiple.UseVisualStyleBackColor = True
        '
        'cmbProductType
        '
        CheckBoxProperties1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbProductType.CheckBoxProperties = CheckBoxProperties1
        Me.cmbProductType.DisplayMemberSingleItem = ""
        Me.cmbProductType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProductType.FormattingEnabled = True
        Me.cmbProductType.Location = New System.Drawing.Point(559, 15)
        Me.cmbProductType.Name = "cmbProductType"
        Me.cmbProductType.Size = New System.Drawing.Size(84, 21)
        Me.cmbProductType.TabIndex = 57
        '
        'Lblproducttype
        '
        Me.Lblproducttype.AutoSize = True
        Me.Lblproducttype.BackColor = System.Drawing.Color.Transparent
        Me.Lblproducttype.Location = New System.Drawing.Point(559, 1)
        Me.Lblproducttype.Name = "Lblproducttype"
        Me.Lblproducttype.Size = New System.Drawing.Size(68, 13)
        Me.Lblproducttype.TabIndex = 56
        Me.Lblproducttype.Text = "ProductType"
        '
        'grbBulk
        '
        Me.grbBulk.BackColor = System.Drawing.Color.Transparent
        Me.grbBulk.Controls.Add(Me.rdbBulkReject)
        Me.grbBulk.Controls.Add(Me.rdbBulkApprove)
        Me.grbBulk.Location = New System.Drawing.Point(161, 1)
        Me.grbBulk.Name = "grbBulk"
        Me.grbBulk.Size = New System.Drawing.Size(149, 37)
        Me.grbBulk.TabIndex = 36
        Me.grbBulk.TabStop = False
        Me.grbBulk.Text = "Bulk"
        '
        'rdbBulkReject
        '
        Me.rdbBulkReject.AutoSize = True
        Me.rdbBulkReject.Location = New System.Drawing.Point(77, 14)
        Me.rdbBulkReject.Name = "rdbBulkReject"
        Me.rdbBulkReject.Size = New System.Drawing.Size(56, 17)
        Me.rdbBulkReject.TabIndex = 4
        Me.rdbBulkReject.Text = "Reject"
        Me.rdbBulkReject.UseVisualStyleBackColor = True
        '
        'rdbBulkApprove
        '
        Me.rdbBulkApprove.AutoSize = True
        Me.rdbBulkApprove.Location = New System.Drawing.Point(6, 14)
        Me.rdbBulkApprove.Name = "rdbBulkApprove"
        Me.rdbBulkApprove.Size = New System.Drawing.Size(66, 17)
        Me.rdbBulkApprove.TabIndex = 3
        Me.rdbBulkApprove.Text = "Approve"
        Me.rdbBulkApprove.UseVisualStyleBackColor = True
        '
        'grpViewStatus
        '
        Me.grpViewStatus.BackColor = System.Drawing.Color.Transparent
        Me.grpViewStatus.Controls.Add(Me.chkApproved)
        Me.grpViewStatus.Controls.Add(Me.chkRejected)
        Me.grpViewStatus.Controls.Add(Me.chkPending)
        Me.grpViewStatus.Location = New System.Drawing.Point(161, 1)
        Me.grpViewStatus.Name = "grpViewStatus"
        Me.grpViewStatus.Size = New System.Drawing.Size(211, 37)
        Me.grpViewStatus.TabIndex = 55
        Me.grpViewStatus.TabStop = False
        Me.grpViewStatus.Text = "View"
        '
        'chkApproved
        '
        Me.chkApproved.AutoSize = True
        Me.chkApproved.ImageKey = "(none)"
        Me.chkApproved.Location = New System.Drawing.Point(68, 12)
        Me.chkApproved.Name = "chkApproved"
        Me.chkApproved.Size = New System.Drawing.Size(73, 17)
        Me.chkApproved.TabIndex = 2
        Me.chkApproved.Text = "Approved"
        Me.chkApproved.UseVisualStyleBackColor = True
        '
        'chkRejected
        '
        Me.chkRejected.AutoSize = True
        Me.chkRejected.ImageKey = "(none)"
        Me.chkRejected.Location = New System.Drawing.Point(141, 12)
        Me.chkRejected.Name = "chkRejected"
        Me.chkRejected.Size = New System.Drawing.Size(69, 17)
        Me.chkRejected.TabIndex = 1
        Me.chkRejected.Text = "Rejected"
        Me.chkRejected.UseVisualStyleBackColor = True
        '
        'chkPending
        '
        Me.chkPending.AutoSize = True
        Me.chkPending.Checked = True
        Me.chkPending.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPending.ImageKey = "(none)"
        Me.chkPending.Location = New System.Drawing.Point(6, 12)
        Me.chkPending.Name = "chkPending"
        Me.chkPending.Size = New System.Drawing.Size(64, 17)
        Me.chkPending.TabIndex = 0
        Me.chkPending.Text = "Pending"
        Me.chkPending.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.cmdUpdate)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        Me.Panel2.Controls.Add(Me.cmdClose)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 468)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1011, 30)
        Me.Panel2.TabIndex = 52
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 41)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.cgdCreditRequest)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstRegion)
        Me.SplitContainer1.Size = New System.Drawing.Size(1011, 427)
        Me.SplitContainer1.SplitterDistance = 371
        Me.SplitContainer1.TabIndex = 53
        '
        'frmCreditRqstApproval
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1011, 498)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1000, 525)
        Me.Name = "frmCreditRqstApproval"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Credit Request Approval"
        CType(Me.cgdCreditRequest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtCrRequest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsCreditRequest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpApprovalMode.ResumeLayout(False)
        Me.grpApprovalMode.PerformLayout()
        Me.mnuPopup.ResumeLayout(False)
        Me.mnuListPopup.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grbBulk.ResumeLayout(False)
        Me.grbBulk.PerformLayout()
        Me.grpViewStatus.ResumeLayout(False)
        Me.grpViewStatus.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
