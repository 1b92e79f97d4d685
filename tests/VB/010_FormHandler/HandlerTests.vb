Imports FormHandler
Imports Surveillance
Imports Tests.VB.Surveillance028
Imports Xunit

''' <summary>
''' 010's screens on the Surveillance program's Window menu (started with MainWindow.StartSession),
''' against MariaDB (db/10_formhandler.sql): the audit trail of a change in User Settings, the
''' user's colours, and the unlocking of a screen another user holds.
''' </summary>
Public Class HandlerTests

    <Fact>
    Public Sub AuditTrailSettingsAreSavedAndAUserChangeShowsInTheAuditReport()
        Dim seen As New List(Of String)
        Dim t As Timer = Answerer(seen)
        Dim main As MainWindow = StartProgram("admin", "admin")
        Dim bar As Surveillance.EventHandler = main.objEventHandler
        Try
            ClickMenu(main, "Window", "Audit Trail Settings")
            Dim settings As Form = main.MdiChildren.Last()
            ClickToolbar(bar.tsBtnAdd)
            Ctl(Of ComboBox)(settings, "cboDbDriver").SelectedIndex = 0              ' SQL SERVER
            Ctl(Of TextBox)(settings, "txtserver").Text = "127.0.0.1"
            Ctl(Of TextBox)(settings, "txtDataBase").Text = "AUDIT"
            Ctl(Of TextBox)(settings, "txtuserid").Text = "audit"
            Ctl(Of TextBox)(settings, "txtpassword").Text = "auditpw"
            ClickToolbar(bar.tsBtnSave)
            Assert.Equal("127.0.0.1|AUDIT|sql server", CStr(Sql("SELECT CONCAT(serverCon,'|',databaseCon,'|',DBDriver) FROM AuditTrailSettings WHERE CompanyId=1")))
            Sql("DELETE FROM AuditTrailSettings WHERE CompanyId=1")          ' no SQL Server here: the audit stays in MariaDB
            ClickToolbar(bar.tsBtnClose)

            ' a user's city changed in User Settings (found with Find)
            Dim pick As Timer = New Timer With {.Interval = 100}
            AddHandler pick.Tick, Sub()
                                      Dim f As Form = Application.OpenForms.OfType(Of SEARCH.frmSearch)().FirstOrDefault()
                                      If f Is Nothing Then Exit Sub
                                      Dim grid As DataGridView = f.Controls.OfType(Of DataGridView)().First()
                                      grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value & "") = "dealer1").Cells(0)
                                      f.Controls.OfType(Of Panel)().First().Controls.OfType(Of Button)().First(Function(b) b.Text = "&Select").PerformClick()
                                  End Sub
            pick.Start()
            ClickMenu(main, "Master", "User Settings")
            ClickToolbar(bar.tsBtnFind)
            pick.Dispose()
            ClickToolbar(bar.tsBtnModify)
            CType(GetType(frmAdminModule).GetProperty("txtCity", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Surveillance.EventHandler.objfrmAdminModule), TextBox).Text = "AUDITCITY"
            ClickToolbar(bar.tsBtnSave)
            Dim logId As Object = Nothing
            Wait(Function()
                     logId = Sql("SELECT MAX(a.LogID) FROM AuditLog a JOIN AuditLogDetails d ON d.LogID=a.LogID WHERE a.FormName='User Settings' AND a.Operation='Modify' AND a.UserName='admin' AND d.LogData='AUDITCITY'")
                     Return logId IsNot DBNull.Value
                 End Function)

            ClickMenu(main, "Window", "Audit Report")
            Dim report As Form = main.MdiChildren.Last()
            Dim tree As TreeView = Ctl(Of TreeView)(report, "trvMain")
            Dim project As TreeNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Surveillance")
            project.Expand()
            tree.SelectedNode = project.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "User Settings")
            Assert.Contains(Ctl(Of ListView)(report, "lvwList").Items.Cast(Of ListViewItem), Function(i) i.Text = "admin" AndAlso i.SubItems(2).Text = "Modify")
        Finally
            t.Dispose()
            CloseMain(main)
            Sql("DELETE FROM AuditTrailSettings WHERE CompanyId=1")
            Sql("UPDATE Users SET City=NULL WHERE UserCode='dealer1'")
        End Try
    End Sub

    <Fact>
    Public Sub ColourSettingsApplyToAReopenedScreenAndAfterANewStart()
        Sql("DELETE FROM UserFormSettings WHERE UserCode='admin'")
        Dim seen As New List(Of String)
        Dim t As Timer = Answerer(seen)
        Dim main As MainWindow = StartProgram("admin", "admin")
        Try
            ClickMenu(main, "Window", "Colour Settings")
            Dim colour As Form = main.MdiChildren.Last()
            colour.BackColor = Color.Yellow                                       ' as its Back Colour item sets it
            Ctl(Of Button)(colour, "cmdApply").PerformClick()
            Assert.Equal({"Changes updated successfully"}, seen)
            colour.Close()
            ClickMenu(main, "Master", "User Settings")
            Assert.Equal(Color.Yellow.ToArgb(), Surveillance.EventHandler.objfrmAdminModule.BackColor.ToArgb())
            CloseMain(main)

            FormAppearance.bSetColor = False                                      ' a new start: nothing read yet
            main = StartProgram("admin", "admin")
            ClickMenu(main, "Master", "User Settings")
            Assert.Equal(Color.Yellow.ToArgb(), Surveillance.EventHandler.objfrmAdminModule.BackColor.ToArgb())
        Finally
            t.Dispose()
            CloseMain(main)
            Sql("DELETE FROM UserFormSettings WHERE UserCode='admin'")
            FormAppearance.bSetColor = False
        End Try
    End Sub

    <Fact>
    Public Sub UnlockScreenListsLockedModulesAndUnlocksTheTickedOne()
        Sql("REPLACE INTO ModuleLock VALUES (1105,1,'otheruser',42,NOW())")
        Dim seen As New List(Of String)
        Dim t As Timer = Answerer(seen)
        Dim main As MainWindow = StartProgram("admin", "admin")
        Try
            ClickMenu(main, "Window", "Unlock Screens")
            Dim frm As Form = main.MdiChildren.Last()
            Dim grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "grdUnlock")
            Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
            Dim row As Integer = Enumerable.Range(1, grd.Rows - 1).First(Function(r) CStr(grd(r, "ModuleName") & "") = "User Settings")
            Assert.Equal("otheruser|Surveillance", grd(row, "User") & "|" & grd(row, "Project"))
            grd(row, "Unlock") = True
            Ctl(Of Button)(frm, "cmdSave").PerformClick()
            Assert.Equal({"Successfully unlocked"}, seen)
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ModuleLock WHERE ModuleId=1105")))
        Finally
            t.Dispose()
            CloseMain(main)
        End Try
    End Sub
End Class
