Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' User Settings (frmAdminModule) opened from EventHandler's menu as the program does, against
    ''' MariaDB (db/12_user_admin.sql): a dealer added under a branch, modified and deleted through
    ''' the tree and the form handler's buttons, and a required field left empty.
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

        ''' <summary>The tree's right click on the node (tvwUsers_MouseDown hands it to ShowPopUp).</summary>
        Private Shared Sub RightClick(ByVal frm As frmAdminModule, ByVal node As TreeNode)
            GetType(frmAdminModule).GetMethod("ShowPopUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, {node, New Drawing.Point(0, 0)})
        End Sub

        <Fact>
        Public Sub DealerIsAddedModifiedAndDeletedUnderABranch()
            Sql("DELETE FROM UserAccount WHERE UserCode LIKE 'T12%'")
            Sql("DELETE FROM UserVenueMembership WHERE UserCode LIKE 'T12%'")
            Sql("DELETE FROM Users WHERE UserCode LIKE 'T12%'")
            Sql("INSERT INTO Users (UserCode,UserName,RoleId,ParentUserCode,Location,EmailId,ClientType) VALUES " &
                "('T12ZM','ZONE ONE',20,NULL,'MUMBAI','z@x.in','CLI-RETAIL'),('T12RM','REGION ONE',30,'T12ZM','MUMBAI','r@x.in','CLI-RETAIL')," &
                "('T12BM','BRANCH ONE',40,'T12RM','MUMBAI','b@x.in','CLI-RETAIL')")
            Dim db As New DBTransactionFrameWork.MYSQL()
            db.ConnectionString = Conn
            db.Schema = "FLIP_SURVEILLANCE"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "ADMIN"
            gCommModule.IDB = db
            FormHandler.Handler.IDBOperation = db
            FormHandler.Handler.IncludeUserRights = False
            FormHandler.Handler.CompanyId = 1
            Dim host As New TestHost
            HostConfiguration.getInstance().Host = host
            gCommModule.gsUser = "ADMIN"
            gCommModule.giRoleID = 10
            gCommModule.gsAccessRights = "ADDMODIFYDELETEVIEWFILEUPLOAD"
            Dim main As New Form With {.IsMdiContainer = True}
            main.Show()
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim handler As New EventHandler
            handler.setMainForm(main)
            Try
                handler.mnuUserSettings_Click(Nothing, EventArgs.Empty)
                Dim frm As frmAdminModule = EventHandler.objfrmAdminModule
                Dim h As FormHandler.Handler = Field(Of FormHandler.Handler)(frm, "Handler")
                ' The tree: ADMINISTRATOR and MANAGEMENT, the zonal group expands to T12ZM and down to the branch.
                Dim zones As TreeNode = Find(Field(Of TreeView)(frm, "tvwUsers").Nodes, "ZONALMANAGERS")
                zones.Expand()
                Find(zones.Nodes, "T12ZM").Expand()
                Find(zones.Nodes, "T12RM").Expand()
                Dim branch As TreeNode = Find(zones.Nodes, "T12BM")

                ' Add DEALER under the branch, on NSE.
                RightClick(frm, branch)
                Assert.Equal("Add DEALER", Field(Of ToolStripMenuItem)(frm, "mnuAdd").Text)
                Field(Of ToolStripMenuItem)(frm, "mnuAdd").PerformClick()
                Field(Of TextBox)(frm, "txtUserCode").Text = "T12DL"
                Field(Of TextBox)(frm, "txtUserName").Text = "NEW DEALER"
                Field(Of TextBox)(frm, "txtLocation").Text = "MUMBAI"
                Field(Of TextBox)(frm, "txtEmail").Text = "dealer@x.in"
                Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Field(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdTradableExchanges")
                Dim nse As Integer = -1
                For r As Integer = 2 To grid.Rows - 1
                    If CStr(grid(r, "VENUE")) = "NSE" Then nse = r
                Next
                grid(nse, "MemCheck") = True
                h.cmdSave.PerformClick()
                Assert.Equal("50|T12BM|MUMBAI", CStr(Sql("SELECT CONCAT(RoleId,'|',ParentUserCode,'|',Location) FROM Users WHERE UserCode='T12DL'")))
                Assert.Equal("T12DL|11111|T", CStr(Sql("SELECT CONCAT(a.AccountId,'|',a.CTCLUserId,'|',m.Permission) FROM UserAccount a JOIN UserVenueMembership m USING (UserCode,VenueCode) WHERE UserCode='T12DL' AND VenueCode='NSE'")))
                Dim dealer As TreeNode = Find(branch.Nodes, "T12DL")
                Assert.NotNull(dealer)
                Assert.Same(dealer, Field(Of TreeView)(frm, "tvwUsers").SelectedNode)
                Assert.Equal("NEW DEALER", Field(Of TextBox)(frm, "txtUserName").Text)
                Assert.Contains(host.Sent, Function(s) s.StartsWith("FLIP.COMMON.MSG") AndAlso s.Contains("T12DL|NEW DEALER"))

                ' Modify: name and venues (NSE off, BSE on); the OMS is told to drop its cache.
                h.cmdModify.PerformClick()
                Field(Of TextBox)(frm, "txtUserName").Text = "DEALER TWO"
                grid(nse, "MemCheck") = False
                For r As Integer = 2 To grid.Rows - 1
                    If CStr(grid(r, "VENUE")) = "BSE" Then grid(r, "MemCheck") = True
                Next
                h.cmdSave.PerformClick()
                Assert.Equal("DEALER TWO|BSE", CStr(Sql("SELECT CONCAT(u.UserName,'|',GROUP_CONCAT(m.VenueCode)) FROM Users u JOIN UserVenueMembership m USING (UserCode) WHERE UserCode='T12DL' GROUP BY u.UserName")))
                Assert.Contains("OMS.CONFIG {MessageType=''CLRCACHE'' TableName=''USERS'' UserCode=''T12DL'' }", host.Sent)
                Assert.Equal("T12DL", Find(branch.Nodes, "T12DL").Text)

                ' Delete from the tree's menu (role 10): confirmed, gone from the database and the tree.
                host.Requests.Clear()
                RightClick(frm, Find(branch.Nodes, "T12DL"))
                Assert.True(Field(Of ToolStripMenuItem)(frm, "mnuDeleteUser").Available)
                Field(Of ToolStripMenuItem)(frm, "mnuDeleteUser").PerformClick()
                Assert.Contains("Do you want to delete the user T12DL ?", seen)
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Users WHERE UserCode='T12DL'")))
                Assert.Null(Find(branch.Nodes, "T12DL"))
                Assert.Equal({"OMS.CONFIG {MessageType=''CLRCACHE'' TableName=''USERS'' UserCode=''T12DL'' }"}, host.Sent)

                ' A required field left empty: the save stops with the message and writes nothing.
                RightClick(frm, branch)
                Field(Of ToolStripMenuItem)(frm, "mnuAdd").PerformClick()
                Field(Of TextBox)(frm, "txtUserCode").Text = "T12D2"
                seen.Clear()
                h.cmdSave.PerformClick()
                Assert.Equal(1, seen.Count)
                Assert.Contains("UserName", seen(0))
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Users WHERE UserCode='T12D2'")))
                frm.Close()
                Assert.Null(EventHandler.objfrmAdminModule)
            Finally
                t.Dispose()
                main.Close()
                handler.setMainForm(Nothing)
                FormHandler.Handler.IncludeUserRights = True
                gCommModule.giRoleID = 0
                gCommModule.gsAccessRights = ""
                Sql("DELETE FROM Users WHERE UserCode LIKE 'T12%'")
            End Try
        End Sub
    End Class
End Namespace
