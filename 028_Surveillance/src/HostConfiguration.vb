''' <summary>
''' One per process: holds the host (the main window, an IPluginHost) that the add-in code calls,
''' the logged-in user's code and the OMS error texts by code. The main window fills it at start-up.
''' </summary>
Public Class HostConfiguration
    Private Shared m_Instance As HostConfiguration

    Public Host As PluginInterface.IPluginHost
    Public UserCode As String = ""
    Public m_Errorcode As New Dictionary(Of Integer, String)

    Public Shared Function getInstance() As HostConfiguration
        If m_Instance Is Nothing Then
            m_Instance = New HostConfiguration
        End If
        Return m_Instance
    End Function
End Class
