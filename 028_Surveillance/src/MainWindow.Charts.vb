''' <summary>
''' The chart windows (003 ChartView, 018 ChartViewer, 029 ticks window) and the chat (022) of the
''' Window menu, each created as its code expects, for the instrument chosen in ChosenSymbol.
''' </summary>
Partial Public Class MainWindow
    Private Shared ChartsReady As Boolean
    Private objChat As PellaRa.PellaRa

    Private ReadOnly Property ProgramPath() As String
        Get
            Return IO.Path.GetDirectoryName(GetType(MainWindow).Assembly.Location)
        End Get
    End Property

    ''' <summary>The symbol selected in the active market watch, else the one the user types in; Nothing when none.</summary>
    Public Function ChosenSymbol() As ChartServerSymbol
        Dim watch As SubscribSymbols.MarketWatch.Watch = TryCast(ActiveMdiChild, SubscribSymbols.MarketWatch.Watch)
        Dim rec As SubscribSymbols.gclass.CiRecord = If(watch Is Nothing, Nothing, watch.GetActiveRow())
        If rec IsNot Nothing Then Return New ChartServerSymbol(rec.p_strName)
        Return ChartServerSymbol.Ask("")
    End Function

    ''' <summary>Opens the window NewWindow makes for the chosen symbol as an MDI child (a window that shows itself gives Nothing).</summary>
    Private Sub ShowChart(ByVal NewWindow As Func(Of ChartServerSymbol, Form))
        Dim sym As ChartServerSymbol = ChosenSymbol()
        If sym Is Nothing Then Exit Sub
        Dim frm As Form = NewWindow(sym)
        If frm Is Nothing Then Exit Sub
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>003's chart for the symbol, after the chart and corporate-action folders and addresses are set (once); its Save button saves the chart or loads one saved for the symbol.</summary>
    Public Function NewChartWindow(ByVal sym As ChartServerSymbol) As Form
        If Not ChartsReady Then
            Dim u As String = ChartServerSymbol.ServerURL
            Charts.ChartDirectories.Init(ProgramPath)
            CA.CAActions.Init(ProgramPath, u & "ca?from={0}", u & "map?from={0}", u & "eqbe?from={0}", u & "times?from={0}")
            ChartsReady = True
        End If
        Dim view As New Charts.ChartView With {.Dock = DockStyle.Fill}
        Dim tools As New ToolStrip
        tools.Items.AddRange(New ToolStripItem() {view.ChangePeriodsButton, view.IndicatorsButton, view.ZoomInButton, view.ZoomOutButton,
                                                  view.ZoomResetButton, view.CrossHairButton, view.LogScaleButton, view.SaveButton})
        Dim save As ToolStripDropDownButton = CType(tools.Items(tools.Items.Count - 1), ToolStripDropDownButton)
        Dim load As New ToolStripMenuItem("Load Chart")
        save.DropDownItems.AddRange(New ToolStripItem() {New ToolStripMenuItem("Save Chart", Nothing, Sub() view.SaveChart()), load})
        AddHandler save.DropDownOpening, Sub()
                                             load.DropDownItems.Clear()
                                             For Each name As String In Charts.ChartDirectories.GetSavedFileNames(sym.GetNameForSavedFile())
                                                 Dim saved As String = name
                                                 load.DropDownItems.Add(saved, Nothing, Sub() view.LoadChart(saved))
                                             Next
                                         End Sub
        Dim frm As New Form With {.Text = "Chart - " & sym.Name, .Size = New Size(720, 460)}
        frm.Controls.Add(view)
        frm.Controls.Add(tools)
        view.SetSymbol(sym)
        Return frm
    End Function

    ''' <summary>018's chart viewer for the symbol; closing the window stops its polling.</summary>
    Public Function NewFlipChartWindow(ByVal sym As ChartServerSymbol) As Form
        Dim viewer As New FlipChart.ChartViewer With {.Dock = DockStyle.Fill}
        viewer.SetDummyData(New FlipChartSymbol(sym.Name, Nothing))
        Dim frm As New Form With {.Text = "Flip Chart - " & sym.Name, .Size = New Size(720, 460)}
        frm.Controls.Add(viewer)
        viewer.EnableLineStudies()
        viewer.SetSymbol(New FlipChartSymbol(sym.Name, viewer))
        AddHandler frm.FormClosed, Sub() viewer.SetSymbol(Nothing)
        Return frm
    End Function

    ''' <summary>029's one ticks window, showing itself for the symbol.</summary>
    Private Function ShowTicksChart(ByVal sym As ChartServerSymbol) As Form
        TickCharts.TicksChartFrame.Show(sym)
        Return Nothing
    End Function

    ''' <summary>019's graph window as an MDI child, for the row chosen in the active market watch (without one, the window's own pickers).</summary>
    Private Sub OpenGraph()
        Dim watch As SubscribSymbols.MarketWatch.Watch = TryCast(ActiveMdiChild, SubscribSymbols.MarketWatch.Watch)
        Dim rec As SubscribSymbols.gclass.CiRecord = If(watch Is Nothing, Nothing, watch.GetActiveRow())
        Dim frm As New LorvaNor.Graph()
        frm.MdiParent = Me
        frm.Show()
        If rec Is Nothing Then Exit Sub
        objMdiTrading.ActiveWatch(watch)
        Dim sym As SubscribSymbols.gclass.SelectedSymbol = objMdiTrading.GetActiveFrmSelectedSymbol()
        sym.strVenuScripCode = rec.p_strScripcode
        LorvaNor.Graph.SetValues(sym)
    End Sub

    ''' <summary>022's buddy list, logged in as the program's user on the network of Config/ChatSettings.xml (once; again after Quit).</summary>
    Private Sub OpenChat()
        If objChat Is Nothing OrElse objChat.IsDisposed Then
            Dim settings As New Xml.XmlDocument
            settings.Load(IO.Path.Combine(ProgramPath, "Config", "ChatSettings.xml"))
            Dim network As String = settings.SelectSingleNode("/ChatSettings/Network").InnerText
            objChat = New PellaRa.PellaRa()
            AddHandler objChat.OnMessageRecived, Sub(ReqType As Integer) objChat = Nothing
            objChat.SetInitialData(gsTitle, gsUser, network, IO.Path.Combine(ProgramPath, "log"), ProgramPath)
        End If
        objChat.Show()
        objChat.Activate()
    End Sub
End Class
