' Fills the user tree lazily and lets users be moved by drag and drop. When a node below the root
' is expanded, its tag's UserGroup decides which SpGetUsers query runs, and the old children are
' replaced with one node per returned row, each tagged with a User object and given an icon. Zonal
' and hierarchy nodes get a blank placeholder child so they show an expand glyph; expanding one of
' them later queries the users below it by its UserCode. Dragging a node starts a move, and
' dropping it passes the dragged node and the node under the pointer to MoveUser. Pressing Enter
' stores the selected node in lobjEditNode and then calls FillRoleDetails.
#Region "Imports"
Imports System.Data.OracleClient

#End Region

Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

#Region "------- Tree View -------------"


    ''' <summary>
    ''' Works as a dispatcher on the expanded node's tag. Each fixed group (management, risk, RMS,
    ''' corporate dealer, call center, research, zonal) reloads its flat list. Any other node whose
    ''' parent is neither USERROLES nor ADMINISTRATOR is treated as a user in the hierarchy and
    ''' loads that user's subordinates.
    ''' </summary>
    Private Sub tvwUsers_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwUsers.BeforeExpand
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The tree stays disabled while the query runs, so no second expand or drag can start
            ' mid-load. It is re-enabled after End Try, so this happens on success, on Exit Try
            ' and on error alike.
            tvwUsers.Enabled = False
            Dim lobjChildNode As TreeNode


            ' Exit Try skips all loading and the combo reset at the end of the Try. The cursor and
            ' the tree are still restored after End Try.
            If tabUserRights.SelectedTab.Name = "tabGeoArea" Then Exit Try
            ' Level 0 (the root) is never repopulated here. Only nodes below it trigger a query.
            If e.Node.Level >= 1 Then
                ' Tag is an Object, so UserGroup is read through late binding. A tag without that
                ' member raises an error, which the Catch below reports.
                If e.Node.Tag.UserGroup = "MANAGEMENTUSERS" Then
                    cmbClientType.SelectedIndex = 0
                    ' Clearing first removes both the blank placeholder and any children from an
                    ' earlier expand, so expanding again does not duplicate nodes.
                    e.Node.Nodes.Clear()
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    ' The fixed-group queries pass the group code, an empty expand user code and
                    ' the logged-in user's code.
                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    cmd.AddParam("p_UserGroup", "MANAGEMENTUSERS", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        ' Only the display text is uppercased. The tag keeps the UserCode exactly
                        ' as returned.
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        ' The group string stored in the tag is the branch's own label, not the
                        ' code sent to the procedure.
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "MANAGEMENTUSERS", dr.Item("RoleLevel"), "", "", " ")
                        ' Management users use image 1, risk and RMS users image 0, and corporate,
                        ' call center and research users image 2. None of these children gets a
                        ' placeholder, so they show no expand glyph.
                        lobjChildNode.ImageIndex = 1
                        lobjChildNode.SelectedImageIndex = 1
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Tag.UserGroup = "RISKUSERS" Then
                    e.Node.Nodes.Clear()
                    cmbClientType.SelectedIndex = 0
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    cmd.AddParam("p_UserGroup", "RISKUSERS", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "RISKUSERS", dr.Item("RoleLevel"), "", "", " ")
                        lobjChildNode.ImageIndex = 0
                        lobjChildNode.SelectedImageIndex = 0
                        e.Node.Nodes.Add(lobjChildNode)
                    Next

                ElseIf e.Node.Tag.UserGroup = "RMSUSERS" Then
                    e.Node.Nodes.Clear()
                    cmbClientType.SelectedIndex = 0
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    cmd.AddParam("p_UserGroup", "RMSUSERS", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "RMSUSERS", dr.Item("RoleLevel"), "", "", " ")
                        lobjChildNode.ImageIndex = 0
                        lobjChildNode.SelectedImageIndex = 0
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Tag.UserGroup = "CORPORATEDEALER" Then
                    e.Node.Nodes.Clear()
                    cmbClientType.SelectedIndex = 0
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    ' The procedure receives "CORPORAT" here, while the child tags carry
                    ' "CORPORATEDEALER".
                    cmd.AddParam("p_UserGroup", "CORPORAT", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "CORPORATEDEALER", dr.Item("RoleLevel"), "", "", " ")
                        lobjChildNode.ImageIndex = 2
                        lobjChildNode.SelectedImageIndex = 2
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Tag.UserGroup = "CALLCENTERDEALERS" Then
                    e.Node.Nodes.Clear()
                    cmbClientType.SelectedIndex = 0
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    ' The procedure receives "CALLCENTER", while the tags carry
                    ' "CALLCENTERDEALERS".
                    cmd.AddParam("p_UserGroup", "CALLCENTER", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "CALLCENTERDEALERS", dr.Item("RoleLevel"), "", "", " ")
                        lobjChildNode.ImageIndex = 2
                        lobjChildNode.SelectedImageIndex = 2
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Tag.UserGroup = "RESEARCHUSERS" Then
                    e.Node.Nodes.Clear()
                    cmbClientType.SelectedIndex = 0
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    cmd.AddParam("p_UserGroup", "RESEARCHUSERS", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "RESEARCHUSERS", dr.Item("RoleLevel"), "", "", " ")
                        lobjChildNode.ImageIndex = 2
                        lobjChildNode.SelectedImageIndex = 2
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Tag.UserGroup = "ZONALMANAGERS" Then
                    ' Unlike the other group branches, this one does not reset cmbClientType
                    ' before loading. The reset after the If chain still runs on success.
                    e.Node.Nodes.Clear()
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    ' The procedure receives "ZONALUSERS", while the node group and child tags use
                    ' "ZONALMANAGERS".
                    cmd.AddParam("p_UserGroup", "ZONALUSERS", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", "", DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)


                    For Each dr In dt.Rows
                        lobjChildNode = New TreeNode
                        lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                        lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), "ZONALMANAGERS", dr.Item("RoleLevel"), "", "", " ")
                        ' A blank child gives every zonal manager an expand glyph. The real
                        ' children replace it on first expand.
                        lobjChildNode.Nodes.Add("")

                        ' The icon here depends on the logged-in user's role ID, not on the row,
                        ' so all zonal children share one icon. For example, role 30 gives image 4
                        ' to every child, and any role other than 20, 30, 40 or 23 falls back to
                        ' image 3.
                        If gCommModule.giRoleID = 20 Then
                            lobjChildNode.ImageIndex = 3
                            lobjChildNode.SelectedImageIndex = 3
                        ElseIf gCommModule.giRoleID = 30 Then
                            lobjChildNode.ImageIndex = 4
                            lobjChildNode.SelectedImageIndex = 4
                        ElseIf gCommModule.giRoleID = 40 Then
                            lobjChildNode.ImageIndex = 5
                            lobjChildNode.SelectedImageIndex = 5
                        ElseIf gCommModule.giRoleID = 23 Then
                            lobjChildNode.ImageIndex = 8
                            lobjChildNode.SelectedImageIndex = 8
                        Else
                            lobjChildNode.ImageIndex = 3
                            lobjChildNode.SelectedImageIndex = 3
                        End If
                        e.Node.Nodes.Add(lobjChildNode)
                    Next
                ElseIf e.Node.Parent.Tag.UserGroup <> "USERROLES" And e.Node.Parent.Tag.UserGroup <> "ADMINISTRATOR" Then
                    e.Node.Nodes.Clear()
                    Dim cmd As New DBTransactionFrameWork.DBCommand
                    Dim dt As DataTable
                    Dim dr As DataRow

                    cmd.SPName = "SpGetUsers"
                    cmd.AddLanguageInSP = False 'don't add @p_language parameter (if SP is from other module)
                    ' Group "A" together with the expanded user's trimmed UserCode asks for the
                    ' users directly below that user.
                    cmd.AddParam("p_UserGroup", "A", DbType.String)
                    cmd.AddParam("p_ExpandUserCode", e.Node.Tag.UserCode.ToString.Trim, DbType.String)
                    cmd.AddParam("p_LoginUserCode", gCommModule.gsUser.ToString.Trim, DbType.String)
                    dt = gCommModule.IDB.GetDT(cmd)

                    ' A result with one column or fewer adds nothing, and the node is left empty
                    ' because its placeholder was already cleared.
                    If dt.Columns.Count <= 1 Then

                    Else
                        For Each dr In dt.Rows
                            lobjChildNode = New TreeNode
                            lobjChildNode.Text = StrConv(dr.Item("UserCode"), VbStrConv.Uppercase)
                            ' Concatenating with "" turns DBNull values in the parent and location
                            ' columns into empty strings before they reach the User constructor.
                            lobjChildNode.Tag = New User(dr.Item("UserCode"), dr.Item("UserName"), dr.Item("RoleId"), _
                            dr.Item("RoleName"), dr.Item("RoleLevel"), dr.Item("ParentUserCode") & "", dr.Item("ParentUserGroup") & "", dr.Item("LOCATION") & "")

                            ' Rows with RoleId 60 get no placeholder, so they cannot be expanded
                            ' further. Every other row can be expanded.
                            If dr.Item("RoleId") <> 60 Then
                                lobjChildNode.Nodes.Add("")
                            End If
                            ' The icon follows the tag's userlevel: 11→2, 20→3, 30→4, 40→5, 23→8,
                            ' 50→6, and anything else→7. For example, a row at level 50 shows
                            ' image 6 and an unlisted level such as 60 shows image 7.
                            If lobjChildNode.Tag.userlevel = 11 Then
                                lobjChildNode.ImageIndex = 2
                                lobjChildNode.SelectedImageIndex = 2
                            ElseIf lobjChildNode.Tag.userlevel = 20 Then
                                lobjChildNode.ImageIndex = 3
                                lobjChildNode.SelectedImageIndex = 3
                            ElseIf lobjChildNode.Tag.userlevel = 30 Then
                                lobjChildNode.ImageIndex = 4
                                lobjChildNode.SelectedImageIndex = 4
                            ElseIf lobjChildNode.Tag.userlevel = 40 Then
                                lobjChildNode.ImageIndex = 5
                                lobjChildNode.SelectedImageIndex = 5
                            ElseIf lobjChildNode.Tag.userlevel = 23 Then
                                lobjChildNode.ImageIndex = 8
                                lobjChildNode.SelectedImageIndex = 8
                            ElseIf lobjChildNode.Tag.userlevel = 50 Then
                                lobjChildNode.ImageIndex = 6
                                lobjChildNode.SelectedImageIndex = 6
                            Else
                                lobjChildNode.ImageIndex = 7
                                lobjChildNode.SelectedImageIndex = 7
                            End If
                            e.Node.Nodes.Add(lobjChildNode)
                        Next
                    End If
                End If
            End If
            ' Runs after any branch that completes normally. It is skipped by Exit Try and by
            ' exceptions.
            cmbClientType.SelectedIndex = 0
        Catch ex As Exception
            ' Errors are reported with the message, source and handler name and are not rethrown.
            ' The cursor and tree are then restored below.
            gCommModule.HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub tvwUsers_BeforeExpand... ")
        End Try
        Me.Cursor = Cursors.Default
        tvwUsers.Enabled = True
    End Sub

    Private Sub tvwUsers_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwUsers.DragDrop
        ' The drop point arrives in screen coordinates, so it is converted to tree-client
        ' coordinates before GetNodeAt. Dropping over empty space yields Nothing as the target.
        MoveUser(CType(e.Data.GetData(GetType(TreeNode)), TreeNode), tvwUsers.GetNodeAt(tvwUsers.PointToClient(New Point(e.X, e.Y))))

    End Sub


#End Region


#Region "------- 26-10-2007 --------------"

    Private Sub tvwUsers_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvwUsers.ItemDrag

        ' The dragged TreeNode itself is the payload, and only the Move effect is offered.
        ' DragDrop reads the node back by its TreeNode type.
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub tvwUsers_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwUsers.DragEnter
        ' Any drag entering the tree is shown as a move, with no check of the data or the
        ' position.
        e.Effect = DragDropEffects.Move

    End Sub

    Private Sub tvwUsers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tvwUsers.KeyPress
        ' Character 13 is Enter.
        If Asc(e.KeyChar) = 13 Then
            ' The selected node is stored in lobjEditNode before FillRoleDetails is called, which
            ' takes no arguments.
            lobjEditNode = tvwUsers.SelectedNode
            FillRoleDetails()
        End If

    End Sub

#End Region

End Class
