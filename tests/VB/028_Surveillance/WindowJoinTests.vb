Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The chart windows of the Window menu in the running program, for the symbol typed into its
    ''' prompt, loading from the chart data stand-in (stubs/chart-server: DEMO, token 101, a 1:2
    ''' split on 2020-06-08, three intraday records; TCS, token 102, none).
    ''' </summary>
    <Collection("Surveillance session")>
    Public Class WindowJoinTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
            Main.Show()
        End Sub

        Private Shared Function Find(Of T As Control)(ByVal c As Control) As T
            Return All(Of T)(c).FirstOrDefault()
        End Function

        ''' <summary>Window, then Item, for the symbol typed into the program's prompt; the window it opens.</summary>
        Private Function Open(ByVal Item As String, ByVal Symbol As String) As Form
            Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
            Using Answer(Of Form)(Sub(f) Find(Of TextBox)(f).Text = Symbol, "OK")
                ClickMenu(Main, "Window", Item)
            End Using
            Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not before.Contains(f))
        End Function

        Private Shared Function ItemOf(ByVal Items As ToolStripItemCollection, ByVal Text As String) As ToolStripMenuItem
            Return Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = Text)
        End Function

        Private Shared Function Loaded(ByVal frm As Form, ByVal Bars As Integer) As Charts.Chart
            Dim chart As Charts.Chart = Find(Of Charts.Chart)(frm)
            Wait(Function() chart.Data.Close IsNot Nothing AndAlso chart.Data.Close.Length = Bars)
            Return chart
        End Function

        <Fact>
        Public Sub AnIndicatorAddedToTheFlipChartIsDrawnFromTheServerPrices()
            Dim flipWindow As Form = Open("Flip Chart", "DEMO")
            Try
                Dim viewer As FlipChart.ChartViewer = Find(Of FlipChart.ChartViewer)(flipWindow)
                Wait(Function() TypeOf viewer.Chart.Data Is FlipChartSymbol AndAlso viewer.Chart.Data.Close.Length = 3)
                Using Answer(Of Form)(Nothing, "OK")     ' the indicator's settings, as they are
                    ItemOf(ItemOf(viewer.ContextMenuStrip.Items, "Indicators").DropDownItems, "Volume").PerformClick()
                End Using
                Application.DoEvents()
                Dim volume As Charts.Plot = viewer.Chart.Panels(1).ChartPlots.Plots(0)
                Assert.Equal(New Single() {100, 150}, {volume.Minimum, volume.Maximum})   ' the three records: 100, 150, 120
            Finally
                flipWindow.Close()
            End Try
        End Sub

        <Fact>
        Public Sub AChartSavedFromItsWindowLoadsAgainWithItsIndicator()
            Dim frm As Form = Open("Chart", "DEMO")
            Dim saved As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(MainWindow).Assembly.Location), "FlipCharts", "Charts", "DEMO", "join test")
            Dim save As ToolStripDropDownButton = Find(Of ToolStrip)(frm).Items.OfType(Of ToolStripDropDownButton).Last()
            Try
                Dim chart As Charts.Chart = Loaded(frm, 7)
                ' Volume, from the Indicators button's sub-menu, which shows it on the screen
                Dim button As Charts.IndicatorsButton = Find(Of ToolStrip)(frm).Items.OfType(Of Charts.IndicatorsButton).Single()
                Dim menu As ContextMenuStrip = CType(GetType(Charts.IndicatorsButton).GetField("menu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(button), ContextMenuStrip)
                button.PerformClick()
                Dim group As ToolStripMenuItem = menu.Items.OfType(Of ToolStripMenuItem).Single(Function(g) g.DropDownItems.OfType(Of ToolStripItem).Any(Function(m) m.Text = "Volume"))
                group.ShowDropDown()
                Dim item As ToolStripItem = group.DropDownItems.OfType(Of ToolStripItem).Single(Function(m) m.Text = "Volume")
                Assert.True(group.DropDown.ClientRectangle.Contains(item.Bounds) AndAlso group.DropDown.Height <= Screen.PrimaryScreen.Bounds.Height)
                item.PerformClick()
                menu.Close()
                Using Answer(Of Form)(Sub(f) Find(Of TextBox)(f).Text = "join test", "OK")
                    ItemOf(save.DropDownItems, "Save Chart").PerformClick()
                End Using
                chart.RemovePanel(chart.Panels(1))

                save.ShowDropDown()
                ItemOf(ItemOf(save.DropDownItems, "Load Chart").DropDownItems, "join test").PerformClick()
                Application.DoEvents()
                Assert.Equal(2, chart.Panels.Count)
                Dim volume As Charts.Plot = chart.Panels(1).ChartPlots.Plots(0)
                Assert.IsType(Of Charts.Volume)(volume)
                Assert.Equal(New Single() {1800, 3000}, {volume.Minimum, volume.Maximum})   ' volumes before the split doubled
            Finally
                save.HideDropDown()
                frm.Close()
                IO.File.Delete(saved)
            End Try
        End Sub

        ''' <summary>Whether the control, drawn as it paints, holds a black pixel right of x = From (a fraction of its width).</summary>
        Private Shared Function DarkRightOf(ByVal c As Control, ByVal From As Double) As Boolean
            Using b As New Drawing.Bitmap(c.Width, c.Height)
                c.DrawToBitmap(b, New Drawing.Rectangle(0, 0, c.Width, c.Height))
                For x As Integer = CInt(c.Width * From) To c.Width - 1
                    For y As Integer = 0 To c.Height - 1
                        If b.GetPixel(x, y).GetBrightness() < 0.2 Then Return True
                    Next
                Next
            End Using
            Return False
        End Function

        <Fact>
        Public Sub ChartShowsTheSplitAdjustedClosesAndAxisPlotsAndTicksLineRepaintAfterEachChange()
            Dim frm As Form = Open("Chart", "DEMO")
            Try
                Dim chart As Charts.Chart = Loaded(frm, 7)
                Assert.Equal(New Single() {51, 52.5F, 52, 53.5F, 54.5F, 55, 56.5F}, chart.Data.Close)  ' 102..109 before the split, halved
                Application.DoEvents()
                Dim repainted As New List(Of Control)
                For Each c As Control In {Find(Of Charts.XAxis)(frm), chart.Panels(0).ChartPlots}
                    AddHandler c.Invalidated, Sub(sender, e) repainted.Add(CType(sender, Control))
                Next
                Find(Of ToolStrip)(frm).Items.OfType(Of Charts.ZoomInButton).Single().PerformClick()
                Assert.Equal(2, repainted.Distinct().Count())
                ' from the full view: the last three bars, with their prices and dates
                Dim bars As Charts.Plot = chart.MainPanel.ChartPlots.Plots(0)
                Assert.Equal(New Single() {53, 57}, {bars.Minimum, bars.Maximum})
                Assert.Equal(20200605, Charts.ChartTime.YYYYMMDD(chart.TimeScale(chart.Start)))
                repainted.Clear()
                ItemOf(Find(Of ToolStrip)(frm).Items.OfType(Of ToolStripDropDownButton).First().DropDownItems, "Weekly").PerformClick()
                Assert.Equal(2, repainted.Distinct().Count())
            Finally
                frm.Close()
            End Try

            ' the ticks window (one for the program, showing itself): DEMO's line reaches its last tick (09:25, 56.00), then TCS (no ticks) leaves it blank
            Open("Ticks Chart", "DEMO")
            Dim ticks As TickCharts.TicksChartFrame = Application.OpenForms.OfType(Of TickCharts.TicksChartFrame).Single()
            Dim price As TickCharts.ChartPlots = Find(Of TickCharts.ChartPlots)(ticks)
            Dim painted As Integer = 0
            AddHandler price.Invalidated, Sub() painted += 1
            Try
                Wait(Function() painted > 0 AndAlso DarkRightOf(price, 0.75))
                painted = 0
                Open("Ticks Chart", "TCS")
                Wait(Function() painted > 0 AndAlso Not DarkRightOf(price, 0))
            Finally
                ticks.Dispose()     ' closing only hides the program's one ticks window; it would stay among the open forms
            End Try
        End Sub

        <Fact>
        Public Sub GraphFromTheWindowMenuChartsTheWatchRowFromTheFeed()
            Dim watch As SubscribSymbols.MarketWatch.Watch = OpenWatch(Main, "TCS")
            watch.fgcMarketAll.Select(1, 1)
            ClickMenu(Main, "Window", "Graph")
            Dim graph As LorvaNor.Graph = Main.MdiChildren.OfType(Of LorvaNor.Graph).Single()
            Try
                ' the feed's intraday reply for the row's symbol fills the price series
                Wait(Function() graph.m_stockchart.GetValue("Last Traded Price---TCS", 3) <> -987654321)
                Assert.Equal(3301.0, graph.m_stockchart.GetValue("Last Traded Price---TCS", 3))
                ' then each live trade of the row's symbol adds a point (the feed's TCS trades: 3301.00, 3299.75)
                Wait(Function() graph.m_stockchart.RecordCount > 3)
                Assert.Contains(graph.m_stockchart.GetValue("Last Traded Price---TCS", 4), {3301.0, 3299.75})
            Finally
                graph.Close()
                watch.Close()
            End Try
        End Sub

        <Fact>
        Public Sub ChatFromTheWindowMenuShowsTheBuddyList()
            Using Answer(Of Form)(Nothing, "No")     ' the chat server's question whether to register the user
                ClickMenu(Main, "Window", "Chat")
            End Using
            Dim list As PellaRa.PellaRa = Application.OpenForms.OfType(Of PellaRa.PellaRa)().Single()
            Try
                Assert.True(list.Visible)
            Finally
                list.Dispose()     ' as the program's end: its Close only hides it, and a later test's windows would find it open
            End Try
        End Sub
    End Class
End Namespace
