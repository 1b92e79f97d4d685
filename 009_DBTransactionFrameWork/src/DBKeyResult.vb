' Written for the build: DBKeyResult, DbKeyValue and DBKeyGenerator are declared nowhere in the
' first commit; their members are those the callers in 009, 006, 010 and 028 use.

''' <summary>
''' Outcome of Execute(DBTransactInfo): the result, an error text and the keys generated.
''' </summary>
<Serializable()> _
Public Class DBKeyResult
    ''' <summary>
    ''' The callers spell the two outcomes more than one way; each spelling is the same value; 010 reads a Result of 0 as a failure.
    ''' </summary>
    Public Enum ExecuteResult
        Success = 1
        Sucessfull = 1
        Failure = 0
        Fail = 0
        FailedError = 0
    End Enum

    Public Result As ExecuteResult
    Public ErrorMsg As String = ""
    Private lstKeyValue As New List(Of DbKeyValue)

    Public Function KeyValue() As List(Of DbKeyValue)
        Return lstKeyValue
    End Function

    Public Sub AddKeyResult(ByVal KeyValue As String, ByVal AliasName As String)
        lstKeyValue.Add(New DbKeyValue(KeyValue, AliasName))
    End Sub
End Class

<Serializable()> _
Public Class DbKeyValue
    Public KeyValue As String
    Public AliasName As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal KeyValue As String, ByVal AliasName As String)
        Me.KeyValue = KeyValue
        Me.AliasName = AliasName
    End Sub
End Class

''' <summary>
''' Settings of the key procedure shared by the database classes' generators: the procedure name,
''' the name of its key parameter, the user recorded with the key and the company.
''' </summary>
Public Class DBKeyGenerator
    ''' <summary>
    ''' Parameter name prefix; the ParamPrefix setters keep it in step.
    ''' </summary>
    Public Shared sPrefix As String = ""

    Public SPName As String = ""
    Public KeyName As String = ""
    Public UserCode As String = ""
    Public CompanyID As Integer
End Class
