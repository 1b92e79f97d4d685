''' <summary>
''' SymbolInfo holds an instrument's venue, security, series, expiry, strike, call/put and
''' instrument text as strings, all defaulting to empty. UpdateMessageListener receives callbacks
''' from the subscription layer and passes them to the host and open forms. Exchange messages go to
''' the host status bar and, if open, the all-messages grid. Order updates reach the square-off or
''' rejected-pool-sell grid only if that form was first stored in the shared EventHandler fields
''' through the register methods; until then they are dropped.
''' </summary>
Public Class SymbolInfo
    Public Venuescripcode As String = ""
    Public Venuecode As String = ""
    Public Securitycode As String = ""
    Public Series As String = ""
    Public ExpDate As String = ""
    Public Strikeprice As String = ""
    Public CallPut As String = ""
    Public flag As Boolean = False
    ''instrument added
    Public Instrument As String = ""
End Class

Public Class UpdateMessageListener
    Implements SubscribSymbols.gclass.UpdateMessage

    ''' <summary>
    ''' Refilled from the singleton on every message, so it only caches the latest instance.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration

#Region "Variables for this class"

    Public Sub UpdateMessageArea(ByVal Message As SubscribSymbols.MarketWatch.MsgStruct) Implements SubscribSymbols.gclass.UpdateMessage.UpdateMessageArea
        If Not Message.Equals(Nothing) Then
            ' The host expects the plugin's own message structure, so the four fields are copied
            ' across one by one.
            Dim tmpMsg As PluginInterface.General.MsgStruct
            tmpMsg.Msg = Message.Msg
            tmpMsg.MsgColor = Message.MsgColor
            tmpMsg.MsgTitle = Message.MsgTitle
            tmpMsg.Time = Message.Time
            objHostConfiguration = HostConfiguration.getInstance()
            objHostConfiguration.Host.SetMdiStatusMsg(tmpMsg)

            ' The all-messages form may not be open, so its grid is refreshed only when the shared
            ' reference is set.
            If Not EventHandler.objfrmAllmessage Is Nothing Then
                EventHandler.objfrmAllmessage.RefreshExchangeMsgGrid(Message)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each call replaces the previously registered form, so only the latest one receives
    ''' square-off updates.
    ''' </summary>
    Public Sub RegisterSquareOff(ByVal objFrm As frmSqureoffMessages)
        EventHandler.objfrmSqureoffMessages = objFrm
    End Sub

    Public Sub Register(ByVal objFrm As frmRejectedPoolSellOrder)
        EventHandler.objfrmRejectedPoolSellOrder = objFrm
    End Sub

    '=======================================================================================================================================================================
    'this function is calling in interface of subscriptionwrapper which calling in tokenmaster class function updatemessage in wrap class
    'when any data comes back on socket in tokenaster(tokenaser is replaced as ordersocket in transactionplugineventhandler wrapper class in plugin)
    'at that time in updatemessage function following further function will be called in plugin wrapperclass
    '=======================================================================================================================================================================
    Public Sub UpdateForRejectedPoolSellOrderFromWrapperClass(ByVal objorderinfo As SubscribSymbols.gclass.OrderInfo) Implements SubscribSymbols.gclass.UpdateMessage.UpdateForRejectedPoolSellOrderFromWrapperClass
        ' An order needs both an internal ID and a nonzero transaction ID; for example, TransID 0
        ' is skipped.
        If Not (objorderinfo.SetGetInternalTransID Is Nothing) And Not (objorderinfo.SetGetTransID = 0) Then
            If Not EventHandler.objfrmRejectedPoolSellOrder Is Nothing Then
                EventHandler.objfrmRejectedPoolSellOrder.updateGridTransID(objorderinfo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule as the rejected-pool path, but targets the square-off form.
    ''' </summary>
    Public Sub UpdateForSquareOffOrderFromWrapperClass(ByVal objorderinfo As SubscribSymbols.gclass.OrderInfo) Implements SubscribSymbols.gclass.UpdateMessage.UpdateForSquareOffOrderFromWrapperClass
        If Not (objorderinfo.SetGetInternalTransID Is Nothing) And Not (objorderinfo.SetGetTransID = 0) Then
            If Not EventHandler.objfrmSqureoffMessages Is Nothing Then
                EventHandler.objfrmSqureoffMessages.updateGridTransID(objorderinfo)
            End If
        End If
    End Sub
    '=======================================================================================================================================================================
#End Region

End Class
