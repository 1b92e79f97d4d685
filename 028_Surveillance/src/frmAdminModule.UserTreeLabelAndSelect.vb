' Handles the user/role tree on the admin form: renaming users or roles from a node label, finding
' a top-level node by its text, clearing node highlight colours, and loading detail panels when a
' node is selected. Both event handlers branch on the selected tab (tabUserDetails, tabUserRoles,
' tabGeoArea) and read values late-bound from each node's Tag (UserCode, UserGroup,
' UserGroupName). Selection shares the form fields psButtonFlag, lTvwNodeSelWait, lobjActive,
' lobjEditNode and lobjPrevActive with other handlers, and keyboard selection hands work to
' tmrWait instead of loading at once.
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Math
Imports SslPathSymbols
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid.CellStyleEnum
Imports C1.Win.C1FlexGrid.ClearFlags
Imports C1.Win.C1FlexGrid.CellRangeEnum
Imports C1.Win.C1FlexGrid.FreezeEnum
Imports C1.Win.C1FlexGrid.AggregateEnum
Imports FormHandler.Handler
Imports FormHandler
Imports CheckBoxComboBox
Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    ' Handler is declared once, WithEvents, in frmAdminModule.HandlerAndInputKeys.vb: Private Property Handler() As FormHandler.Handler


    Private Sub tvwUsers_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwUsers.AfterLabelEdit
        Try
            ' A null label means the edit ended with the text unchanged or was abandoned, so
            ' cancelling keeps the old text.
            If IsNothing(e.Label) Then
                e.CancelEdit = True
            Else
                ' Only these two tabs store a rename; on any other tab nothing is sent and the
                ' edited label is left accepted.
                If tabUserRights.SelectedTab.Name = "tabUserDetails" Then
                    ' The name is checked trimmed and upper-cased, e.g. " clerk1 " is checked as
                    ' "CLERK1", the same form sent to the rename; the node itself still shows the
                    ' label as typed when the edit is accepted.
                    If UniqueString("UserName", "Users", UCase(e.Label.Trim), "UserCode", CStr(e.Node.Tag.UserCode)) Then
                        Dim objDs As New DataTable
                        ' Doubling single quotes keeps a value inside its SQL literal: O'NEIL is
                        ' sent as 'O''NEIL'. The user code comes from lobjActive.Tag, not
                        ' e.Node.Tag, so it names whichever node was last stored in lobjActive.
                        psExecuteDML = "SpRenameUser '" + Replace(CStr(lobjActive.Tag.Usercode), "'", "''") + "','" + UCase(e.Label.Trim).Replace("'", "''") + "'"
                        pobjDB.InsertSQLToDT(psExecuteDML, "Query", "")
                        ' The text returned here, not the statement sent on the line above, is
                        ' what the SUCCESS test below reads.
                        psQueryExecuteResult = GetSingleFieldString("SpRenameUser", "p_UserCode", CStr(lobjActive.Tag.Usercode), "p_UserName", UCase(e.Label.Trim))
                        ' The confirmation appears only when the result text contains SUCCESS; any
                        ' other result gives no message and restores the old label.
                        If InStr(psQueryExecuteResult, "SUCCESS") > 0 Then
                            MsgBox("Renamed Successfully..", MsgBoxStyle.Information)
                        Else
                            e.CancelEdit = True
                        End If
                    Else
                        MsgBox("UserName Already Exists..", MsgBoxStyle.Information)
                        e.CancelEdit = True
                    End If
                ElseIf tabUserRights.SelectedTab.Name = "tabUserRoles" Then
                    ' Roles are renamed by their UserGroup code, while uniqueness is checked
                    ' against RoleName using the node's UserGroupName.
                    If UniqueString("RoleName", "UserRoles", UCase(e.Label.Trim), "RoleName", CStr(e.Node.Tag.UserGroupName)) Then
                        Dim objDs As New DataTable
                        psExecuteDML = "SpRenameRole '" & Replace(CStr(lobjActive.Tag.UserGroup), "'", "''") & "'," & "'" & UCase(e.Label.Trim).Replace("'", "''") & "'"
                        pobjDB.InsertSQLToDT(psExecuteDML, "Query", "")
                        psQueryExecuteResult = GetSingleFieldString("SpRenameRole", "p_Role", CStr(lobjActive.Tag.UserGroup), "p_RoleName", UCase(e.Label.Trim))
                        If InStr(psQueryExecuteResult, "SUCCESS") > 0 Then
                            MsgBox("Renamed Successfully..", MsgBoxStyle.Information)
                        Else
                            e.CancelEdit = True
                        End If
                    Else
                        MsgBox("RoleName Already Exists..", MsgBoxStyle.Information)
                        e.CancelEdit = True
                    End If

                End If
            End If
        Catch ex As Exception
            ' An exception leaves CancelEdit as it was, so a failure before any cancel keeps the
            ' typed label on the node.
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub tvwUsers_AfterLabelEdit... ")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the position of a root node whose text matches searchString, or -1 if there is none;
    ''' when caseSensitive is False both sides are lowered before comparing.
    ''' </summary>
    Public Function treeviewFindNodeByString(ByVal treeviewCtrl As System.Windows.Forms.TreeView, ByVal searchString As String, Optional ByVal caseSensitive As Boolean = False) As Integer
        Try
            Dim treeviewNode As TreeNode
            Dim nodeIndex As Integer = -1

            ' Only top-level nodes are searched, and the loop never exits early, so the last match
            ' wins: with roots "Admin" and "ADMIN", a case-insensitive search for "admin" returns
            ' 1.
            For Each treeviewNode In treeviewCtrl.Nodes
                If (caseSensitive = True) Then
                    If (treeviewNode.Text = searchString) Then
                        nodeIndex = treeviewCtrl.Nodes.IndexOf(treeviewNode)
                    End If
                Else
                    If (treeviewNode.Text.ToLower = searchString.ToLower) Then
                        nodeIndex = treeviewCtrl.Nodes.IndexOf(treeviewNode)
                    End If
                End If
            Next
            Return nodeIndex
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub treeviewFindNodeByString... ")
        End Try
    End Function

    ''' <summary>
    ''' Resets the back colour of nodes down to six levels (roots plus five nested levels); nodes
    ''' deeper than that keep their colour.
    ''' </summary>
    Private Function SetNodeColor() As Boolean
        For Each objNode As TreeNode In tvwUsers.Nodes
            objNode.BackColor = Color.Transparent
            For Each objChildNode As TreeNode In objNode.Nodes
                objChildNode.BackColor = Color.Transparent
                For Each objChild1Node As TreeNode In objChildNode.Nodes
                    objChild1Node.BackColor = Color.Transparent
                    For Each objChild2Node As TreeNode In objChild1Node.Nodes
                        objChild2Node.BackColor = Color.Transparent
                        For Each objChild3Node As TreeNode In objChild2Node.Nodes
                            objChild3Node.BackColor = Color.Transparent
                            For Each objChild4Node As TreeNode In objChild3Node.Nodes
                                objChild4Node.BackColor = Color.Transparent
                            Next objChild4Node
                        Next objChild3Node
                    Next objChild2Node
                Next objChild1Node
            Next objChildNode
        Next objNode
    End Function


    Private Sub tvwUsers_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwUsers.AfterSelect
        ' The create menu is hidden before the guard below, so it closes even when the handler
        ' exits early.
        cmCreate.Hide()
        Try
            ' The group guard applies only when the first root is not GEOGRAPHICALAREA; for nodes
            ' in any of these groups nothing is loaded. A node whose Tag lacks UserGroup raises an
            ' error that goes to the Catch block.
            If tvwUsers.Nodes(0).Text <> "GEOGRAPHICALAREA" AndAlso _
                (e.Node.Tag.UserGroup.ToString.ToUpper = "ADMINISTRATOR" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "MANAGEMENT" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "CALLCENTERDEALERS" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "MANAGEMENTUSERS" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "ZONALMANAGERS" Or e.Node.Tag.UserGroup.ToString.ToUpper = "RMSUSERS" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "RISKUSERS" Or e.Node.Tag.UserGroup.ToString.ToUpper = "RESEARCHUSERS" Or _
                e.Node.Tag.UserGroup.ToString.ToUpper = "CORPORATEDEALER") Then
                Exit Sub
            End If
            If psButtonFlag = "A" Then
                ' AfterSelect runs after the selection has already moved, so answering No only
                ' skips loading the new node.
                If MessageBox.Show("Do you want to abort the addition operation..", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    Handler.RaiseCancel()
                    ' Setting "C" here means the modification check below cannot also fire after
                    ' an abandoned add.
                    psButtonFlag = "C"
                End If
            End If
            ' Unlike the add branch, this branch does not change psButtonFlag itself.
            If psButtonFlag = "E" Then
                If MessageBox.Show("Do you want to abort the modification operation...", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    Handler.RaiseCancel()
                End If
            End If
            ' Keyboard moves load at once only while lTvwNodeSelWait is False; otherwise they are
            ' deferred to tmrWait.
            If e.Action = TreeViewAction.ByKeyboard Then
                If Not lTvwNodeSelWait Then
                    lobjEditNode = e.Node
                    If tabUserRights.SelectedTab.Name = "tabUserRoles" Then
                        FillRoleDetails()
                    ElseIf tabUserRights.SelectedTab.Name = "tabUserDetails" Then
                        If giRoleID >= 20 Then
                            If lobjEditNode.Tag.UserCode.Trim <> gsUser Then
                                If Not validateUser(lobjEditNode.Tag.UserCode.Trim, "0") Then
                                    MessageBox.Show("You are not authorized to access " & lobjEditNode.Tag.UserCode.Trim, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                            End If
                        End If

                        FillUserDetails(lobjEditNode.Tag.UserCode)
                    ElseIf tabUserRights.SelectedTab.Name = "tabGeoArea" Then
                        FillGeoAreaDetails()
                    End If
                    lTvwNodeSelWait = False
                Else
                    ' Each key press stores the node and restarts the one-second timer, so tmrWait
                    ' fires only after the keys have been still for a full second; pressing Down
                    ' three times quickly gives one tick for the last node.
                    lobjActive = e.Node
                    lTvwNodeSelWait = True
                    tmrWait.Stop()
                    tmrWait.Interval = 1000
                    tmrWait.Start()
                    Exit Sub
                End If
            Else
                ' A mouse selection loads at once and sets the wait flag, so the next keyboard
                ' move takes the deferred path.
                lTvwNodeSelWait = True
                lobjEditNode = e.Node
                ' Venues are refreshed only on this non-keyboard path.
                FillVenue()
                If tabUserRights.SelectedTab.Name = "tabUserRoles" Then
                    FillRoleDetails()
                ElseIf tabUserRights.SelectedTab.Name = "tabUserDetails" Then
                    ' From role ID 20 up, viewing any user other than oneself needs validateUser
                    ' to pass: with giRoleID 25, selecting another user who fails the check shows
                    ' the message and leaves the details unfilled. Below 20 there is no check.
                    If giRoleID >= 20 Then
                        If lobjEditNode.Tag.UserCode.Trim <> gsUser Then
                            If Not validateUser(lobjEditNode.Tag.UserCode.Trim, "0") Then
                                MessageBox.Show("You are not authorized to access " & lobjEditNode.Tag.UserCode.Trim, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        End If
                    End If
                    FillUserDetails(lobjEditNode.Tag.UserCode)

                ElseIf tabUserRights.SelectedTab.Name = "tabGeoArea" Then
                    FillGeoAreaDetails()
                End If


            End If
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub tvwUsers_AfterSelect... ")
        End Try
        ' Exit Sub inside the Try, including the deferred keyboard path, skips this line, so
        ' lobjPrevActive is updated only when the handler runs to the end or raises an error.
        lobjPrevActive = lobjActive
    End Sub

End Class
