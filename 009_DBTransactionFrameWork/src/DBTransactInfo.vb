' Written for the build: DBTransactInfo and DBKeyGen are declared nowhere in the first commit;
' their members are those the callers in 009, 010 and 028 use.

''' <summary>
''' A batch of stored procedure calls run in one transaction, with the keys to generate first.
''' A parameter whose value is a key's alias name gets the generated key (see SetParameter).
''' </summary>
<Serializable()> _
Public Class DBTransactInfo
    ''' <summary>
    ''' Company of new batches; the IDBOperation CompanyId setters keep it in step.
    ''' </summary>
    Public Shared SharedCompanyId As Integer = 1

    Private iCompanyId As Integer = SharedCompanyId
    Private lstCommand As New List(Of DBCommand)
    Private lstKeyGen As New List(Of DBKeyGen)

    Public Property CompanyId() As Integer
        Get
            Return iCompanyId
        End Get
        Set(ByVal Value As Integer)
            iCompanyId = Value
        End Set
    End Property

    Public Sub AddDBCommand(ByVal DBCommand As DBCommand)
        lstCommand.Add(DBCommand)
    End Sub

    Public Sub AddDBKey(ByVal KeyName As String, ByVal AliasName As String)
        lstKeyGen.Add(New DBKeyGen(KeyName, AliasName))
    End Sub

    Public Function GetCommandArray() As List(Of DBCommand)
        Return lstCommand
    End Function

    Public Function GetKeyGenArray() As DBKeyGen()
        Return lstKeyGen.ToArray
    End Function
End Class

''' <summary>
''' One key to generate: KeyName is passed to the key procedure, AliasName is the placeholder value
''' that parameters carry until the key is known.
''' </summary>
<Serializable()> _
Public Class DBKeyGen
    Public KeyName As String
    Public AliasName As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal KeyName As String, ByVal AliasName As String)
        Me.KeyName = KeyName
        Me.AliasName = AliasName
    End Sub
End Class
