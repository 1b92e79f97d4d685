Imports Apache.NMS

Partial Public Class SurMessageListner
    ''' <summary>
    ''' Listener of the credit-request topic (SubscribeToActiveMqService): hands each message to the
    ''' open credit-request screen, which adds the request it carries; with no screen open it is dropped.
    ''' </summary>
    Private Sub OnActiveMqMessageReceived(ByVal message As IMessage)
        If EventHandler.objfrmCreditRequestApproval Is Nothing OrElse EventHandler.objfrmCreditRequestApproval.IsDisposed Then Exit Sub
        GetCreditRequestApproval().UpdateCRRequestActiveMqMessage(message)
    End Sub
End Class
