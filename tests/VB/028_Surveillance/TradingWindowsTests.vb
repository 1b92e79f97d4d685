Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports SubscribSymbols.MarketWatch
Imports SubscribSymbols.Reports
Imports SubscribSymbols.SurvForms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>What a user does in 027's trading windows: keys pressed, items picked from a list, the market watch with symbols added.</summary>
    Public Module TradingWindows
        ''' <summary>Presses Key in the control (its KeyDown, as the keyboard raises it).</summary>
        Public Sub Press(ByVal c As Control, ByVal Key As Keys)
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(Key)})
        End Sub

        ''' <summary>Picks Item from the box's list as the mouse does (SelectedIndexChanged, then SelectionChangeCommitted).</summary>
        Public Sub Choose(ByVal box As ComboBox, ByVal Item As String)
            box.SelectedItem = Item
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
        End Sub

        ''' <summary>Window > Market Watch, then for each symbol Alt+N, the symbol typed into the box it opens and Enter.</summary>
        Public Function OpenWatch(ByVal Main As MainWindow, ByVal ParamArray Symbols() As String) As Watch
            ClickMenu(Main, "Window", "Market Watch")
            Dim watch As Watch = Main.MdiChildren.OfType(Of Watch)().Last()
            For Each symbol As String In Symbols
                Using Answer(Of frmAddSymbols)(Sub(f)
                                                   Ctl(Of ComboBox)(f, "cmbAddSymbol").Text = symbol
                                                   Press(Ctl(Of ComboBox)(f, "cmbAddSymbol"), Keys.Return)
                                               End Sub)
                    Press(watch, Keys.Alt Or Keys.N)
                End Using
            Next
            Return watch
        End Function

        ''' <summary>The control's controls of type T, at any depth.</summary>
        Public Function All(Of T As Control)(ByVal c As Control) As IEnumerable(Of T)
            Return c.Controls.Cast(Of Control).SelectMany(Function(k) If(TypeOf k Is T, {CType(CObj(k), T)}, {}).Concat(All(Of T)(k)))
        End Function

        ''' <summary>Answers the next modal dialog of type T that the program shows: Fill (if any), then its button Button (if any).</summary>
        Public Function Answer(Of T As Form)(ByVal Fill As Action(Of T), Optional ByVal Button As String = Nothing) As Timer
            Dim tm As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler tm.Tick, Sub()
                                    Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                    If dlg Is Nothing Then Exit Sub
                                    tm.Stop()
                                    If Fill IsNot Nothing Then Fill(dlg)
                                    If Button IsNot Nothing Then All(Of Button)(dlg).First(Function(b) b.Text.Replace("&", "").ToUpper() = Button.ToUpper()).PerformClick()
                                End Sub
            Return tm
        End Function
    End Module

    ''' <summary>
    ''' 027's trading windows opened from the Window menu of the running program (MainWindow.StartSession
    ''' as admin), against the feed stand-in (stubs/feed-server/updates.txt), the OMS stand-in and MariaDB.
    ''' </summary>
    <Collection("Surveillance session")>
    Public Class TradingWindowsTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
            Main.Show()
        End Sub

        Private Function Open(Of T As Form)(ByVal caption As String) As T
            ClickMenu(Main, "Window", caption)
            Return Main.MdiChildren.OfType(Of T)().Last()
        End Function

        <Fact>
        Public Sub MarketWatchAddsSymbolsWithAltNAndShowsTheFeedsPrices()
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Dim watch As Watch = OpenWatch(Main, "RELIANCE", "TCS")
            Dim grid As C1FlexGridClassic = watch.fgcMarketAll
            Try
                Assert.True(grid.Height > 100)                                   ' laid out by Watch.resx
                Assert.Equal("Add Symbols", grid.ContextMenuStrip.Items(0).Text)
                Assert.Equal(3, grid.Rows)
                Assert.Empty(seen)
                ' what a cell shows: nothing while a price change's up/down image covers it (image only), else its text
                Dim Shown = Function(r As Integer, fid As String)
                                Dim style As CellStyle = grid.GetCellRange(r, grid.ColumnCollection.IndexOf(fid)).Style
                                Return If(style IsNot Nothing AndAlso style.Display = DisplayEnum.ImageOnly, "", grid.TextMatrix(r, grid.ColumnCollection.IndexOf(fid)))
                            End Function
                ' each row's last price, shown again after its change has flashed, as the feed's file has it
                Dim flashed(2) As Boolean, last() As String = {"", "", ""}
                Wait(Function()
                         For r As Integer = 1 To 2
                             flashed(r) = flashed(r) OrElse grid.GetCellImage(r, grid.ColumnCollection.IndexOf("10")) IsNot Nothing
                             If flashed(r) AndAlso last(r) = "" Then last(r) = Shown(r, "10")
                         Next
                         Return last(1) <> "" AndAlso last(2) <> ""
                     End Function)
                Assert.Contains(last(1), {"2450.50", "2451.00"})
                Assert.Contains(last(2), {"3301.00", "3299.75"})
                Assert.Equal({"RELIANCE", "2450.45", "-3.25", "-0.13"}, {Shown(1, "symbolMarketAll"), Shown(1, "7"), Shown(1, "11"), Shown(1, "12")})
                Assert.Equal({"TCS", "3299.50", "12.40"}, {Shown(2, "symbolMarketAll"), Shown(2, "7"), Shown(2, "11")})
                Assert.Equal("Net Chg", grid.ColumnCollection("11").Caption)
            Finally
                boxes.Stop()
                watch.Close()
            End Try
        End Sub

        ''' <summary>A watch saved with Save All Workspaces comes back, with its prices, from the next Window > Market Watch; Delete Workspace takes it out again.</summary>
        <Fact>
        Public Sub MarketWatchSavedComesBackOnTheNextOpening()
            Dim cwd As String = Environment.CurrentDirectory
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory   ' the program runs in its folder (027 saves the workspaces there)
            Dim watch As Watch = OpenWatch(Main, "TCS")
            Try
                watch.fgcMarketAll.ContextMenuStrip.Items("contxtSaveAllWsp").PerformClick()
                watch.Close()
                watch = OpenWatch(Main)
                Dim grid As C1FlexGridClassic = watch.fgcMarketAll
                Assert.Equal(2, grid.Rows)
                Assert.Equal("TCS", grid.TextMatrix(1, grid.ColumnCollection.IndexOf("symbolMarketAll")))
                Wait(Function() grid.TextMatrix(1, grid.ColumnCollection.IndexOf("7")) = "3299.50")
            Finally
                watch.fgcMarketAll.ContextMenuStrip.Items("contxtmnuDelete").PerformClick()
                watch.Close()
                IO.File.Delete("WorkspaceDetails.xml")
                Environment.CurrentDirectory = cwd
            End Try
        End Sub

        ''' <summary>Market Depth for RELIANCE, then switched to TCS, from its Exchange and Symbol boxes and Enter.</summary>
        <Fact>
        Public Sub MarketDepthShowsTheLevelsAndYearRangeOfTheSymbolChosen()
            Dim depth As MBPForm = Open(Of MBPForm)("Market Depth")
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Try
                Dim values As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(depth, "fgcValues"), levels As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(depth, "fgcMBPFAO")
                Dim Value = Function(r As Integer, c As String) values.TextMatrix(r, values.ColumnCollection.IndexOf(c))
                Dim Level = Function(r As Integer, c As String) levels.TextMatrix(r, levels.ColumnCollection.IndexOf(c))
                Dim symbol As ComboBox = Ctl(Of ComboBox)(depth, "cmbSymbol")
                Choose(Ctl(Of ComboBox)(depth, "cmbExchange"), "NSE")
                Choose(symbol, "RELIANCE")
                Press(symbol, Keys.Return)
                ' ATP, TTQty, TTVal, Close and PrvC beside their labels, the depth's TBQty and TSQty: the feed's fields 18, 17, 19, 21, 16, 23, 24
                Dim Totals = Function() {Value(3, "1"), Value(4, "1"), Value(5, "1"), Value(4, "3"), Value(5, "3"), Level(6, "6"), Level(6, "8")}
                Wait(Function() Value(1, "5") = "-0.13" AndAlso Level(2, "6") = "250" AndAlso Level(5, "9") = "2451.75")     ' the second level's quantity, the fifth's sell price
                Assert.Equal({"2448.60", "98000", "239962800.00", "2450.30", "2453.75", "41000", "38500"}, Totals())
                ' TCS: only its own values stay on screen (Net Chg, the 52-week high and low, High, Low), under a plain title
                Choose(symbol, "TCS")
                Press(symbol, Keys.Return)
                Wait(Function() Value(1, "5") = "0.38" AndAlso Level(1, "7") = "3299.50")
                Assert.Equal({"12.40", "3450.00", "2900.00", "3305.00", "3280.00"}, {Value(2, "5"), Value(3, "5"), Value(4, "5"), Value(2, "3"), Value(3, "3")})
                Assert.StartsWith("10 @ ", Value(1, "1"))                          ' last traded quantity
                Assert.Equal({"3296.40", "412017036.00", "3298.20", "3288.60", "29500", "31200"}, Totals().Where(Function(v, i) i <> 1))
                Assert.Contains(Totals()(1), {"124990", "125000"})                 ' TTQty, before and after the next trade
                Assert.StartsWith("Market by Price - Tata Consultancy Services", depth.Text)
                Assert.Empty(seen)
            Finally
                boxes.Stop()
                depth.Close()
            End Try
        End Sub

        <Fact>
        Public Sub IndexTickerShowsTheIndexInTheStatusBar()
            Dim ticker As Form = Open(Of IndexMdi)("Index Ticker")
            Try
                Dim labels As ToolStripItemCollection = Main.Controls.OfType(Of StatusStrip).First().Items
                Wait(Function() labels(2).Text = "18350.20" AndAlso labels(3).Text <> "")
                Assert.Equal({"NIFTY", "0.42"}, {labels(1).Text, labels(3).Text})     ' the feed's percent change
            Finally
                ticker.Close()
            End Try
        End Sub

        <Fact>
        Public Sub ExchangeMessagesShowTheFeedsMarketMessages()
            Dim messages As Announcements = Open(Of Announcements)("Exchange Messages")
            Try
                Dim grid As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(messages, "fgcAnnouncements")
                Wait(Function() grid.Rows > 1)
                Assert.Equal(" [NSE] Market open", grid.TextMatrix(1, grid.ColumnCollection.IndexOf("message")))
            Finally
                messages.Close()
            End Try
        End Sub

        ''' <summary>
        ''' The positions of trader1 from the OMS stand-in's data file (stubs/oms-server/positions.txt), valued
        ''' at the feed's last price; a CASH row's and an INTRADAY row's product conversions reach the OMS and show in the next View.
        ''' </summary>
        <Fact>
        Public Sub PositionsShowTheOmsPositionsAndConvertARow()
            Dim positions As PositionForm = Open(Of PositionForm)("Positions")
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Try
                Dim view As Button = Ctl(Of Button)(positions, "btnSearch")
                view.PerformClick()
                Assert.Equal({"Please enter a trading code."}, seen.ToArray())
                Ctl(Of ComboBox)(positions, "cmbTradeCode").Text = "trader1"
                view.PerformClick()
                Dim grid As C1FlexGridClassic = positions.fgcIntradayPosition
                Dim Cell = Function(r As Integer, c As String) grid.GetData(r, c).ToString()
                Assert.Equal(3, grid.Rows)
                Assert.Equal({"INTRADAY", "RELIANCE", "10", "4", "2440.00", "2452.00"}, {Cell(1, "ProductType"), Cell(1, "SecurityName"), Cell(1, "BoughtQty"), Cell(1, "SoldQty"), Cell(1, "AvgBuy"), Cell(1, "AvgSell")})
                Assert.Equal(6.0, grid.GetData(1, "NetPos"))
                ' the open 6 at the feed's last price (2450.50 or 2451.00)
                Wait(Function() {"14703.00", "14706.00"}.Contains(Cell(1, "MktVal")))
                Assert.Equal("CASH", Cell(2, "ProductType"))
                Assert.Equal("DEBITS", Ctl(Of C1FlexGridClassic)(positions, "fgcCash").TextMatrix(0, 0))
                grid.Select(2, 1)                                                ' TCS CASH, 5 bought
                Using Answer(Of ProductConversion)(Sub(d) Ctl(Of TextBox)(d, "txtConvertQty").Text = "3", "Convert")
                    ClickMenu(Main, "Window", "Product Conversion")
                End Using
                grid.Select(1, 1)                                                ' RELIANCE INTRADAY, 6 open: 2 to CASH
                Using Answer(Of ProductConversion)(Sub(d)
                                                       Choose(Ctl(Of ComboBox)(d, "cmbConvertionTypes"), "CASH")
                                                       Ctl(Of TextBox)(d, "txtConvertQty").Text = "2"
                                                   End Sub, "Convert")
                    ClickMenu(Main, "Window", "Product Conversion")
                End Using
                Assert.Equal({"Please enter a trading code.", "Product converted successfully", "Product converted successfully"}, seen.ToArray())
                ' View again (the window takes one query each 3 s, so the refresh right after the conversion may be refused)
                Wait(Function()
                         view.PerformClick()
                         Return grid.Rows = 5
                     End Function)
                Assert.Equal({"2", "3"}, {Cell(2, "totbqty"), Cell(3, "Recvbqty")})
                Assert.Equal({"2", "RELIANCE", "CASH", "2"}, {Cell(1, "convertedbqty"), Cell(4, "SecurityName"), Cell(4, "ProductType"), Cell(4, "Recvbqty")})
            Finally
                boxes.Stop()
                positions.Close()
            End Try
        End Sub

        ''' <summary>trader1's holding of the OMS stand-in's positions.txt in Stock In Hand, valued at the feed's last price.</summary>
        <Fact>
        Public Sub PositionsShowTheOmsHoldingsInStockInHand()
            Dim positions As PositionForm = Open(Of PositionForm)("Positions")
            Try
                Ctl(Of ComboBox)(positions, "cmbTradeCode").Text = "trader1"
                Ctl(Of Button)(positions, "btnSearch").PerformClick()
                Dim grid As C1FlexGridClassic = positions.fgcTradePosition
                Dim Cell = Function(c As String) grid.GetData(1, c).ToString()
                Assert.Equal(2, grid.Rows)
                Assert.Equal({"TCS", "CASH", "20", "3150.00", "INE467B01029"}, {Cell("SecurityName"), Cell("ProductType"), Cell("AvailableNetQty"), Cell("AvgRate"), Cell("ISIN")})
                Wait(Function() {"66020.00", "65995.00"}.Contains(Cell("MktVal")))     ' 20 at 3301.00 or 3299.75
            Finally
                positions.Close()
            End Try
        End Sub

        ''' <summary>Buy on an Intraday row asks the quantity of the order shown; 2 sends a buy of 2 that the OMS accepts and keeps pending.</summary>
        <Fact>
        Public Sub PositionsBuyFromARowSendsTheQuantityAsked()
            Dim positions As PositionForm = Open(Of PositionForm)("Positions")
            Try
                Dim view As Button = Ctl(Of Button)(positions, "btnSearch")
                Ctl(Of ComboBox)(positions, "cmbTradeCode").Text = "trader1"
                view.PerformClick()
                Dim grid As C1FlexGridClassic = positions.fgcIntradayPosition
                Dim pending As Double = Val(grid.GetData(1, "PendingBoughtQty"))
                grid.Select(1, 1)                                                ' RELIANCE INTRADAY, the grid clicked
                grid.Focus()
                Dim prompt As String = Nothing
                Using Answer(Of Form)(Sub(d)
                                          prompt = All(Of Label)(d).First().Text
                                          All(Of TextBox)(d).First().Text = "2"
                                      End Sub, "OK")
                    grid.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "Buy").PerformClick()
                End Using
                Assert.Equal("BUY RELIANCE EQ, NSE, INTRADAY" & vbLf & "client TRADER1, at market" & vbLf & "Quantity:", prompt)
                Assert.Equal("Order sent", Main.Controls.OfType(Of StatusStrip).First().Items("lblStatus").Text)
                Wait(Function()
                         view.PerformClick()
                         Return Val(grid.GetData(1, "PendingBoughtQty")) = pending + 2
                     End Function)
            Finally
                positions.Close()
            End Try
        End Sub

        <Fact>
        Public Sub DailyMemberLimitShowsAndKeepsTheFeedsLimits()
            Dim limits As DailyMemberLimit = Open(Of DailyMemberLimit)("Daily Member Limit")
            Try
                Dim grid As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(limits, "fgcTerminal")
                Wait(Function() grid.Rows = 3)
                Dim Row = Function(user As String) Enumerable.Range(1, grid.Rows - 1).First(Function(r) CStr(grid.GetData(r, "UserID")) = user)
                Assert.Equal("500000", grid.GetData(Row("trader1"), "90").ToString())
                Assert.Equal("Unlimited", grid.GetData(Row("trader1"), "91"))
                Assert.Equal("Unlimited", grid.GetData(Row("dealer1"), "90"))
                Assert.Equal(250000.0, CDbl(Sql("SELECT SellLimit FROM DailyMemberLimit WHERE BrokerID = 'dealer1'")))
            Finally
                limits.Close()
            End Try
        End Sub

        <Fact>
        Public Sub OfflineOrdersAreListedFromTheTableAndSentToTheOms()
            Dim offline As OfflineOrderSending = Open(Of OfflineOrderSending)("Offline Order Sending")
            Try
                Ctl(Of Button)(offline, "btnSubmit").PerformClick()              ' Get Data: every waiting order
                Dim grid As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(offline, "cgdSquareOff")
                Assert.Equal(3, grid.Rows)
                Assert.Equal("RELIANCE", grid.GetData(1, "Securitycode"))
                Ctl(Of CheckBox)(offline, "chkApply").Checked = True              ' select all
                Ctl(Of Button)(offline, "btnSend").PerformClick()
                Wait(Function() CStr(grid.GetData(1, "Status")) = "Send")
                Wait(Function() CLng(Sql("SELECT TransID FROM OfflineOrders WHERE Key1 = 1")) > 0)
                Assert.Equal(1, CInt(Sql("SELECT Status FROM OfflineOrders WHERE Key1 = 1")))
            Finally
                offline.Close()
            End Try
        End Sub

        ''' <summary>Positions' Field Chooser on each grid lists the grid's columns; one moved out is hidden on OK, moved back shown again.</summary>
        <Fact>
        Public Sub PositionsFieldChooserHidesAndShowsAColumnOfEachGrid()
            Dim positions As PositionForm = Open(Of PositionForm)("Positions")
            Dim cwd As String = Environment.CurrentDirectory
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory   ' the program's folder, where 027's saver keeps its file
            Dim kept As Byte() = If(IO.File.Exists("FormInformation"), IO.File.ReadAllBytes("FormInformation"), Nothing)
            Try
                For Each grid As C1FlexGridClassic In {positions.fgcIntradayPosition, positions.fgcTradePosition}
                    Dim col As Integer = grid.ColIndex("SecurityName"), caption As String = "   " & grid.TextMatrix(0, col)
                    For Each hide As Boolean In {True, False}
                        Dim listed As New List(Of String)
                        Using Answer(Of AddRemoveCols)(Sub(d)
                                                           listed.AddRange(Ctl(Of ListBox)(d, "listAdd").Items.Cast(Of String).Concat(Ctl(Of ListBox)(d, "listDelete").Items.Cast(Of String)))
                                                           Dim from As ListBox = Ctl(Of ListBox)(d, If(hide, "listAdd", "listDelete"))
                                                           from.SelectedIndex = from.Items.IndexOf(caption)
                                                           Ctl(Of Button)(d, If(hide, "btnDelete", "btnAdd")).PerformClick()
                                                       End Sub, "OK")
                            grid.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Field Chooser").PerformClick()
                        End Using
                        Assert.Equal(Enumerable.Range(0, grid.Cols).Select(Function(c) "   " & grid.TextMatrix(0, c)).Where(Function(t) t <> "   ").OrderBy(Function(t) t), listed.OrderBy(Function(t) t))
                        Assert.Equal(hide, grid.ColHidden(col))
                    Next
                Next
            Finally
                If kept Is Nothing Then IO.File.Delete("FormInformation") Else IO.File.WriteAllBytes("FormInformation", kept)
                Environment.CurrentDirectory = cwd
                positions.Close()
            End Try
        End Sub
    End Class
End Namespace
