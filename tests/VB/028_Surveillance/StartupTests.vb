Imports System.Windows.Forms
Imports OMSMessagingAPI.Messages.AS.Request
Imports PluginInterface.General
Imports Surveillance
Imports SubscribSymbols.gclass
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The Surveillance program's start-up (MainWindow.StartSession) in its shown window, against
    ''' MariaDB (db/), the broker, the OMS stand-in (users.txt), the feed and the symbol download stand-ins.
    ''' </summary>
    Public Class StartupTests

        ''' <summary>
        ''' Checks that a refused login changes nothing and that a successful one fills the shared
        ''' session state, builds the menus, connects the feed and lets the window forward OMS
        ''' requests.
        ''' </summary>
        <Fact>
        Public Sub StartSessionLogsInThroughTheOmsAndSetsUpTheSession()
            ' ShownWindow removes the Load handler, so no login dialog appears and StartSession is
            ' called directly below.
            Dim main As MainWindow = ShownWindow()
            Try
                Assert.Equal("Start Page", main.StartupPage())
                Assert.False(main.StartSession("admin", "wrong"))       ' the OMS refuses the password
                ' Checking the page again shows that the refused login left no partial session
                ' behind.
                Assert.Equal("Start Page", main.StartupPage())

                Assert.True(main.StartSession("admin", "admin"))
                Assert.Equal("admin", gCommModule.gsUser)
                Assert.Equal(10, gCommModule.giRoleID)
                Assert.Equal("ADDMODIFYDELETEVIEWFILEUPLOAD", gCommModule.gsAccessRights)
                Assert.Equal("IN", gCommModule.Initialsettings("COUNTRY"))
                Assert.Equal(1, gCommModule.gsVenue("NSE"))
                Assert.Same(main, HostConfiguration.getInstance().Host)
                Assert.Equal("Surveillance", main.StartupPage())
                Assert.Equal("admin", FormHandler.Handler.UserCode)
                Assert.NotNull(FormHandler.Handler.MainToolStrip)

                ' the EventHandler's menus by role, then Edit and Window
                Dim tags As List(Of String) = main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).Select(Function(m) CStr(m.Tag)).ToList()
                ' Only the first five menus are the role menus, so Take(5) keeps the check
                ' independent of how many menus follow them.
                Assert.Equal(New String() {"View", "Master", "Transactions", "Report", "Settings"}, tags.Take(5).ToArray())
                ' The Window menu is only required to have more than ten entries, not an exact
                ' list.
                Assert.Contains(main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem), Function(m) m.Text = "&Window" AndAlso m.DropDownItems.Count > 10)
                Dim edit As ToolStripMenuItem = main.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "&Edit")
                Assert.Equal(New String() {"&Add", "&Modify", "&Delete", "&Find"}, edit.DropDownItems.OfType(Of ToolStripItem).Select(Function(m) m.Text).ToArray())

                ' 027's session: OMS login, exchanges from the venues, feed connection
                Assert.Same(main.objMdiTrading, main.objEventHandler.objSubscribMdimain)
                ' The window's key and the key shared through MdiTrading must be the same value,
                ' and it begins with the user code and a hyphen.
                Assert.Equal(main.SessionKey, MdiTrading.OmsSesssionKey)
                Assert.StartsWith("admin-", MdiTrading.OmsSesssionKey)
                Assert.True(MdiTrading.CurrentExchanges.ContainsKey("NSE"))
                Dim status As ToolStripItem = main.Controls.OfType(Of StatusStrip).First().Items(0)
                ' The feed reports its status from its own thread, so Wait pumps the message loop
                ' (about 10 s at most) until the window's thread shows it.
                Wait(Function() status.Text = "conn_Ready")

                ' the host hands a cache clear to the OMS and returns its answer
                Dim request As New RequestMap
                request.SetString("MessageType", "CLRCACHE")
                request.SetString("TableName", "USERS")
                request.SetGetDtoName = "LIVEUPDATION"
                request.SetOmsTopc = "OMS.CONFIG"
                ' An ErrorCode of 0 and a Message that echoes the request's MessageType show that
                ' the OMS handled the request.
                Dim answer As ResponceDto = main.getReport(request)
                Assert.Equal(0, answer.ErrorCode)
                Assert.Equal("CLRCACHE", answer.Message)
            Finally
                ' CloseMain logs out, disposes the screens and resets per-process state, so later
                ' tests start as a new program would.
                CloseMain(main)
            End Try
        End Sub

        ''' <summary>
        ''' The file has no TeminalAlert element, yet loading reads it as True, and saving must keep
        ''' the keys the file did have.
        ''' </summary>
        <Fact>
        Public Sub SettingsFileWithoutTheTerminalAlertKeepsItsBackOfficeAndSmsKeysOnSave()
            Dim file As String = IO.Path.GetTempFileName()
            Try
                IO.File.WriteAllText(file, "<Settings><DBConnection /><MailFileUpload /><Customize><sms_user>smsu</sms_user></Customize><General><ExpriyQuery>False</ExpriyQuery></General>" &
                                     "<BackOfficeConnection><backoffice_server>bo01</backoffice_server></BackOfficeConnection></Settings>")
                ' Passing True lets Activator use a non-public constructor.
                Dim settings As MySetting = CType(Activator.CreateInstance(GetType(MySetting), True), MySetting)
                settings.LoadSettings(file)
                Assert.Equal("bo01", settings.backoffice_server)
                Assert.True(settings.TeminalAlert)
                ' SaveSettings takes no path, and the test reads the loaded file back afterwards.
                settings.SaveSettings()
                Dim saved As String = IO.File.ReadAllText(file)
                Assert.Contains("<backoffice_server>bo01</backoffice_server>", saved)
                Assert.Contains("<sms_user>smsu</sms_user>", saved)
            Finally
                IO.File.Delete(file)
            End Try
        End Sub

        <Fact>
        Public Sub ToolbarExitClosesTheProgramsWindowAndLogsOutOfTheOms()
            Dim main As MainWindow = StartProgram("admin", "admin")
            ' Only lines ending with the type 4 message from admin are counted, and the count
            ' taken before the click excludes lines already in the shared log.
            Dim logouts As Func(Of Integer) = Function() OmsLog().Count(Function(l) l.Trim().EndsWith("OMS.AS.REQ type 4 from admin"))
            Dim before As Integer = logouts()
            Try
                ClickToolbar(main.objEventHandler.tsBtnExit)
                Assert.True(main.IsDisposed)
                Assert.DoesNotContain(main, Application.OpenForms.Cast(Of Form))
                Wait(Function() logouts() = before + 1)
            Finally
                ' The exit did not run through CloseMain, so the shared toolbar reference is
                ' cleared here.
                FormHandler.Handler.MainToolStrip = Nothing
            End Try
        End Sub
    End Class
End Namespace
