Imports System.Resources
Imports Apache.NMS
Imports PluginInterface
Imports PluginInterface.General
Imports OMSMessagingAPI
Imports OMSMessagingAPI.Messages
Imports OMSMessagingAPI.Messages.AS.Request
Imports OMSMessagingAPI.Messages.AS.Response
Imports OMSMessagingAPI.Messages.Report.Response
Imports OMSMessagingAPI.Services
Imports SubscribSymbols.gclass

''' <summary>
''' The Surveillance program's main MDI window and the host (IPluginHost) that the screens call
''' through HostConfiguration.getInstance().Host. StartSession sets the program going in the order
''' the code needs: settings, database, OMS login, the user's session from the database, the form
''' framework, the messaging session, the menus, the listeners and the trading session (027).
''' The Window menu opens the library windows that no other menu opens.
''' </summary>
Partial Public Class MainWindow
    Implements IPluginHost

    ''' <summary>010's form framework reads this late-bound from the MDI parent (a Projects row).</summary>
    Public sProjectName As String = "Surveillance"
    ''' <summary>MySetting's file beside the program (config/SurveillanceSettings.xml).</summary>
    Public Const SettingsFile As String = "SurveillanceSettings.xml"
    ''' <summary>The OMS pushes credit requests on this topic (023 FrontEndAMQTransporter).</summary>
    Public Const CreditRequestTopic As String = "OMS.SURV.RES"
    ''' <summary>The market-data feed's TCP port (stubs/feed-server); the host is MDSServerIP.</summary>
    Public Const MDSPort As Integer = 6000

    Public objMySetting As MySetting
    Public objOMSAPI As OMSAPI
    Public objOMSServices As OMSServices
    Public SessionKey As String
    Public objEventHandler As EventHandler
    Public objMdiTrading As MdiTrading
    Public objUpdateMessageListener As UpdateMessageListener
    Public objSurMessageListner As SurMessageListner
    Private m_Connection As IConnection
    Private m_StartupPage As String = "Start Page"

    Public Sub New()
        InitializeComponent()
        AddHandler Controls.OfType(Of MdiClient)().Single().ControlRemoved, AddressOf MdiChildRemoved
    End Sub

    ''' <summary>
    ''' Live Updation disposes itself while it closes; under Mono the screen left in front is then not activated
    ''' (Windows activates it), so 010's Handler never gave User Settings or Security their toolbar back. Where the
    ''' front screen is active already, Activate does nothing.
    ''' </summary>
    Private Sub MdiChildRemoved(ByVal sender As Object, ByVal e As ControlEventArgs)
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Activate()
    End Sub

#Region "Start-up"
    ''' <summary>Logs in; a refused or cancelled login closes the window once Load is over (Mono fails on a Close during Load).</summary>
    Private Sub MainWindow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim User As String = "", Password As String = ""
        Dim args() As String = Environment.GetCommandLineArgs()
        If args.Length > 2 Then
            User = args(1)
            Password = args(2)
        ElseIf Not AskLogin(User, Password) Then
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Exit Sub
        End If
        Try
            If Not StartSession(User, Password) Then
                MessageBox.Show("Login failed: " & lblStatus.Text, gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                BeginInvoke(New MethodInvoker(AddressOf Close))
            End If
        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, ex.ToString)
            HandleExecption(ex.Message)
            BeginInvoke(New MethodInvoker(AddressOf Close))
        End Try
    End Sub

    ''' <summary>The plainest login: user and password in a small dialog.</summary>
    Private Function AskLogin(ByRef User As String, ByRef Password As String) As Boolean
        Using dlg As New Form
            dlg.Text = gsTitle & " - Login"
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterScreen
            dlg.ClientSize = New Size(260, 110)
            Dim txtUser As New TextBox With {.Location = New Point(90, 10), .Width = 160}
            Dim txtPassword As New TextBox With {.Location = New Point(90, 40), .Width = 160, .UseSystemPasswordChar = True}
            Dim btnOk As New Button With {.Text = "OK", .Location = New Point(90, 75), .DialogResult = DialogResult.OK}
            Dim btnCancel As New Button With {.Text = "Cancel", .Location = New Point(175, 75), .DialogResult = DialogResult.Cancel}
            dlg.Controls.AddRange(New Control() {New Label With {.Text = "User", .Location = New Point(10, 13)}, txtUser,
                                                 New Label With {.Text = "Password", .Location = New Point(10, 43)}, txtPassword, btnOk, btnCancel})
            dlg.AcceptButton = btnOk
            dlg.CancelButton = btnCancel
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            User = txtUser.Text.Trim
            Password = txtPassword.Text
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Logs User in and sets up the session; False (with the reason in the status bar) when the
    ''' OMS or the database refuses the user. Shows no window.
    ''' </summary>
    Public Function StartSession(ByVal User As String, ByVal Password As String) As Boolean
        ' The program's folder (bin/), also when another program (a test runner) hosts this window.
        Dim AppPath As String = IO.Path.GetDirectoryName(GetType(MainWindow).Assembly.Location)
        ' 1. Settings
        objMySetting = MySetting.getInstance()
        objMySetting.LoadSettings(IO.Path.Combine(AppPath, SettingsFile))

        ' 2. Database (009 on MariaDB)
        Dim db As New DBTransactionFrameWork.MYSQL
        db.ConnectionString = "Data Source=" & objMySetting.localserver & ";Password=" & objMySetting.localpassword & ";User Id=" & objMySetting.localuserid &
                              ";Database=" & objMySetting.localDataBase & ";Port=" & objMySetting.PortNo & ";Allow Zero Datetime=true"
        db.Schema = "FLIP_SURVEILLANCE"
        gCommModule.IDB = db

        ' 3. OMS (023) and the login
        objOMSAPI = New OMSAPI
        objOMSAPI.init(OMSConfig.getInstance())
        objOMSAPI.start()
        objOMSServices = objOMSAPI.getOMSServices()
        Dim login As New AuthenticationRequestDTO
        login.getDTOHeader().setLoginID(User)
        login.setLoginPassword(Password)
        login.setChannel(4)
        Dim answer As OMSDTO = objOMSServices.login(login)
        If answer Is Nothing OrElse answer.getDTOHeader().getErrorCode() <> 0 Then
            lblStatus.Text = If(answer Is Nothing, "OMS not responding", answer.getDTOHeader().getErrorMessage())
            Return False
        End If
        SessionKey = answer.getDTOHeader().getSessionKey()

        ' 4. The user's session from the database
        Dim cmd As New DBTransactionFrameWork.DBCommand
        cmd.SPName = "SPGETLOGINUSER"
        cmd.AddParam("p_UserCode", User, DbType.String)
        cmd.AddLanguageInSP = False
        Dim dtUser As DataTable = db.GetDT(cmd)
        If dtUser.Rows.Count = 0 Then
            lblStatus.Text = "User " & User & " is not active in the database"
            Return False
        End If
        Dim row As DataRow = dtUser.Rows(0)
        gsUser = CStr(row("USERCODE"))
        giRoleID = CInt(row("ROLEID"))
        gsSuperUser = CStr(row("SUPERUSER"))
        HostConfiguration.getInstance().UserCode = gsUser
        HostConfiguration.getInstance().Host = Me
        Initialsettings = New Dictionary(Of String, String)
        For Each r As DataRow In GetRows("SPGETINITIALSETTINGS").Rows
            Initialsettings(CStr(r("SETTINGKEY"))) = r("SETTINGVALUE") & ""
        Next
        DiableMenu = New List(Of String)
        For Each r As DataRow In GetRows("SPGETDISABLEDMENUS", giRoleID).Rows
            DiableMenu.Add(CStr(r("MENUNAME")))
        Next
        ProductDT = GetRows("SPGETPRODUCTS")
        gsProduts.Clear()
        For Each r As DataRow In ProductDT.Rows
            gsProduts(CStr(r("PRODUCTNAME"))) = r("PRODUCTID").ToString
        Next
        Dim dtVenue As DataTable = GetRows("SPGETVENUES")
        gsVenue.Clear() : gsVenueSegment.Clear() : gsmarginType.Clear()
        CurrentExchanges = New List(Of String)
        For Each r As DataRow In dtVenue.Rows
            gsVenue(CStr(r("VENUENAME"))) = CInt(r("VENUECODE"))
            gsVenueSegment(CStr(r("VENUENAME"))) = CInt(r("SEGMENT"))
            gsmarginType(CStr(r("VENUENAME"))) = CInt(r("MARGINTYPE"))
            CurrentExchanges.Add(CStr(r("VENUENAME")))
        Next

        ' 5. The form framework (010)
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = gsUser
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.CompanyID = CInt(row("COMPANYID"))
        FormHandler.Handler.IDBOperation = db
        FormHandler.Handler.CompanyId = CInt(row("COMPANYID"))
        FormHandler.Handler.UserCode = gsUser
        FormHandler.Handler.GroupId = CInt(row("GROUPID"))
        ' The Window menu's Audit Report and Colour Settings: 010 keeps the audit trail and applies the user's colours.
        FormHandler.Handler.EnableAuditTrail = True
        FormHandler.Handler.ExeName = IO.Path.GetFileName(GetType(MainWindow).Assembly.Location)
        FormHandler.FormAppearance.Acivate()

        ' 6. The ActiveMQ session of the listeners and ActiveMqRequestReply
        Dim factory As New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri("failover:(" & OMSConfig.getInstance().getProviderURL() & ")"))
        m_Connection = factory.CreateConnection()
        m_Connection.Start()
        gCommModule.session = m_Connection.CreateSession()

        ' 7. Menus and screens
        m_StartupPage = sProjectName
        objEventHandler = New EventHandler
        objEventHandler.setMainForm(Me)
        objEventHandler.setAppIcon(Me.Icon)
        objEventHandler.AccessRights()
        objEventHandler.HideMenues()
        Dim position As Integer = 0
        For Each item As ToolStripItem In objEventHandler.GetMenu()
            MenuStrip.Items.Insert(position, item)
            position += 1
        Next
        For Each item As ToolStripMenuItem In objEventHandler.HandlerMenu()
            mnuEdit.DropDownItems.Add(item)
        Next
        Controls.Add(objEventHandler.ToolStrip)
        objEventHandler.ToolStrip.Dock = DockStyle.Top
        MenuStrip.SendToBack()

        ' 8. The trading session (027), created as 027 needs it
        objUpdateMessageListener = New UpdateMessageListener
        Dim helper As New MdiTrading.MdiConnectionStrutHelper
        helper.AppPath = AppPath
        helper.AppName = gsTitle
        helper.loginID = gsUser
        helper.OmsSesssionKey = SessionKey
        helper.ltOMSService = objOMSServices
        helper.OMSNO = "OMS" ' the OMS's queues: 027 adds ".RPT.REQ" for reports, or sends general reports to "OMS" itself
        helper.resources = New Global.System.Resources.ResourceManager("SubscribSymbols.Properties.Strings", GetType(MdiTrading).Assembly)
        helper.symbolDownloadPath = "http://" & objMySetting.MDSServerIP & "/Downloads"
        helper.a_strExgVer = New Dictionary(Of String, List(Of String))
        For Each r As DataRow In dtVenue.Rows
            helper.a_strExgVer(r("EXGPREFIX") & "") = New List(Of String)(CStr(r("SYMBOLVERSION") & "").Split("|"c))
        Next
        helper.updateMessageListener = objUpdateMessageListener
        objMdiTrading = New MdiTrading(helper)
        objEventHandler.objSubscribMdimain = objMdiTrading
        objMdiTrading.registerListener(objUpdateMessageListener)
        For Each pair As KeyValuePair(Of Integer, String) In MdiTrading.ErrCodes.m_Errorcode
            HostConfiguration.getInstance().m_Errorcode(pair.Key) = pair.Value
        Next

        ' 9. Credit requests, and the OMS's pushes to the session (buying power: Live Updation)
        objSurMessageListner = New SurMessageListner
        objSurMessageListner.SubscribeToActiveMqService(CreditRequestTopic)
        objOMSServices.registerListener(New OMSSessionListener(Me))
        objOMSServices.subscribeToService()

        objMdiTrading.SetIDB(db)
        MdiTrading.CurrentExchanges.Clear()
        objMdiTrading.Exchanges(New List(Of String)(CurrentExchanges))
        Dim props As New Dictionary(Of String, Object)
        For Each r As DataRow In dtVenue.Rows
            Dim p As New ExchangeHelperProperties
            p.SetGetExgName = CStr(r("VENUENAME"))
            p.SetGetExgPrefix = r("EXGPREFIX") & "."
            p.SetGetExgType = r("EXGTYPE") & ""
            p.SetGetVenue = CStr(r("VENUENAME"))
            p.getsetsegmentNode = New List(Of String) From {r("EXGTYPE") & ""}
            props(p.SetGetExgName) = p
        Next
        objMdiTrading.m_ConnSettingsReader.m_settings.ReadExchangeDetail(props)
        objMdiTrading.Download_ParseSymbolFiles()
        objMdiTrading.CreateLoadFid()
        ' the index names of Config/Index_File.txt, which ExchangeHelper.GetRIC and 019's Graph read
        ExchangeHelper.IndexHelpDictionary.Clear()
        ExchangeHelper.SetIndexNames()
        objMdiTrading.SetDefaultExchange()
        Dim mds As New MdiTrading.MDSConnectHelper
        mds.strServerIP = objMySetting.MDSServerIP
        mds.nServerport = MDSPort
        mds.strConnProtocol = "TCP"
        objMdiTrading.MDSConnection(mds)
        SubscribSymbols.Order.OMSWrapper.SetOrderThreads(New MdiOrderClass(objMdiTrading))

        AddWindowMenu()
        Text = gsTitle & " - " & gsUser
        Return True
    End Function

    ''' <summary>Rows of a start-up procedure (db/11_surveillance_start.sql).</summary>
    Private Function GetRows(ByVal SPName As String, Optional ByVal RoleId As Object = Nothing) As DataTable
        Dim cmd As New DBTransactionFrameWork.DBCommand
        cmd.SPName = SPName
        If RoleId IsNot Nothing Then cmd.AddParam("p_RoleId", RoleId, DbType.Int32)
        cmd.AddLanguageInSP = False
        Return IDB.GetDT(cmd)
    End Function

    Private Sub MainWindow_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If SessionKey IsNot Nothing Then
                Dim logout As New LogoutRequestDTO
                logout.getDTOHeader().setLoginID(gsUser)
                logout.getDTOHeader().setSessionKey(SessionKey)
                objOMSServices.logout(logout)
            End If
            If m_Connection IsNot Nothing Then m_Connection.Close()
        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, "Logout: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Window menu"
    ''' <summary>The library windows that no menu of the screens opens, each created as its code expects.</summary>
    Private Sub AddWindowMenu()
        AddWindow("Market Watch", Function() objMdiTrading.LoadWorkspaces())
        AddWindow("Market Depth", Function() New SubscribSymbols.MarketWatch.MBPForm())
        AddWindow("Index Ticker", AddressOf NewIndexTicker)
        AddWindow("Exchange Messages", AddressOf NewExchangeMessages)
        AddWindow("Positions", AddressOf NewPositions)
        AddWindow("Product Conversion", Sub() PositionsMenu("mnuproductConvertToToolStripMenuItem"))
        AddWindow("Product Expansion", Sub() PositionsMenu("mnuDetails"))
        AddWindow("Daily Member Limit", Function()
                                            Dim limit As New SubscribSymbols.Reports.DailyMemberLimit()
                                            limit.DailyLimitSettings(objMdiTrading)
                                            Return limit
                                        End Function)
        AddWindow("Offline Order Sending", Function() New SubscribSymbols.SurvForms.OfflineOrderSending())
        mnuWindow.DropDownItems.Add(New ToolStripSeparator)
        AddWindow("Audit Report", Sub() FormHandler.AuditReport.Show(Me))
        AddWindow("Audit Trail Settings", Sub() FormHandler.AuditTrailSettings.Show(Me))
        AddWindow("Colour Settings", Sub() FormHandler.ColorSettings.Show(Me))
        AddWindow("Unlock Screens", Sub() FormHandler.UnLock.Show(Me))
        mnuWindow.DropDownItems.Add(New ToolStripSeparator)
        AddWindow("Chart", Sub() ShowChart(AddressOf NewChartWindow))
        AddWindow("Flip Chart", Sub() ShowChart(AddressOf NewFlipChartWindow))
        AddWindow("Ticks Chart", Sub() ShowChart(AddressOf ShowTicksChart))
        AddWindow("Chat", AddressOf OpenChat)
        AddWindow("Graph", AddressOf OpenGraph)
        AddOneTouch()
        mnuWindow.DropDownItems.Add(New ToolStripSeparator)
    End Sub

    ''' <summary>A Window menu item that opens the form NewForm creates as an MDI child.</summary>
    Private Sub AddWindow(ByVal Caption As String, ByVal NewForm As Func(Of Form))
        AddWindow(Caption, Sub()
                               Dim frm As Form = NewForm()
                               frm.MdiParent = Me
                               frm.Show()
                           End Sub)
    End Sub

    ''' <summary>A Window menu item that runs Open; a failure goes to the log and a message.</summary>
    Private Sub AddWindow(ByVal Caption As String, ByVal Open As Action)
        Dim item As New ToolStripMenuItem(Caption)
        AddHandler item.Click, Sub()
                                   Try
                                       Open()
                                   Catch ex As Exception
                                       pLogger.WriteLine(Logging.LogType.Error, Caption & ": " & ex.ToString)
                                       HandleExecption(Caption & ": " & ex.Message)
                                   End Try
                               End Sub
        mnuWindow.DropDownItems.Add(item)
    End Sub

    ''' <summary>The exchange messages (027 GeneralMsg, subscribed to the messages of each exchange of the trading session) shown in an announcements window.</summary>
    Private Function NewExchangeMessages() As Form
        Dim messages As New SubscribSymbols.MarketWatch.GeneralMsg(New ArrayList(MdiTrading.CurrentExchanges.Keys), objMdiTrading.mdimsg)
        Dim announcements As New SubscribSymbols.MarketWatch.Announcements(objMdiTrading)
        messages.RegisterForm(announcements)
        announcements.InitialSubscribe()
        messages.Subscribe()
        AddHandler announcements.FormClosed, Sub()
                                                  messages.UnRegisterForm(announcements)
                                                  messages.UnSubscribe()
                                              End Sub
        Return announcements
    End Function

    ''' <summary>The positions of a client (027 PositionForm with its cash grid laid out).</summary>
    Private Function NewPositions() As Form
        Dim positions As New SubscribSymbols.Reports.PositionForm(objMdiTrading)
        positions.setFlexGrid()
        Return positions
    End Function

    ''' <summary>Runs the open positions window's own menu item (Convert To, Details) for its chosen row.</summary>
    Private Sub PositionsMenu(ByVal Item As String)
        Dim positions As SubscribSymbols.Reports.PositionForm = MdiChildren.OfType(Of SubscribSymbols.Reports.PositionForm)().FirstOrDefault()
        If positions Is Nothing Then
            HandleExecption("Open Positions and choose a row first")
            Exit Sub
        End If
        For Each menu As ContextMenuStrip In {positions.fgcIntradayPosition.ContextMenuStrip, positions.Controls.Find("fgcProductBP", True)(0).ContextMenuStrip}
            If menu.Items.ContainsKey(Item) Then menu.Items(Item).PerformClick()
        Next
    End Sub

    ''' <summary>The index ticker shows the index in the status bar's labels (027 IndexMdi).</summary>
    Private Function NewIndexTicker() As Form
        Dim ticker As New SubscribSymbols.MarketWatch.IndexMdi(lblIdxName, lblIdxValue, lblIdxPercent, New TextBox, New TextBox)
        ticker.Subscribe("NIFTY", MdiTrading.DefaultExchange)
        Return ticker
    End Function
#End Region

#Region "IPluginHost"
    ''' <summary>
    ''' Sends the request to the OMS and returns its answer; Nothing when no answer comes. A general
    ''' report ("OMSGeneralReportRequestDTO") or an insert ("Insert") goes through 023 with the
    ''' request's query string; any other request (LIVEUPDATION, cache clears, settings) goes as a
    ''' map message to SetOmsTopc (a queue, or a topic when SetGetQueueTopic is False) and is
    ''' answered only when SetGetDtoReply is True.
    ''' </summary>
    Public Function getReport(ByVal objRequestProperties As RequestMap) As ResponceDto Implements IPluginHost.getReport
        Dim response As New ResponceDto
        response.setgetReportType = objRequestProperties.SetGetDtoName
        If objRequestProperties.SetGetDtoName = "OMSGeneralReportRequestDTO" OrElse objRequestProperties.SetGetDtoName = "Insert" Then
            Dim dto As OMSMessagingAPI.Messages.Report.Request.OMSGeneralReportRequestDTO = OMSDTOFactory.getInstance().oMSGeneralReportRequestDTO()
            dto.getDTOHeader().setLoginID(gsUser)
            dto.getDTOHeader().setSessionKey(SessionKey)
            dto.setGeneralReportStr(objRequestProperties.SetQueryString)
            Dim answer As OMSDTO = objOMSServices.oMSGeneralReportRequestDTO(dto)
            If answer Is Nothing Then Return Nothing
            response.ErrorCode = answer.getDTOHeader().getErrorCode()
            response.Message = answer.getDTOHeader().getErrorMessage() & ""
            Dim report As ReportResponse = TryCast(answer, ReportResponse)
            If report IsNot Nothing Then
                response.ErrorCode = report.getErrorCode()
                If response.ErrorCode = 0 Then response.Result = report.getDataset()
            End If
            Return response
        End If

        Dim request As IMapMessage = session.CreateMapMessage()
        For Each pair As KeyValuePair(Of String, String) In objRequestProperties.stringMap
            request.Properties.SetString(pair.Key, pair.Value)
        Next
        For Each pair As KeyValuePair(Of String, Integer) In objRequestProperties.intMap
            request.Properties.SetInt(pair.Key, pair.Value)
        Next
        For Each pair As KeyValuePair(Of String, Boolean) In objRequestProperties.boolMap
            request.Properties.SetBool(pair.Key, pair.Value)
        Next
        For Each pair As KeyValuePair(Of String, Double) In objRequestProperties.DoubleMap
            request.Properties.SetDouble(pair.Key, pair.Value)
        Next
        Dim destination As IDestination
        If objRequestProperties.SetGetQueueTopic Then
            destination = session.GetQueue(objRequestProperties.SetOmsTopc)
        Else
            destination = session.GetTopic(objRequestProperties.SetOmsTopc)
        End If
        Dim producer As IMessageProducer = session.CreateProducer(destination)
        Try
            If Not objRequestProperties.SetGetDtoReply Then
                producer.Send(request)
                response.ErrorCode = 0
                Return response
            End If
            Dim replyTo As ITemporaryTopic = session.CreateTemporaryTopic()
            Dim consumer As IMessageConsumer = session.CreateConsumer(replyTo)
            Try
                request.NMSReplyTo = replyTo
                request.NMSCorrelationID = Guid.NewGuid().ToString()
                producer.Send(request)
                Dim reply As IMessage = consumer.Receive(TimeSpan.FromMilliseconds(OMSConfig.getInstance().getTimeOut()))
                If reply Is Nothing Then Return Nothing
                response.ErrorCode = CInt(Val(reply.Properties.GetString("ErrorCode") & ""))
                response.ErrorCategory = reply.Properties.GetString("ErrorCategory") & ""
                response.Message = reply.Properties.GetString("MessageType") & ""
                Return response
            Finally
                consumer.Close()
                replyTo.Delete()
            End Try
        Finally
            producer.Close()
        End Try
    End Function

    ''' <summary>Places ("NEW"), modifies ("MODIFY") or cancels ("CANCEL") the order through 023; the OMS's answer.</summary>
    Public Function sendOrderInfoDetails(ByVal p_OrderInfoDetails As OrderDetails, ByVal Type As String) As ResponceDto Implements IPluginHost.sendOrderInfoDetails
        Dim factory As OMSDTOFactory = OMSDTOFactory.getInstance()
        Dim answer As OMSDTO
        Select Case Type.ToUpper
            Case "CANCEL"
                Dim dto As OMSMessagingAPI.Messages.Order.request.CancelOrderDTO = factory.getCancelOrderDTO()
                FillHeader(dto)
                dto.setTransID(p_OrderInfoDetails.SetGetTransID)
                dto.setVenueCode(p_OrderInfoDetails.SetGetExchange)
                dto.setProductType(p_OrderInfoDetails.SetGetProduct_type)
                dto.setOrderType(p_OrderInfoDetails.SetGetOrder_type)
                dto.setOrderingUserCode(p_OrderInfoDetails.SetGetOrdering_client_id)
                dto.setEnteringUserCode(gsUser)
                answer = objOMSServices.cancelOrder(dto)
            Case "MODIFY"
                Dim dto As OMSMessagingAPI.Messages.Order.request.ModifyOrderDTO = factory.getModifyOrderDTO()
                FillHeader(dto)
                dto.setTransID(p_OrderInfoDetails.SetGetTransID)
                dto.setVenueCode(p_OrderInfoDetails.SetGetExchange)
                dto.setQty(CDbl(p_OrderInfoDetails.SetGetQty))
                dto.setPrice(CDbl(p_OrderInfoDetails.SetGetPrice))
                dto.setOrderType(p_OrderInfoDetails.SetGetOrder_type)
                dto.setProductType(p_OrderInfoDetails.SetGetProduct_type)
                dto.setOrderingUserCode(p_OrderInfoDetails.SetGetOrdering_client_id)
                dto.setEnteringUserCode(gsUser)
                answer = objOMSServices.modifyOrder(dto)
            Case Else
                Dim dto As OMSMessagingAPI.Messages.Order.request.NewOrderDTO = factory.getNewOrderDTO()
                FillHeader(dto)
                dto.setVenueCode(p_OrderInfoDetails.SetGetExchange)
                dto.setSecurityCode(p_OrderInfoDetails.SetGetLookup_symbol)
                dto.setVenueScripCode(p_OrderInfoDetails.SetGetScripCode)
                dto.setSeries(p_OrderInfoDetails.SetGetSeries)
                dto.setBuySell(p_OrderInfoDetails.SetGetBuy_sell)
                dto.setQty(CDbl(p_OrderInfoDetails.SetGetQty))
                dto.setPrice(CDbl(p_OrderInfoDetails.SetGetPrice))
                dto.setOrderType(p_OrderInfoDetails.SetGetOrder_type)
                dto.setProductType(p_OrderInfoDetails.SetGetProduct_type)
                dto.setPriceCondition(CInt([Enum].Parse(GetType(OMSMessagingAPI.Messages.FieldType.PriceConditionValue), p_OrderInfoDetails.SetGetPrice_cond)))
                dto.setSegment(p_OrderInfoDetails.SetGetSegment)
                dto.setOrderingUserCode(p_OrderInfoDetails.SetGetOrdering_client_id)
                dto.setEnteringUserCode(gsUser)
                answer = objOMSServices.placeOrder(dto)
        End Select
        If answer Is Nothing Then Return Nothing
        Dim response As New ResponceDto
        response.ErrorCode = answer.getDTOHeader().getErrorCode()
        response.Message = answer.getDTOHeader().getErrorMessage() & ""
        response.setgetReportType = Type
        Return response
    End Function

    Private Sub FillHeader(ByVal dto As OMSDTO)
        dto.getDTOHeader().setLoginID(gsUser)
        dto.getDTOHeader().setSessionKey(SessionKey)
    End Sub

    ''' <summary>Shows the message in the status bar (from any thread).</summary>
    Public Sub SetMdiStatusMsg(ByVal StatusMsg As MsgStruct) Implements IPluginHost.SetMdiStatusMsg
        If IsDisposed Then Exit Sub     ' the feed's thread may still report after the window has closed
        If StatusStrip.InvokeRequired Then
            Try
                StatusStrip.BeginInvoke(New Action(Of MsgStruct)(AddressOf SetMdiStatusMsg), StatusMsg)
            Catch ex As InvalidOperationException When Not StatusStrip.IsHandleCreated     ' closed between the check and the call
            End Try
            Exit Sub
        End If
        lblStatus.Text = StatusMsg.Msg
        lblStatus.ForeColor = StatusMsg.MsgColor
    End Sub

    ''' <summary>Shows the notification in the status bar and logs it.</summary>
    Public Sub ShowPopUpNotify(ByVal StatusMsg As MsgStruct) Implements IPluginHost.ShowPopUpNotify
        pLogger.WriteLine(Logging.LogType.Info, StatusMsg.MsgTitle & " : " & StatusMsg.Msg)
        SetMdiStatusMsg(StatusMsg)
    End Sub

    ''' <summary>
    ''' The quick order window: shows the order handed over and asks its quantity, then sends it to the OMS as a new
    ''' order and shows the OMS's answer; Cancel or an empty answer sends nothing.
    ''' </summary>
    Public Sub SetOrderDetais(ByVal p_OrderInfoDetails As OrderDetails) Implements IPluginHost.SetOrderDetais
        Dim o As OrderDetails = p_OrderInfoDetails, side As String = CType(o.SetGetBuy_sell, FieldType.BuySellValues).ToString()
        Dim qty As String = InputBox(String.Format("{0} {1} {2}, {3}, {4}{6}client {5}, at market{6}Quantity:", side, o.SetGetLookup_symbol, o.SetGetSeries,
                                                   o.SetGetExchange, CType(o.SetGetProduct_type, FieldType.ProductTypeValue), o.SetGetOrdering_client_id, vbLf), gsTitle & " - " & side).Trim()
        If qty = "" Then Exit Sub
        o.SetGetQty = qty
        Dim response As ResponceDto = sendOrderInfoDetails(p_OrderInfoDetails, "NEW")
        Dim msg As New MsgStruct
        msg.Msg = If(response Is Nothing, "OMS not responding", If(response.ErrorCode = 0, "Order sent", response.Message))
        SetMdiStatusMsg(msg)
    End Sub

    ''' <summary>"Start Page" until the user is logged in, then the program's page.</summary>
    Public Function StartupPage() As String Implements IPluginHost.StartupPage
        Return m_StartupPage
    End Function

    Public Sub MTMRequest(ByVal objRequestProperties As Object) Implements IPluginHost.MTMRequest
        pLogger.WriteLine(Logging.LogType.Info, "MTM request " & objRequestProperties.ToString)
    End Sub
#End Region
End Class
