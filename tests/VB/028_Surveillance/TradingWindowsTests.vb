Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic
Imports SubscribSymbols.MarketWatch
Imports SubscribSymbols.Reports
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' 027's trading windows opened from the Window menu of the running program (MainWindow.StartSession
    ''' as admin), against the feed stand-in (stubs/feed-server/updates.txt), the OMS stand-in and MariaDB.
    ''' </summary>
    <Collection("Surveillance session")>
    Public Class TradingWindowsTests
        Private ReadOnly Main As MainWindow

        Public Sub New(ByVal session As SurveillanceSession)
            Main = session.Main
            session.Show()
        End Sub

        ''' <summary>Clicks the Window menu item and returns the window it opened.</summary>
        Private Function Open(Of T As Form)(ByVal caption As String) As T
            Dim mnuWindow As ToolStripMenuItem = Main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&Window")
            mnuWindow.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = caption).PerformClick()
            Return Main.MdiChildren.OfType(Of T)().Last()
        End Function

        ''' <summary>Types each text into the add-symbol box the watch opens and presses Enter, then Escape.</summary>
        Private Shared Function Typist(ByVal texts As Queue(Of String)) As Timer
            Dim t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                                   Dim dlg As frmAddSymbols = Application.OpenForms.OfType(Of frmAddSymbols)().FirstOrDefault()
                                   If dlg Is Nothing OrElse Application.OpenForms.OfType(Of Form).Any(Function(f) f.GetType().Name.Contains("MessageBox")) Then Exit Sub
                                   Dim box As ComboBox = Ctl(Of ComboBox)(dlg, "cmbAddSymbol")
                                   Dim key As Keys = Keys.Escape
                                   If box.Tag Is Nothing AndAlso texts.Count > 0 Then
                                       box.Text = texts.Dequeue()
                                       box.Tag = "typed"
                                       key = Keys.Return
                                   End If
                                   GetType(frmAddSymbols).GetMethod("cmbAddSymbol_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dlg, New Object() {box, New KeyEventArgs(key)})
                               End Sub
            t.Start()
            Return t
        End Function

        <Fact>
        Public Sub MarketWatchAddsSymbolsWithAltNAndShowsTheFeedsPrices()
            Dim watch As Watch = Open(Of Watch)("Market Watch")
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Dim typing As Timer = Typist(New Queue(Of String)({"RELIANCE", "TCS"}))
            Try
                Assert.True(watch.fgcMarketAll.Height > 100)                      ' laid out by Watch.resx
                Assert.Equal("Add Symbols", watch.fgcMarketAll.ContextMenuStrip.Items(0).Text)
                watch.fgcMarketAll.Row = -1                                      ' as a click in the empty watch leaves it
                For i As Integer = 1 To 2
                    watch.Watch_KeyDown(watch, New KeyEventArgs(Keys.Alt Or Keys.N))
                Next
                Assert.Equal(3, watch.fgcMarketAll.Rows)
                Assert.Empty(seen)
                Dim Cell = Function(r As Integer, fid As String) watch.fgcMarketAll.TextMatrix(r, watch.fgcMarketAll.ColumnCollection.IndexOf(fid))
                Wait(Function() Cell(1, "11") = "-3.25" AndAlso Cell(2, "11") = "12.40")
                Assert.Equal("RELIANCE", Cell(1, "symbolMarketAll"))
                Assert.Equal("-0.13", Cell(1, "12"))                             ' %Chg
                Assert.Contains(Cell(1, "10"), {"2450.50", "2451.00"})
                Assert.Equal("Net Chg", watch.fgcMarketAll.ColumnCollection("11").Caption)
            Finally
                typing.Stop()
                boxes.Stop()
                watch.Close()
            End Try
        End Sub

        <Fact>
        Public Sub MarketDepthShowsTheLevelsAndTheSymbolFilesYearRange()
            Dim depth As MBPForm = Open(Of MBPForm)("Market Depth")
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Try
                depth.LoadInitialData(New SubscribSymbols.gclass.SelectedSymbol With {.strExchange = "NSE", .strSymbol = "RELIANCE", .strSeries = "EQ"})
                Dim values As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(depth, "fgcValues"), levels As C1FlexGridClassic = Ctl(Of C1FlexGridClassic)(depth, "fgcMBPFAO")
                Dim Value = Function(r As Integer, c As String) values.TextMatrix(r, values.ColumnCollection.IndexOf(c))
                Dim Level = Function(r As Integer, c As String) levels.TextMatrix(r, levels.ColumnCollection.IndexOf(c))
                Wait(Function() Value(1, "5") = "-0.13" AndAlso Level(5, "9") = "2451.75")
                Assert.Equal("%Chg", Value(1, "4"))
                Assert.Equal("-3.25", Value(2, "5"))                               ' Net Chg
                Assert.Equal("2750.00", Value(3, "5"))                             ' 52-week high of the symbol file
                Assert.Equal("2180.00", Value(4, "5"))
                Assert.Equal("2450.25", Level(1, "7"))
                Assert.Equal("250", Level(2, "6"))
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
                Wait(Function() labels(2).Text = "18350.20")
                Assert.Equal("NIFTY", labels(1).Text)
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
        ''' The positions of trader1 from the OMS stand-in's data file (stubs/oms-server/positions.txt); a square
        ''' off of a row and a product conversion of another reach the OMS and show in the next View.
        ''' </summary>
        <Fact>
        Public Sub PositionsShowTheOmsPositionsAndSquareOffAndConvertARow()
            Dim positions As PositionForm = Open(Of PositionForm)("Positions")
            Dim seen As New List(Of String)
            Dim boxes As Timer = Answerer(seen)
            Dim converter As New Timer With {.Interval = 200}
            AddHandler converter.Tick, Sub()
                                           Dim dlg As ProductConversion = Application.OpenForms.OfType(Of ProductConversion)().FirstOrDefault()
                                           If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                                           converter.Stop()
                                           Ctl(Of TextBox)(dlg, "txtConvertQty").Text = "3"
                                           Ctl(Of Button)(dlg, "btnConvert").PerformClick()
                                       End Sub
            Try
                Dim view As Button = Ctl(Of Button)(positions, "btnSearch")
                Dim Pause = Sub()
                                Threading.Thread.Sleep(3100)                    ' View waits 3 s between queries
                                Application.DoEvents()
                            End Sub
                view.PerformClick()
                Assert.Equal({"Please enter a trading code."}, seen.ToArray())
                Pause()
                positions.SetUserCose("trader1")
                view.PerformClick()
                Dim grid As C1FlexGridClassic = positions.fgcIntradayPosition
                Dim Cell = Function(r As Integer, c As String) grid.GetData(r, c).ToString()
                Assert.Equal(3, grid.Rows)
                Assert.Equal({"INTRADAY", "RELIANCE", "10", "4", "0"}, {Cell(1, "ProductType"), Cell(1, "SecurityName"), Cell(1, "BoughtQty"), Cell(1, "SoldQty"), Cell(1, "PendingSoldQty")})
                Assert.Equal(6.0, grid.GetData(1, "NetPos"))
                Assert.Equal("CASH", Cell(2, "ProductType"))
                Assert.Equal("DEBITS", Ctl(Of C1FlexGridClassic)(positions, "fgcCash").TextMatrix(0, 0))
                grid.Select(1, 1)
                positions.setSqrOff(grid)                                        ' the Sqr Off button's work: SELL 6 at market
                Assert.Equal("Square off sent", Main.Controls.OfType(Of StatusStrip).First().Items("lblStatus").Text)
                Pause()
                grid.Select(2, 1)                                                ' TCS CASH, 5 bought
                converter.Start()
                Open(Of PositionForm)("Product Conversion")
                Assert.Equal({"Please enter a trading code.", "Product converted successfully"}, seen.ToArray())
                Assert.Equal(4, grid.Rows)                                       ' refreshed after the conversion
                Assert.Equal("6", Cell(1, "PendingSoldQty"))                     ' the square off waits at the OMS
                Assert.Equal({"2", "3"}, {Cell(2, "totbqty"), Cell(3, "Recvbqty")})
            Finally
                converter.Stop()
                boxes.Stop()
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
            Dim offline As SubscribSymbols.SurvForms.OfflineOrderSending = Open(Of SubscribSymbols.SurvForms.OfflineOrderSending)("Offline Order Sending")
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
    End Class
End Namespace
