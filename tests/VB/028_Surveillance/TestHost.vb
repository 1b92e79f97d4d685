Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance

Namespace Surveillance028

    ''' <summary>
    ''' The host part the 028 screens call: keeps each request sent to the OMS and front end and
    ''' answers it with Reply (Nothing unless a test sets it).
    ''' </summary>
    Public Class TestHost
        Implements IPluginHost
        Public Requests As New List(Of RequestMap)
        Public Reply As ResponceDto

        ''' <summary>Each request as its topic and message text.</summary>
        Public ReadOnly Property Sent() As List(Of String)
            Get
                Return Requests.Select(Function(r) r.SetOmsTopc & " " & frmAdminModule.GetMessage(r)).ToList()
            End Get
        End Property

        Public Function getReport(r As RequestMap) As ResponceDto Implements IPluginHost.getReport
            Requests.Add(r)
            Return Reply
        End Function
        Public Function sendOrderInfoDetails(p As OrderDetails, Type As String) As ResponceDto Implements IPluginHost.sendOrderInfoDetails
            Return Nothing
        End Function
        Public Sub SetMdiStatusMsg(m As MsgStruct) Implements IPluginHost.SetMdiStatusMsg
        End Sub
        Public Sub ShowPopUpNotify(m As MsgStruct) Implements IPluginHost.ShowPopUpNotify
        End Sub
        Public Sub SetOrderDetais(p As OrderDetails) Implements IPluginHost.SetOrderDetais
        End Sub
        Public Function StartupPage() As String Implements IPluginHost.StartupPage
            Return "Surveillance"
        End Function
        Public Sub MTMRequest(o As Object) Implements IPluginHost.MTMRequest
        End Sub
    End Class
End Namespace
