' Written for the build: DBWebservice is declared nowhere in the first commit. 010 (Handler.LayoutAndAccessRights.vb,
' frmAudit) uses it as the IDBOperation of a web service whose URL is its ConnectionString; it
' hands each call on to the SOAP client WebService.Service.
Imports OMSServiceHelper

Public Class DBWebservice
    Implements IDBOperation

    ''' <summary>
    ''' The client lives as long as this object, and ConnectionString reads and writes its Url, so
    ''' setting ConnectionString is what points every call below at a server.
    ''' </summary>
    Private objService As New WebService.Service
    Private strConnectionStringFailover As String
    Private strSchema As String = ""
    Private intLangId As Short
    ''' <summary>
    ''' Starts at 1, the same value DBTransactInfo.SharedCompanyId starts with, so the two agree
    ''' until the CompanyId setter changes both.
    ''' </summary>
    Private iCompanyId As Short = 1
    Private strParamPrefix As String = ""

    Public Property ConnectionString() As String Implements IDBOperation.ConnectionString
        Get
            Return objService.Url
        End Get
        Set(ByVal Value As String)
            objService.Url = Value
        End Set
    End Property

    Public Property ConnectionStringFailover() As String Implements IDBOperation.ConnectionStringFailover
        Get
            Return strConnectionStringFailover
        End Get
        Set(ByVal Value As String)
            strConnectionStringFailover = Value
        End Set
    End Property

    Public Function GetDS(ByVal DBCommand As DBCommand) As DataSet Implements IDBOperation.GetDS
        Return objService.GetDS(DBCommand)
    End Function

    Public Function GetDT(ByVal DBCommand As DBCommand) As DataTable Implements IDBOperation.GetDT
        ' GetDT always returns a table and never Nothing. If the service returns no data set, or
        ' one with no tables, the result is a new empty DataTable, so callers can read Rows.Count
        ' directly. Otherwise it is the first table, and any further tables are dropped.
        Dim dsData As DataSet = GetDS(DBCommand)
        If dsData Is Nothing OrElse dsData.Tables.Count = 0 Then Return New DataTable
        Return dsData.Tables(0)
    End Function

    Public Function GetSingleLong(ByVal DBCommand As DBCommand) As Long Implements IDBOperation.GetSingleLong
        Return objService.GetSingleLong(DBCommand)
    End Function

    Public Function GetSingleString(ByVal DBCommand As DBCommand) As String Implements IDBOperation.GetSingleString
        ' Appending "" turns a Nothing reply into an empty string.
        Return objService.GetSingleString(DBCommand) & ""
    End Function

    Public Function Execute(ByVal DBCommand As String) As String Implements IDBOperation.Execute
        Return objService.ExecuteSQL(DBCommand)
    End Function

    Public Function Execute(ByVal DBCommand As DBCommand) As String Implements IDBOperation.Execute
        Return objService.ExecuteDBCommand(DBCommand)
    End Function

    Public Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult Implements IDBOperation.Execute
        Return objService.ExecuteDBTransaction(DBTransactInfo)
    End Function

    Public Function ConvertDataType(ByVal Data As DbType) As DbType Implements IDBOperation.ConvertDataType
        ' Returns the type unchanged, so parameters reach the service with the DbType the caller
        ' gave.
        Return Data
    End Function

    Public Function GetSearchData(ByVal DBCommand As DBCommand, ByVal SchemaRequires As Boolean) As SearchData Implements IDBOperation.GetSearchData
        ' SchemaRequires is not passed on, because the service call takes only the command.
        Return objService.GetSearchData(DBCommand)
    End Function

    Public Function GetReportDSFromCache(ByVal CacheId As Guid) As DataSet Implements IDBOperation.GetReportDSFromCache
        Return objService.GetReportDSFromCache(CacheId)
    End Function

    Public Function GetMainReportDS(ByVal DBCommand As DBCommand) As InitialReportData Implements IDBOperation.GetMainReportDS
        Return objService.GetMainReportDS(DBCommand)
    End Function

    Public Property Schema() As String Implements IDBOperation.Schema
        Get
            Return strSchema
        End Get
        Set(ByVal Value As String)
            strSchema = Value
        End Set
    End Property

    Public Property LangId() As Short Implements IDBOperation.LangId
        Get
            Return intLangId
        End Get
        Set(ByVal Value As Short)
            intLangId = Value
        End Set
    End Property

    Public Property CompanyId() As Short Implements IDBOperation.CompanyId
        Get
            Return iCompanyId
        End Get
        Set(ByVal Value As Short)
            iCompanyId = Value
            ' DBTransactInfo objects created after this point start with this company. Batches
            ' already built keep the company they took when they were created.
            DBTransactInfo.SharedCompanyId = Value
        End Set
    End Property

    Public Property ParamPrefix() As String Implements IDBOperation.ParamPrefix
        Get
            Return strParamPrefix
        End Get
        Set(ByVal Value As String)
            strParamPrefix = Value
        End Set
    End Property

    ''' <summary>
    ''' True when the service answers its discovery request.
    ''' </summary>
    Public ReadOnly Property TestConnection() As Boolean Implements IDBOperation.TestConnection
        Get
            Try
                ' Any exception from Discover, such as an unreachable URL or a bad reply, is
                ' caught below and reported as False instead of being thrown.
                objService.Discover()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Function OMSConnectionHelper(ByVal OMSConnhelper As OMSConnectionHelper) As Object Implements IDBOperation.OMSConnectionHelper
        ' This returns Nothing whatever helper is passed in.
        Return Nothing
    End Function
End Class
