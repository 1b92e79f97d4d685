Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The menus of the Surveillance program by the user's role, started with MainWindow.StartSession:
    ''' dealer1 (role 30) and trader1 (role 40, "Gate Keeper" in its disabled menus, db/11) see theirs
    ''' and open User Settings with the view-only rights of their role (db/12).
    ''' </summary>
    Public Class EventHandlerTests

        <Theory>
        <InlineData("dealer1", "dealer1pw")>
        <InlineData("trader1", "trader1pw")>
        Public Sub DealerAndTraderSeeTheirMenusAndOpenUserSettingsViewOnly(ByVal User As String, ByVal Password As String)
            InProgram(Sub(main, seen)
                Dim menus As EventHandler = main.objEventHandler
                Assert.Equal("VIEW", gCommModule.gsAccessRights)
                Assert.False(menus.ObjToolStripMenuCompany.Available)
                Assert.False(menus.ObjToolStripMenuSecurity.Available)
                Assert.Equal(User = "dealer1", menus.ObjToolStripMenuClientMapping.Available)   ' hidden from role 40
                Assert.Equal(User = "dealer1", menus.ObjToolStripMenuGateKeeper.Available)     ' trader1's disabled menu
                ClickMenu(main, "Master", "User Settings")
                Assert.NotNull(EventHandler.objfrmAdminModule)
                Assert.False(menus.tsBtnAdd.Enabled)
                Assert.Empty(seen)
            End Sub, User:=User, Password:=Password)
        End Sub
    End Class
End Namespace
