Imports Apache.NMS

Partial Public Class SurMessageListner
    ''' <summary>
    ''' Listener of the credit-request topic (SubscribeToActiveMqService): hands each message to the
    ''' credit-request screen, which adds or updates the request it carries.
    ''' </summary>
    Private Sub OnActiveMqMessageReceived(ByVal message As IMessage)
        GetCreditRequestApproval().UpdateCRRequestActiveMqMessage(message)
    End Sub
End Class
