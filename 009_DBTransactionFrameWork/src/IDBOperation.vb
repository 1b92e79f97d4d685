' Defines two data-access contracts that callers program against instead of a concrete database
' class. IDBOperation bundles connection, schema, language and company settings with query,
' execution and report-retrieval methods, while IRequest offers a smaller pair that works on plain
' query strings.
Imports OMSServiceHelper

Public Interface IDBOperation
    Property ConnectionString() As String
    Property ConnectionStringFailover() As String
    Function GetDS(ByVal DBCommand As DBCommand) As DataSet
    Function GetDT(ByVal DBCommand As DBCommand) As DataTable
    Function GetSingleLong(ByVal DBCommand As DBCommand) As Long
    Function GetSingleString(ByVal DBCommand As DBCommand) As String
    Function Execute(ByVal DBCommand As String) As String
    Function Execute(ByVal DBCommand As DBCommand) As String
    ''' <summary>
    ''' The transaction overload is the only Execute that returns a DBKeyResult rather than a
    ''' String.
    ''' </summary>
    Function Execute(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult
    Function ConvertDataType(ByVal Data As DbType) As DbType
    Function GetSearchData(ByVal DBCommand As DBCommand, ByVal SchemaRequires As Boolean) As SearchData
    Function GetReportDSFromCache(ByVal CacheId As System.Guid) As DataSet
    Function GetMainReportDS(ByVal DBCommand As DBCommand) As InitialReportData
    Property Schema() As String
    Property LangId() As Short
    Property CompanyId() As Short
    Property ParamPrefix() As String
    ReadOnly Property TestConnection() As Boolean
    ''' <summary>
    ''' No return type is declared, so in Visual Basic this member returns Object.
    ''' </summary>
    Function OMSConnectionHelper(ByVal OMSConnhelper As OMSConnectionHelper)
End Interface

Public Interface IRequest
    Function getData(ByVal QuearyString As String) As System.Data.DataSet
    Function InsertData(ByVal QuearyString As String) As Integer

End Interface
