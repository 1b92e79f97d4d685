Imports System.Drawing
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' Credit request approval (frmCreditRqstApproval) against MariaDB (db/15_credit_request.sql),
    ''' requests by product (CNC = product 1) in region R1; live requests through the broker's
    ''' credit-request topic and the program's listener (SurMessageListner).
    ''' </summary>
    Public Class CreditRequestTests

        ''' <summary>Keeps the pop-ups the screen raises.</summary>
        Private Class PopupHost
            Inherits TestHost
            Implements IPluginHost
            Public Popups As New List(Of String)
            Public Sub Popup(ByVal m As MsgStruct) Implements IPluginHost.ShowPopUpNotify
                Popups.Add(m.MsgTitle & ": " & m.Msg)
            End Sub
        End Class

        Private Shared Sub AddRequest(ByVal id As Integer, ByVal amount As Integer, Optional ByVal product As Integer = 1)
            Sql("REPLACE INTO CREDITREQUEST (REQID, VENUEID, REGIONID, ORDERINGUSERCODE, ENTERINGUSERCODE, REQTIME, REQAMOUNT, REQUESTERREMARKS) " &
                "VALUES (" & id & ", " & product & ", 'R1', 'CL" & id & "', 'dealer1', NOW(), " & amount & ", 'need limit')")
        End Sub

        ''' <summary>Database, user, products and host as the main window sets them; the screen opened
        ''' from the menu with region R1 remembered.</summary>
        Private Shared Function Open(ByVal host As IPluginHost) As Form
            Dim db As New DBTransactionFrameWork.MYSQL()
            db.ConnectionString = Conn
            db.Schema = "FLIP_SURVEILLANCE"
            gCommModule.IDB = db
            gCommModule.gsUser = "admin"
            gCommModule.gsProduts.Clear()
            gCommModule.gsProduts("CNC") = "1"
            gCommModule.gsProduts("MIS") = "2"
            FormHandler.Handler.IDBOperation = db
            FormHandler.Handler.CompanyId = 1
            HostConfiguration.getInstance().Host = host
            MySetting.getInstance().CreditRqstRegions = "'R1'"
            MySetting.getInstance().CreditRequestpopup = True
            Dim ev As New EventHandler()
            ev.setMainForm(Nothing)     ' a window of its own, not of an earlier test's main window
            ev.mnuCreditRequestApproval_Click(Nothing, Nothing)
            Return EventHandler.objfrmCreditRequestApproval
        End Function

        Private Shared Function Grid(ByVal frm As Form) As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Return Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdCreditRequest")
        End Function

        Private Shared Function RowOf(ByVal frm As Form, ByVal id As Integer) As Integer
            Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Grid(frm)
            For r As Integer = g.FixedRows To g.Rows - 1
                If CStr(g.GetData(r, g.ColIndex("ReqId"))) = id.ToString Then Return r
            Next
            Return -1
        End Function

        Private Shared Sub Decide(ByVal frm As Form, ByVal id As Integer, ByVal menu As String)
            Grid(frm).Row = RowOf(frm, id)
            Grid(frm).ContextMenuStrip.Items(menu).PerformClick()
        End Sub

        <Fact>
        Public Sub ApproveAndRejectStoreTheDecisionAndColourTheRows()
            AddRequest(7101, 5000)
            AddRequest(7102, 8000)
            AddRequest(7103, 300, 2)
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = Open(New PopupHost())
            Try
                Ctl(Of CheckBox)(frm, "chkApproved").Checked = True
                Ctl(Of CheckBox)(frm, "chkRejected").Checked = True
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Equal("MIS", Grid(frm).GetData(RowOf(frm, 7103), Grid(frm).ColIndex("ProductType")))
                ' leaving the product box with CNC ticked shows CNC requests only
                Dim products As ComboBox = Ctl(Of ComboBox)(frm, "cmbProductType")
                products.SelectedItem = "CNC"
                GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(products, {EventArgs.Empty})
                Assert.Equal(-1, RowOf(frm, 7103))
                Assert.Equal("CNC", Grid(frm).GetData(RowOf(frm, 7101), Grid(frm).ColIndex("ProductType")))

                Decide(frm, 7101, "ApproveToolStripMenuItem")
                Decide(frm, 7102, "RejectToolStripMenuItem")
                Assert.Equal(1, CInt(Sql("SELECT STATUS FROM CREDITREQUEST WHERE REQID = 7101")))
                Assert.Equal("admin", Sql("SELECT APPROVEDUSERCODE FROM CREDITREQUEST WHERE REQID = 7101"))
                Assert.Equal(2, CInt(Sql("SELECT STATUS FROM CREDITREQUEST WHERE REQID = 7102")))
                Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Grid(frm)
                Assert.Equal("Waiting_For_OMS", g.GetData(RowOf(frm, 7101), g.ColIndex("Status")))
                Assert.Equal(Color.LightYellow, g.GetCellRange(RowOf(frm, 7101), 0).Style.BackColor)
                Assert.Equal("Rejected", g.GetData(RowOf(frm, 7102), g.ColIndex("Status")))
                Assert.Equal(Color.LightPink, g.GetCellRange(RowOf(frm, 7102), 0).Style.BackColor)

                ' with every region unticked nothing is asked for; ticking all brings the requests back
                CType(frm.Controls.Find("lstRegion", True)(0).ContextMenuStrip.Items("UnCheckAllToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Equal(-1, RowOf(frm, 7101))
                CType(frm.Controls.Find("lstRegion", True)(0).ContextMenuStrip.Items("ToolStripChkAll"), ToolStripMenuItem).PerformClick()
                Assert.Equal("'R1','R2'", frm.Controls.Find("lstRegion", True)(0).Tag)
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.NotEqual(-1, RowOf(frm, 7101))
                Assert.Empty(seen)
            Finally
                t.Dispose()
                frm.Close()
                Sql("DELETE FROM CREDITREQUEST WHERE REQID IN (7101, 7102, 7103)")
            End Try
        End Sub

        <Fact>
        Public Sub BulkUpdateApprovesRowsMarkedAAndRejectsRowsMarkedR()
            AddRequest(7401, 1000)
            AddRequest(7402, 2000)
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = Open(New PopupHost())
            Try
                Ctl(Of RadioButton)(frm, "radBulk").Checked = True
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Grid(frm)
                g.SetData(RowOf(frm, 7402), g.ColIndex("BulkUpdate"), "R")
                Ctl(Of Button)(frm, "cmdUpdate").PerformClick()
                Assert.Equal(1, CInt(Sql("SELECT STATUS FROM CREDITREQUEST WHERE REQID = 7401")))
                Assert.Equal(2, CInt(Sql("SELECT STATUS FROM CREDITREQUEST WHERE REQID = 7402")))
                Assert.Equal({"Updated"}, seen)
                ' bulk mode shows pending requests only
                Assert.Equal(-1, RowOf(frm, 7401))
            Finally
                t.Dispose()
                frm.Close()
                Sql("DELETE FROM CREDITREQUEST WHERE REQID IN (7401, 7402)")
            End Try
        End Sub

        <Fact>
        Public Sub LiveRequestReachesTheOpenScreenAndPopsUp()
            Dim host As New PopupHost()
            Dim conn As Apache.NMS.IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri("tcp://127.0.0.1:61613")).CreateConnection()
            conn.Start()
            gCommModule.session = conn.CreateSession()
            Dim frm As Form = Open(host)
            Try
                Dim listener As New SurMessageListner
                listener.SubscribeToActiveMqService(MainWindow.CreditRequestTopic)
                Threading.Thread.Sleep(300)
                Dim msg As Apache.NMS.IMessage = gCommModule.session.CreateMapMessage()
                Dim props() As String = {"Region", "40|R1", "CRRequest", "1,2500", "ReqId", "7201", "ReqTime", Now.ToString(),
                    "OrderingUserCode", "CL7201", "EnteringUserCode", "dealer1", "RequesterRemarks", "urgent", "ChequeBounce", "N",
                    "PendingCheque", "N", "Noofreq", "1", "ClientType", "CLI-RETAIL"}
                For i As Integer = 0 To props.Length - 1 Step 2
                    msg.Properties.SetString(props(i), props(i + 1))
                Next
                gCommModule.session.CreateProducer(gCommModule.session.GetTopic(MainWindow.CreditRequestTopic)).Send(msg)
                Dim until As Date = Now.AddSeconds(10)
                While RowOf(frm, 7201) < 0 AndAlso Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
                Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Grid(frm)
                Assert.Equal("CNC", g.GetData(RowOf(frm, 7201), g.ColIndex("ProductType")))
                Assert.Equal(2500.0, CDbl(g.GetData(RowOf(frm, 7201), g.ColIndex("Requested Amount"))))
                Assert.Equal({"Credit Request: CL7201 CNC Amount 2500"}, host.Popups)
            Finally
                frm.Close()
                conn.Close()
            End Try
        End Sub

        <Fact>
        Public Sub RefreshWithFromDateAfterToDateIsRefused()
            AddRequest(7301, 100)
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = Open(New PopupHost())
            Try
                Ctl(Of DateTimePicker)(frm, "dtpFromDate").Value = Now.Date.AddDays(2)
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Assert.Contains("From date should be less than to date", seen)
                Assert.Equal(-1, RowOf(frm, 7301))
            Finally
                t.Dispose()
                frm.Close()
                Sql("DELETE FROM CREDITREQUEST WHERE REQID = 7301")
            End Try
        End Sub

        <Fact>
        Public Sub FieldChooserLayoutIsKeptAndCopyToExcelWritesANewWorkbook()
            AddRequest(7501, 4200)
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "t25-credit.xls")
            IO.File.Delete(file)
            Dim cwd As String = Environment.CurrentDirectory
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory   ' the program runs in its folder (027's saver writes there)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' the chooser: Region moved out of the shown fields, OK; the save dialog: the new file, Save
            Dim dialogs As New Timer With {.Interval = 100}
            AddHandler dialogs.Tick, Sub()
                                         For Each f As Form In Application.OpenForms
                                             If TypeOf f Is SubscribSymbols.MarketWatch.AddRemoveCols Then
                                                 Dim shown As ListBox = Ctl(Of ListBox)(f, "listAdd")
                                                 shown.SelectedIndex = shown.Items.IndexOf("   Region")
                                                 CType(f.Controls.Find("btnDelete", True)(0), Button).PerformClick()
                                                 CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                 Exit For
                                             ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                                                 Dim dlg As Object = f.GetType().GetField("owner", flags).GetValue(f)
                                                 CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = file
                                                 CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
                                                 Exit For
                                             End If
                                         Next
                                     End Sub
            dialogs.Start()
            Dim frm As Form = Open(New PopupHost())
            Try
                Grid(frm).ContextMenuStrip.Items("mnuFieldChooser").PerformClick()
                Assert.True(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                frm.Close()
                frm = Open(New PopupHost())
                Assert.True(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
                Grid(frm).ContextMenuStrip.Items("mnuCopytoExcel").PerformClick()
                Using fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim sheet As NPOI.SS.UserModel.ISheet = NPOI.SS.UserModel.WorkbookFactory.Create(fs).GetSheetAt(0)
                    Dim header As List(Of String) = sheet.GetRow(0).Cells.Select(Function(c) c.ToString()).ToList()
                    Dim row As Integer = Enumerable.Range(1, sheet.LastRowNum).First(Function(r) sheet.GetRow(r).GetCell(header.IndexOf("ReqId")).ToString() = "7501")
                    Assert.Equal("CL7501", sheet.GetRow(row).GetCell(header.IndexOf("O.UserCode")).ToString())
                    Assert.Equal(4200.0, sheet.GetRow(row).GetCell(header.IndexOf("Requested Amount")).NumericCellValue)
                End Using
                Grid(frm).ColHidden(Grid(frm).ColIndex("Region")) = False
                Grid(frm).ContextMenuStrip.Items("colorFontSettingsToolStripMenuItem").PerformClick()
            Finally
                dialogs.Dispose()
                frm.Close()
                Environment.CurrentDirectory = cwd
                Sql("DELETE FROM CREDITREQUEST WHERE REQID = 7501")
            End Try
        End Sub

        <Fact>
        Public Sub SavedColumnSettingsAreReadBackOnTheNextLoad()
            Dim frm As Form = Open(New PopupHost())
            Try
                Grid(frm).ColHidden(Grid(frm).ColIndex("Region")) = True
                Grid(frm).ContextMenuStrip.Items("colorFontSettingsToolStripMenuItem").PerformClick()
            Finally
                frm.Close()
            End Try
            frm = Open(New PopupHost())
            Try
                Assert.True(Grid(frm).ColHidden(Grid(frm).ColIndex("Region")))
                Grid(frm).ColHidden(Grid(frm).ColIndex("Region")) = False
                Grid(frm).ContextMenuStrip.Items("colorFontSettingsToolStripMenuItem").PerformClick()
            Finally
                frm.Close()
            End Try
        End Sub
    End Class
End Namespace
