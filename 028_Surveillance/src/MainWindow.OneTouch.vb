Imports OMSMessagingAPI
Imports OMSMessagingAPI.Exceptions
Imports OMSMessagingAPI.Messages
Imports OMSMessagingAPI.Messages.Report.Request
Imports OMSMessagingAPI.Messages.Report.Response
Imports SubscribSymbols.gclass

''' <summary>
''' The price alerts (016) and the one-touch order desk (024) joined to the program. The host's side
''' of the alerts (HostAlerts) is handed to 016, whose alert check then runs in 027's market watch on
''' each changed field of a watched symbol; the desk of the Window menu asks the OMS through the host
''' (OneTouchReceiver).
''' </summary>
Partial Public Class MainWindow
    Private objOneTouch As OneTouch.OneTouchOrder

    ''' <summary>Hands the host's alert side to 016, joins its alert check to the market watch and adds the desk to the Window menu.</summary>
    Private Sub AddOneTouch()
        Dim alerts As New Flip_Alert.Messaging(New HostAlerts(Me))
        ' 016's alert table, when first used, sets the watch's FieldUpdate to its alert check and
        ' registers the alerts set in the watch's alert dialog
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(Global.Trading.MdiTrading).TypeHandle)
        ' the program shows the alerts that fire (027's notification "Alert"; no settings file of 027 is read here)
        If Not MdiTrading.PopupStyle.Contains("Alert") Then MdiTrading.PopupStyle.Add("Alert")
        AddWindow("One Touch Orders", AddressOf OpenOneTouch)
    End Sub

    ''' <summary>
    ''' The desk of the program's user as a receiving dealer (type 2) with the orders waiting at the
    ''' OMS, made once: it never closes but hides itself, and is shown again from the menu. It is a
    ''' window of its own, since it cancels every close (as an MDI child it would keep the program open).
    ''' </summary>
    Private Sub OpenOneTouch()
        If objOneTouch Is Nothing OrElse objOneTouch.IsDisposed Then
            objOneTouch = New OneTouch.OneTouchOrder(2, gsUser, SessionKey, False, "300", New OneTouchReceiver(Me))
        End If
        objOneTouch.Show()
        objOneTouch.Activate()
        objOneTouch.OnetouchPendingOrders()
    End Sub

    Private Sub MainWindow_OneTouchClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If objOneTouch IsNot Nothing Then objOneTouch.Dispose()
    End Sub

    ''' <summary>The host's side of the price alerts: the text goes to the status bar and the log, the alert's order to the OMS through 027's order wrapper.</summary>
    Public Class HostAlerts
        Inherits Flip_Alert.VirtlAlert
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal Main As MainWindow)
            Me.Main = Main
        End Sub

        Public Overrides Sub ShowAlertMessage(ByVal Message As SubscribSymbols.MarketWatch.MsgStruct)
            Main.ShowPopUpNotify(New PluginInterface.General.MsgStruct With {.Time = Message.Time, .MsgTitle = Message.MsgTitle, .Msg = Message.Msg, .MsgColor = Message.MsgColor})
        End Sub

        ''' <summary>0 when the OMS took the order (with its TransID then set), else the OMS's error code or -1.</summary>
        Public Overrides Function SendAlertOrder(ByVal m_OrdInfo As OrderInfo) As Integer
            Return New SubscribSymbols.Order.OMSWrapper().SendNewOrder(m_OrdInfo)
        End Function

        Public Overrides Function ModifyAlertOrder(ByVal m_OrdInfo As OrderInfo) As Integer
            Return New SubscribSymbols.Order.OMSWrapper().SendModifyOrder(m_OrdInfo)
        End Function
    End Class

    ''' <summary>The host's side of the one-touch desk: the OMS messages report as the program's user, the dealer's answers through 027's order wrapper.</summary>
    Public Class OneTouchReceiver
        Inherits OneTouch.OTReceiver
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal Main As MainWindow)
            Me.Main = Main
        End Sub

        ''' <summary>The OMS's answer to the request; a FrontEndException (which the desk logs) when none comes.</summary>
        Public Overrides Function ReceiveOTOrder(ByVal omsMessage As OmsMessagesReguest) As ReportResponse
            omsMessage.getDTOHeader().setLoginID(gsUser)
            omsMessage.getDTOHeader().setSessionKey(Main.SessionKey)
            Dim answer As ReportResponse = TryCast(Main.objOMSServices.getOMSMessages(omsMessage), ReportResponse)
            If answer Is Nothing Then Throw New FrontEndException("OMS not responding")
            Return answer
        End Function

        ''' <summary>The one-touch orders numbered after FromSlNo up to ToSlNo (the messages the desk missed).</summary>
        Public Overrides Function getOMSOneTouchMessage(ByVal FromSlNo As Long, ByVal ToSlNo As Long) As OMSDTO()
            Dim request As OmsMessagesReguest = OMSDTOFactory.getInstance().getOmsMessagesReguest()
            request.setFromSerialNo(FromSlNo)
            request.setToSerialNo(ToSlNo)
            request.setUserCode(gsUser)
            request.setOneTouchOrder(1)
            Return ReceiveOTOrder(request).getDtoArray()
        End Function

        Public Overrides Function SendAcceptOTOrder(ByVal a_Trdinfo As OrderInfo) As Integer
            Return New SubscribSymbols.Order.OMSWrapper().SendOneTouchOrder(a_Trdinfo)
        End Function

        Public Overrides Function SendRejectOTOrder(ByVal a_Trdinfo As OrderInfo) As Integer
            Return New SubscribSymbols.Order.OMSWrapper().SendOneTouchOrder(a_Trdinfo)
        End Function

        ''' <summary>The desk's close and Escape: it hides when shown and shows itself when hidden (a new order came).</summary>
        Public Overrides Sub CloseOTOrder()
            If Main.objOneTouch.Visible Then Main.objOneTouch.Hide() Else Main.objOneTouch.Show()
        End Sub

        Public Overrides Sub ShowOTOrderMessage(ByVal MsgTitle As String, ByVal Msg As String, ByVal MsgColor As Color)
            Main.ShowPopUpNotify(New PluginInterface.General.MsgStruct With {.MsgTitle = MsgTitle, .Msg = Msg, .MsgColor = MsgColor})
        End Sub
    End Class
End Class
