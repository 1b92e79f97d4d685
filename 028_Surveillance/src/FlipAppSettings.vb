Imports System.Threading.Thread
Imports System.Text.RegularExpressions
Imports PluginInterface.General
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Handles clauses on this form bind to these WithEvents fields. Assigning a new control to one
    ''' of them detaches its handlers from the old instance and attaches them to the new one. Friend
    ''' keeps these controls out of reach of other assemblies, while the Public members below are
    ''' visible to them.
    ''' </summary>
    Friend WithEvents tvitems As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Unqualified calls such as Sleep or CurrentThread in this class resolve to members of
    ''' System.Threading.Thread, because the file imports that type's members. A TabControl shows
    ''' only the pages in its TabPages collection, so declaring a TabPage field does not place that
    ''' page on any tab control.
    ''' </summary>
    Friend WithEvents TabControlRMS As System.Windows.Forms.TabControl
    Friend WithEvents tpgAutoSquareOffTimings As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Declaration order does not set layout or tab order here; Location and TabIndex do. An empty
    ''' TextBox returns an empty string from Text rather than Nothing, so any number read from these
    ''' boxes has to be parsed and checked by the reading code.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' A disabled Button raises no Click, so the Enabled state of btnSave decides whether a handler
    ''' bound to btnSave.Click can run at all. That handler runs on the UI thread.
    ''' </summary>
    Friend WithEvents btnSave As System.Windows.Forms.Button
    ''' <summary>
    ''' Like every control on the form, this grid may be touched only from the thread that created
    ''' it. Work on another thread that fills it has to marshal back through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents cgdAutoSquareofftimings As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents lblinfo As System.Windows.Forms.Label
    Friend WithEvents tpgcommoditygroups As System.Windows.Forms.TabPage
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing while no entry is chosen. Code reading this
    ''' combo has to handle that state before it uses the selection as an index or a key.
    ''' </summary>
    Friend WithEvents cmbAgrigropus As System.Windows.Forms.ComboBox
    Friend WithEvents cgdagricommgroups As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnadd As System.Windows.Forms.Button
    Friend WithEvents TabPageAutosquareoff As System.Windows.Forms.TabPage
    Friend WithEvents BtFillAutoSquareoff As System.Windows.Forms.Button
    Friend WithEvents cgdAutoSquareoff As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents TabPageBlockingandUnBlocking As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtusercode As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A ListBox also reports SelectedIndex as -1 when nothing is selected. When multiple selection
    ''' is on, SelectedIndex gives only the first selected entry, and the rest must be read from
    ''' SelectedItems.
    ''' </summary>
    Friend WithEvents lstboxusers As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnInsertclient As System.Windows.Forms.Button
    Friend WithEvents btnDeleteClient As System.Windows.Forms.Button
    Friend WithEvents gboxpermanent As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lstboxLoxPermanetnUsers As System.Windows.Forms.ListBox
    Friend WithEvents lstboxLocation As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstboxRegion As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Radio buttons clear one another only when they share a parent container and keep AutoCheck
    ''' on. So rdbUsers, rdbRegion and rdbLocation behave as a single choice only inside one panel
    ''' or group box. CheckedChanged fires both on the button being cleared and on the one being
    ''' checked.
    ''' </summary>
    Friend WithEvents rdbUsers As System.Windows.Forms.RadioButton
    Friend WithEvents btnRemoveregionLocation As System.Windows.Forms.Button
    Friend WithEvents btnAddRegionLocation As System.Windows.Forms.Button
    Friend WithEvents rdbRegion As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLocation As System.Windows.Forms.RadioButton
    Friend WithEvents txtRegionLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblRegionLocationUsers As System.Windows.Forms.Label
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRMSStartTime As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmb_clienttype As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents btn_basketadd As System.Windows.Forms.Button
    Friend WithEvents cmbBaskets As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btndelete As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents btnProcessadd As System.Windows.Forms.Button
    Friend WithEvents btnprocessremove As System.Windows.Forms.Button
    Friend WithEvents btndltbasket As System.Windows.Forms.Button
    Friend WithEvents chk_basketmap As System.Windows.Forms.CheckBox
    Friend WithEvents grpprocess As System.Windows.Forms.GroupBox
    Friend WithEvents chkModifyprocess As System.Windows.Forms.CheckBox
    Friend WithEvents chkavailableprocess As System.Windows.Forms.CheckBox
    Friend WithEvents chkneadedprocess As System.Windows.Forms.CheckBox
    Friend WithEvents btnrefresh As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip opens only for controls whose ContextMenuStrip property refers to it, or
    ''' when Show is called on it. Its items do nothing by themselves, and any work happens in their
    ''' Click handlers.
    ''' </summary>
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents uncheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnupopup2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents toolstripcheckall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripuncheckall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbInstType As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents tpgOMSGeneral As System.Windows.Forms.TabPage
    Friend WithEvents gboxnotionalMTM As System.Windows.Forms.GroupBox
    Friend WithEvents chkincludeMTM As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' As with the radio buttons above, rblocalDB and rbRMS exclude each other only within a shared
    ''' container. Until one of them is checked, both read False.
    ''' </summary>
    Friend WithEvents rblocalDB As System.Windows.Forms.RadioButton
    Friend WithEvents rbRMS As System.Windows.Forms.RadioButton
    Friend WithEvents CmbBrokFactor As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' If text from this box is used as a Regex pattern, characters such as '.', '*' or '(' act as
    ''' pattern syntax unless passed through Regex.Escape. An unbalanced '(' makes the Regex
    ''' constructor throw ArgumentException.
    ''' </summary>
    Friend WithEvents txtSearchAdded As System.Windows.Forms.TextBox
    Friend WithEvents btnAddedSearch As System.Windows.Forms.Button
    Friend WithEvents chkSelectAddMargin As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectFlat As System.Windows.Forms.CheckBox
    Friend WithEvents lblFlatMarDescription As System.Windows.Forms.Label
    Friend WithEvents lblMTM As System.Windows.Forms.Label
    Friend WithEvents txtMTMNumerator As System.Windows.Forms.TextBox
    Friend WithEvents BtnSelectFormula As System.Windows.Forms.Button
    ''' <summary>
    ''' This TabControl keeps its own selection apart from TabControlRMS. A change of page in one
    ''' raises SelectedIndexChanged only on that control.
    ''' </summary>
    Friend WithEvents TabControlSettings As System.Windows.Forms.TabControl
    Friend WithEvents TabSetting As System.Windows.Forms.TabPage
    Friend WithEvents chkEnableOtp As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnablePieChart As System.Windows.Forms.CheckBox
    Friend WithEvents chkTradinginFAOBanned As System.Windows.Forms.CheckBox
    Friend WithEvents chkConversionwithExixtingPosition As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' chkDPRchek and chkDPRchekFrontEnd are separate boxes with separate Checked values, so
    ''' checking one has no effect on the other.
    ''' </summary>
    Friend WithEvents chkDPRchek As System.Windows.Forms.CheckBox
    Friend WithEvents lblChartChoice As System.Windows.Forms.Label
    Friend WithEvents lblPortfolioType As System.Windows.Forms.Label
    Friend WithEvents lblEnableMtmCalculation As System.Windows.Forms.Label
    Friend WithEvents lblGetMtmFrom As System.Windows.Forms.Label
    ''' <summary>
    ''' Check boxes do not clear each other, so both members of a True/False or Yes/No pair can be
    ''' checked at the same time. Nothing in the control itself keeps such a pair exclusive.
    ''' </summary>
    Friend WithEvents chkGetMtmFromTrue As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Checked is a plain Boolean, so this box alone cannot tell "False chosen" from "nothing
    ''' chosen". Read it together with chkGetMtmFromTrue, and treat both-checked and neither-checked
    ''' as cases of their own.
    ''' </summary>
    Friend WithEvents chkGetMtmFromFalse As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' As with the MTM pair, these three chart check boxes can all be checked at once. Any
    ''' one-of-three rule has to be enforced by handler code.
    ''' </summary>
    Friend WithEvents chkWebChart As System.Windows.Forms.CheckBox
    Friend WithEvents chkThickChart As System.Windows.Forms.CheckBox
    Friend WithEvents chkBothChart As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The same four states arise for this Yes/No pair: Yes only, No only, both, or neither. Code
    ''' that saves the setting has to map each of them.
    ''' </summary>
    Friend WithEvents chkMtmCalculationYes As System.Windows.Forms.CheckBox
    Friend WithEvents chkMtmCalculationNo As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The New/Old portfolio boxes follow the same pattern. Reading only chkPortfolioTypeNew treats
    ''' "Old checked" and "nothing checked" alike.
    ''' </summary>
    Friend WithEvents chkPortfolioTypeNew As System.Windows.Forms.CheckBox
    Friend WithEvents chkPortfolioTypeOld As System.Windows.Forms.CheckBox
    Friend WithEvents chkConvertedPosition As System.Windows.Forms.CheckBox
    Friend WithEvents lblConvertedPosition As System.Windows.Forms.Label
    ''' <summary>
    ''' These three independent boxes allow eight combinations, from none checked to all three
    ''' checked. Whatever reads them decides what each combination means.
    ''' </summary>
    Friend WithEvents chkWatchDoubleClickMbp As System.Windows.Forms.CheckBox
    Friend WithEvents chkWatchDoubleClickChart As System.Windows.Forms.CheckBox
    Friend WithEvents chkWatchDoubleClickFochain As System.Windows.Forms.CheckBox
    Friend WithEvents lblWatchDoubleClick As System.Windows.Forms.Label
    Friend WithEvents chkDPRchekFrontEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableTopRankingSort As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Label only shows text, so changing its Text or Visible state has no effect beyond what is
    ''' displayed.
    ''' </summary>
    Friend WithEvents lblOmsRestart As System.Windows.Forms.Label

    'Members Used in RMS Settings
    ''' <summary>
    ''' Public String fields default to Nothing, not an empty string, so calling Trim or Length on
    ''' them before assignment throws.
    ''' </summary>
    Public venue As String
    ''' <summary>
    ''' Public fields give no change notice. Assigning venue, productid or settingupdatesubject from
    ''' outside the form updates no control, and code that needs the new value must read the field
    ''' again.
    ''' </summary>
    Public productid As String
    Public settingupdatesubject As String

    'Members used in Modify basket

    'Members used in Authorisation
    Private objRequestMap As RequestMap
    ''' <summary>
    ''' Reference fields start as Nothing. Using a member of objRequestMap or objHostConfiguration
    ''' before the field is assigned throws NullReferenceException.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration
    ''' <summary>
    ''' Both fields default to 0 until assigned, which is indistinguishable from a real first index.
    ''' They keep their last value until reassigned, so a previous selection can linger.
    ''' </summary>
    Private clientindex As Integer
    Private productindex As Integer

    'Members used in Chart Settings
    Private strtickchartcomponent As String
    ''' <summary>
    ''' Like strtickchartcomponent, this field starts as Nothing. Calling a String method on it
    ''' throws until a member of this class assigns it.
    ''' </summary>
    Private strchartplotcomponent As String

    'Members used in External bought PNL uploads
    Public RowCount As Integer

    'Add Extra Field for Client position
End Class
