Imports System.Windows.Forms
Imports Apache.NMS
Imports C1.Win.C1FlexGrid.Classic
Imports OMSMessagingAPI
Imports OMSMessagingAPI.Messages.FieldType
Imports OMSMessagingAPI.Messages.Order.Response
Imports OMSMessagingAPI.Util
Imports SubscribSymbols.gclass
Imports SubscribSymbols.MarketWatch
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>The program's session (MainWindow.StartSession as admin), shared by the tests of the "Surveillance session" collection.</summary>
    Public Class SurveillanceSession
        Implements IDisposable
        Public Main As MainWindow = StartProgram("admin", "admin")

        Public Sub New()
            Wait(Function() Status(Main) = "conn_Ready")
        End Sub

        Public Shared Function Status(ByVal main As MainWindow) As String
            Return main.Controls.OfType(Of StatusStrip).First().Items(0).Text
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseMain(Main)
        End Sub
    End Class

    <CollectionDefinition("Surveillance session")>
    Public Class SurveillanceSessionCollection
        Implements ICollectionFixture(Of SurveillanceSession)
    End Class

    ''' <summary>
    ''' The price alerts (016), the one-touch desk (024) and the company reports of the market watch as
    ''' the main window joins them, against the feed stand-in (RELIANCE last traded 2450.50 then
    ''' 2451.00, TCS 3301.00 then 3299.75, in a loop), the OMS stand-in (the one-touch orders of
    ''' stubs/oms-server/onetouch.txt) and the browser stand-in (stubs/browser, through xdg-open).
    ''' </summary>
    <Collection("Surveillance session")>
    Public Class OneTouchJoinTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
            Main.Show()
        End Sub

        Private Shared Sub SelectRow(ByVal watch As Watch, ByVal Symbol As String)
            watch.fgcMarketAll.Select(watch.GetSymbolsRec().Values.First(Function(r) r.p_strName = Symbol).p_RowIndex, 1)
        End Sub

        Private Shared Function WatchMenu(ByVal watch As Watch, ByVal Name As String) As ToolStripMenuItem
            Return watch.fgcMarketAll.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Name = Name)
        End Function

        ''' <summary>The row's alert dialog from the watch's context menu, answered with Button: Set last traded price is Greater Than Level, or Remove.</summary>
        Private Shared Sub AlertDialog(ByVal watch As Watch, ByVal Symbol As String, ByVal Button As String, Optional ByVal Level As String = "")
            SelectRow(watch, Symbol)
            Dim dialog As Timer = Answer(Of AddAlert)(Sub(f)
                                                         f.Controls.OfType(Of ComboBox)()(1).SelectedIndex = 1
                                                         f.Controls.OfType(Of TextBox)()(0).Text = Level
                                                     End Sub, Button)
            WatchMenu(watch, "contextmnusetAlert").PerformClick()
            dialog.Dispose()
        End Sub

        <Fact>
        Public Sub AlertSetInTheWatchFiresPastItsLevelThroughTheHost()
            Dim watch As Watch = OpenWatch(Main, "RELIANCE", "TCS")
            Try
                AlertDialog(watch, "RELIANCE", "Set", "2451")
                AlertDialog(watch, "TCS", "Set", "3300")
                ' TCS's 3301.00 passes its level: the host shows the alert in the status bar
                Wait(Function() SurveillanceSession.Status(Main).Contains("TCS"))
                Assert.Contains("3300.00", SurveillanceSession.Status(Main))
                Assert.StartsWith("Last Traded Price of ", SurveillanceSession.Status(Main))     ' the alert's caption
                ' and its title, with the text in the program's log
                ' (the file the program's logger took at its start; the code spells its folder "log" and "Log", which a
                ' case-sensitive file system may keep as two folders)
                Dim log As String = CStr(GetType(Surveillance.Logging.Logger).GetField("strLogFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(gCommModule.pLogger)).Replace("\", "/")
                Dim folder As String = IO.Path.GetDirectoryName(log)
                Dim logs As String() = {log, IO.Path.Combine(folder.Remove(folder.Length - 3) & "Log", IO.Path.GetFileName(log))}
                Wait(Function() logs.Any(Function(f)
                                             If Not IO.File.Exists(f) Then Return False
                                             Using r As New IO.StreamReader(New IO.FileStream(f, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                                                 Return r.ReadToEnd().Contains("Alert : Last Traded Price of ")
                                             End Using
                                         End Function))
                ' RELIANCE's 2451.00 only reaches its level: over the next rounds of the feed nothing else fires
                For i As Integer = 0 To 150
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Next
                Assert.Contains("TCS", SurveillanceSession.Status(Main))
                Assert.DoesNotContain("RELIANCE", SurveillanceSession.Status(Main))
            Finally
                AlertDialog(watch, "RELIANCE", "Remove")
                AlertDialog(watch, "TCS", "Remove")
                watch.Close()
            End Try
        End Sub

        <Fact>
        Public Sub ACompanyReportOfTheWatchReachesTheBrowser()
            Dim opened As String = "/tmp/trading-browser/urls.txt"
            IO.File.Delete(opened)
            Dim watch As Watch = OpenWatch(Main, "TCS")
            Try
                SelectRow(watch, "TCS")
                WatchMenu(watch, "contextMnuCompanyInfo").DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Company Snapshot").PerformClick()
                Wait(Function() IO.File.Exists(opened) AndAlso IO.File.ReadAllLines(opened).Length = 1)
                Assert.Equal(CompanyProfile.GetReportUrl(CompanyProfile.ReportType.Companysnapshot, MdiTrading.CurrentExchanges("NSE").GetCompanyCode("TCS")), IO.File.ReadAllLines(opened)(0))
            Finally
                watch.Close()
            End Try
        End Sub

        ''' <summary>Selects the desk's row of the symbol's order and clicks Button; the order leaves the desk. The status the OMS then pushes to the trader (on Pushed); Nothing when none comes.</summary>
        Private Shared Function Settle(ByVal desk As OneTouch.OneTouchOrder, ByVal Symbol As String, ByVal Button As String, ByVal Pushed As IMessageConsumer) As OrderStatusDTO
            Dim key As String = desk.m_arOrdOneTchDeler.First(Function(o) o.Value.SetGetLookup_symbol = Symbol).Key
            Dim grid As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(desk, "fgcOneTchDealer")
            For r As Integer = 1 To grid.Rows - 1
                If grid.GetData(r, "transNO").ToString().Trim() & grid.GetData(r, "legNo").ToString().Trim() = key Then grid.Select(r, 1)
            Next
            Dim transId As Long = desk.m_arOrdOneTchDeler(key).SetGetTransID
            Ctl(Of Button)(desk, Button).PerformClick()
            Assert.False(desk.m_arOrdOneTchDeler.ContainsKey(key))
            For i As Integer = 0 To 20
                Dim message As IBytesMessage = CType(Pushed.Receive(TimeSpan.FromSeconds(10)), IBytesMessage)
                If message Is Nothing Then Exit For
                Dim body(CInt(message.BodyLength) - 1) As Byte
                message.ReadBytes(body)
                Dim status As OrderStatusDTO = CType(MessageTransformerHelper.decode(body), OrderStatusDTO)
                If status.getTransID() = transId Then Return status
            Next
            Return Nothing
        End Function

        <Fact>
        Public Sub OneTouchDeskListsTheOmsOrdersAndSettlesThem()
            Dim conn As IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri(OMSConfig.getInstance().getProviderURL())).CreateConnection()
            conn.Start()
            Dim mq As ISession = conn.CreateSession()
            Dim traderTopic As IMessageConsumer = mq.CreateConsumer(mq.GetTopic("OMS.UPD.trader1"))
            Try
                ClickMenu(Main, "Window", "One Touch Orders")
                Dim desk As OneTouch.OneTouchOrder = Application.OpenForms.OfType(Of OneTouch.OneTouchOrder).Single()
                Assert.True(desk.Visible)
                Assert.Equal({"RELIANCE", "TCS"}, desk.m_arOrdOneTchDeler.Values.Select(Function(o) o.SetGetLookup_symbol).OrderBy(Function(s) s))
                Assert.All(desk.m_arOrdOneTchDeler.Values, Sub(o) Assert.Equal("trader1", o.SetGetOrdering_User_id))
                ' accepted and rejected at the desk, each reaches the OMS, which tells the trader
                Assert.Equal(CInt(OrderStatusValues.CONF), Settle(desk, "RELIANCE", "btnAccept", traderTopic).getOrderStatus())
                Dim status As OrderStatusDTO
                Using Answer(Of OneTouch.OneTchRejectMsg)(Sub(f) f.Controls.OfType(Of TextBox)().First().Text = "price too far", "OK")
                    status = Settle(desk, "TCS", "btnReject", traderTopic)
                End Using
                Assert.Equal(CInt(OrderStatusValues.REJ), status.getOrderStatus())
                Assert.Equal("price too far", status.getErrorMessage())
                desk.Close()                                                     ' it hides itself
                Assert.False(desk.Visible)
            Finally
                conn.Close()
            End Try
        End Sub
    End Class
End Namespace
