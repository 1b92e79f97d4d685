' Supplies approval forms on demand and subscribes to a message topic through the shared
' communication session. Each form getter keeps one instance and makes a new one only when none
' exists or the previous one was disposed.
Imports Surveillance.Logging
Imports System.Threading
Imports Apache.NMS
Partial Public Class SurMessageListner
#Region "Private Section"
    Private objfrmHNIApproval As frmHNIApproval
    Private destination As IDestination
    Private listener As IMessageConsumer = Nothing
    Private objHostConfiguration As HostConfiguration = HostConfiguration.getInstance()
    Private objRequestMap As PluginInterface.General.RequestMap
    Private objProcessorThread As Thread
#End Region

#Region "Public Section"
    Public Function GetCreditRequestApproval() As frmCreditRqstApproval
        ' The credit form is cached in a field on EventHandler rather than on this class, so every
        ' caller shares the same form.
        If EventHandler.objfrmCreditRequestApproval Is Nothing Then
            EventHandler.objfrmCreditRequestApproval = New frmCreditRqstApproval
        Else
            If EventHandler.objfrmCreditRequestApproval.IsDisposed Then
                EventHandler.objfrmCreditRequestApproval = New frmCreditRqstApproval
            End If
        End If
        Return EventHandler.objfrmCreditRequestApproval
    End Function
    Public Function GetHNIApproval() As frmHNIApproval
        If objfrmHNIApproval Is Nothing Then
            objfrmHNIApproval = New frmHNIApproval
        Else
            If objfrmHNIApproval.IsDisposed Then
                objfrmHNIApproval = New frmHNIApproval
            End If
        End If
        Return objfrmHNIApproval
    End Function
    ''' <summary>
    ''' Errors are rethrown rather than turned into False, so a caller sees True or an exception.
    ''' </summary>
    Public Function SubscribeToActiveMqService(ByVal Subject As String) As Boolean
        Try
            destination = gCommModule.session.GetTopic(Subject)
            listener = gCommModule.session.CreateConsumer(destination)
            ' Each message arriving on the topic is passed to OnActiveMqMessageReceived.
            AddHandler listener.Listener, AddressOf OnActiveMqMessageReceived
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
