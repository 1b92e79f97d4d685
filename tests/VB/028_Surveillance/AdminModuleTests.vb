Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' User Settings (frmAdminModule) from the program's Master menu, with the program's toolbar,
    ''' against MariaDB (db/12_user_admin.sql): Add with no node chosen, a dealer added under a branch
    ''' (its location picked), modified and deleted from its right-click item, a required field left
    ''' empty, a user found with Find and deleted from the toolbar, a user found with Find and modified (its flat
    ''' collateral box left with only a dot), the screen closed.
    ''' </summary>
    Public Class AdminModuleTests

        Private Shared Function Field(Of T)(ByVal frm As frmAdminModule, ByVal name As String) As T
            Return CType(GetType(frmAdminModule).GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), T)
        End Function

        Private Shared Function Find(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
            For Each n As TreeNode In nodes
                If n.Text = text Then Return n
                Dim c As TreeNode = Find(n.Nodes, text)
                If c IsNot Nothing Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>The tree's right click on the node, as the mouse gives it to tvwUsers_MouseDown.</summary>
        Private Shared Sub RightClick(ByVal frm As frmAdminModule, ByVal node As TreeNode)
            node.EnsureVisible()
            Dim at As New MouseEventArgs(MouseButtons.Right, 1, node.Bounds.X + 2, node.Bounds.Y + 2, 0)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Field(Of TreeView)(frm, "tvwUsers"), {at})
        End Sub

        <Fact>
        Public Sub DealerIsAddedModifiedAndDeletedUnderABranch()
            Sql("DELETE FROM Users WHERE UserCode LIKE 'T12%'")
            Sql("INSERT INTO Users (UserCode,UserName,RoleId,ParentUserCode,Location,EmailId,ClientType) VALUES " &
                "('T12ZM','ZONE ONE',20,NULL,'MUMBAI','z@x.in','CLI-RETAIL'),('T12RM','REGION ONE',30,'T12ZM','MUMBAI','r@x.in','CLI-RETAIL')," &
                "('T12BM','BRANCH ONE',40,'T12RM','MUMBAI','b@x.in','CLI-RETAIL')")
            InProgram(Sub(main, seen)
                Dim bar As EventHandler = main.objEventHandler
                ClickMenu(main, "Master", "User Settings")
                Dim frm As frmAdminModule = EventHandler.objfrmAdminModule
                ' Add with no node chosen: nothing to add under, the screen stays as it is.
                ClickToolbar(bar.tsBtnAdd)
                Assert.False(bar.tsBtnSave.Enabled)
                Dim zones As TreeNode = Find(Field(Of TreeView)(frm, "tvwUsers").Nodes, "ZONALMANAGERS")
                zones.Expand()
                Find(zones.Nodes, "T12ZM").Expand()
                Find(zones.Nodes, "T12RM").Expand()
                Dim branch As TreeNode = Find(zones.Nodes, "T12BM")

                ' Add under the right-clicked branch: a DEALER on NSE, its location picked in the search window.
                RightClick(frm, branch)
                ClickToolbar(bar.tsBtnAdd)
                Field(Of TextBox)(frm, "txtUserCode").Text = "T12DL"
                Field(Of TextBox)(frm, "txtUserName").Text = "NEW DEALER"
                InSearch(Sub(f, g) PickRow(f, g, 0, "MUMBAI"))
                Field(Of Button)(frm, "cmdLocation").PerformClick()
                Assert.Equal("MUMBAI", Field(Of TextBox)(frm, "txtLocation").Text)
                Assert.Empty(seen)
                Field(Of TextBox)(frm, "txtEmail").Text = "dealer@x.in"
                Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Field(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdTradableExchanges")
                Dim nse As Integer = Enumerable.Range(2, grid.Rows - 2).First(Function(r) CStr(grid(r, "VENUE")) = "NSE")
                grid(nse, "MemCheck") = True
                ClickToolbar(bar.tsBtnSave)
                Assert.Equal("50|T12BM|MUMBAI", CStr(Sql("SELECT CONCAT(RoleId,'|',ParentUserCode,'|',Location) FROM Users WHERE UserCode='T12DL'")))
                Assert.Equal("T12DL|11111|T", CStr(Sql("SELECT CONCAT(a.AccountId,'|',a.CTCLUserId,'|',m.Permission) FROM UserAccount a JOIN UserVenueMembership m USING (UserCode,VenueCode) WHERE UserCode='T12DL' AND VenueCode='NSE'")))
                Assert.Same(Find(branch.Nodes, "T12DL"), Field(Of TreeView)(frm, "tvwUsers").SelectedNode)

                ' Modify: name and venues (NSE off, BSE on).
                ClickToolbar(bar.tsBtnModify)
                Field(Of TextBox)(frm, "txtUserName").Text = "DEALER TWO"
                grid(nse, "MemCheck") = False
                grid(Enumerable.Range(2, grid.Rows - 2).First(Function(r) CStr(grid(r, "VENUE")) = "BSE"), "MemCheck") = True
                ClickToolbar(bar.tsBtnSave)
                Assert.Equal("DEALER TWO|BSE", CStr(Sql("SELECT CONCAT(u.UserName,'|',GROUP_CONCAT(m.VenueCode)) FROM Users u JOIN UserVenueMembership m USING (UserCode) WHERE UserCode='T12DL' GROUP BY u.UserName")))

                ' Delete from the dealer's right-click item (role 10): confirmed, gone from the database, the tree and the OMS's cache.
                RightClick(frm, Find(branch.Nodes, "T12DL"))
                Dim delete As ToolStripMenuItem = Field(Of ToolStripMenuItem)(frm, "mnuDelete")
                Assert.True(delete.Visible AndAlso delete.Text = "Delete T12DL")
                Dim before As Integer = OmsAdmin().Count
                delete.PerformClick()
                Assert.Contains("Do you want to delete the user T12DL ?", seen)
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Users WHERE UserCode='T12DL'")))
                Assert.Null(Find(branch.Nodes, "T12DL"))
                Wait(Function() OmsAdmin().Skip(before).Contains("OMS.CONFIG CLRCACHE USERS"))

                ' A required field left empty: the save stops with the message and writes nothing.
                RightClick(frm, branch)
                ClickToolbar(bar.tsBtnAdd)
                Field(Of TextBox)(frm, "txtUserCode").Text = "T12D2"
                seen.Clear()
                ClickToolbar(bar.tsBtnSave)
                Assert.Single(seen)
                Assert.Contains("UserName", seen(0))
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Users WHERE UserCode='T12D2'")))
            End Sub, "DELETE FROM Users WHERE UserCode LIKE 'T12%'")
        End Sub

        <Fact>
        Public Sub ToolbarDeleteDeletesTheFoundUserAsTheTreeItemDoes()
            Sql("DELETE FROM Users WHERE UserCode LIKE 'T12%'")
            Sql("INSERT INTO Users (UserCode,UserName,RoleId,ParentUserCode,Location,EmailId,ClientType) VALUES ('T12TD','TO DELETE',50,NULL,'MUMBAI','d@x.in','CLI-RETAIL')")
            InProgram(Sub(main, seen)
                Dim bar As EventHandler = main.objEventHandler
                InSearch(Sub(f, g) PickRow(f, g, 0, "T12TD"))
                ClickMenu(main, "Master", "User Settings")
                ClickToolbar(bar.tsBtnFind)
                Dim before As Integer = OmsAdmin().Count
                ClickToolbar(bar.tsBtnDelete)
                Assert.Contains("Do you want to delete the user T12TD ?", seen)
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Users WHERE UserCode='T12TD'")))
                Wait(Function() OmsAdmin().Skip(before).Contains("OMS.CONFIG CLRCACHE USERS"))
            End Sub, "DELETE FROM Users WHERE UserCode LIKE 'T12%'")
        End Sub

        <Fact>
        Public Sub ToolbarFindLoadsThePickedUserWhichKeepsItsRoleOnModify()
            InProgram(Sub(main, seen)
                Dim bar As EventHandler = main.objEventHandler
                InSearch(Sub(f, g) PickRow(f, g, 0, "trader1"))
                ClickMenu(main, "Master", "User Settings")
                Dim frm As frmAdminModule = EventHandler.objfrmAdminModule
                ClickToolbar(bar.tsBtnFind)
                Assert.Equal("TRADER ONE", Field(Of TextBox)(frm, "txtUserName").Text)
                ClickToolbar(bar.tsBtnModify)
                ' collateral by flat, the flat box left with only a dot in it: nothing asked, no error
                Field(Of CheckBox)(frm, "chkCollateralFactor").Checked = True
                Field(Of RadioButton)(frm, "radFlat").Checked = True
                Field(Of TextBox)(frm, "txtFlat").Text = "."
                GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Field(Of TextBox)(frm, "txtFlat"), {EventArgs.Empty})
                Field(Of CheckBox)(frm, "chkCollateralFactor").Checked = False
                Field(Of TextBox)(frm, "txtCity").Text = "PUNE"
                ClickToolbar(bar.tsBtnSave)
                Assert.Equal("40|PUNE", CStr(Sql("SELECT CONCAT(RoleId,'|',City) FROM Users WHERE UserCode='trader1'")))
                ClickToolbar(bar.tsBtnClose)
                Assert.True(frm.IsDisposed)
                Assert.Null(EventHandler.objfrmAdminModule)
                Assert.Empty(seen)
            End Sub, "UPDATE Users SET City=NULL WHERE UserCode='trader1'")
        End Sub
    End Class
End Namespace
