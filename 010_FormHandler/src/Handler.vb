' Holds the settings and state that a data-entry form handler works from. Most settings are Shared
' fields (company, login company, user, group, location, project, rights lists, audit trail and
' database operation objects), so a value set through any Handler or through the class applies to
' every Handler in the process. Some instance properties, such as PlugLanguage and Culture, also
' write to Shared fields. Per-form state covers the command buttons, the rights flags, narration
' entries and the toolbar and menu items. The class declares paired Before/After events around
' add, modify, delete, save and cancel, plus the main search events.
Option Explicit On 
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Data
Imports System.Threading
Imports System.Globalization
Imports DBTransactionFrameWork
Imports System.Reflection
Imports SEARCH
Imports LanguageResource
Imports System.Runtime.InteropServices
Imports Message
Imports RTLSolutionCS


Partial Public Class Handler


    Dim dtShortcutControls As DataTable
    ''' <summary>
    ''' Declared WithEvents so that methods with Handles clauses can receive the HandleSearch events
    ''' of this form's search object.
    ''' </summary>
    Dim WithEvents Search As HandleSearch

    ''' <summary>
    ''' A single SearchInfo instance shared by every Handler. KeepSearchHistoryForThis writes into
    ''' it, so its setting reaches all handlers, not just the calling one.
    ''' </summary>
    Public Shared objMainSearchInfo As New SearchInfo

    ''' <summary>
    ''' Shared, yet read and written through the instance property PlugLanguage, so setting it on
    ''' one Handler changes it for all.
    ''' </summary>
    Private Shared blnPlugLanguage As Boolean = False
    ''' <summary>
    ''' The company id defaults to 1. The login company id starts at 0 until LoginCompanyId is
    ''' assigned.
    ''' </summary>
    Private Shared intCompanyId As Short = 1
    Private Shared iLoginCompanyId As Short = 0
    ''' <summary>
    ''' Updated only when LoginCompanyId is set to a positive value. It keeps the last positive
    ''' login company even after LoginCompanyId is set back to 0 or below.
    ''' </summary>
    Public Shared iConstLoginCompanyId As Short = 0
    Private Shared strUserCode As String = ""
    Private Shared strExe As String = ""
    ''' <summary>
    ''' Shared culture behind the instance Culture property, defaulting to en-US.
    ''' </summary>
    Private Shared culCulture As New CultureInfo("en-US")
    Shared sUserName As String = ""
    Private Shared intGroupId As Short = 0

    Private Shared strUserAccessLocation As String = ""
    Private Shared strUserAccessRegion As String = ""
    Private Shared strAccessInAllLocation As String = "N"

    Private Shared intLocationID As Short = 0
    Private Shared bKeepFormLog As Boolean = False
    Private Shared sUserType As String = ""

    Shared Lang As New LanguageResource.LanguageResource(CultureInfo.CreateSpecificCulture("en-US"))
    Private Shared iProjectId As Integer = 0
    Private Shared bIncludeUserRights As Boolean = True
    Private Shared strUserContainers As String = ""
    Private Shared strExcludeUserItem As String = ""
    Private Shared sUserControls As String = ""
    Private Shared DBTran As New DBTransactInfo

    Private Shared bEnableAuditTrail As Boolean = False
    Friend Shared bSetAuditTrail As Boolean = False

    ''' <summary>
    ''' Captured from the current culture's short date pattern when the class is first initialised.
    ''' A later change of CurrentCulture does not update it; only the DateTimePickerformat setter
    ''' does.
    ''' </summary>
    Private Shared sDatePickerFormat As String = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern

    Friend Shared AuditTrailDT As DataTable
    Public strOpr As String
    ''' <summary>
    ''' Collects narration entries added by the SetNarration overloads, each stored as one string
    ''' "value,narration".
    ''' </summary>
    Private arr As New ArrayList
    Private t_AuditTrail As Thread
    Private DTLocal As DataTable
    Private DTGrids As DataTable
    Private DTGridStructure As DataTable
    Private DTGridDtls As DataTable
    Private _MandatoryItem As New Hashtable

    Public Event Delete As DeleteEventHandler
    Public Event Cancel As CancelEventHandler
    Public Event Add As AddEventHandler
    Public Event Modify As ModifyEventHandler

    Public Event Save As SaveEventHandler
    Public Event PrepareMainSearch As PrepareMainSearchEventHandler
    Public Event MainSearchResult As MainSearchResultEventHandler
    Public Event AfterMainSearch As AfterMainSearchEventHandler
    Public Event BeforeDelete As BeforeDeleteEventHandler
    Public Event BeforeSave As BeforeSaveEventHandler
    Public Event AfterSave As AfterSaveEventHandler
    Public Event BeforeCancel As BeforeCancelEventHandler
    Public Event BeforeAdd As BeforeAddEventHandler
    Public Event BeforeModify As BeforeModifyEventHandler
    Public Event AfterCancel As AfterCancelEventHandler
    Public Event AfterDelete As AfterDeleteEventHandler
    Public Event AfterAdd As AfterAddEventHandler
    Public Event AfterModify As AfterModifyEventHandler

    Public cmdAdd As Button
    Public cmdSave As Button
    Public cmdCancel As Button
    Public cmdModify As Button
    Public cmdDelete As Button
    Public cmdClose As Button
    ''' <summary>
    ''' Shared database operation object used by SetProjectId. It must be assigned through the
    ''' IDBOperation property before that method is called.
    ''' </summary>
    Private Shared IDB As IDBOperation
    ''' <summary>
    ''' A separate database operation object kept for audit trail work, so it can differ from IDB.
    ''' </summary>
    Private Shared ATIDB As IDBOperation '30-09-2006:Audit Trail
    Private blnPlugInSuccess As Boolean
    Private objReportLoad As CrystalReport
    Private intModuleId As Short
    Private blnShowMsg As Boolean
    Private strReportCaption As String
    Private strReportName As String
    Private blnCacheReport As Boolean
    '03-10-2007 for preventpreview
    Private sProjectName As String

    ''' <summary>
    ''' Shared rights table exposed by CacheUserRights. The getter hands out this same reference,
    ''' and the setter replaces it for all handlers.
    ''' </summary>
    Private Shared dtUserRights As New DataTable

    ''' <summary>
    ''' Shared toolbar and menu items are set once through the Shared properties. The WithEvents
    ''' instance fields below are the per-handler counterparts that can receive their events.
    ''' </summary>
    Private Shared tlbHandleToolStrip As ToolStrip

    Private WithEvents tlbMainToolStrip As ToolStrip

    Private Shared ToolBarHandlebtnFind As ToolStripButton
    Private WithEvents ToolBarbtnFind As ToolStripButton

    Private Shared mnuHandleAdd As ToolStripMenuItem
    Private Shared mnuHandleModify As ToolStripMenuItem
    Private Shared mnuHandleDelete As ToolStripMenuItem
    Private Shared mnuHandleFind As ToolStripMenuItem


    Private WithEvents mnuAdd As ToolStripMenuItem
    Private WithEvents mnuModify As ToolStripMenuItem
    Private WithEvents mnuDelete As ToolStripMenuItem
    Private WithEvents mnuFind As ToolStripMenuItem

    ''' <summary>
    ''' Fixed button height and width used for the command buttons.
    ''' </summary>
    Private Const BUTTON_HIGHT As Short = 23
    Private Const BUTTON_WIDTH As Short = 70


    Private lngCommandTop As Long
    Private ButtonFlag As CurrentEvent
    Dim strUserRights As String
    Dim blnAddDisable As Boolean
    Dim blnModifyDisable As Boolean
    Dim blnDeleteDisable As Boolean
    Dim blnCancelDisable As Boolean
    Dim blnSaveDisable As Boolean
    Dim blnAddRight As Boolean
    Dim blnModifyRight As Boolean
    Dim blnDeleteRight As Boolean
    Dim blnPreviewRight As Boolean
    Dim blnPrintRight As Boolean
    Dim Stack() As Object
    Dim iTop As Short

    ''' <summary>
    ''' Gets or replaces the shared user rights table without copying it.
    ''' </summary>
    Public Shared Property CacheUserRights() As DataTable
        Get
            Return dtUserRights

        End Get
        Set(ByVal Value As DataTable)
            dtUserRights = Value

        End Set
    End Property
    ''' <summary>
    ''' Stores the value as given but returns it upper-cased, so callers should compare against
    ''' upper-case text. It must not be set to Nothing, because the getter calls ToUpper on the
    ''' stored string.
    ''' </summary>
    Public Shared Property UserType() As String

        Get
            Return sUserType.ToUpper
        End Get
        Set(ByVal Value As String)
            sUserType = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets KeepHistory on a newly created HandleSearch. It does not touch the Search field of any
    ''' Handler.
    ''' </summary>
    Public Shared WriteOnly Property KeepSearchHistory() As Boolean

        Set(ByVal Value As Boolean)

            Dim objHandleSearch As New HandleSearch
            objHandleSearch.KeepHistory = Value

        End Set
    End Property
    ''' <summary>
    ''' Looks up the project id by name through the stored procedure spGetProjectFromName and writes
    ''' it to the shared iProjectId. Because ProjectId reads that field back as a Short, the id must
    ''' fit the Short range.
    ''' </summary>
    Public Shared Sub SetProjectId(ByVal ProjectName As String)
        Dim DBCommand As New DBCommand


        DBCommand.SPName = "spGetProjectFromName"
        DBCommand.AddParam("Project", ProjectName, DbType.String)
        iProjectId = IDB.GetSingleLong(DBCommand)
    End Sub
    ''' <summary>
    ''' Writes EnableHistory on the shared objMainSearchInfo, so the setting is seen by every
    ''' Handler.
    ''' </summary>
    Public WriteOnly Property KeepSearchHistoryForThis() As Boolean

        Set(ByVal Value As Boolean)

            objMainSearchInfo.EnableHistory = Value

        End Set
    End Property
    ''' <summary>
    ''' The audit trail style defaults to Compare until AuditTrailStyle is set.
    ''' </summary>
    Private Shared nAuditVersion As AuditVersionStyle = AuditVersionStyle.Compare


    Public Shared Property AuditTrailStyle() As AuditVersionStyle
        Get
            Return nAuditVersion
        End Get
        Set(ByVal Value As AuditVersionStyle)
            nAuditVersion = Value


        End Set
    End Property
    ''' <summary>
    ''' Builds a number format with at least two decimals and adds one "0" for each culture decimal
    ''' digit beyond two. For example, 3 digits gives "###,#0.000" and 4 gives "###,#0.0000". With
    ''' 2, 1 or 0 digits the loop does not run and the result stays "###,#0.00".
    ''' </summary>
    Private Function FormatDecimal() As String
        Dim dFormat As String = "###,#0.00"
        Dim i As Integer
        Dim iCurrDecimalDigit As Integer = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits
        For i = 3 To iCurrDecimalDigit
            dFormat = dFormat & "0"
        Next
        Return dFormat
    End Function
    Private bCustomDateFormat As Boolean
    Private bCTLHold As Boolean
    Private bAltHold As Boolean
    Private bShiftHold As Boolean
    Private bEnableCTLAdd As Boolean
    Public Property EnableCTLAdd() As Boolean
        Get
            Return bEnableCTLAdd
        End Get
        Set(ByVal Value As Boolean)
            bEnableCTLAdd = Value
        End Set
    End Property
    ''' <summary>
    ''' Row limit behind DisableDeleteBelowRowInGrid, 0 until it is set.
    ''' </summary>
    Private iBelowRow As Short
    Public Property DisableDeleteBelowRowInGrid() As Short
        Get
            Return iBelowRow
        End Get
        Set(ByVal Value As Short)
            ' Negative values are ignored, and the previous value is kept.
            If Value >= 0 Then iBelowRow = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given, unlike UserContainerControls and UserControls, which upper-case
    ''' their values.
    ''' </summary>
    Public Shared Property ExcludeUserItem() As String
        Get
            Return strExcludeUserItem
        End Get
        Set(ByVal Value As String)
            strExcludeUserItem = Value
        End Set
    End Property

    'Turns the audit trail on or off for all forms and grids.
    Public Shared Property EnableAuditTrail() As Boolean
        Get
            Return bEnableAuditTrail
        End Get
        Set(ByVal value As Boolean)
            bEnableAuditTrail = value
        End Set
    End Property
    '02-06-2007:To enable or disable particular container in a form or set of forms.
    Public Shared Property UserContainerControls() As String
        Get
            Return strUserContainers
        End Get
        Set(ByVal value As String)
            ' Upper-cased on assignment, so lookups against it must use upper-case names.
            ' Assigning Nothing would throw.
            strUserContainers = value.ToUpper
        End Set
    End Property

    ''' <summary>
    ''' Picks the source by the upper-cased runtime type name. Text-bearing controls and the flex
    ''' grids give their Text, and a DateTimePicker gives its value converted to a string. Any other
    ''' type adds nothing. The calls are late-bound because obj is typed Object.
    ''' </summary>
    Public Sub SetNarration(ByVal obj As Object, ByVal strNarration As String)
        Dim CurData As String
        Dim Narration As String

        CurData = TypeName(obj).ToUpper()
        Select Case CurData
            Case "TEXTBOX", "COMBOBOX", "CHECKBOX", "RADIOBUTTON", "C1FLEXGRIDCLASSIC", "C1FLEXGRID"
                Narration = obj.Text
                ' Entries are joined with a comma, so a value that itself contains a comma cannot
                ' be split back unambiguously.
                arr.Add(Narration & "," & strNarration)
            Case "DATETIMEPICKER"
                Narration = obj.value
                arr.Add(Narration & "," & strNarration)
        End Select
    End Sub
    ''' <summary>
    ''' Overload for numeric values, which converts the number with CStr before storing it in the
    ''' same "value,narration" form.
    ''' </summary>
    Public Sub SetNarration(ByVal lValue As Long, ByVal strNarration As String)
        arr.Add(CStr(lValue) & "," & strNarration)
    End Sub
    ''' <summary>
    ''' A String argument resolves to this overload rather than the Object one, so it is stored
    ''' directly without any type check.
    ''' </summary>
    Public Sub SetNarration(ByVal sValue As String, ByVal strNarration As String)
        arr.Add(sValue & "," & strNarration)
    End Sub
    Private bEnableCtrlDelGrid As Boolean
    Public Property EnableCtrlDelInGrid() As Boolean
        Get
            Return bEnableCtrlDelGrid
        End Get
        Set(ByVal Value As Boolean)
            bEnableCtrlDelGrid = Value

        End Set
    End Property

    '02-06-2007:To enable or disable particular control in a form or set of forms.
    Public Shared Property UserControls() As String
        Get
            Return sUserControls

        End Get
        Set(ByVal Value As String)
            ' Upper-cased on assignment like UserContainerControls. A Nothing value would throw.
            sUserControls = Value.ToUpper

        End Set
    End Property
    ''' <summary>
    ''' Shared Find toolbar button, kept apart from the per-instance WithEvents ToolBarbtnFind.
    ''' </summary>
    Public Shared Property SetFindToolBarButton() As ToolStripButton
        Get
            Return ToolBarHandlebtnFind

        End Get
        Set(ByVal Value As ToolStripButton)
            ToolBarHandlebtnFind = Value
        End Set
    End Property

    Private iModuleId As Integer
    Private lHandle As IntPtr
    Private lDBCommand As DBCommand

    Private DBkeyResult As DBKeyResult
    Public Property Clone() As Handler

        Get

        End Get
        Set(ByVal Value As Handler)

        End Set
    End Property
    'Added for User Group setup preview print right issue
    Public Property AddRight As Boolean
        Get
            Return blnAddRight
        End Get
        Set(ByVal Value As Boolean)
            blnAddRight = Value
        End Set
    End Property
    Public Property ModifyRight As Boolean
        Get
            Return blnModifyRight
        End Get
        Set(ByVal Value As Boolean)
            blnModifyRight = Value
        End Set
    End Property
    Public Property DeleteRight As Boolean
        Get
            Return blnDeleteRight
        End Get
        Set(ByVal Value As Boolean)
            blnDeleteRight = Value
        End Set
    End Property
    Public Property PreviewRight As Boolean
        Get
            Return blnPreviewRight
        End Get
        Set(ByVal Value As Boolean)
            blnPreviewRight = Value
        End Set
    End Property
    Public Property PrintRight As Boolean
        Get
            Return blnPrintRight
        End Get
        Set(ByVal Value As Boolean)
            blnPrintRight = Value
        End Set
    End Property

    ''' <summary>
    ''' User rights are applied by default (True) until this is switched off.
    ''' </summary>
    Public Shared Property IncludeUserRights() As Boolean
        Get
            Return bIncludeUserRights

        End Get
        Set(ByVal Value As Boolean)
            bIncludeUserRights = Value

        End Set
    End Property
    Public Shared Property UserName() As String
        Get
            Return sUserName

        End Get
        Set(ByVal Value As String)
            sUserName = Value
        End Set
    End Property
    Private strContainer As String

    ''' <summary>
    ''' Expects an array whose first four items are the Add, Modify, Delete and Find menu items, in
    ''' that order. A shorter array throws IndexOutOfRangeException, and any items after the fourth
    ''' are ignored.
    ''' </summary>
    Shared WriteOnly Property MainMenu() As ToolStripMenuItem()
        Set(ByVal Value() As ToolStripMenuItem)
            mnuHandleAdd = Value(0)
            mnuHandleModify = Value(1)
            mnuHandleDelete = Value(2)
            mnuHandleFind = Value(3)

        End Set
    End Property
    Public Shared Property MainToolStrip() As Windows.Forms.ToolStrip
        Get
            Return tlbHandleToolStrip
        End Get
        Set(ByVal Value As Windows.Forms.ToolStrip)
            tlbHandleToolStrip = Value
        End Set
    End Property
    'Local Variables
    Private strExcludeSingleItem As String
    Public Shared Property LocationId() As Short

        Get
            Return intLocationID
        End Get
        Set(ByVal Value As Short)
            intLocationID = Value
        End Set
    End Property

    Public Property CustomDateFormat() As Boolean
        Get
            Return bCustomDateFormat
        End Get
        Set(ByVal Value As Boolean)
            bCustomDateFormat = Value
        End Set
    End Property
    Public Shared Property DateTimePickerformat() As String
        Get
            Return sDatePickerFormat

        End Get
        Set(ByVal Value As String)
            sDatePickerFormat = Value
        End Set
    End Property
    '03-10-2007 for preventpreview
    Public Property ProjectName() As String
        Get
            Return sProjectName
        End Get
        Set(ByVal value As String)
            sProjectName = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the Short field intModuleId, not by the Integer field iModuleId.
    ''' </summary>
    Public Property ModuleId() As Short
        Get
            Return intModuleId
        End Get
        Set(ByVal Value As Short)

            intModuleId = Value

        End Set
    End Property
    Public Shared Property CompanyId() As Short
        Get
            Return intCompanyId
        End Get
        Set(ByVal Value As Short)
            intCompanyId = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a positive value here also updates iConstLoginCompanyId. Zero or negative values
    ''' change only the current login company id.
    ''' </summary>
    Public Shared Property LoginCompanyId() As Short
        Get
            Return iLoginCompanyId
        End Get
        Set(ByVal Value As Short)
            iLoginCompanyId = Value
            If iLoginCompanyId > 0 Then iConstLoginCompanyId = iLoginCompanyId

        End Set
    End Property
    Public Shared Property KeepFormLog() As Boolean
        Get
            Return bKeepFormLog
        End Get
        Set(ByVal Value As Boolean)
            bKeepFormLog = Value
        End Set
    End Property
    Public Shared Property UserCode() As String
        Get
            Return strUserCode

        End Get
        Set(ByVal Value As String)
            strUserCode = Value

        End Set
    End Property
    Public Shared Property ExeName() As String
        Get
            Return strExe
        End Get
        Set(ByVal Value As String)
            strExe = Value
        End Set
    End Property
    Public Shared Property GroupId() As Short
        Get
            Return intGroupId

        End Get
        Set(ByVal Value As Short)
            intGroupId = Value

        End Set
    End Property
    Public Shared Property ProjectId() As Short
        Get
            Return iProjectId
        End Get
        Set(ByVal Value As Short)
            iProjectId = Value
        End Set
    End Property
    ''' <summary>
    ''' An instance property over the Shared blnPlugLanguage, so it behaves as a process-wide
    ''' switch.
    ''' </summary>
    Public Property PlugLanguage() As Boolean
        Get
            Return blnPlugLanguage

        End Get
        Set(ByVal Value As Boolean)
            blnPlugLanguage = Value

        End Set
    End Property
    ''' <summary>
    ''' An instance property over the Shared culCulture. A new culture set on one Handler is
    ''' returned by every other Handler.
    ''' </summary>
    Public Property Culture() As CultureInfo
        Get
            Return culCulture
        End Get
        Set(ByVal Value As CultureInfo)
            culCulture = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before any shared database call, such as SetProjectId, is made.
    ''' </summary>
    Public Shared Property IDBOperation() As IDBOperation
        Get
            Return IDB
        End Get
        Set(ByVal Value As IDBOperation)
            IDB = Value
        End Set
    End Property
    '30-09-2006:AuditTrail
    Public Shared Property ATIDBOperation() As IDBOperation
        Get
            Return ATIDB
        End Get
        Set(ByVal Value As IDBOperation)
            ATIDB = Value
        End Set
    End Property
    Public Property ShowMessage() As Boolean
        Get
            Return blnShowMsg
        End Get
        Set(ByVal Value As Boolean)
            blnShowMsg = Value
        End Set
    End Property
    Public Property ReportCaption() As String
        Get

            Return strReportCaption

        End Get
        Set(ByVal Value As String)
            strReportCaption = Value
        End Set
    End Property
    'Report name 
    Public Property ReportName() As String
        Get
            Return strReportName
        End Get
        Set(ByVal Value As String)
            strReportName = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses reflection to look for a public method named Clear and calls it late-bound only if one
    ''' exists. Objects without Clear are left unchanged. If the type has several Clear overloads,
    ''' GetMethod throws AmbiguousMatchException, and a Nothing argument fails at GetType.
    ''' </summary>
    Private Sub ClearObject(ByRef objItem As Object)
        Dim sub_Clear As MethodInfo = objItem.GetType.GetMethod("Clear")
        If Not sub_Clear Is Nothing Then objItem.Clear()
    End Sub
End Class
