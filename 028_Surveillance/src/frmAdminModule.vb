Imports PluginInterface
Imports System.Data.OracleClient
Imports DBConnection
Imports System.Math
Imports System.Web.Security
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal
Imports DataTransporter
Imports C1.Win.C1FlexGrid
Imports OMSMessagingAPI
Imports Message

''' <summary>
''' The view for adding / modifying users
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class attach to a control through Handles clauses. Assigning
    ''' a new instance to one of these fields detaches the handlers from the old object and attaches
    ''' them to the new one. Setting a field to Nothing leaves it with no handlers.
    ''' </summary>
    Friend WithEvents mnuPopUp As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ToolStripMenuItem raises Click when chosen. Any handler for it hangs on this field's name
    ''' through a Handles clause, so renaming the field breaks that clause at compile time.
    ''' </summary>
    Friend WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A TabControl shows only its SelectedTab. Controls on the other TabPages still exist and keep
    ''' their values, so reading a field on a hidden page returns whatever was last set there.
    ''' </summary>
    Friend WithEvents tabUserRights As System.Windows.Forms.TabControl
    Friend WithEvents tabUserRoles As System.Windows.Forms.TabPage
    Friend WithEvents mnuModify As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabUserDetails As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TextBox.Text is never Nothing. An empty box reads as "", so an emptiness test on these boxes
    ''' can compare with "" or check Length = 0.
    ''' </summary>
    Friend WithEvents txtRole As System.Windows.Forms.TextBox
    Friend WithEvents lblRole As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolTip holds text only for controls passed to its SetToolTip method. Until that call,
    ''' hovering over a control shows nothing.
    ''' </summary>
    Friend WithEvents ttUser As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A TreeNode's FullPath joins the Text of each ancestor with the TreeView's PathSeparator,
    ''' which is a backslash by default. For example, a node "B" under root "A" gives "A\B".
    ''' </summary>
    Friend WithEvents tvwUsers As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, and only while Enabled is True. A slow
    ''' Tick handler therefore delays painting and input for the whole form.
    ''' </summary>
    Friend WithEvents tmrWait As System.Windows.Forms.Timer
    ''' <summary>
    ''' FlexGrid row and column indexes start at 0 and include the fixed rows. With one fixed header
    ''' row, the first data row is row 1.
    ''' </summary>
    Friend WithEvents cgdModuleRights As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tabGeoArea As System.Windows.Forms.TabPage
    Friend WithEvents cmdGeoCountry As System.Windows.Forms.Button
    ''' <summary>
    ''' DateTimePicker.Value is a DateTime and is never empty, so a date is present even if the user
    ''' never opens the picker.
    ''' </summary>
    Friend WithEvents dtpGeoStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGeoCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtGeoIncharge As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblIncharge As System.Windows.Forms.Label
    Friend WithEvents txtGeoFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtGeoState As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtGeoDistrict As System.Windows.Forms.TextBox
    Friend WithEvents lblDistrict As System.Windows.Forms.Label
    Friend WithEvents txtGeoEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtGeoContactPerson As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtGeoPhone1 As System.Windows.Forms.TextBox
    Friend WithEvents lblContactPerson As System.Windows.Forms.Label
    Friend WithEvents txtGeoPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGeoPinCode As System.Windows.Forms.TextBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents txtGeoCity As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtGeoAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGeoLandMark As System.Windows.Forms.TextBox
    Friend WithEvents lblLandMark As System.Windows.Forms.Label
    Friend WithEvents txtGeoAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGeoDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtGeoName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls that take images from an ImageList pick them by ImageIndex or ImageKey. Reordering
    ''' the images changes which picture an index shows.
    ''' </summary>
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents lblGAType As System.Windows.Forms.Label
    Friend WithEvents txtMessageTopic As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' ShowDialog returns DialogResult.OK only when a file is picked. After Cancel, FileName keeps
    ''' whatever value it held before, so act on the result, not on FileName.
    ''' </summary>
    Friend WithEvents opdlgLogo As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' This TabControl's SelectedIndex is separate from the one in tabUserRights, so selecting a
    ''' page in one does not change the other.
    ''' </summary>
    Friend WithEvents tabOtherUserDetails As System.Windows.Forms.TabControl
    Friend WithEvents tabpgCommanDetails As System.Windows.Forms.TabPage
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing when no entry is chosen. Calling
    ''' SelectedItem.ToString in that state throws NullReferenceException.
    ''' </summary>
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents CmbCliSubType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Value carries a time of day as well as the date. Comparing it with Date.Today needs
    ''' Value.Date, or a picker set to today at 10:00 compares as later than today.
    ''' </summary>
    Friend WithEvents dtpPasswordExpiryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPasswordExpiryDate As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbClientType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Checked is True for both the Checked and the Indeterminate CheckState. Telling those two
    ''' states apart needs CheckState.
    ''' </summary>
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
    Friend WithEvents lblDisabledDate As System.Windows.Forms.Label
    Friend WithEvents tabpgClientDetails As System.Windows.Forms.TabPage
    Friend WithEvents grpClientDetails As System.Windows.Forms.GroupBox
    Friend WithEvents chkVenueWiseMarginChk As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecwiseMarginChk As System.Windows.Forms.CheckBox
    Friend WithEvents chkBpvalidationreq As System.Windows.Forms.CheckBox
    Friend WithEvents chkParentCheckReq As System.Windows.Forms.CheckBox
    Friend WithEvents chkLimitValidationReq As System.Windows.Forms.CheckBox
    Friend WithEvents chkBrkgCalculationReq As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarginFundingAllowed As System.Windows.Forms.CheckBox
    Friend WithEvents chkViewOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarginTradeAllow As System.Windows.Forms.CheckBox
    Friend WithEvents grpCommonUserDetails As System.Windows.Forms.GroupBox
    Friend WithEvents txtPinCode As System.Windows.Forms.TextBox
    Friend WithEvents lblPinCode As System.Windows.Forms.Label
    ''' <summary>
    ''' Click also runs through PerformClick, or through Enter when the button is the form's
    ''' AcceptButton, so a Click handler may run without any mouse click.
    ''' </summary>
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents cmbProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' MaxLength defaults to 32767, so the box accepts any digit count up to that length unless a
    ''' handler limits it.
    ''' </summary>
    Friend WithEvents txtInvalidLogAttempt As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocation As System.Windows.Forms.Button
    ''' <summary>
    ''' Numbers typed here arrive as text. Val("12.5x") returns 12.5 and Val("") returns 0, while
    ''' CDbl("") throws InvalidCastException, so which conversion is used decides how bad input
    ''' behaves.
    ''' </summary>
    Friend WithEvents txtLimit As System.Windows.Forms.TextBox
    Friend WithEvents lblLimit As System.Windows.Forms.Label
    Friend WithEvents lblInvalidLogAttempt As System.Windows.Forms.Label
    Friend WithEvents txtPhoneno As System.Windows.Forms.TextBox
    Friend WithEvents lblPhoneNo As System.Windows.Forms.Label
    Friend WithEvents dtpDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    ''' <summary>
    ''' PasswordChar and UseSystemPasswordChar only mask the display. Text still returns the
    ''' characters exactly as typed.
    ''' </summary>
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPasword As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtUserCode As System.Windows.Forms.TextBox
    Friend WithEvents lbluserCode As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtProfileName As System.Windows.Forms.TextBox
    Friend WithEvents btnProfileSave As System.Windows.Forms.Button
    Friend WithEvents tabpgOtherParentuser As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Once DataSource is set, Items cannot be changed directly, and SelectedValue is read from the
    ''' ValueMember column of the chosen row.
    ''' </summary>
    Friend WithEvents cmbUsers As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    ''' <summary>
    ''' ListBox.Items holds objects shown through ToString or DisplayMember. Removing entries while
    ''' looping forward by index skips the entry after each removal, so remove from the last index
    ''' down.
    ''' </summary>
    Friend WithEvents listparentUsers As System.Windows.Forms.ListBox
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click over any control whose ContextMenuStrip property
    ''' points to it. SourceControl tells a handler which control opened it.
    ''' </summary>
    Friend WithEvents cmnuOtherParentUser As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteOtherParentUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents cmCreate As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' C1FlexGridClassic reads and writes cells as strings through TextMatrix(row, col), so numeric
    ''' cells must be parsed after reading.
    ''' </summary>
    Friend WithEvents cgdTradableExchanges As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cgdBankDetails As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmbAccountType As System.Windows.Forms.ComboBox
    Friend WithEvents LoginPermission As System.Windows.Forms.GroupBox
    Friend WithEvents chkITClient As System.Windows.Forms.CheckBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents tabpgCollateral As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Decimal.TryParse returns False on bad text instead of throwing, which lets a caller reject
    ''' input such as "1,,2" without a Try block.
    ''' </summary>
    Friend WithEvents txtMultiplier As System.Windows.Forms.TextBox
    Friend WithEvents chkCollateralFactor As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnSettled As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' RadioButtons with AutoCheck exclude each other only within the same parent container.
    ''' radScripwise, radFlat and radFixedMargin therefore stay mutually exclusive only while they
    ''' share a parent.
    ''' </summary>
    Friend WithEvents radScripwise As System.Windows.Forms.RadioButton
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents radFlat As System.Windows.Forms.RadioButton
    Friend WithEvents txtFixedMargin As System.Windows.Forms.TextBox
    Friend WithEvents txtFlat As System.Windows.Forms.TextBox
    Friend WithEvents lblFixedMargin As System.Windows.Forms.Label
    Friend WithEvents lblDiscription As System.Windows.Forms.Label
    Friend WithEvents lblDescription1 As System.Windows.Forms.Label
    Friend WithEvents txtRecovery As System.Windows.Forms.TextBox
    Friend WithEvents cgdProductWiseExposure As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents gbColleral As System.Windows.Forms.GroupBox
    Friend WithEvents chkTerminated As System.Windows.Forms.CheckBox
    Friend WithEvents chkAvoidRMSSquareOff As System.Windows.Forms.CheckBox
    Friend WithEvents chkTwofactor As System.Windows.Forms.CheckBox
    Friend WithEvents radFixedMargin As System.Windows.Forms.RadioButton
    Friend WithEvents txtMobileNo As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtPAN As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cmbApplicationCatagory As System.Windows.Forms.ComboBox
    Friend WithEvents txtNin As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cmbOccupation As System.Windows.Forms.ComboBox
    Friend WithEvents chkRMSMSGPopup As System.Windows.Forms.CheckBox
    Friend WithEvents chk_highrisk As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Public, so code outside the form can set this before the form uses it. It is Nothing until
    ''' assigned, and the VB = operator treats Nothing and "" as equal, so a test against "" cannot
    ''' tell them apart.
    ''' </summary>
    Public psAccessRights As String
    ''' <summary>
    ''' objUserGroups is Nothing until assigned, so any member access before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private objUserGroups As UserGroup
    ''' <summary>
    ''' This field is private, so within this partial class only frmAdminModule's own members can
    ''' set it. Every value it holds comes from code in this class.
    ''' </summary>
    Private psButtonFlag As String

    'Keeps a reference to the node being edited.
    Private lobjEditNode As TreeNode
    ''' <summary>
    ''' String fields start as Nothing rather than "". Concatenating Nothing with &amp; yields the
    ''' other operand unchanged.
    ''' </summary>
    Private psExecuteDML As String
    ''' <summary>
    ''' psQueryExecuteResult starts as Nothing. Comparing it with "" cannot show whether a result
    ''' was ever stored.
    ''' </summary>
    Private psQueryExecuteResult As String
    ''' <summary>
    ''' This array is Nothing until it is assigned or ReDim'd. UBound or indexing before then
    ''' throws, so check it with IsNothing first.
    ''' </summary>
    Private OrderPermission() As String
    ''' <summary>
    ''' Calling a String method such as Trim or Length on parentUser before it is assigned throws
    ''' NullReferenceException. Concatenating it with &amp; does not.
    ''' </summary>
    Private parentUser As String
    ''' <summary>
    ''' These hold references to other forms. After such a form is closed and disposed, calling Show
    ''' on the same reference throws ObjectDisposedException, so a new instance is needed.
    ''' </summary>
    Private objfrmDealerMapping As frmDealerMapping
    ''' <summary>
    ''' Test IsNothing first, then Form.IsDisposed, to decide whether a fresh instance is needed.
    ''' Reading IsDisposed on a Nothing reference throws.
    ''' </summary>
    Private objfrmCompanyStructure As frmCompanyStructure
    ''' <summary>
    ''' objHostConfiguration is Nothing until assigned, so every use must come after the code that
    ''' creates or receives it.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration
End Class
