Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The chart windows of the Window menu, made by the main window for the program's symbol
    ''' classes, loading from the chart data stand-in (stubs/chart-server: DEMO, token 101, a 1:2
    ''' split on 2020-06-08, three intraday records).
    ''' </summary>
    Public Class WindowJoinTests

        Private Shared Function Find(Of T As Control)(ByVal c As Control) As T
            For Each k As Control In c.Controls
                Dim f As T = If(TryCast(k, T), Find(Of T)(k))
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        <Fact>
        Public Sub ChartWindowsLoadTheInstrumentFromTheChartServer()
            Dim main As New MainWindow
            Dim chart As Form = main.NewChartWindow(New ChartServerSymbol("DEMO", 101))
            Dim flip As Form = main.NewFlipChartWindow(New ChartServerSymbol("DEMO"))
            Try
                chart.Show()
                Dim data As Charts.Chart = Find(Of Charts.Chart)(chart)
                Wait(Function() data.Data.Close IsNot Nothing AndAlso data.Data.Close.Length = 7)
                Assert.Equal(54.5F, data.Data.Close(4), 3)     ' 109 before the split, halved by 001
                Assert.Equal(56.5F, data.Data.Close(6), 3)

                flip.Show()
                Dim viewer As FlipChart.ChartViewer = Find(Of FlipChart.ChartViewer)(flip)
                Wait(Function() TypeOf viewer.Chart.Data Is FlipChartSymbol AndAlso viewer.Chart.Data.Close.Length = 3)
                Assert.Equal(New Single() {55.2F, 55.9F, 56.0F}, viewer.Chart.Data.Close)
            Finally
                chart.Close()
                flip.Close()
                main.Dispose()
            End Try
        End Sub
    End Class

    ''' <summary>019's Graph from the Window menu of the running program, for the row chosen in the market watch.</summary>
    <Collection("Surveillance session")>
    Public Class GraphJoinTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
        End Sub

        <Fact>
        Public Sub GraphFromTheWindowMenuChartsTheWatchRowFromTheFeed()
            ' the session is started: the window is shown without its login
            Dim login As System.EventHandler = DirectCast([Delegate].CreateDelegate(GetType(System.EventHandler), Main, "MainWindow_Load"), System.EventHandler)
            RemoveHandler Main.Load, login
            Main.Show()
            Dim watch As SubscribSymbols.MarketWatch.Watch = Main.objMdiTrading.LoadWorkspaces()
            watch.MdiParent = Main
            watch.Show()
            Dim tcs As New SubscribSymbols.gclass.SelectedSymbol With {.strExchange = "NSE", .strSymbol = "TCS", .strSeries = "EQ"}
            watch.AddSymbolsToWatch(New List(Of SubscribSymbols.gclass.SelectedSymbol) From {tcs}, New List(Of Integer))
            watch.fgcMarketAll.Select(1, 1)
            Dim mnuWindow As ToolStripMenuItem = Main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&Window")
            mnuWindow.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Graph").PerformClick()
            Dim graph As LorvaNor.Graph = Main.MdiChildren.OfType(Of LorvaNor.Graph).Single()
            Try
                ' the feed's intraday reply for the row's symbol fills the price series
                Wait(Function() graph.m_stockchart.GetValue("Last Traded Price---TCS", 3) <> -987654321)
                Assert.Equal(3301.0, graph.m_stockchart.GetValue("Last Traded Price---TCS", 3))
            Finally
                graph.Close()
                watch.Close()
                Main.Hide()
            End Try
        End Sub
    End Class
End Namespace
