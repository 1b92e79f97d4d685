' Written for the build: DBCommand and DBCmdParam are declared nowhere in the first commit; their
' members are those the callers in 009, 010, 026, 027 and 028 use.
Imports System.Xml.Serialization

''' <summary>
''' One stored procedure call: its name, its parameters in the order they were added, and the
''' options the IDBOperation classes read. Serializable, as the *Log classes write it with
''' BinaryFormatter and the web service sends it as XML.
''' </summary>
<Serializable()> _
Public Class DBCommand
    Implements ICloneable

    Private sSPName As String = ""
    Private bAddLanguageInSP As Boolean
    Private iOutputTableCount As Short
    Private bDebug As Boolean
    Private iTimeOut As Integer = 30
    Private lstParam As New List(Of DBCmdParam)

    Public Property SPName() As String
        Get
            Return sSPName
        End Get
        Set(ByVal Value As String)
            sSPName = Value
        End Set
    End Property

    Public Property AddLanguageInSP() As Boolean
        Get
            Return bAddLanguageInSP
        End Get
        Set(ByVal Value As Boolean)
            bAddLanguageInSP = Value
        End Set
    End Property

    ''' <summary>
    ''' Number of cursors/result sets the procedure returns (read by the Oracle path).
    ''' </summary>
    Public Property OutputTableCount() As Short
        Get
            Return iOutputTableCount
        End Get
        Set(ByVal Value As Short)
            iOutputTableCount = Value
        End Set
    End Property

    Public Property Debug() As Boolean
        Get
            Return bDebug
        End Get
        Set(ByVal Value As Boolean)
            bDebug = Value
        End Set
    End Property

    ''' <summary>
    ''' Command timeout in seconds.
    ''' </summary>
    Public Property TimeOut() As Integer
        Get
            Return iTimeOut
        End Get
        Set(ByVal Value As Integer)
            iTimeOut = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameters as an array, in the order they were added.
    ''' </summary>
    Public Property Param() As DBCmdParam()
        Get
            Return lstParam.ToArray
        End Get
        Set(ByVal Value As DBCmdParam())
            lstParam = New List(Of DBCmdParam)
            If Not Value Is Nothing Then lstParam.AddRange(Value)
        End Set
    End Property

    Public Sub AddParam(ByVal ParamName As String, ByVal Value As Object, ByVal DataType As DbType)
        lstParam.Add(New DBCmdParam(ParamName, Value, DataType))
    End Sub

    ''' <summary>
    ''' Nothing when no parameter was added.
    ''' </summary>
    Public Function GetParam() As DBCmdParam()
        If lstParam.Count = 0 Then Return Nothing
        Return lstParam.ToArray
    End Function

    ''' <summary>
    ''' A copy with its own parameter list, so parameters added to the copy leave this one as it is.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim objCopy As DBCommand = CType(Me.MemberwiseClone, DBCommand)
        objCopy.lstParam = New List(Of DBCmdParam)
        For Each objParam As DBCmdParam In lstParam
            objCopy.lstParam.Add(New DBCmdParam(objParam.ParamName, objParam.Value, objParam.DataType))
        Next
        Return objCopy
    End Function
End Class

<Serializable()> _
Public Class DBCmdParam
    Public ParamName As String
    Public Value As Object
    Public DataType As DbType

    Public Sub New()
    End Sub

    Public Sub New(ByVal ParamName As String, ByVal Value As Object, ByVal DataType As DbType)
        Me.ParamName = ParamName
        Me.Value = Value
        Me.DataType = DataType
    End Sub
End Class
