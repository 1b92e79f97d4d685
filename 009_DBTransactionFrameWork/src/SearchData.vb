''' <summary>
''' Plain containers for search results as GetSearchData fills them. DBColumn holds a column's name
''' and .NET type name, and DBRow holds one row's values as strings indexed by column position.
''' SearchData collects the rows, and optionally the columns, of a search.
''' </summary>
Public Class DBColumn
    Public ColumnName As String
    Public DataType As String
    Sub New()
    End Sub
    Sub New(ByVal lsColumnName As String, ByVal lsDataType As String)
        ColumnName = lsColumnName
        DataType = lsDataType

    End Sub

End Class
Public Class DBRow
    Public ColumnValue() As String
    Sub New()
    End Sub
    Sub New(ByVal Cols As Integer)
        ' Sizes the array to exactly Cols entries, so DBRow(3) accepts indexes 0 to 2.
        ReDim Preserve ColumnValue(Cols - 1)
    End Sub
    Default Public Property Item(ByVal Index As Integer) As String
        Get
            Return ColumnValue(Index)
        End Get
        Set(ByVal Value As String)
            ColumnValue(Index) = Value
        End Set
    End Property
End Class
Public Class SearchData
    Public SearchId As Guid
    Public InitialSearch As Boolean
    Public SearchOutput As List(Of DBRow)
    Public SearchColumns As New List(Of DBColumn)
    Public CacheSearchRequired As Boolean
    Public Sub New()
        SearchOutput = New List(Of DBRow)
    End Sub
End Class
