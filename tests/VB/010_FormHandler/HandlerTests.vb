Imports FormHandler
Imports Surveillance
Imports Tests.VB.Surveillance028
Imports Xunit

''' <summary>
''' 010's screens on the Surveillance program's Window menu (started with MainWindow.StartSession),
''' against MariaDB (db/10_formhandler.sql): the audit trail settings and the audit of their save,
''' the user's colours, and the unlocking of a screen another user holds.
''' </summary>
Public Class HandlerTests

    <Fact>
    Public Sub AuditTrailSettingsAreSavedAndTheirSaveShowsInTheAuditReport()
        InProgram(Sub(main, seen)
            ' bar holds the toolbar buttons that act on the active screen.
            Dim bar As Surveillance.EventHandler = main.objEventHandler
            ClickMenu(main, "Window", "Audit Trail Settings")
            Dim settings As Form = main.MdiChildren.First(Function(f) f.Name = "frmAuditTrailSettings")
            ClickToolbar(bar.tsBtnAdd)
            ' Index 0 shows as SQL SERVER, but the check below expects the stored driver in lower
            ' case.
            Ctl(Of ComboBox)(settings, "cboDbDriver").SelectedIndex = 0              ' SQL SERVER
            Ctl(Of TextBox)(settings, "txtserver").Text = "127.0.0.1"
            Ctl(Of TextBox)(settings, "txtDataBase").Text = "AUDIT"
            Ctl(Of TextBox)(settings, "txtuserid").Text = "audit"
            Ctl(Of TextBox)(settings, "txtpassword").Text = "auditpw"
            ClickToolbar(bar.tsBtnSave)
            ' CONCAT joins the three columns with '|' so that one query checks all three. The
            ' password is not read back.
            Assert.Equal("127.0.0.1|AUDIT|sql server", CStr(Sql("SELECT CONCAT(serverCon,'|',databaseCon,'|',DBDriver) FROM AuditTrailSettings WHERE CompanyId=1")))
            ' the save itself is audited, in MariaDB (the audit connection was made when the screen opened)
            Wait(Function() Sql("SELECT MAX(a.LogID) FROM AuditLog a JOIN AuditLogDetails d ON d.LogID=a.LogID WHERE a.FormName='Audit Trail Settings' AND a.UserName='admin' AND d.LogData='AUDIT'") IsNot DBNull.Value)
            ClickToolbar(bar.tsBtnClose)

            ClickMenu(main, "Window", "Audit Report")
            Dim report As Form = main.MdiChildren.First(Function(f) f.Name = "frmAudit")
            Dim tree As TreeView = Ctl(Of TreeView)(report, "trvMain")
            ' The report tree has a node per project with a child per screen. Selecting the child
            ' fills lvwList, where sub-item 2 is expected to hold the action.
            Dim project As TreeNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Surveillance")
            project.Expand()
            tree.SelectedNode = project.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Audit Trail Settings")
            Assert.Contains(Ctl(Of ListView)(report, "lvwList").Items.Cast(Of ListViewItem), Function(i) i.Text = "admin" AndAlso i.SubItems(2).Text = "Add")
        End Sub, "DELETE FROM AuditTrailSettings WHERE CompanyId=1")
    End Sub

    ''' <summary>Answers the colour dialog with its base colour Pick (clicked), then OK.</summary>
    Private Shared Function PickColour(ByVal Pick As Color) As Timer
        ' These private ColorDialog fields are read by name. If a field is missing, GetField
        ' returns Nothing and the next call throws.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Return InDialog(Sub(dlg)
                            Dim base As Object = GetType(ColorDialog).GetField("baseColorControl", flags).GetValue(dlg)
                            ' Colours are compared with ToArgb because Color equality also
                            ' compares the colour's name, so Yellow and an ARGB value for yellow
                            ' would differ.
                            Dim colour As Control = CType(base.GetType().GetField("smallColorControl", flags).GetValue(base), Array).Cast(Of Control)().First(Function(c) CType(c.GetType().GetField("internalcolor", flags).GetValue(c), Color).ToArgb() = Pick.ToArgb())
                            GetType(Control).GetMethod("OnClick", flags).Invoke(colour, {EventArgs.Empty})
                            CType(GetType(ColorDialog).GetField("okButton", flags).GetValue(dlg), Button).PerformClick()
                        End Sub)
    End Function

    <Fact>
    Public Sub ColourSettingsApplyToAReopenedScreenAndAfterANewStart()
        Sql("DELETE FROM UserFormSettings WHERE UserCode='admin'")
        InProgram(Sub(main, seen)
            ' The dialog answer is set up before the screen opens, because Back Colour opens the
            ' dialog as modal and PerformClick does not return until it closes.
            PickColour(Color.Yellow)
            ClickMenu(main, "Window", "Colour Settings")
            Dim colour As Form = main.MdiChildren.First(Function(f) f.Name = "frmColour")
            Dim at As Point = colour.PointToScreen(New Point(5, 5))            ' its right click (WM_CONTEXTMENU), then Back Colour
            ' The lParam holds the screen point, with Y in the high 16 bits and X in the low. For
            ' example, (100, 200) gives 200 << 16 Or 100 = 13107300.
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(colour, {System.Windows.Forms.Message.Create(colour.Handle, &H7B, colour.Handle, New IntPtr(at.Y << 16 Or at.X))})
            colour.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "&Back Colour").PerformClick()
            Assert.Equal(Color.Yellow.ToArgb(), colour.BackColor.ToArgb())
            Ctl(Of Button)(colour, "cmdApply").PerformClick()
            ' seen must hold exactly this one text.
            Assert.Equal({"Changes updated successfully"}, seen)
            Ctl(Of Button)(colour, "cmdClose").PerformClick()
            ClickMenu(main, "Master", "User Settings")
            ' Reopening User Settings must show the applied colour on the screen held in the
            ' shared field.
            Assert.Equal(Color.Yellow.ToArgb(), Surveillance.EventHandler.objfrmAdminModule.BackColor.ToArgb())
        End Sub)
        ' A second start must read the colour back from UserFormSettings. The delete before the
        ' first start keeps an earlier run's row from passing this on its own.
        InProgram(Sub(main, seen)
            ClickMenu(main, "Master", "User Settings")
            Assert.Equal(Color.Yellow.ToArgb(), Surveillance.EventHandler.objfrmAdminModule.BackColor.ToArgb())
        End Sub, "DELETE FROM UserFormSettings WHERE UserCode='admin'")
    End Sub

    <Fact>
    Public Sub UnlockScreenListsLockedModulesAndUnlocksTheTickedOne()
        ' REPLACE INTO overwrites rows left by a previous run. The test expects these two module
        ' ids to be listed as User Settings and Security.
        Sql("REPLACE INTO ModuleLock VALUES (1105,1,'otheruser',42,NOW()), (1106,1,'otheruser',43,NOW())")
        InProgram(Sub(main, seen)
            ClickMenu(main, "Window", "Unlock Screens")
            Dim frm As Form = main.MdiChildren.First(Function(f) f.Name = "frmUnlockModule")
            Dim grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "grdUnlock")
            Ctl(Of Button)(frm, "cmdRefresh").PerformClick()
            ' Row 0 is the header, so the search covers rows 1 to Rows - 1. Appending "" turns an
            ' empty cell into "" before CStr.
            Dim row As Integer = Enumerable.Range(1, grd.Rows - 1).First(Function(r) CStr(grd(r, "ModuleName") & "") = "User Settings")
            Assert.Equal("otheruser|Surveillance", grd(row, "User") & "|" & grd(row, "Project"))
            grd(row, "Unlock") = True
            grd(Enumerable.Range(1, grd.Rows - 1).First(Function(r) CStr(grd(r, "ModuleName") & "") = "Security"), "Unlock") = True   ' two ticked, unlocked in one save
            Ctl(Of Button)(frm, "cmdSave").PerformClick()
            Assert.Equal({"Successfully unlocked"}, seen)
            ' Both ticked locks must be gone after a single save.
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ModuleLock WHERE ModuleId IN (1105,1106)")))
        End Sub)
    End Sub
End Class
