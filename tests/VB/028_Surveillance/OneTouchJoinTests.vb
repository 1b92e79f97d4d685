Imports System.Windows.Forms
Imports Apache.NMS
Imports Flip_Alert
Imports OMSMessagingAPI
Imports OMSMessagingAPI.Messages.AS.Request
Imports OMSMessagingAPI.Messages.FieldType
Imports OMSMessagingAPI.Messages.Order.Response
Imports OMSMessagingAPI.Util
Imports SubscribSymbols.gclass
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>The program's session (MainWindow.StartSession as admin), shared by the tests of the "Surveillance session" collection.</summary>
    Public Class SurveillanceSession
        Implements IDisposable
        Public Main As New MainWindow

        Public Sub New()
            Assert.True(Main.StartSession("admin", "admin"))
            Wait(Function() Status(Main) = "conn_Ready")
        End Sub

        Public Shared Function Status(ByVal main As MainWindow) As String
            Return main.Controls.OfType(Of StatusStrip).First().Items(0).Text
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseMain(Main)
        End Sub
    End Class

    ''' <summary>
    ''' The price alerts (016) and the one-touch desk (024) as the main window joins them, against the
    ''' feed stand-in (RELIANCE last traded 2450.50, then 2451.00) and the OMS stand-in over the broker.
    ''' </summary>
    <CollectionDefinition("Surveillance session")>
    Public Class SurveillanceSessionCollection
        Implements ICollectionFixture(Of SurveillanceSession)
    End Class

    <Collection("Surveillance session")>
    Public Class OneTouchJoinTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
        End Sub

        ''' <summary>What the OMS pushes to the user from now on (order statuses on the login topic).</summary>
        Private Shared Function Pushed(ByVal conn As IConnection, ByVal login As String) As IMessageConsumer
            Dim mq As ISession = conn.CreateSession()
            Return mq.CreateConsumer(mq.GetTopic("OMS.UPD." & login))
        End Function

        ''' <summary>The first pushed status that Wanted accepts; Nothing when none comes.</summary>
        Private Shared Function StatusPushed(ByVal topic As IMessageConsumer, ByVal Wanted As Func(Of OrderStatusDTO, Boolean)) As OrderStatusDTO
            For i As Integer = 0 To 20
                Dim pushed As IBytesMessage = CType(topic.Receive(TimeSpan.FromSeconds(10)), IBytesMessage)
                If pushed Is Nothing Then Return Nothing
                Dim body(CInt(pushed.BodyLength) - 1) As Byte
                pushed.ReadBytes(body)
                Dim status As OrderStatusDTO = CType(MessageTransformerHelper.decode(body), OrderStatusDTO)
                If Wanted(status) Then Return status
            Next
            Return Nothing
        End Function

        Private Shared Function Broker() As IConnection
            Dim conn As IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri(OMSConfig.getInstance().getProviderURL())).CreateConnection()
            conn.Start()
            Return conn
        End Function

        Private Shared Function Order(ByVal login As String) As OrderInfo
            Return New OrderInfo With {.SetGetLogin_id = login, .SetGetOrdering_User_id = login, .SetGetOrdering_client_id = login,
                .SetGetExchange = "NSE", .SetGetLookup_symbol = "RELIANCE", .SetGetScripCode = "RELIANCE", .SetGetSeries = "EQ",
                .SetGetBuy_sell = 1, .SetGetQty = 5, .SetGetPrice = 2451.0, .SetGetExpDate = Date.Today,
                .SetGetProduct_type = ProductTypeValue.CASH, .SetGetPrice_cond = PriceConditionValue.LMT,
                .SetGetSegment = SegmentValue.CM, .SetGetTime_cond = MarketPhaseValue.DAY}
        End Function

        <Fact>
        Public Sub AlertFiresInTheWatchThroughTheHostAndItsOrderReachesTheOms()
            Dim watch As SubscribSymbols.MarketWatch.Watch = Main.objMdiTrading.LoadWorkspaces()
            Assert.NotEqual(IntPtr.Zero, watch.Handle)
            Dim reliance As New SelectedSymbol With {.strExchange = "NSE", .strSymbol = "RELIANCE", .strSeries = "EQ"}
            watch.AddSymbolsToWatch(New List(Of SelectedSymbol) From {reliance}, New List(Of Integer))
            Dim rec As CiRecord = watch.GetSymbolsRec()(1)
            Dim ordered As OrderInfo = Order("admin")
            Dim alert As New AlertSet With {.SetGetAlertNO = 1, .SetGetAlertFid = FKeys.LT_PRICE, .SetGetAlertcondition = "G",
                .SetGetAlertValue = 2450.75D, .SetGetAlert = True, .SetGetWorkSpaceType = "Watch", .SetGetWatch = watch,
                .SetGetSetOrder = True, .SetGetOrdInfo = ordered}
            Dim conn As IConnection = Broker()
            Dim adminTopic As IMessageConsumer = Pushed(conn, "admin")
            Dim alerts As New CreateAlerts
            alerts.AddAlerts(1, alert)
            MdiTrading.PopupStyle.Add("Alert")
            Global.Trading.MdiTrading.DicAlert(rec.p_strScripcode) = alerts
            Try
                ' the feed's 2451.00 passes the level: the host shows the alert in the status bar
                Wait(Function() alert.SetGetAlertShow)
                Assert.Contains("RELIANCE", SurveillanceSession.Status(Main))
                Assert.Contains("2450.75", SurveillanceSession.Status(Main))
                ' the alert's order, sent through the host, is confirmed by the OMS
                alert.AlertOrderSend()
                Dim status As OrderStatusDTO = StatusPushed(adminTopic, Function(s) s.getSecurityCode() = "RELIANCE" AndAlso s.getQty() = 5)
                Assert.Equal(CInt(OrderStatusValues.CONF), status.getOrderStatus())
            Finally
                conn.Close()
                Global.Trading.MdiTrading.DicAlert.Remove(rec.p_strScripcode)
                MdiTrading.PopupStyle.Remove("Alert")
                watch.Dispose()
            End Try
        End Sub

        <Fact>
        Public Sub OneTouchDeskFromTheMenuShowsTheOmsOrdersAndAcceptsThem()
            ' a trader places a one-touch order; it waits at the OMS for a dealer
            Dim api As New OMSAPI
            api.init(OMSConfig.getInstance())
            api.start()
            Dim login As New AuthenticationRequestDTO
            login.getDTOHeader().setLoginID("trader1")
            login.setLoginPassword("trader1pw")
            Dim trader As String = api.getOMSServices().login(login).getDTOHeader().getSessionKey()
            Dim conn As IConnection = Broker()
            Dim traderTopic As IMessageConsumer = Pushed(conn, "trader1")
            Dim request As OMSMessagingAPI.Messages.Order.request.NewOrderDTO = OMSMessagingAPI.Messages.OMSDTOFactory.getInstance().getNewOrderDTO()
            request.getDTOHeader().setLoginID("trader1")
            request.getDTOHeader().setSessionKey(trader)
            request.setOrderingUserCode("trader1")
            request.setEnteringUserCode("trader1")
            request.setVenueCode("NSE")
            request.setVenueScripCode("RELIANCE")
            request.setSecurityCode("RELIANCE")
            request.setProductType(ProductTypeValue.CASH)
            request.setPriceCondition(PriceConditionValue.LMT)
            request.setSegment(SegmentValue.CM)
            request.setChannel(ChannelValue.FLIP_THICK_TRD)
            request.setBuySell(1)
            request.setQty(7)
            request.setPrice(2450.5)
            request.setOneTouchOrder(1)
            Dim transId As Long = CType(api.getOMSServices().placeOrder(request), OMSMessagingAPI.Messages.Order.response.NewOrderResponseDTO).getTransID()
            Try
                Dim mnuWindow As ToolStripMenuItem = Main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&Window")
                mnuWindow.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "One Touch Orders").PerformClick()
                Dim desk As OneTouch.OneTouchOrder = Application.OpenForms.OfType(Of OneTouch.OneTouchOrder).Single()
                Assert.True(desk.Visible)
                ' the host's receiver brought the waiting order from the OMS
                Dim key As String = transId & "1"
                Assert.True(desk.m_arOrdOneTchDeler.ContainsKey(key))
                Assert.Equal("trader1", desk.m_arOrdOneTchDeler(key).SetGetOrdering_User_id)
                Assert.Equal(7.0, CDbl(desk.m_arOrdOneTchDeler(key).SetGetQty))
                Dim accept As Button = CType(desk.Controls.Find("btnAccept", True)(0), Button)
                For i As Integer = 0 To 20
                    If Not desk.m_arOrdOneTchDeler.ContainsKey(key) Then Exit For
                    accept.PerformClick()
                Next
                ' the accept reached the OMS, which confirms the order to the trader
                Dim status As OrderStatusDTO = StatusPushed(traderTopic, Function(s) s.getTransID() = transId AndAlso s.getOrderStatus() <> OrderStatusValues.PEND)
                Assert.Equal(CInt(OrderStatusValues.CONF), status.getOrderStatus())
                ' the desk hides itself on close
                desk.Close()
                Assert.False(desk.Visible)
            Finally
                conn.Close()
            End Try
        End Sub
    End Class
End Namespace
