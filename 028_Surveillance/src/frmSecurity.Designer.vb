''' <summary>
''' Designer code of the security master screen: its five tabs (single security, multi-security
''' update, margin update, allow denied security trading, currency open position) with the
''' controls its code uses. The grids' columns come from frmSecurity.resx.
''' </summary>
Partial Class frmSecurity
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSecurity))
        Me.mnuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopyToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.tabSecurity = New System.Windows.Forms.TabControl
        Me.tpgSecurity = New System.Windows.Forms.TabPage
        Me.tpgMultiSecurityUpdation = New System.Windows.Forms.TabPage
        Me.tpgMarginUpdation = New System.Windows.Forms.TabPage
        Me.tpgAllowdeniedsecuritytrading = New System.Windows.Forms.TabPage
        Me.tpgcurrencyopenposition = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtVenue = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtVenueScripCode = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSecCode = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSeries = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtInstrumentType = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtISIN = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkActive = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtGroupCode = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtMarketLot = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtFaceValue = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtCollatteralPercentage = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtCeilingPrice = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtFloorPrice = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtDailyPriceRange = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtSector = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtSubSector = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtClientTypesDeniedForTrade = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtSettlementPrice = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtStrikePrice = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.dtpExpirationDate = New System.Windows.Forms.DateTimePicker
        Me.Label23 = New System.Windows.Forms.Label
        Me.cmbCallPut = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.cmbStyle = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.dtpExcercisableFrom = New System.Windows.Forms.DateTimePicker
        Me.Label26 = New System.Windows.Forms.Label
        Me.dtpExcercisableTo = New System.Windows.Forms.DateTimePicker
        Me.Label27 = New System.Windows.Forms.Label
        Me.cmbVenue = New System.Windows.Forms.ComboBox
        Me.lblInstumentType = New System.Windows.Forms.Label
        Me.cmbInstType = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtMSecCode = New System.Windows.Forms.TextBox
        Me.cmdSecurity = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.dtpMExpirationDate = New System.Windows.Forms.DateTimePicker
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtmStrikePrice = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.cmbmCallPut = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.cmbMStyle = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.cmbMStatus = New System.Windows.Forms.ComboBox
        Me.cmdView = New System.Windows.Forms.Button
        Me.cgdSelectFiler = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkApply = New System.Windows.Forms.CheckBox
        Me.cgdSecurity = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.pnltop = New System.Windows.Forms.Panel
        Me.Label34 = New System.Windows.Forms.Label
        Me.cmbProductType = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.cmbMarginStatus = New System.Windows.Forms.ComboBox
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.cmbSecurityStatus = New System.Windows.Forms.ComboBox
        Me.cmbSecurityIntradayStatus = New System.Windows.Forms.ComboBox
        Me.cmbFaoStatus = New System.Windows.Forms.ComboBox
        Me.cgdBrokerageUpdation = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Label36 = New System.Windows.Forms.Label
        Me.cmbVenue1 = New System.Windows.Forms.ComboBox
        Me.radClient = New System.Windows.Forms.RadioButton
        Me.radLocation = New System.Windows.Forms.RadioButton
        Me.radRegion = New System.Windows.Forms.RadioButton
        Me.txtUsercode = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.chkEnableFilter = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label37 = New System.Windows.Forms.Label
        Me.cmbInstrument1 = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.cmbSecurity1 = New System.Windows.Forms.ComboBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.cmbExpDate1 = New System.Windows.Forms.DateTimePicker
        Me.Label40 = New System.Windows.Forms.Label
        Me.cmbCallPut1 = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.cmbStyle1 = New System.Windows.Forms.ComboBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.lstSecurity = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.AddAll = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnRemoveAll = New System.Windows.Forms.Button
        Me.cgdTradableExchanges = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.Label42 = New System.Windows.Forms.Label
        Me.txtVenueCode = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.txtSecuritycode = New System.Windows.Forms.TextBox
        Me.btnGetData = New System.Windows.Forms.Button
        Me.cgdcurrencyopenposition = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.obj = New SubscribSymbols.UserCtrlAddInstrument
        Me.tabSecurity.SuspendLayout()
        Me.SuspendLayout()
        CType(Me.cgdSelectFiler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgdSecurity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgdBrokerageUpdation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgdTradableExchanges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cgdcurrencyopenposition, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'mnuExport
        '
        Me.mnuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyToExcel})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuCopyToExcel.Name = "mnuCopyToExcel"
        Me.mnuCopyToExcel.Text = "Copy To Excel"
        '
        'tabSecurity
        '
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Location = New System.Drawing.Point(0, 0)
        Me.tabSecurity.Size = New System.Drawing.Size(1000, 560)
        '
        'tpgSecurity
        '
        Me.tabSecurity.Controls.Add(Me.tpgSecurity)
        Me.tpgSecurity.Name = "tpgSecurity"
        Me.tpgSecurity.Text = "Security"
        '
        'tpgMultiSecurityUpdation
        '
        Me.tabSecurity.Controls.Add(Me.tpgMultiSecurityUpdation)
        Me.tpgMultiSecurityUpdation.Name = "tpgMultiSecurityUpdation"
        Me.tpgMultiSecurityUpdation.Text = "Multi Security Updation"
        '
        'tpgMarginUpdation
        '
        Me.tabSecurity.Controls.Add(Me.tpgMarginUpdation)
        Me.tpgMarginUpdation.Name = "tpgMarginUpdation"
        Me.tpgMarginUpdation.Text = "Margin Updation"
        '
        'tpgAllowdeniedsecuritytrading
        '
        Me.tabSecurity.Controls.Add(Me.tpgAllowdeniedsecuritytrading)
        Me.tpgAllowdeniedsecuritytrading.Name = "tpgAllowdeniedsecuritytrading"
        Me.tpgAllowdeniedsecuritytrading.Text = "Allow Denied Security Trading"
        '
        'tpgcurrencyopenposition
        '
        Me.tabSecurity.Controls.Add(Me.tpgcurrencyopenposition)
        Me.tpgcurrencyopenposition.Name = "tpgcurrencyopenposition"
        Me.tpgcurrencyopenposition.Text = "Currency Open Position"
        '
        'Label1
        '
        Me.tpgSecurity.Controls.Add(Me.Label1)
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Size = New System.Drawing.Size(140, 20)
        Me.Label1.Text = "Venue"
        '
        'txtVenue
        '
        Me.tpgSecurity.Controls.Add(Me.txtVenue)
        Me.txtVenue.Name = "txtVenue"
        Me.txtVenue.Location = New System.Drawing.Point(160, 18)
        Me.txtVenue.Size = New System.Drawing.Size(260, 22)
        '
        'Label2
        '
        Me.tpgSecurity.Controls.Add(Me.Label2)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 51)
        Me.Label2.Size = New System.Drawing.Size(140, 20)
        Me.Label2.Text = "Venue Scrip Code"
        '
        'txtVenueScripCode
        '
        Me.tpgSecurity.Controls.Add(Me.txtVenueScripCode)
        Me.txtVenueScripCode.Name = "txtVenueScripCode"
        Me.txtVenueScripCode.Location = New System.Drawing.Point(160, 48)
        Me.txtVenueScripCode.Size = New System.Drawing.Size(260, 22)
        '
        'Label3
        '
        Me.tpgSecurity.Controls.Add(Me.Label3)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 81)
        Me.Label3.Size = New System.Drawing.Size(140, 20)
        Me.Label3.Text = "Security Code"
        '
        'txtSecCode
        '
        Me.tpgSecurity.Controls.Add(Me.txtSecCode)
        Me.txtSecCode.Name = "txtSecCode"
        Me.txtSecCode.Location = New System.Drawing.Point(160, 78)
        Me.txtSecCode.Size = New System.Drawing.Size(260, 22)
        '
        'Label4
        '
        Me.tpgSecurity.Controls.Add(Me.Label4)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Size = New System.Drawing.Size(140, 20)
        Me.Label4.Text = "Description"
        '
        'txtDescription
        '
        Me.tpgSecurity.Controls.Add(Me.txtDescription)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Location = New System.Drawing.Point(160, 108)
        Me.txtDescription.Size = New System.Drawing.Size(260, 22)
        '
        'Label5
        '
        Me.tpgSecurity.Controls.Add(Me.Label5)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 141)
        Me.Label5.Size = New System.Drawing.Size(140, 20)
        Me.Label5.Text = "Series"
        '
        'txtSeries
        '
        Me.tpgSecurity.Controls.Add(Me.txtSeries)
        Me.txtSeries.Name = "txtSeries"
        Me.txtSeries.Location = New System.Drawing.Point(160, 138)
        Me.txtSeries.Size = New System.Drawing.Size(260, 22)
        '
        'Label6
        '
        Me.tpgSecurity.Controls.Add(Me.Label6)
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(12, 171)
        Me.Label6.Size = New System.Drawing.Size(140, 20)
        Me.Label6.Text = "Instrument Type"
        '
        'txtInstrumentType
        '
        Me.tpgSecurity.Controls.Add(Me.txtInstrumentType)
        Me.txtInstrumentType.Name = "txtInstrumentType"
        Me.txtInstrumentType.Location = New System.Drawing.Point(160, 168)
        Me.txtInstrumentType.Size = New System.Drawing.Size(260, 22)
        '
        'Label7
        '
        Me.tpgSecurity.Controls.Add(Me.Label7)
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(12, 201)
        Me.Label7.Size = New System.Drawing.Size(140, 20)
        Me.Label7.Text = "ISIN"
        '
        'txtISIN
        '
        Me.tpgSecurity.Controls.Add(Me.txtISIN)
        Me.txtISIN.Name = "txtISIN"
        Me.txtISIN.Location = New System.Drawing.Point(160, 198)
        Me.txtISIN.Size = New System.Drawing.Size(260, 22)
        '
        'Label8
        '
        Me.tpgSecurity.Controls.Add(Me.Label8)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(12, 231)
        Me.Label8.Size = New System.Drawing.Size(140, 20)
        Me.Label8.Text = "Status"
        '
        'cmbStatus
        '
        Me.tpgSecurity.Controls.Add(Me.cmbStatus)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Location = New System.Drawing.Point(160, 228)
        Me.cmbStatus.Size = New System.Drawing.Size(260, 22)
        Me.cmbStatus.Items.AddRange(New Object() {"SO", "SS"})
        '
        'Label9
        '
        Me.tpgSecurity.Controls.Add(Me.Label9)
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(12, 261)
        Me.Label9.Size = New System.Drawing.Size(140, 20)
        Me.Label9.Text = "Active"
        '
        'chkActive
        '
        Me.tpgSecurity.Controls.Add(Me.chkActive)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Location = New System.Drawing.Point(160, 258)
        Me.chkActive.Size = New System.Drawing.Size(20, 20)
        '
        'Label10
        '
        Me.tpgSecurity.Controls.Add(Me.Label10)
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(12, 291)
        Me.Label10.Size = New System.Drawing.Size(140, 20)
        Me.Label10.Text = "Group Code"
        '
        'txtGroupCode
        '
        Me.tpgSecurity.Controls.Add(Me.txtGroupCode)
        Me.txtGroupCode.Name = "txtGroupCode"
        Me.txtGroupCode.Location = New System.Drawing.Point(160, 288)
        Me.txtGroupCode.Size = New System.Drawing.Size(260, 22)
        '
        'Label11
        '
        Me.tpgSecurity.Controls.Add(Me.Label11)
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(12, 321)
        Me.Label11.Size = New System.Drawing.Size(140, 20)
        Me.Label11.Text = "Market Lot"
        '
        'txtMarketLot
        '
        Me.tpgSecurity.Controls.Add(Me.txtMarketLot)
        Me.txtMarketLot.Name = "txtMarketLot"
        Me.txtMarketLot.Location = New System.Drawing.Point(160, 318)
        Me.txtMarketLot.Size = New System.Drawing.Size(260, 22)
        '
        'Label12
        '
        Me.tpgSecurity.Controls.Add(Me.Label12)
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(12, 351)
        Me.Label12.Size = New System.Drawing.Size(140, 20)
        Me.Label12.Text = "Face Value"
        '
        'txtFaceValue
        '
        Me.tpgSecurity.Controls.Add(Me.txtFaceValue)
        Me.txtFaceValue.Name = "txtFaceValue"
        Me.txtFaceValue.Location = New System.Drawing.Point(160, 348)
        Me.txtFaceValue.Size = New System.Drawing.Size(260, 22)
        '
        'Label13
        '
        Me.tpgSecurity.Controls.Add(Me.Label13)
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(12, 381)
        Me.Label13.Size = New System.Drawing.Size(140, 20)
        Me.Label13.Text = "Collateral %"
        '
        'txtCollatteralPercentage
        '
        Me.tpgSecurity.Controls.Add(Me.txtCollatteralPercentage)
        Me.txtCollatteralPercentage.Name = "txtCollatteralPercentage"
        Me.txtCollatteralPercentage.Location = New System.Drawing.Point(160, 378)
        Me.txtCollatteralPercentage.Size = New System.Drawing.Size(260, 22)
        '
        'Label14
        '
        Me.tpgSecurity.Controls.Add(Me.Label14)
        Me.Label14.Name = "Label14"
        Me.Label14.Location = New System.Drawing.Point(492, 21)
        Me.Label14.Size = New System.Drawing.Size(140, 20)
        Me.Label14.Text = "Ceiling Price"
        '
        'txtCeilingPrice
        '
        Me.tpgSecurity.Controls.Add(Me.txtCeilingPrice)
        Me.txtCeilingPrice.Name = "txtCeilingPrice"
        Me.txtCeilingPrice.Location = New System.Drawing.Point(640, 18)
        Me.txtCeilingPrice.Size = New System.Drawing.Size(260, 22)
        '
        'Label15
        '
        Me.tpgSecurity.Controls.Add(Me.Label15)
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(492, 51)
        Me.Label15.Size = New System.Drawing.Size(140, 20)
        Me.Label15.Text = "Floor Price"
        '
        'txtFloorPrice
        '
        Me.tpgSecurity.Controls.Add(Me.txtFloorPrice)
        Me.txtFloorPrice.Name = "txtFloorPrice"
        Me.txtFloorPrice.Location = New System.Drawing.Point(640, 48)
        Me.txtFloorPrice.Size = New System.Drawing.Size(260, 22)
        '
        'Label16
        '
        Me.tpgSecurity.Controls.Add(Me.Label16)
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(492, 81)
        Me.Label16.Size = New System.Drawing.Size(140, 20)
        Me.Label16.Text = "Daily Price Range"
        '
        'txtDailyPriceRange
        '
        Me.tpgSecurity.Controls.Add(Me.txtDailyPriceRange)
        Me.txtDailyPriceRange.Name = "txtDailyPriceRange"
        Me.txtDailyPriceRange.Location = New System.Drawing.Point(640, 78)
        Me.txtDailyPriceRange.Size = New System.Drawing.Size(260, 22)
        '
        'Label17
        '
        Me.tpgSecurity.Controls.Add(Me.Label17)
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(492, 111)
        Me.Label17.Size = New System.Drawing.Size(140, 20)
        Me.Label17.Text = "Sector"
        '
        'txtSector
        '
        Me.tpgSecurity.Controls.Add(Me.txtSector)
        Me.txtSector.Name = "txtSector"
        Me.txtSector.Location = New System.Drawing.Point(640, 108)
        Me.txtSector.Size = New System.Drawing.Size(260, 22)
        '
        'Label18
        '
        Me.tpgSecurity.Controls.Add(Me.Label18)
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(492, 141)
        Me.Label18.Size = New System.Drawing.Size(140, 20)
        Me.Label18.Text = "Sub Sector"
        '
        'txtSubSector
        '
        Me.tpgSecurity.Controls.Add(Me.txtSubSector)
        Me.txtSubSector.Name = "txtSubSector"
        Me.txtSubSector.Location = New System.Drawing.Point(640, 138)
        Me.txtSubSector.Size = New System.Drawing.Size(260, 22)
        '
        'Label19
        '
        Me.tpgSecurity.Controls.Add(Me.Label19)
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(492, 171)
        Me.Label19.Size = New System.Drawing.Size(140, 20)
        Me.Label19.Text = "Client Types Denied"
        '
        'txtClientTypesDeniedForTrade
        '
        Me.tpgSecurity.Controls.Add(Me.txtClientTypesDeniedForTrade)
        Me.txtClientTypesDeniedForTrade.Name = "txtClientTypesDeniedForTrade"
        Me.txtClientTypesDeniedForTrade.Location = New System.Drawing.Point(640, 168)
        Me.txtClientTypesDeniedForTrade.Size = New System.Drawing.Size(260, 22)
        '
        'Label20
        '
        Me.tpgSecurity.Controls.Add(Me.Label20)
        Me.Label20.Name = "Label20"
        Me.Label20.Location = New System.Drawing.Point(492, 201)
        Me.Label20.Size = New System.Drawing.Size(140, 20)
        Me.Label20.Text = "Settlement Price"
        '
        'txtSettlementPrice
        '
        Me.tpgSecurity.Controls.Add(Me.txtSettlementPrice)
        Me.txtSettlementPrice.Name = "txtSettlementPrice"
        Me.txtSettlementPrice.Location = New System.Drawing.Point(640, 198)
        Me.txtSettlementPrice.Size = New System.Drawing.Size(260, 22)
        '
        'Label21
        '
        Me.tpgSecurity.Controls.Add(Me.Label21)
        Me.Label21.Name = "Label21"
        Me.Label21.Location = New System.Drawing.Point(492, 231)
        Me.Label21.Size = New System.Drawing.Size(140, 20)
        Me.Label21.Text = "Strike Price"
        '
        'txtStrikePrice
        '
        Me.tpgSecurity.Controls.Add(Me.txtStrikePrice)
        Me.txtStrikePrice.Name = "txtStrikePrice"
        Me.txtStrikePrice.Location = New System.Drawing.Point(640, 228)
        Me.txtStrikePrice.Size = New System.Drawing.Size(260, 22)
        '
        'Label22
        '
        Me.tpgSecurity.Controls.Add(Me.Label22)
        Me.Label22.Name = "Label22"
        Me.Label22.Location = New System.Drawing.Point(492, 261)
        Me.Label22.Size = New System.Drawing.Size(140, 20)
        Me.Label22.Text = "Expiration Date"
        '
        'dtpExpirationDate
        '
        Me.tpgSecurity.Controls.Add(Me.dtpExpirationDate)
        Me.dtpExpirationDate.Name = "dtpExpirationDate"
        Me.dtpExpirationDate.Location = New System.Drawing.Point(640, 258)
        Me.dtpExpirationDate.Size = New System.Drawing.Size(260, 22)
        '
        'Label23
        '
        Me.tpgSecurity.Controls.Add(Me.Label23)
        Me.Label23.Name = "Label23"
        Me.Label23.Location = New System.Drawing.Point(492, 291)
        Me.Label23.Size = New System.Drawing.Size(140, 20)
        Me.Label23.Text = "Call / Put"
        '
        'cmbCallPut
        '
        Me.tpgSecurity.Controls.Add(Me.cmbCallPut)
        Me.cmbCallPut.Name = "cmbCallPut"
        Me.cmbCallPut.Location = New System.Drawing.Point(640, 288)
        Me.cmbCallPut.Size = New System.Drawing.Size(260, 22)
        Me.cmbCallPut.Items.AddRange(New Object() {"", "C", "P"})
        '
        'Label24
        '
        Me.tpgSecurity.Controls.Add(Me.Label24)
        Me.Label24.Name = "Label24"
        Me.Label24.Location = New System.Drawing.Point(492, 321)
        Me.Label24.Size = New System.Drawing.Size(140, 20)
        Me.Label24.Text = "Style"
        '
        'cmbStyle
        '
        Me.tpgSecurity.Controls.Add(Me.cmbStyle)
        Me.cmbStyle.Name = "cmbStyle"
        Me.cmbStyle.Location = New System.Drawing.Point(640, 318)
        Me.cmbStyle.Size = New System.Drawing.Size(260, 22)
        Me.cmbStyle.Items.AddRange(New Object() {"", "A", "E"})
        '
        'Label25
        '
        Me.tpgSecurity.Controls.Add(Me.Label25)
        Me.Label25.Name = "Label25"
        Me.Label25.Location = New System.Drawing.Point(492, 351)
        Me.Label25.Size = New System.Drawing.Size(140, 20)
        Me.Label25.Text = "Excercisable From"
        '
        'dtpExcercisableFrom
        '
        Me.tpgSecurity.Controls.Add(Me.dtpExcercisableFrom)
        Me.dtpExcercisableFrom.Name = "dtpExcercisableFrom"
        Me.dtpExcercisableFrom.Location = New System.Drawing.Point(640, 348)
        Me.dtpExcercisableFrom.Size = New System.Drawing.Size(260, 22)
        '
        'Label26
        '
        Me.tpgSecurity.Controls.Add(Me.Label26)
        Me.Label26.Name = "Label26"
        Me.Label26.Location = New System.Drawing.Point(492, 381)
        Me.Label26.Size = New System.Drawing.Size(140, 20)
        Me.Label26.Text = "Excercisable To"
        '
        'dtpExcercisableTo
        '
        Me.tpgSecurity.Controls.Add(Me.dtpExcercisableTo)
        Me.dtpExcercisableTo.Name = "dtpExcercisableTo"
        Me.dtpExcercisableTo.Location = New System.Drawing.Point(640, 378)
        Me.dtpExcercisableTo.Size = New System.Drawing.Size(260, 22)
        '
        'Label27
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label27)
        Me.Label27.Name = "Label27"
        Me.Label27.Location = New System.Drawing.Point(10, 13)
        Me.Label27.Size = New System.Drawing.Size(50, 20)
        Me.Label27.Text = "Venue"
        '
        'cmbVenue
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmbVenue)
        Me.cmbVenue.Name = "cmbVenue"
        Me.cmbVenue.Location = New System.Drawing.Point(62, 10)
        Me.cmbVenue.Size = New System.Drawing.Size(100, 22)
        Me.cmbVenue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblInstumentType
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.lblInstumentType)
        Me.lblInstumentType.Name = "lblInstumentType"
        Me.lblInstumentType.Location = New System.Drawing.Point(175, 13)
        Me.lblInstumentType.Size = New System.Drawing.Size(70, 20)
        Me.lblInstumentType.Text = "Instrument"
        '
        'cmbInstType
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmbInstType)
        Me.cmbInstType.Name = "cmbInstType"
        Me.cmbInstType.Location = New System.Drawing.Point(248, 10)
        Me.cmbInstType.Size = New System.Drawing.Size(100, 22)
        Me.cmbInstType.Items.AddRange(New Object() {"", "FUTIDX", "FUTSTK", "OPTIDX", "OPTSTK", "FUTCUR", "OPTCUR"})
        '
        'Label28
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label28)
        Me.Label28.Name = "Label28"
        Me.Label28.Location = New System.Drawing.Point(360, 13)
        Me.Label28.Size = New System.Drawing.Size(55, 20)
        Me.Label28.Text = "Security"
        '
        'txtMSecCode
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.txtMSecCode)
        Me.txtMSecCode.Name = "txtMSecCode"
        Me.txtMSecCode.Location = New System.Drawing.Point(418, 10)
        Me.txtMSecCode.Size = New System.Drawing.Size(100, 22)
        '
        'cmdSecurity
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmdSecurity)
        Me.cmdSecurity.Name = "cmdSecurity"
        Me.cmdSecurity.Location = New System.Drawing.Point(520, 9)
        Me.cmdSecurity.Size = New System.Drawing.Size(26, 24)
        Me.cmdSecurity.Text = "..."
        '
        'Label29
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label29)
        Me.Label29.Name = "Label29"
        Me.Label29.Location = New System.Drawing.Point(560, 13)
        Me.Label29.Size = New System.Drawing.Size(50, 20)
        Me.Label29.Text = "Expiry"
        '
        'dtpMExpirationDate
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.dtpMExpirationDate)
        Me.dtpMExpirationDate.Name = "dtpMExpirationDate"
        Me.dtpMExpirationDate.Location = New System.Drawing.Point(612, 10)
        Me.dtpMExpirationDate.Size = New System.Drawing.Size(130, 22)
        Me.dtpMExpirationDate.ShowCheckBox = True
        Me.dtpMExpirationDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'Label31
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label31)
        Me.Label31.Name = "Label31"
        Me.Label31.Location = New System.Drawing.Point(10, 43)
        Me.Label31.Size = New System.Drawing.Size(50, 20)
        Me.Label31.Text = "Strike"
        '
        'txtmStrikePrice
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.txtmStrikePrice)
        Me.txtmStrikePrice.Name = "txtmStrikePrice"
        Me.txtmStrikePrice.Location = New System.Drawing.Point(62, 40)
        Me.txtmStrikePrice.Size = New System.Drawing.Size(100, 22)
        '
        'Label33
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label33)
        Me.Label33.Name = "Label33"
        Me.Label33.Location = New System.Drawing.Point(175, 43)
        Me.Label33.Size = New System.Drawing.Size(70, 20)
        Me.Label33.Text = "Call / Put"
        '
        'cmbmCallPut
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmbmCallPut)
        Me.cmbmCallPut.Name = "cmbmCallPut"
        Me.cmbmCallPut.Location = New System.Drawing.Point(248, 40)
        Me.cmbmCallPut.Size = New System.Drawing.Size(100, 22)
        Me.cmbmCallPut.Items.AddRange(New Object() {"", "C", "P"})
        '
        'Label32
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label32)
        Me.Label32.Name = "Label32"
        Me.Label32.Location = New System.Drawing.Point(360, 43)
        Me.Label32.Size = New System.Drawing.Size(55, 20)
        Me.Label32.Text = "Style"
        '
        'cmbMStyle
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmbMStyle)
        Me.cmbMStyle.Name = "cmbMStyle"
        Me.cmbMStyle.Location = New System.Drawing.Point(418, 40)
        Me.cmbMStyle.Size = New System.Drawing.Size(100, 22)
        Me.cmbMStyle.Items.AddRange(New Object() {"", "A", "E"})
        '
        'Label30
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.Label30)
        Me.Label30.Name = "Label30"
        Me.Label30.Location = New System.Drawing.Point(560, 43)
        Me.Label30.Size = New System.Drawing.Size(50, 20)
        Me.Label30.Text = "Status"
        '
        'cmbMStatus
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmbMStatus)
        Me.cmbMStatus.Name = "cmbMStatus"
        Me.cmbMStatus.Location = New System.Drawing.Point(612, 40)
        Me.cmbMStatus.Size = New System.Drawing.Size(130, 22)
        Me.cmbMStatus.Items.AddRange(New Object() {"", "SO", "SS"})
        '
        'cmdView
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cmdView)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Location = New System.Drawing.Point(760, 39)
        Me.cmdView.Size = New System.Drawing.Size(80, 24)
        Me.cmdView.Text = "View"
        '
        'cgdSelectFiler
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cgdSelectFiler)
        Me.cgdSelectFiler.Name = "cgdSelectFiler"
        Me.cgdSelectFiler.Location = New System.Drawing.Point(860, 5)
        Me.cgdSelectFiler.Size = New System.Drawing.Size(120, 60)
        Me.cgdSelectFiler.ColumnInfo = resources.GetString("cgdSelectFiler.ColumnInfo")
        Me.cgdSelectFiler.Rows = 1
        Me.cgdSelectFiler.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdSelectFiler.Visible = False
        '
        'chkAll
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.chkAll)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Location = New System.Drawing.Point(10, 100)
        Me.chkAll.Size = New System.Drawing.Size(90, 20)
        Me.chkAll.Text = "Select All"
        '
        'chkApply
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.chkApply)
        Me.chkApply.Name = "chkApply"
        Me.chkApply.Location = New System.Drawing.Point(110, 100)
        Me.chkApply.Size = New System.Drawing.Size(120, 20)
        Me.chkApply.Text = "Apply to all rows"
        '
        'cgdSecurity
        '
        Me.tpgMultiSecurityUpdation.Controls.Add(Me.cgdSecurity)
        Me.cgdSecurity.Name = "cgdSecurity"
        Me.cgdSecurity.Location = New System.Drawing.Point(10, 125)
        Me.cgdSecurity.Size = New System.Drawing.Size(970, 395)
        Me.cgdSecurity.ColumnInfo = resources.GetString("cgdSecurity.ColumnInfo")
        Me.cgdSecurity.Rows = 1
        Me.cgdSecurity.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdSecurity.ContextMenuStrip = Me.mnuExport
        '
        'pnltop
        '
        Me.tpgMarginUpdation.Controls.Add(Me.pnltop)
        Me.pnltop.Name = "pnltop"
        Me.pnltop.Location = New System.Drawing.Point(5, 5)
        Me.pnltop.Size = New System.Drawing.Size(980, 60)
        '
        'Label34
        '
        Me.tpgMarginUpdation.Controls.Add(Me.Label34)
        Me.Label34.Name = "Label34"
        Me.Label34.Location = New System.Drawing.Point(10, 73)
        Me.Label34.Size = New System.Drawing.Size(55, 20)
        Me.Label34.Text = "Product"
        '
        'cmbProductType
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cmbProductType)
        Me.cmbProductType.Name = "cmbProductType"
        Me.cmbProductType.Location = New System.Drawing.Point(68, 70)
        Me.cmbProductType.Size = New System.Drawing.Size(120, 22)
        Me.cmbProductType.Items.AddRange(New Object() {"ALL", "INTRADAY", "BTST", "MARGIN FUNDING", "FAO INTRADAY"})
        '
        'Label35
        '
        Me.tpgMarginUpdation.Controls.Add(Me.Label35)
        Me.Label35.Name = "Label35"
        Me.Label35.Location = New System.Drawing.Point(200, 73)
        Me.Label35.Size = New System.Drawing.Size(45, 20)
        Me.Label35.Text = "Status"
        '
        'cmbMarginStatus
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cmbMarginStatus)
        Me.cmbMarginStatus.Name = "cmbMarginStatus"
        Me.cmbMarginStatus.Location = New System.Drawing.Point(248, 70)
        Me.cmbMarginStatus.Size = New System.Drawing.Size(100, 22)
        Me.cmbMarginStatus.Items.AddRange(New Object() {"", "SO", "SS"})
        '
        'btnSubmit
        '
        Me.tpgMarginUpdation.Controls.Add(Me.btnSubmit)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Location = New System.Drawing.Point(360, 69)
        Me.btnSubmit.Size = New System.Drawing.Size(80, 24)
        Me.btnSubmit.Text = "Submit"
        '
        'cmbSecurityStatus
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cmbSecurityStatus)
        Me.cmbSecurityStatus.Name = "cmbSecurityStatus"
        Me.cmbSecurityStatus.Location = New System.Drawing.Point(500, 70)
        Me.cmbSecurityStatus.Size = New System.Drawing.Size(60, 22)
        Me.cmbSecurityStatus.Items.AddRange(New Object() {"SO", "SS"})
        Me.cmbSecurityStatus.Visible = False
        '
        'cmbSecurityIntradayStatus
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cmbSecurityIntradayStatus)
        Me.cmbSecurityIntradayStatus.Name = "cmbSecurityIntradayStatus"
        Me.cmbSecurityIntradayStatus.Location = New System.Drawing.Point(570, 70)
        Me.cmbSecurityIntradayStatus.Size = New System.Drawing.Size(60, 22)
        Me.cmbSecurityIntradayStatus.Items.AddRange(New Object() {"Y", "N"})
        Me.cmbSecurityIntradayStatus.Visible = False
        '
        'cmbFaoStatus
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cmbFaoStatus)
        Me.cmbFaoStatus.Name = "cmbFaoStatus"
        Me.cmbFaoStatus.Location = New System.Drawing.Point(640, 70)
        Me.cmbFaoStatus.Size = New System.Drawing.Size(60, 22)
        Me.cmbFaoStatus.Items.AddRange(New Object() {"Y", "N"})
        Me.cmbFaoStatus.Visible = False
        '
        'cgdBrokerageUpdation
        '
        Me.tpgMarginUpdation.Controls.Add(Me.cgdBrokerageUpdation)
        Me.cgdBrokerageUpdation.Name = "cgdBrokerageUpdation"
        Me.cgdBrokerageUpdation.Location = New System.Drawing.Point(5, 100)
        Me.cgdBrokerageUpdation.Size = New System.Drawing.Size(980, 420)
        Me.cgdBrokerageUpdation.ColumnInfo = resources.GetString("cgdBrokerageUpdation.ColumnInfo")
        Me.cgdBrokerageUpdation.Rows = 1
        Me.cgdBrokerageUpdation.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.cgdBrokerageUpdation.ContextMenuStrip = Me.mnuExport
        '
        'Label36
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Label36)
        Me.Label36.Name = "Label36"
        Me.Label36.Location = New System.Drawing.Point(10, 13)
        Me.Label36.Size = New System.Drawing.Size(45, 20)
        Me.Label36.Text = "Venue"
        '
        'cmbVenue1
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.cmbVenue1)
        Me.cmbVenue1.Name = "cmbVenue1"
        Me.cmbVenue1.Location = New System.Drawing.Point(58, 10)
        Me.cmbVenue1.Size = New System.Drawing.Size(100, 22)
        Me.cmbVenue1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'radClient
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.radClient)
        Me.radClient.Name = "radClient"
        Me.radClient.Location = New System.Drawing.Point(175, 10)
        Me.radClient.Size = New System.Drawing.Size(65, 22)
        Me.radClient.Text = "Client"
        '
        'radLocation
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.radLocation)
        Me.radLocation.Name = "radLocation"
        Me.radLocation.Location = New System.Drawing.Point(245, 10)
        Me.radLocation.Size = New System.Drawing.Size(75, 22)
        Me.radLocation.Text = "Location"
        '
        'radRegion
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.radRegion)
        Me.radRegion.Name = "radRegion"
        Me.radRegion.Location = New System.Drawing.Point(325, 10)
        Me.radRegion.Size = New System.Drawing.Size(70, 22)
        Me.radRegion.Text = "Region"
        '
        'txtUsercode
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.txtUsercode)
        Me.txtUsercode.Name = "txtUsercode"
        Me.txtUsercode.Location = New System.Drawing.Point(400, 10)
        Me.txtUsercode.Size = New System.Drawing.Size(120, 22)
        '
        'btnSearch
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.btnSearch)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Location = New System.Drawing.Point(525, 9)
        Me.btnSearch.Size = New System.Drawing.Size(70, 24)
        Me.btnSearch.Text = "Search"
        '
        'ListBox1
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.ListBox1)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Location = New System.Drawing.Point(10, 40)
        Me.ListBox1.Size = New System.Drawing.Size(180, 150)
        '
        'Button4
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button4)
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(195, 45)
        Me.Button4.Size = New System.Drawing.Size(40, 28)
        Me.Button4.Text = ">"
        '
        'Button2
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button2)
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(195, 80)
        Me.Button2.Size = New System.Drawing.Size(40, 28)
        Me.Button2.Text = ">>"
        '
        'Button3
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button3)
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(195, 115)
        Me.Button3.Size = New System.Drawing.Size(40, 28)
        Me.Button3.Text = "<"
        '
        'Button1
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button1)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(195, 150)
        Me.Button1.Size = New System.Drawing.Size(40, 28)
        Me.Button1.Text = "<<"
        '
        'ListBox2
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.ListBox2)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Location = New System.Drawing.Point(240, 40)
        Me.ListBox2.Size = New System.Drawing.Size(180, 150)
        '
        'chkEnableFilter
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.chkEnableFilter)
        Me.chkEnableFilter.Name = "chkEnableFilter"
        Me.chkEnableFilter.Location = New System.Drawing.Point(440, 40)
        Me.chkEnableFilter.Size = New System.Drawing.Size(120, 20)
        Me.chkEnableFilter.Text = "Security Filter"
        '
        'Panel4
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Panel4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Location = New System.Drawing.Point(440, 62)
        Me.Panel4.Size = New System.Drawing.Size(545, 60)
        Me.Panel4.Visible = False
        '
        'Label37
        '
        Me.Panel4.Controls.Add(Me.Label37)
        Me.Label37.Name = "Label37"
        Me.Label37.Location = New System.Drawing.Point(2, 5)
        Me.Label37.Size = New System.Drawing.Size(70, 18)
        Me.Label37.Text = "Instrument"
        '
        'cmbInstrument1
        '
        Me.Panel4.Controls.Add(Me.cmbInstrument1)
        Me.cmbInstrument1.Name = "cmbInstrument1"
        Me.cmbInstrument1.Location = New System.Drawing.Point(2, 28)
        Me.cmbInstrument1.Size = New System.Drawing.Size(100, 22)
        '
        'Label38
        '
        Me.Panel4.Controls.Add(Me.Label38)
        Me.Label38.Name = "Label38"
        Me.Label38.Location = New System.Drawing.Point(108, 5)
        Me.Label38.Size = New System.Drawing.Size(70, 18)
        Me.Label38.Text = "Security"
        '
        'cmbSecurity1
        '
        Me.Panel4.Controls.Add(Me.cmbSecurity1)
        Me.cmbSecurity1.Name = "cmbSecurity1"
        Me.cmbSecurity1.Location = New System.Drawing.Point(108, 28)
        Me.cmbSecurity1.Size = New System.Drawing.Size(100, 22)
        '
        'Label39
        '
        Me.Panel4.Controls.Add(Me.Label39)
        Me.Label39.Name = "Label39"
        Me.Label39.Location = New System.Drawing.Point(214, 5)
        Me.Label39.Size = New System.Drawing.Size(70, 18)
        Me.Label39.Text = "Expiry"
        '
        'cmbExpDate1
        '
        Me.Panel4.Controls.Add(Me.cmbExpDate1)
        Me.cmbExpDate1.Name = "cmbExpDate1"
        Me.cmbExpDate1.Location = New System.Drawing.Point(214, 28)
        Me.cmbExpDate1.Size = New System.Drawing.Size(120, 22)
        Me.cmbExpDate1.ShowCheckBox = True
        Me.cmbExpDate1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'Label40
        '
        Me.Panel4.Controls.Add(Me.Label40)
        Me.Label40.Name = "Label40"
        Me.Label40.Location = New System.Drawing.Point(340, 5)
        Me.Label40.Size = New System.Drawing.Size(70, 18)
        Me.Label40.Text = "Call / Put"
        '
        'cmbCallPut1
        '
        Me.Panel4.Controls.Add(Me.cmbCallPut1)
        Me.cmbCallPut1.Name = "cmbCallPut1"
        Me.cmbCallPut1.Location = New System.Drawing.Point(340, 28)
        Me.cmbCallPut1.Size = New System.Drawing.Size(90, 22)
        Me.cmbCallPut1.Items.AddRange(New Object() {"", "C", "P"})
        '
        'Label41
        '
        Me.Panel4.Controls.Add(Me.Label41)
        Me.Label41.Name = "Label41"
        Me.Label41.Location = New System.Drawing.Point(436, 5)
        Me.Label41.Size = New System.Drawing.Size(70, 18)
        Me.Label41.Text = "Style"
        '
        'cmbStyle1
        '
        Me.Panel4.Controls.Add(Me.cmbStyle1)
        Me.cmbStyle1.Name = "cmbStyle1"
        Me.cmbStyle1.Location = New System.Drawing.Point(436, 28)
        Me.cmbStyle1.Size = New System.Drawing.Size(90, 22)
        Me.cmbStyle1.Items.AddRange(New Object() {"", "A", "E"})
        '
        'Button5
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button5)
        Me.Button5.Name = "Button5"
        Me.Button5.Location = New System.Drawing.Point(440, 130)
        Me.Button5.Size = New System.Drawing.Size(120, 26)
        Me.Button5.Text = "Search Security"
        '
        'Button6
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.Button6)
        Me.Button6.Name = "Button6"
        Me.Button6.Location = New System.Drawing.Point(830, 130)
        Me.Button6.Size = New System.Drawing.Size(150, 26)
        Me.Button6.Text = "All Enabled Securities"
        '
        'lstSecurity
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.lstSecurity)
        Me.lstSecurity.Name = "lstSecurity"
        Me.lstSecurity.Location = New System.Drawing.Point(10, 200)
        Me.lstSecurity.Size = New System.Drawing.Size(350, 320)
        Me.lstSecurity.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'btnAdd
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.btnAdd)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Location = New System.Drawing.Point(365, 210)
        Me.btnAdd.Size = New System.Drawing.Size(40, 28)
        Me.btnAdd.Text = ">"
        '
        'AddAll
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.AddAll)
        Me.AddAll.Name = "AddAll"
        Me.AddAll.Location = New System.Drawing.Point(365, 245)
        Me.AddAll.Size = New System.Drawing.Size(40, 28)
        Me.AddAll.Text = ">>"
        '
        'btnRemove
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.btnRemove)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Location = New System.Drawing.Point(365, 280)
        Me.btnRemove.Size = New System.Drawing.Size(40, 28)
        Me.btnRemove.Text = "<"
        '
        'btnRemoveAll
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.btnRemoveAll)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Location = New System.Drawing.Point(365, 315)
        Me.btnRemoveAll.Size = New System.Drawing.Size(40, 28)
        Me.btnRemoveAll.Text = "<<"
        '
        'cgdTradableExchanges
        '
        Me.tpgAllowdeniedsecuritytrading.Controls.Add(Me.cgdTradableExchanges)
        Me.cgdTradableExchanges.Name = "cgdTradableExchanges"
        Me.cgdTradableExchanges.Location = New System.Drawing.Point(410, 200)
        Me.cgdTradableExchanges.Size = New System.Drawing.Size(575, 320)
        Me.cgdTradableExchanges.ColumnInfo = resources.GetString("cgdTradableExchanges.ColumnInfo")
        Me.cgdTradableExchanges.Rows = 1
        '
        'Label42
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.Label42)
        Me.Label42.Name = "Label42"
        Me.Label42.Location = New System.Drawing.Point(10, 13)
        Me.Label42.Size = New System.Drawing.Size(45, 20)
        Me.Label42.Text = "Venue"
        '
        'txtVenueCode
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.txtVenueCode)
        Me.txtVenueCode.Name = "txtVenueCode"
        Me.txtVenueCode.Location = New System.Drawing.Point(58, 10)
        Me.txtVenueCode.Size = New System.Drawing.Size(100, 22)
        '
        'Label43
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.Label43)
        Me.Label43.Name = "Label43"
        Me.Label43.Location = New System.Drawing.Point(170, 13)
        Me.Label43.Size = New System.Drawing.Size(55, 20)
        Me.Label43.Text = "Security"
        '
        'txtSecuritycode
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.txtSecuritycode)
        Me.txtSecuritycode.Name = "txtSecuritycode"
        Me.txtSecuritycode.Location = New System.Drawing.Point(228, 10)
        Me.txtSecuritycode.Size = New System.Drawing.Size(120, 22)
        '
        'btnGetData
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.btnGetData)
        Me.btnGetData.Name = "btnGetData"
        Me.btnGetData.Location = New System.Drawing.Point(360, 9)
        Me.btnGetData.Size = New System.Drawing.Size(80, 24)
        Me.btnGetData.Text = "Get Data"
        '
        'cgdcurrencyopenposition
        '
        Me.tpgcurrencyopenposition.Controls.Add(Me.cgdcurrencyopenposition)
        Me.cgdcurrencyopenposition.Name = "cgdcurrencyopenposition"
        Me.cgdcurrencyopenposition.Location = New System.Drawing.Point(10, 40)
        Me.cgdcurrencyopenposition.Size = New System.Drawing.Size(975, 480)
        Me.cgdcurrencyopenposition.ColumnInfo = resources.GetString("cgdcurrencyopenposition.ColumnInfo")
        Me.cgdcurrencyopenposition.Rows = 1
        Me.cgdcurrencyopenposition.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        '
        'obj
        '
        Me.obj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSecurity.SelectedIndex = 0
        '
        'frmSecurity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 560)
        Me.Controls.Add(Me.tabSecurity)
        Me.Name = "frmSecurity"
        Me.Text = "Security"
        CType(Me.cgdSelectFiler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgdSecurity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgdBrokerageUpdation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgdTradableExchanges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cgdcurrencyopenposition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSecurity.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents mnuExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopyToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents cmdSecurity As System.Windows.Forms.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents AddAll As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents btnGetData As System.Windows.Forms.Button
End Class
