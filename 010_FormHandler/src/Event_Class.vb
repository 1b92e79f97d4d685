' Collects what a report needs and exposes the argument classes that form events pass to their
' handlers. CrystalReport keeps stored-procedure commands and parameters in dictionaries keyed by
' name, with "MAIN" for the main report. It can load the report file on a background thread, and
' LoadReport falls back to a synchronous load before filling the data. SearchArgs and its subclass
' keep no state of their own and read and write Handler.objMainSearchInfo instead. PrintEventArgs
' gives each print event a new CrystalReport whose dictionaries already exist.
Option Strict On
Option Explicit On 
Imports DBTransactionFrameWork

Public Class CrystalReport
    Private pbUseWebCache As Boolean = True
    Public pbWebCacheUpdtReguired As Boolean = False
    ''' <summary>
    ''' Runs LoadReportFile in the background; LoadReport aborts it when the loaded flag is still
    ''' False.
    ''' </summary>
    Private ptReportLoadThread As Threading.Thread
    ''' <summary>
    ''' Keyed by report or subreport name, where "MAIN" is the main report; pdCRDataSources uses the
    ''' same keys.
    ''' </summary>
    Private pdCRDataSourceSqls As Dictionary(Of String, DBCommand)
    Private pdCRParameters As Dictionary(Of String, String)
    Private pdCRDataSources As Dictionary(Of String, DataTable)
    Private pobjDSWebCache As DataSet
    Private ReportName As String
    Private ReportPath As String
    ''' <summary>
    ''' Set only by LoadReportFile, and LoadReport reads it to decide whether to load synchronously.
    ''' </summary>
    Private ReportFileLoaded As Boolean = False
    Private lCacheid As Guid
    Private frmMain As Windows.Forms.Form
    Private blnEmail As Boolean = False
    ''' <summary>
    ''' Only creates the empty dictionaries and starts no load thread.
    ''' </summary>
    Sub New()
        NewReport()
    End Sub
    ''' <summary>
    ''' Starts the file load but never calls NewReport, so the dictionaries stay Nothing until
    ''' LoadReport creates them, and AddDataSource or AddParameters fails before that.
    ''' </summary>
    Sub New(ByVal lsReportName As String, ByVal lsReportPath As String)
        ReportPath = lsReportPath
        ReportName = lsReportName
        ptReportLoadThread = New Threading.Thread(AddressOf LoadReportFile)
        ptReportLoadThread.Start()
    End Sub
    ''' <summary>
    ''' True behaves like the two-argument constructor; False creates the dictionaries at once and
    ''' starts no thread.
    ''' </summary>
    Sub New(ByVal lsReportName As String, ByVal lsReportPath As String, ByVal pbReportCache As Boolean)
        ReportPath = lsReportPath
        ReportName = lsReportName
        If pbReportCache = True Then
            ptReportLoadThread = New Threading.Thread(AddressOf LoadReportFile)
            ptReportLoadThread.Start()
        Else
            NewReport()
        End If
    End Sub
    Public Property MDIForm() As Windows.Forms.Form
        Get
            Return frmMain
        End Get
        Set(ByVal value As Windows.Forms.Form)
            frmMain = value
        End Set
    End Property
    Public Property CallFromEmail() As Boolean
        Get
            Return blnEmail
        End Get
        Set(ByVal value As Boolean)
            blnEmail = value
        End Set
    End Property
    Friend Property CrystalReportPath() As String
        Get
            CrystalReportPath = ReportPath
        End Get
        Set(ByVal value As String)
            ReportPath = value
        End Set
    End Property
    Public Property CrystalReportName() As String
        Get
            CrystalReportName = ReportName
        End Get
        Set(ByVal value As String)
            ReportName = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces all three dictionaries, which discards every data source and parameter added
    ''' before.
    ''' </summary>
    Sub NewReport()
        pdCRDataSourceSqls = New Dictionary(Of String, DBCommand)
        pdCRParameters = New Dictionary(Of String, String)
        pdCRDataSources = New Dictionary(Of String, DataTable)
    End Sub
    ''' <summary>
    ''' Dictionary.Add rejects duplicate keys, so a second call for "MAIN" throws ArgumentException.
    ''' </summary>
    Public Sub AddDataSource(ByVal DBCommand As DBCommand)
        pdCRDataSourceSqls.Add("MAIN", DBCommand)
    End Sub
    Public Sub AddDataSource(ByVal strReport As String, ByVal DBCommand As DBCommand)
        pdCRDataSourceSqls.Add(strReport, DBCommand)
    End Sub
    ''' <summary>
    ''' A parameter name added twice throws ArgumentException, as with data sources.
    ''' </summary>
    Public Sub AddParameters(ByVal lsParamName As String, ByVal lsparamValue As String)
        pdCRParameters.Add(lsParamName, lsparamValue)
    End Sub
    Private ReadOnly Property ExportPath() As String
        Get
            ' For example, ReportName "Invoice" gives "Invoice.PDF", and Nothing gives "".
            If IsNothing(ReportName) Then Return ""
            Return ReportName + ".PDF"
        End Get
    End Property
    Public ReadOnly Property WebCacheId() As System.Guid
        Get
            Return lCacheid
        End Get
    End Property
    Private Sub LoadReportFile()
        Try
            ReportFileLoaded = True
        Catch e As Exception
            ReportFileLoaded = False
        End Try
    End Sub
    Private Sub FillReportData()
        ' Parameters are fetched first, then data is bound, then parameters are applied.
        GetReportParameters(0)
        SetReportData()
        SetReportParameters()
    End Sub
    Public Sub GetDSFromWebCache()
    End Sub
    Private Sub SetReportData()
        For Each lRow As KeyValuePair(Of String, DataTable) In pdCRDataSources
            If lRow.Key = "MAIN" Then
            Else
            End If
        Next
    End Sub
    Private Sub SetReportParameters()
        For Each lRow As KeyValuePair(Of String, String) In pdCRParameters
        Next
    End Sub
    Public Sub MergeMainReportData()
        ' Needs a "MAIN" table already in pdCRDataSources and a loaded pobjDSWebCache; the cache
        ' reference is then dropped, so a second call fails.
        pdCRDataSources("MAIN").Merge(pobjDSWebCache.Tables(0))
        pobjDSWebCache = Nothing
    End Sub
    Friend Sub RefreshReport()
        FillReportData()
    End Sub
    ''' <summary>
    ''' True does nothing; False rebinds the existing data and parameters without fetching
    ''' parameters again.
    ''' </summary>
    Friend Sub RefreshReport(ByVal DataRefresh As Boolean)
        If DataRefresh = False Then
            SetReportData()
            SetReportParameters()
        End If
    End Sub

    ''' <summary>
    ''' The frmMain parameter shadows the field of the same name, so this call leaves MDIForm
    ''' unchanged.
    ''' </summary>
    Friend Sub LoadReport(ByVal lbSendMail As Boolean, ByVal frmMain As Windows.Forms.Form)
        If IsNothing(pdCRDataSources) Then NewReport()
        If ReportFileLoaded = False Then
            ' Stops any background load so the file is loaded only once, on the calling thread.
            If IsNothing(ptReportLoadThread) = False Then ptReportLoadThread.Abort()
            LoadReportFile()
            If ReportFileLoaded = False Then
                ' Only informs the user; FillReportData still runs after a failed load.
                MsgBox("Load Report Failed", MsgBoxStyle.Information, "Failed")
            End If
        End If
        FillReportData()
        If lbSendMail Then
        Else
        End If
    End Sub
    Private Function GetReportParameters(ByVal liBookingNo As Int64) As Object
    End Function
    Public Sub SetCompanyAddress()
        ' Adds the company-logo stored-procedure command under the subreport key
        ' "rptCompanyLogo.rpt".
        Dim CompanyAddresscommand As New DBCommand
        CompanyAddresscommand.SPName = "SpGETCompanyLogo"
        AddDataSource("rptCompanyLogo.rpt", CompanyAddresscommand)
    End Sub
    ''' <summary>
    ''' Same as above but under a key the caller chooses; the parameter shadows the ReportName
    ''' field.
    ''' </summary>
    Public Sub SetCompanyAddress(ByVal ReportName As String)
        Dim CompanyAddresscommand As New DBCommand
        CompanyAddresscommand.SPName = "SpGETCompanyLogo"
        AddDataSource(ReportName, CompanyAddresscommand)
    End Sub
    Public Shared Sub InitialiseCrystalReport()
        ' A local thread that nothing keeps or waits on, separate from any instance's load thread.
        Dim ptReportLoadThread As New Threading.Thread(AddressOf InitialiseCR)
        ptReportLoadThread.Start()
    End Sub
    Private Shared Sub InitialiseCR()
    End Sub
End Class
#Region "Event Arguments"
''' <summary>
''' Cancel is public so handlers can set it; the modifier flags are Friend, so only code in this
''' assembly sets them and others read them through the properties.
''' </summary>
Public Class EventArgs
    Inherits System.EventArgs
    Public Cancel As [Boolean] = False
    Friend CTL As Boolean = False
    Friend ALT As Boolean = False
    Friend Shift As Boolean = False
    Sub New()
    End Sub
    Public ReadOnly Property ControlKey() As Boolean
        Get
            Return CTL
        End Get
    End Property
    Public ReadOnly Property AltKey() As Boolean
        Get
            Return ALT
        End Get
    End Property
    Public ReadOnly Property ShiftKey() As Boolean
        Get
            Return Shift
        End Get
    End Property
End Class
Public Class SaveEventArgs
    Inherits EventArgs
    Public FormEvent As Handler.SaveStatus
End Class
''' <summary>
''' No backing fields: a value set through one instance is seen by every other SearchArgs and by
''' anything reading Handler.objMainSearchInfo.
''' </summary>
Public Class SearchArgs
    Inherits EventArgs
    Public Property InitialSearch() As Int16
        Get
            ' Narrowed with CType, so a stored count outside the Int16 range raises an exception
            ' instead of being truncated.
            Return CType(Handler.objMainSearchInfo.InitialRows, Int16)
        End Get
        Set(ByVal value As Int16)
            Handler.objMainSearchInfo.InitialRows = value
        End Set
    End Property
    Public Property OrderBy() As String
        Get
            Return Handler.objMainSearchInfo.OrderBy
        End Get
        Set(ByVal value As String)
            Handler.objMainSearchInfo.OrderBy = value
        End Set
    End Property
    Public Property SearchCommand() As DBCommand
        Get
            Return Handler.objMainSearchInfo.SearchCommand
        End Get
        Set(ByVal value As DBCommand)
            Handler.objMainSearchInfo.SearchCommand = value
        End Set
    End Property
    Public Property StoredProcedure() As Boolean
        Get
            Return Handler.objMainSearchInfo.StoredProcedure
        End Get
        Set(ByVal value As Boolean)
            Handler.objMainSearchInfo.StoredProcedure = value
        End Set
    End Property
    Public Property WhereCondition() As String
        Get
            Return Handler.objMainSearchInfo.WhereCondition
        End Get
        Set(ByVal value As String)
            Handler.objMainSearchInfo.WhereCondition = value
        End Set
    End Property
    Public Property ColumnCaption() As String
        Get
            Return Handler.objMainSearchInfo.ColumnCaption
        End Get
        Set(ByVal value As String)
            Handler.objMainSearchInfo.ColumnCaption = value
        End Set
    End Property
End Class
Public Class SearchResultArgs
    Inherits EventArgs
    Public Result As DataRow
End Class
''' <summary>
''' Inherits the shared search settings from SearchArgs and adds its own Result row.
''' </summary>
Public Class SubSearchArgs
    Inherits SearchArgs
    Public Result As DataRow
End Class
Public Class PrintEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Uses the parameterless constructor, so sources and parameters can be added at once.
    ''' </summary>
    Public Report As CrystalReport = New CrystalReport
    ''' <summary>
    ''' A separate flag from Report.CallFromEmail, and setting one does not change the other.
    ''' </summary>
    Public CallFromEmail As Boolean = False
End Class

#End Region
