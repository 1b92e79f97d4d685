Imports System.Drawing
Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' Transactions -> Credit Request Approval (frmCreditRqstApproval) in the program started as admin,
    ''' against MariaDB (db/15_credit_request.sql): requests by product (CNC = product 1) in region R1;
    ''' live requests published on the broker's credit-request topic, as the OMS does, reach the
    ''' program's own listener. Also Transactions -> Live Updation, fed by the OMS stand-in's pushes.
    ''' </summary>
    Public Class CreditRequestTests

        ''' <summary>
        ''' Writes one request straight into the table for region R1. REPLACE lets reruns reuse the
        ''' same ids, and the ordering user is "CL" followed by the id (7101 gives CL7101).
        ''' </summary>
        Private Shared Sub AddRequest(ByVal id As Integer, ByVal amount As Integer, Optional ByVal product As Integer = 1)
            Sql("REPLACE INTO CREDITREQUEST (REQID, VENUEID, REGIONID, ORDERINGUSERCODE, ENTERINGUSERCODE, REQTIME, REQAMOUNT, REQUESTERREMARKS) " &
                "VALUES (" & id & ", " & product & ", 'R1', 'CL" & id & "', 'dealer1', NOW(), " & amount & ", 'need limit')")
        End Sub

        ''' <summary>The screen from its menu, every region ticked (the region list's Check All).</summary>
        Private Shared Function Open(ByVal main As MainWindow) As Form
            ' The menu click stores the screen in EventHandler.objfrmCreditRequestApproval, which
            ' the next line reads.
            ClickMenu(main, "Transactions", "Credit Request Approval")
            Dim frm As Form = EventHandler.objfrmCreditRequestApproval
            ' All regions are ticked, so the refreshes that follow are not narrowed by region
            ' unless a test unticks them.
            Ctl(Of CheckedListBox)(frm, "lstRegion").ContextMenuStrip.Items("ToolStripChkAll").PerformClick()
            Return frm
        End Function

        Private Shared Function Grid(ByVal frm As Form) As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Return Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdCreditRequest")
        End Function

        ''' <summary>
        ''' Data rows are scanned from FixedRows, comparing ReqId as text. A result of -1 means the
        ''' request is not listed, which the tests use to assert that a row is absent.
        ''' </summary>
        Private Shared Function RowOf(ByVal frm As Form, ByVal id As Integer) As Integer
            Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Grid(frm)
            For r As Integer = g.FixedRows To g.Rows - 1
                If CStr(g.GetData(r, g.ColIndex("ReqId"))) = id.ToString Then Return r
            Next
            Return -1
        End Function

        Private Shared Function Cell(ByVal frm As Form, ByVal id As Integer, ByVal col As String) As Object
            ' For an id that is not listed RowOf gives -1; every caller here passes an id that the
            ' grid shows.
            Return Grid(frm).GetData(RowOf(frm, id), Grid(frm).ColIndex(col))
        End Function

        Private Shared Sub Decide(ByVal frm As Form, ByVal id As Integer, ByVal menu As String)
            ' The request's row becomes the grid's current row, and then the context-menu item is
            ' run by name, as a right click would run it.
            Grid(frm).Row = RowOf(frm, id)
            Grid(frm).ContextMenuStrip.Items(menu).PerformClick()
        End Sub

        <Fact>
        Public Sub ApproveAndRejectStoreTheDecisionAndColourTheRows()
            ' Two CNC requests and one with product 2, which the grid shows as MIS.
            AddRequest(7101, 5000)
            AddRequest(7102, 8000)
            AddRequest(7103, 300, 2)
            InProgram(Sub(main, seen)
                Dim frm As Form = Open(main)
                ' Approved and rejected requests are listed too, so 7101 and 7102 stay in the grid
                ' after the decisions below.
                Ctl(Of CheckBox)(frm, "chkApproved").Checked = True
                Ctl(Of CheckBox)(frm, "chkRejected").Checked = True
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Equal("MIS", Cell(frm, 7103, "ProductType"))
                ' leaving the product box with CNC ticked shows CNC requests only
                Dim products As ComboBox = Ctl(Of ComboBox)(frm, "cmbProductType")
                products.SelectedItem = "CNC"
                ' OnLeave is protected, so reflection is used to raise the Leave event that
                ' applies the product filter.
                GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(products, {EventArgs.Empty})
                Assert.Equal(-1, RowOf(frm, 7103))
                Assert.Equal("CNC", Cell(frm, 7101, "ProductType"))

                ' approved at less than asked, rejected at nothing (the Approved Amount cell the approver edits)
                Grid(frm).SetData(RowOf(frm, 7101), Grid(frm).ColIndex("Approved Amount"), "4000")
                Decide(frm, 7101, "ApproveToolStripMenuItem")
                Grid(frm).SetData(RowOf(frm, 7102), Grid(frm).ColIndex("Approved Amount"), "0")
                Decide(frm, 7102, "RejectToolStripMenuItem")
                ' The table stores status 1 for approved and 2 for rejected, each with the
                ' approver admin and the amount to two decimals (4000 becomes 4000.00).
                Assert.Equal("1 admin 4000.00|2 admin 0.00", CStr(Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', STATUS, APPROVEDUSERCODE, APPROVEDAMOUNT) ORDER BY REQID SEPARATOR '|') FROM CREDITREQUEST WHERE REQID IN (7101, 7102)")))
                ' The requested 5000 is unchanged while the approved column shows the edited
                ' amounts.
                Assert.Equal({5000.0, 4000.0, 0.0}, {CDbl(Cell(frm, 7101, "Requested Amount")), CDbl(Cell(frm, 7101, "Approved Amount")), CDbl(Cell(frm, 7102, "Approved Amount"))})
                ' An approval waits for the OMS and gets a light yellow row, while a rejection is
                ' shown as Rejected with a pink row.
                Assert.Equal("Waiting_For_OMS", Cell(frm, 7101, "Status"))
                Assert.Equal(Color.LightYellow, Grid(frm).GetCellRange(RowOf(frm, 7101), 0).Style.BackColor)
                Assert.Equal("Rejected", Cell(frm, 7102, "Status"))
                Assert.Equal(Color.LightPink, Grid(frm).GetCellRange(RowOf(frm, 7102), 0).Style.BackColor)

                ' with every region unticked nothing is asked for
                Ctl(Of CheckedListBox)(frm, "lstRegion").ContextMenuStrip.Items("UnCheckAllToolStripMenuItem").PerformClick()
                ' With no region ticked the refresh lists nothing and raises no message.
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Equal(-1, RowOf(frm, 7101))
                Assert.Empty(seen)

                ' every region ticked again, a from date after the to date is refused
                Ctl(Of CheckedListBox)(frm, "lstRegion").ContextMenuStrip.Items("ToolStripChkAll").PerformClick()
                ' The from date is moved two days past today, so the refresh is refused with
                ' exactly one message.
                Ctl(Of DateTimePicker)(frm, "dtpFromDate").Value = Now.Date.AddDays(2)
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Equal({"From date should be less than to date"}, seen)
            End Sub, "DELETE FROM CREDITREQUEST WHERE REQID IN (7101, 7102, 7103)")
        End Sub

        <Fact>
        Public Sub BulkUpdateApprovesRowsMarkedAAndRejectsRowsMarkedR()
            AddRequest(7401, 1000)
            AddRequest(7402, 2000)
            InProgram(Sub(main, seen)
                Dim frm As Form = Open(main)
                ' The view-status box is shown and the bulk box hidden until Bulk is chosen.
                Assert.Equal({True, False}, {Ctl(Of GroupBox)(frm, "grpViewStatus").Visible, Ctl(Of GroupBox)(frm, "grbBulk").Visible})   ' opens in Single mode
                Ctl(Of RadioButton)(frm, "radBulk").Checked = True
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                ' Only 7402 is marked R. The BulkUpdate cell of 7401 is left as loaded, yet 7401
                ' ends approved, so the loaded value counts as an approval.
                Grid(frm).SetData(RowOf(frm, 7402), Grid(frm).ColIndex("BulkUpdate"), "R")
                Ctl(Of Button)(frm, "cmdUpdate").PerformClick()
                ' 1 and 2 are the same approved and rejected codes checked in the single-mode
                ' test.
                Assert.Equal("1|2", CStr(Sql("SELECT GROUP_CONCAT(STATUS ORDER BY REQID SEPARATOR '|') FROM CREDITREQUEST WHERE REQID IN (7401, 7402)")))
                Assert.Equal({"Updated"}, seen)
                ' bulk mode shows pending requests only
                Assert.Equal(-1, RowOf(frm, 7401))
            End Sub, "DELETE FROM CREDITREQUEST WHERE REQID IN (7401, 7402)")
        End Sub

        <Fact>
        Public Sub LiveRequestReachesTheOpenScreenAndTheStatusBar()
            ' the OMS side of the credit-request topic
            Dim conn As Apache.NMS.IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri("tcp://127.0.0.1:61613")).CreateConnection()
            ' The broker connection is closed in the Finally even if the program or an assertion
            ' fails.
            Try
                InProgram(Sub(main, seen)
                    Dim frm As Form = Open(main)
                    ' A topic only delivers to subscribers present when a message is sent, so the
                    ' screen is opened before anything is published.
                    conn.Start()
                    Dim oms As Apache.NMS.ISession = conn.CreateSession()
                    Dim producer As Apache.NMS.IMessageProducer = oms.CreateProducer(oms.GetTopic(MainWindow.CreditRequestTopic))
                    ' Each pair is a request id and its CRRequest value, the product and the
                    ' amount joined by a comma: "1,2500" is product 1 for 2500.
                    For Each req As String() In {New String() {"7202", "9,700"}, New String() {"7201", "1,2500"}}   ' 9 is no product: no row for 7202
                        Dim msg As Apache.NMS.IMessage = oms.CreateMapMessage()
                        Dim props() As String = {"Region", "40|R1", "CRRequest", req(1), "ReqId", req(0), "ReqTime", Now.ToString(),
                            "OrderingUserCode", "CL" & req(0), "EnteringUserCode", "dealer1", "RequesterRemarks", "urgent", "ChequeBounce", "N",
                            "PendingCheque", "N", "Noofreq", "1", "ClientType", "CLI-RETAIL"}
                        ' Stepping by 2 pairs each property name at i with its value at i + 1,
                        ' which needs the array to have an even length.
                        For i As Integer = 0 To props.Length - 1 Step 2
                            msg.Properties.SetString(props(i), props(i + 1))
                        Next
                        producer.Send(msg)
                    Next
                    ' 7202 was sent before 7201, so once 7201 is listed, the missing row for 7202
                    ' shows it was dropped and is not just late.
                    Wait(Function() RowOf(frm, 7201) >= 0)
                    Assert.Equal(-1, RowOf(frm, 7202))
                    Assert.Equal("CNC", Cell(frm, 7201, "ProductType"))
                    Assert.Equal(2500.0, CDbl(Cell(frm, 7201, "Requested Amount")))
                    ' The status-bar text joins the ordering user, the product name and the
                    ' amount: CL7201, CNC, 2500.
                    Wait(Function() main.Controls.OfType(Of StatusStrip).First().Items("lblStatus").Text = "CL7201 CNC Amount 2500")
                    Assert.Empty(seen)
                End Sub)
            Finally
                conn.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Transactions -> Live Updation: the buying power that the OMS pushes to the program's session
        ''' (BPUPD) when a dealer's own front end (dealer1) places an order and converts a product. The first push
        ''' opens it over User Settings, whose toolbar and Edit items are back once its menu item raises it again; once
        ''' closed, the screen opens again on the next push, and closed again it gives User Settings its items back.
        ''' </summary>
        <Fact>
        Public Sub LiveUpdationShowsTheBuyingPowerThatTheOmsPushes()
            ' The program is started directly rather than through InProgram, so the Finally has to
            ' close it with CloseMain.
            Dim main As MainWindow = StartProgram("admin", "admin")
            Dim api As New OMSMessagingAPI.OMSAPI
            ' A second OMS client logs in as dealer1, and its orders make the OMS push
            ' buying-power updates to the program.
            api.init(OMSMessagingAPI.OMSConfig.getInstance())
            api.start()
            Dim trader As OMSMessagingAPI.Services.OMSServices = api.getOMSServices()
            Dim factory As OMSMessagingAPI.Messages.OMSDTOFactory = OMSMessagingAPI.Messages.OMSDTOFactory.getInstance()
            ' Returns dealer1's BP cell for a product from the Live Updation grid, or Nothing
            ' while the screen is closed or the row has not arrived; the Wait calls poll it.
            Dim BP = Function(product As String) As Object
                         If EventHandler.objfrmLiveUpdation Is Nothing Then Return Nothing
                         Dim rows = EventHandler.objfrmLiveUpdation.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)()
                         Dim row As DataGridViewRow = rows.FirstOrDefault(Function(r) CStr(r.Cells("UserCode").Value) = "dealer1" AndAlso CStr(r.Cells("ProductType").Value) = product)
                         Return If(row Is Nothing, Nothing, row.Cells("BP").Value)
                     End Function
            Try
                Dim login As New OMSMessagingAPI.Messages.AS.Request.AuthenticationRequestDTO
                login.getDTOHeader().setLoginID("dealer1")
                login.setLoginPassword("dealer1pw")
                login.setChannel(4)
                ' The session key from the login goes into the header of every later request.
                Dim key As String = trader.login(login).getDTOHeader().getSessionKey()
                ClickMenu(main, "Master", "User Settings")
                Dim edit As ToolStripMenuItem = main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&Edit")
                Dim bar As EventHandler = main.objEventHandler
                ' The enabled state of the four toolbar buttons and every Edit item is joined into
                ' one string, so the state after Live Updation comes and goes can be compared with
                ' the state User Settings had.
                Dim Buttons = Function() String.Join(",", New ToolStripItem() {bar.tsBtnAdd, bar.tsBtnModify, bar.tsBtnDelete, bar.tsBtnFind}.Concat(edit.DropDownItems.OfType(Of ToolStripItem)).Select(Function(b) b.Enabled))
                Dim screens As String = Buttons()
                ' dealer1 buys 2 TCS INTRADAY at 3300
                Dim order = factory.getNewOrderDTO()
                order.getDTOHeader().setLoginID("dealer1")
                order.getDTOHeader().setSessionKey(key)
                order.setOrderingUserCode("dealer1") : order.setEnteringUserCode("dealer1")
                order.setVenueCode("NSE") : order.setVenueScripCode("TCS") : order.setSecurityCode("TCS")
                order.setBuySell(1) : order.setProductType(2) : order.setChannel(4) : order.setPriceCondition(2) : order.setSegment(1)
                order.setQty(2) : order.setPrice(3300)
                ' The TransID is kept so the same order can be cancelled later.
                Dim transID As Long = CType(trader.placeOrder(order), OMSMessagingAPI.Messages.Order.Response.NewOrderResponseDTO).getTransID()
                ' The first push opens Live Updation and makes it the active MDI child over User
                ' Settings.
                Wait(Function() BP("INTRADAY") IsNot Nothing)
                Assert.Same(EventHandler.objfrmLiveUpdation, main.ActiveMdiChild)
                ClickMenu(main, "Master", "User Settings")                       ' back to the open User Settings
                Assert.True(bar.tsBtnAdd.Enabled)
                Assert.Equal(screens, Buttons())
                ' This INTRADAY value is the baseline for the conversion and cancellation checks
                ' below.
                Dim intraday As Double = CDbl(BP("INTRADAY"))
                ' one TCS of dealer1's INTRADAY position (sold at 3310, stubs/oms-server/positions.txt) converted to CASH
                Dim conversion = factory.getProductTypeConversionRequestDTO()
                conversion.getDTOHeader().setLoginID("dealer1")
                conversion.getDTOHeader().setSessionKey(key)
                conversion.setOrderingUserCode("dealer1") : conversion.setEnteringUserCode("dealer1")
                conversion.setVenueCode("NSE") : conversion.setVenueScripCode("TCS") : conversion.setSecurityCode("TCS")
                conversion.setFromProductType(2) : conversion.setToProductType(1) : conversion.setQty(1)
                Assert.Equal(0, trader.ConvertProductType(conversion).getDTOHeader().getErrorCode())
                ' Converting the one share sold at 3310 raises INTRADAY by 3310, and a CASH row
                ' appears.
                Wait(Function() CDbl(BP("INTRADAY")) = intraday + 3310 AndAlso BP("CASH") IsNot Nothing)
                ' closed, the screen opens with the next push: the order cancelled frees what it blocked
                EventHandler.objfrmLiveUpdation.Close()
                Dim cancel = factory.getCancelOrderDTO()
                cancel.getDTOHeader().setLoginID("dealer1")
                cancel.getDTOHeader().setSessionKey(key)
                cancel.setEnteringUserCode("dealer1") : cancel.setOrderingUserCode("dealer1")
                cancel.setTransID(transID)
                trader.cancelOrder(cancel)
                ' Cancelling the buy of 2 at 3300 frees 6600, so INTRADAY ends at the baseline +
                ' 3310 + 6600. The Nothing check covers the time before the closed screen reopens.
                Wait(Function() BP("INTRADAY") IsNot Nothing AndAlso CDbl(BP("INTRADAY")) = intraday + 3310 + 6600)
                EventHandler.objfrmLiveUpdation.Close()                        ' User Settings is the active screen again
                Assert.Equal(screens, Buttons())
            Finally
                ' The second client's transport is closed even when an assertion fails, before the
                ' program itself is closed.
                CType(trader, OMSMessagingAPI.Services.OMSServiceProvider).getTransporter().close()
                CloseMain(main)
            End Try
        End Sub

        <Fact>
        Public Sub FieldChooserAndColumnSettingsAreKeptForTheNextOpening()
            ' The current directory is saved here and restored in the Finally.
            Dim cwd As String = Environment.CurrentDirectory
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory   ' the program runs in its folder (027's saver writes there)
            Try
                InProgram(Sub(main, seen)
                    ' the Field Chooser: Region moved out of the shown fields, OK
                    Every(Sub()
                              Dim f As Form = Application.OpenForms.OfType(Of SubscribSymbols.MarketWatch.AddRemoveCols)().FirstOrDefault()
                              If f Is Nothing Then Exit Sub
                              Dim shown As ListBox = Ctl(Of ListBox)(f, "listAdd")
                              ' The item text has three leading spaces, so the lookup must include
                              ' them; IndexOf gives -1 if Region is not in the list.
                              shown.SelectedIndex = shown.Items.IndexOf("   Region")
                              Ctl(Of Button)(f, "btnDelete").PerformClick()
                              Ctl(Of Button)(f, "btnOK").PerformClick()
                          End Sub)
                    Dim frm As Form = Open(main)
                    Grid(frm).ContextMenuStrip.Items("mnuFieldChooser").PerformClick()
                    Assert.True(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                    frm.Close()
                    ' Region is still hidden after reopening, so the chooser's choice was kept
                    ' without the column settings being saved.
                    frm = Open(main)
                    Assert.True(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                    ' Region shown again, Save Column Settings: so on the next opening
                    Grid(frm).ColHidden(Grid(frm).ColIndex("Region")) = False
                    ' The current column settings, with Region shown again, are saved so the next
                    ' opening uses them.
                    Grid(frm).ContextMenuStrip.Items("colorFontSettingsToolStripMenuItem").PerformClick()
                    frm.Close()
                    frm = Open(main)
                    Assert.False(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                    Assert.Empty(seen)
                End Sub)
            Finally
                ' Restoring the directory keeps later tests from running in the program's folder.
                Environment.CurrentDirectory = cwd
            End Try
        End Sub
    End Class
End Namespace
