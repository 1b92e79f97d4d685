''' <summary>
''' Events of the user administration screen that no code joined, written as their names and the
''' program call for: opening (form handler, rights, grids, tree and lists), focus inside the main
''' window, disposal, the tree's Add and Delete items, the form handler's add, modify, delete, save and main
''' search of a user, and the tree's database calls (rename, unique name, move) through gCommModule.IDB.
''' </summary>
Partial Public Class frmAdminModule

    ''' <summary>The user under which Add was chosen; empty on modify (the parent stays).</summary>
    Private psNewParentCode As String = ""
    ''' <summary>A keyboard selection was waiting on tmrWait when the screen lost focus.</summary>
    Private pbSelectionPending As Boolean

    Private Sub frmAdminModule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadForm(Handler, Me, gsAccessRights)
            Handler.Attatch(Me)
            psAccessRights = GetAccessRights(gsUser)
            ' Grids: merged headers, the venues and the products, as a cancel leaves them.
            Handler_Cancel(Me, New FormHandler.EventArgs)
            cmbClientSubType.Items.AddRange(New Object() {"CLI", "PRO"})
            GetUsers()
            GEtCount("", "GETPROFILE")
            tabUserRights.SelectedIndex = 0
            GetTabPage("MANAGEMENT")
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub frmAdminModule_Load... ")
        End Try
    End Sub

    ''' <summary>Back in front: a keyboard selection cut short by Leave is replayed.</summary>
    Private Sub frmAdminModule_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If pbSelectionPending Then
            pbSelectionPending = False
            tmrWait.Start()
        End If
    End Sub

    ''' <summary>Another window in front: the tree's menus close and a waiting selection is held.</summary>
    Private Sub frmAdminModule_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        pbSelectionPending = tmrWait.Enabled
        tmrWait.Stop()
        cmCreate.Hide()
        mnuPopUp.Hide()
    End Sub

    Private Sub frmAdminModule_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        tmrWait.Stop()
        If EventHandler.objfrmAdminModule Is Me Then EventHandler.objfrmAdminModule = Nothing
        If objfrmDealerMapping IsNot Nothing Then objfrmDealerMapping.Dispose()
        If objfrmCompanyStructure IsNot Nothing Then objfrmCompanyStructure.Dispose()
        objfrmDealerMapping = Nothing
        objfrmCompanyStructure = Nothing
    End Sub

    ''' <summary>
    ''' Shown for role 10 on user nodes, Tag the user code: confirm, delete the user, tell the OMS
    ''' and take the node out of the tree. The tree menu's "Delete &lt;user&gt;" (mnuDelete) does the
    ''' same where ShowPopUp gives it the user code; its other Tags (role, area) are not users.
    ''' </summary>
    Private Sub mnuDeleteUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteUser.Click, mnuDelete.Click
        If Not TypeOf sender.Tag Is String Then Exit Sub
        DeleteUser(CStr(sender.Tag), lobjActive)
    End Sub

    ''' <summary>The toolbar's Delete: the same delete for the user the screen shows; No cancels, so the screen keeps it.</summary>
    Private Sub Handler_Delete(ByVal sender As Object, ByVal e As FormHandler.EventArgs) Handles Handler.Delete
        e.Cancel = Not DeleteUser(txtUserCode.Text, lobjEditNode)
    End Sub

    ''' <summary>Asks, deletes the user, tells the OMS and takes lobjNode out of the tree where it is the user's; True when deleted.</summary>
    Private Function DeleteUser(ByVal lUserCode As String, ByVal lobjNode As TreeNode) As Boolean
        Try
            If MessageBox.Show("Do you want to delete the user " & lUserCode & " ?", gsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return False
            Dim cmd As New DBCommand
            cmd.SPName = "SPDELETEUSER"
            cmd.AddParam("p_UserCode", lUserCode, DbType.String)
            gCommModule.IDB.Execute(cmd)
            SendModifyMsgToOms(lUserCode, "", "USERS")
            If lobjNode IsNot Nothing AndAlso lobjNode.Text.ToUpper = lUserCode Then lobjNode.Remove()
            Return True
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Function

    ''' <summary>"Add &lt;role&gt;" on a user node: a new user under it.</summary>
    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        Handler.RaiseAdd()
    End Sub

    ''' <summary>Add goes under the tree's active node: with none chosen (no Tag) it does nothing, as Rename does.</summary>
    Private Sub Handler_BeforeAdd(ByVal sender As Object, ByVal e As FormHandler.EventArgs) Handles Handler.BeforeAdd
        e.Cancel = lobjActive.Tag Is Nothing
    End Sub

    Private Sub Handler_Add(ByVal sender As Object, ByVal e As System.EventArgs) Handles Handler.Add
        psButtonFlag = "A"
        psNewParentCode = ""
        If TypeOf lobjActive.Tag Is User Then psNewParentCode = lobjActive.Tag.UserCode
        ' The role below the node: CLIENT under clients' nodes (levels 11 and 15), else the next level.
        If lobjActive.Tag.UserGroupName = "CLIENT" Or lobjActive.Tag.Userlevel = 15 Or lobjActive.Tag.Userlevel = 11 Then
            RoleId = "60"
        Else
            RoleId = CStr(GetNextRole(lobjActive.Tag).UserLevel)
        End If
        txtUserCode.Enabled = True
        chkActive.Checked = True
        cmbClientType.SelectedIndex = 0
        cmbClientSubType.SelectedIndex = 0
        cmbApplicationCatagory.SelectedIndex = 0
        listparentUsers.Items.Clear()
        FillVenue()
        FillProducts()
        tvwUsers.Enabled = False
        txtUserCode.Focus()
    End Sub

    Private Sub Handler_Modify(ByVal sender As Object, ByVal e As System.EventArgs) Handles Handler.Modify
        psButtonFlag = "E"
        psNewParentCode = ""
        ' The user code is the key: it stays as loaded.
        txtUserCode.Enabled = False
        If lobjEditNode IsNot Nothing AndAlso TypeOf lobjEditNode.Tag Is User Then RoleId = CStr(lobjEditNode.Tag.Userlevel)
    End Sub

    Private Sub Handler_BeforeSave(ByVal sender As Object, ByVal e As FormHandler.SaveEventArgs) Handles Handler.BeforeSave
        ' BeforeSaveValidation is True when the form must not be saved.
        e.Cancel = BeforeSaveValidation()
    End Sub

    ''' <summary>
    ''' Saves the user with its venues in one transaction, then tells the front end of a new user or
    ''' the OMS of a changed one, and shows the user in the tree.
    ''' </summary>
    Private Sub Handler_Save(ByVal sender As Object, ByVal e As FormHandler.SaveEventArgs) Handles Handler.Save
        Dim lUserCode As String = txtUserCode.Text.Trim.ToUpper
        Try
            GetParentusers(txtLocation.Text.Trim)
            gCommModule.IDB.Execute(saveDetails())
            If psButtonFlag = "A" Then
                SendNewUserToFe(lUserCode, txtUserName.Text.Trim, "", GetOtherParentUsers(parentUser & ""), txtPhoneno.Text.Trim, txtEmail.Text.Trim)
            Else
                SendModifyMsgToOms(lUserCode, "", "USERS")
                SendModifyMsgToOms(lUserCode, "", "USERACCOUNT")
                For iRow As Integer = 2 To cgdTradableExchanges.Rows - 1
                    If cgdTradableExchanges(iRow, "MemCheck") = True Then SendModifyMsgToOms(lUserCode, cgdTradableExchanges(iRow, "VENUE") & "", "USERVENUEMEMBERSHIP")
                Next
            End If
            Dim lbAdded As Boolean = psButtonFlag = "A"
            psButtonFlag = "C"
            tvwUsers.Enabled = True
            If lbAdded Then ShowUserNode(lUserCode, lobjActive)
        Catch ex As Exception
            e.Cancel = True
            Message.Message.HandleError(ex)
        End Try
    End Sub

    ''' <summary>The toolbar's Find (and F3): 026's search window on the users.</summary>
    Private Sub Handler_PrepareMainSearch(ByVal sender As Object, ByVal e As FormHandler.SearchArgs) Handles Handler.PrepareMainSearch
        Dim cmd As New DBCommand
        cmd.SPName = "spSearch"
        cmd.AddParam("SearchType", "USERS", DbType.String)
        cmd.AddParam("DB", "", DbType.String)
        cmd.AddLanguageInSP = False
        e.SearchCommand = cmd
    End Sub

    ''' <summary>The picked user's details, as selecting its node loads them; its role for a modify (no node is being edited).</summary>
    Private Sub Handler_MainSearchResult(ByVal sender As Object, ByVal e As FormHandler.SearchResultArgs) Handles Handler.MainSearchResult
        lobjEditNode = Nothing
        RoleId = e.Result.Item("ROLEID") & ""
        FillUserDetails(e.Result.Item("USERCODE") & "")
    End Sub

    ''' <summary>
    ''' Reloads the children of ParentNode and selects the user's node, found by LocateNode from
    ''' the user's group node down the chain of parent users.
    ''' </summary>
    Private Sub ShowUserNode(ByVal UserCode As String, ByVal ParentNode As TreeNode)
        Dim lobjGroup As TreeNode = ParentNode
        Do While TypeOf lobjGroup.Tag Is User AndAlso lobjGroup.Parent IsNot Nothing
            lobjGroup = lobjGroup.Parent
        Loop
        ParentNode.Collapse()
        Dim lobjNode As TreeNode = LocateNode(UserCode, lobjGroup)
        If lobjNode IsNot Nothing AndAlso lobjNode.Text = UserCode Then tvwUsers.SelectedNode = lobjNode
    End Sub

    ''' <summary>
    ''' Moves a dragged user under the user it is dropped on when SpUserMoveValidate allows it: the
    ''' new parent and parent list are saved, the OMS is told and the tree shows the user there.
    ''' </summary>
    Private Sub MoveUser(ByVal lobjMoveNode As TreeNode, ByVal lobjDestinationNode As TreeNode)
        If lobjMoveNode Is Nothing OrElse lobjDestinationNode Is Nothing OrElse Not TypeOf lobjMoveNode.Tag Is User OrElse Not TypeOf lobjDestinationNode.Tag Is User Then Exit Sub
        If Not UserMoveValidate(lobjMoveNode, lobjDestinationNode) Then
            MessageBox.Show("User " & lobjMoveNode.Text & " can not be moved under " & lobjDestinationNode.Text, gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim lUserCode As String = lobjMoveNode.Tag.UserCode
        Dim cmd As New DBCommand
        cmd.SPName = "SpMoveUser"
        cmd.AddParam("p_UserCode", lUserCode, DbType.String)
        cmd.AddParam("p_ParentUserCode", lobjDestinationNode.Tag.UserCode, DbType.String)
        cmd.AddParam("p_ParentUsers", GetOtherParentUsers(GetParentNode(lobjDestinationNode.Tag.UserCode).Replace(",", "|") & lobjDestinationNode.Tag.UserCode), DbType.String)
        gCommModule.IDB.Execute(cmd)
        SendModifyMsgToOms(lUserCode, "", "USERS")
        lobjMoveNode.Remove()
        ShowUserNode(lUserCode.ToUpper, lobjDestinationNode)
    End Sub

#Region "Database calls of the tree (gCommModule.IDB)"
    ''' <summary>True when no other row of Table (other than StrPK by PKField) has StrVal in Field.</summary>
    Private Function UniqueString(ByVal field As String, ByVal Table As String, ByVal StrVal As String, ByVal PKField As String, ByVal StrPK As String) As Boolean
        Dim cmd As New DBCommand
        cmd.SPName = "spUniqueString"
        cmd.AddParam("p_Field", field, DbType.String)
        cmd.AddParam("p_Table", Table, DbType.String)
        cmd.AddParam("p_Value", StrVal, DbType.String)
        cmd.AddParam("p_PKField", PKField, DbType.String)
        cmd.AddParam("p_PK", StrPK, DbType.String)
        Return gCommModule.IDB.GetDT(cmd).Rows.Count = 0
    End Function

    ''' <summary>The first column of the first row SPName returns ("" for none): Params are name, value pairs.</summary>
    Private Function GetSingleFieldString(ByVal SPName As String, ByVal ParamArray Params() As String) As String
        Dim cmd As New DBCommand
        cmd.SPName = SPName
        For i As Integer = 0 To Params.Length - 2 Step 2
            cmd.AddParam(Params(i), Params(i + 1), DbType.String)
        Next
        Dim dt As DataTable = gCommModule.IDB.GetDT(cmd)
        If dt.Rows.Count = 0 Then Return ""
        Return Trim(dt.Rows(0).Item(0) & "")
    End Function
#End Region
End Class
