Imports System.Windows.Forms
Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The menus of the Surveillance program: EventHandler built with a host and a session set up as
    ''' the program does, then HideMenues by role, COUNTRY and the disabled-menu list.
    ''' </summary>
    Public Class EventHandlerTests


        ''' <summary>Session as the main window sets it, then EventHandler as it creates it.</summary>
        Private Shared Function NewHandler(ByVal RoleId As Integer, ByVal Country As String, ByVal ParamArray Disabled() As String) As EventHandler
            HostConfiguration.getInstance().Host = New TestHost
            HostConfiguration.getInstance().UserCode = "ADMIN"
            gCommModule.gsUser = "ADMIN"
            gCommModule.gsSuperUser = "N"
            gCommModule.giRoleID = RoleId
            gCommModule.Initialsettings = New Dictionary(Of String, String) From {{"COUNTRY", Country}}
            gCommModule.DiableMenu = New List(Of String)(Disabled)
            Dim handler As New EventHandler
            handler.setMainForm(Nothing)
            handler.AccessRights()
            handler.HideMenues()
            Return handler
        End Function

        Private Shared Function Item(ByVal handler As EventHandler, ByVal Top As String, ByVal Tag As String) As ToolStripMenuItem
            Dim menu As ToolStripMenuItem = handler.GetMenu().OfType(Of ToolStripMenuItem).First(Function(m) CStr(m.Tag) = Top)
            Return menu.DropDownItems.OfType(Of ToolStripMenuItem).First(Function(m) CStr(m.Tag) = Tag)
        End Function

        <Fact>
        Public Sub MenuTreeAndRightsForAnAdministrator()
            Dim handler As EventHandler = NewHandler(10, "IN")
            Assert.Equal(New String() {"View", "Master", "Transactions", "Report", "Settings"},
                         handler.GetMenu().Select(Function(m) CStr(m.Tag)).ToArray())
            Assert.True(Item(handler, "Master", "Company").Available)
            Assert.True(Item(handler, "Master", "Client Mapping").Available)
            Assert.Equal("ADDMODIFYDELETEVIEWFILEUPLOAD", gCommModule.gsAccessRights)
            ' COUNTRY other than SA hides Corporate Action
            Assert.False(handler.ObjToolStripMenuobjfrmCorporateAction.Available)
        End Sub

        <Fact>
        Public Sub HideMenuesByRoleCountryAndDisabledList()
            Dim handler As EventHandler = NewHandler(30, "SA", "Gate Keeper")
            Assert.Equal("VIEW", gCommModule.gsAccessRights)
            Assert.False(handler.ObjToolStripMenuCompany.Available)
            Assert.True(handler.ObjToolStripMenuClientMapping.Available)       ' kept below role 40
            Assert.True(handler.ObjToolStripMenuobjfrmCorporateAction.Available) ' COUNTRY SA turns it back on
            Assert.False(handler.ObjToolStripMenuGateKeeper.Available)          ' disabled list

            handler = NewHandler(40, "IN", "Master")
            Assert.False(handler.ObjToolStripMenuClientMapping.Available)
            Assert.False(handler.ObjToolStripMenuMasters.Available)
            Assert.False(handler.M_ShotcutMenuItem(0).Available)                ' User Settings shortcut under Master
            Assert.True(handler.M_ShotcutMenuItem(1).Available)
            gCommModule.giRoleID = 0
            gCommModule.DiableMenu = New List(Of String)
            gCommModule.Initialsettings = New Dictionary(Of String, String)
        End Sub
    End Class
End Namespace
