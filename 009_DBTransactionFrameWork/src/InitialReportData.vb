''' <summary>
''' Holds a report's DataSet together with a web-cache flag and a cache Guid. GetMainReportDS fills
''' only the DataSet, so the flag and the Guid keep their defaults unless a caller sets them.
''' </summary>
Public Class InitialReportData
    Dim lobjDS As DataSet
    Public Property [ReportDS]() As DataSet
        Get
            Return lobjDS
        End Get
        Set(ByVal Value As DataSet)
            lobjDS = Value
        End Set
    End Property

    Dim CacheUpdate As Boolean = False
    Public Property WebCacheUpdateRequires() As Boolean
        Get
            Return CacheUpdate
        End Get
        Set(ByVal Value As Boolean)
            CacheUpdate = Value
        End Set
    End Property

    Dim CacheId As Guid
    Public Property [WebCacheId]() As System.Guid
        Get
            Return CacheId
        End Get
        Set(ByVal Value As System.Guid)
            CacheId = Value
        End Set
    End Property

End Class
