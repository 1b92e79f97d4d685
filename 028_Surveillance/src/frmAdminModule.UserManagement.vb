' Builds the user-management side of the admin form: a tree of users, roles and geographic areas,
' each with a context menu, plus detail panels filled from stored procedures. Right-clicking a
' node goes to ShowPopUp. It reads the node's late-bound Tag (role level, user group, or geo-area
' type and name) to choose which menu to show and how to set up its items. It stores the node in
' the shared field lobjActive, which the rename handler and the wait timer later act on. Switching
' tabs calls GetTabPage, which on the management tab loads lobjDTUserRoles; GetNextRole depends on
' that table when it builds the "Add" menu text.
Imports System.Web.HttpUtility
Imports DBConnection
Imports Microsoft.VisualBasic.FileIO
Imports DBTransactionFrameWork
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop

Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

#Region "User Management"

#Region "Methods"


    ''' <summary>
    ''' Chooses and sets up a context menu for the clicked node; the Tag is late-bound, so its
    ''' members are resolved at run time, and any exception leaves the menus as they stand at that
    ''' moment, with no message.
    ''' </summary>
    Private Sub ShowPopUp(ByVal ltvwNode As TreeNode, ByVal lptLocation As Point)

        Try
            ' RoleId is taken from every clicked node, even geo-area nodes, so it always reflects
            ' the most recent right-click.
            RoleId = ltvwNode.Tag.Userlevel.ToString

            mnuDeleteUser.Visible = False
            mnuDelete.Visible = False
            ' The create menu is shown first on every path; branches that offer their own menu
            ' hide it again, while group header nodes and "MANAGEMENT" nodes leave it as the only
            ' menu.
            cmCreate.Show(Me.tvwUsers, lptLocation)

            ' Geo-area nodes are told apart by their GAType and never reach the user-group logic
            ' below, which is why this branch exits early.
            If tabUserRights.SelectedTab.Name = "tabGeoArea" Then
                Me.tvwUsers.SelectedNode = ltvwNode
                Me.mnuPopUp.Show(Me.tvwUsers, lptLocation)
                lobjActive = ltvwNode
                mnuDelete.Visible = True
                mnuModify.Visible = True
                mnuRename.Visible = False
                mnuAdd.Visible = False

                mnuModify.Text = "Modify " & ltvwNode.Tag.GAName
                mnuModify.Tag = ltvwNode.Tag
                mnuDelete.Tag = ltvwNode.Tag
                mnuDelete.Text = "Delete " & ltvwNode.Tag.GAName
                ' The root offers only "Add Zone", with no modify or delete; a Zone adds a Region
                ' and a Region adds a Location; any other type, such as a Location, keeps modify
                ' and delete but the add item stays hidden.
                Select Case ltvwNode.Tag.GAType
                    Case "GEOGRAPHICALAREA"
                        Me.mnuAdd.Text = "Add Zone"
                        Me.mnuAdd.Visible = True
                        Me.mnuModify.Visible = False
                        Me.mnuDelete.Visible = False
                    Case "Zone"
                        Me.mnuAdd.Text = "Add Region"
                        Me.mnuAdd.Visible = True

                    Case "Region"
                        Me.mnuAdd.Text = "Add Location"
                        Me.mnuAdd.Visible = True
                End Select
                Exit Sub
            End If
            ' The named cases are the top-level group headers; each one does nothing, so the menus
            ' stay as set above.
            Select Case UCase(ltvwNode.Tag.UserGroup)

                Case "USERROLES"

                Case "ADMINISTRATOR"

                Case "MANAGEMENTUSERS"
                Case "CALLCENTERDEALERS"
                Case "ZONALMANAGERS"

                Case Else

                    ' Level-1 children of the "USERROLES" header are roles and children of
                    ' "ADMINISTRATOR" are admin users; both get delete and modify with the Tag
                    ' attached, so the click handlers receive the whole object.
                    If ltvwNode.Level = 1 Then 'User Roles

                        If ltvwNode.Parent.Tag.UserGroup = "USERROLES" Then
                            Me.tvwUsers.SelectedNode = ltvwNode
                            cmCreate.Hide()
                            Me.mnuPopUp.Show(Me.tvwUsers, lptLocation)

                            mnuAdd.Visible = False
                            lobjActive = ltvwNode
                            mnuDelete.Visible = True


                            mnuDelete.Text = "Delete " + StrConv(ltvwNode.Tag.UserGroupName, VbStrConv.Uppercase).Trim
                            mnuDelete.Tag = ltvwNode.Tag
                            mnuModify.Visible = True
                            mnuModify.Text = "Modify Role"
                            mnuModify.Tag = ltvwNode.Tag
                            mnuRename.Visible = False

                            Exit Sub
                        ElseIf ltvwNode.Parent.Tag.UserGroup = "ADMINISTRATOR" Then
                            Me.tvwUsers.SelectedNode = ltvwNode
                            lobjActive = ltvwNode
                            cmCreate.Hide()
                            Me.mnuPopUp.Show(Me.tvwUsers, lptLocation)

                            mnuAdd.Visible = False
                            mnuDelete.Visible = True
                            mnuDelete.Text = "Delete " + StrConv(ltvwNode.Tag.UserName, VbStrConv.Uppercase).Trim
                            mnuDelete.Tag = ltvwNode.Tag
                            mnuModify.Visible = True
                            mnuModify.Text = "Modify " + StrConv(ltvwNode.Tag.UserName, VbStrConv.Uppercase).Trim
                            mnuModify.Tag = ltvwNode.Tag
                            mnuRename.Visible = False

                            Exit Sub
                        End If

                    End If


                    ' From here the node is an ordinary user somewhere below level 1.
                    Me.tvwUsers.SelectedNode = ltvwNode
                    If ltvwNode.Tag.userGroup = "MANAGEMENT" Then
                        Exit Sub
                    End If

                    ' Groups 50 and 60 show the item popup with modify hidden; for group 60 delete
                    ' is offered only when the logged-in role id is 10.
                    If ltvwNode.Tag.userGroup = 50 Then
                        mnuModify.Visible = False
                        cmCreate.Hide()
                        Me.mnuPopUp.Show(Me.tvwUsers, lptLocation)

                    End If

                    If ltvwNode.Tag.userGroup = 60 Then
                        mnuModify.Visible = False
                        If gCommModule.giRoleID = 10 Then mnuDelete.Visible = True
                        cmCreate.Hide()
                        Me.mnuPopUp.Show(Me.tvwUsers, lptLocation)

                    End If

                    ' A node offers to add the next role level down the hierarchy unless it is a
                    ' CLIENT or has level 15 or 11; for those, a fixed client entry is offered
                    ' instead.
                    If ltvwNode.Tag.UserGroupName <> "CLIENT" And ltvwNode.Tag.Userlevel <> 15 And ltvwNode.Tag.Userlevel <> 11 Then
                        Dim lobjUserGroup As UserGroup = GetNextRole(ltvwNode.Tag)

                        If lobjUserGroup.UserGroup.Trim <> "" Then
                            Me.mnuAdd.Text = "Add " + StrConv(lobjUserGroup.UserGroupName, VbStrConv.Uppercase).Trim
                            Me.mnuAdd.Visible = True
                        Else
                            Me.mnuAdd.Visible = False

                        End If
                    Else
                        Me.mnuAdd.Text = "Add CILENT"
                        Me.mnuAdd.Visible = True
                    End If




                    ' Level 0 marks a node that cannot be deleted or modified; for any other
                    ' level, only role id 10 gets delete, and its Tag is the upper-cased node text
                    ' rather than the Tag object.
                    If ltvwNode.Tag.UserLevel <> 0 Then

                        If gCommModule.giRoleID = 10 Then

                            mnuDeleteUser.Visible = True

                            mnuDeleteUser.Text = "Delete " + StrConv(ltvwNode.Text, VbStrConv.Uppercase).Trim
                            mnuDeleteUser.Tag = ltvwNode.Text.ToUpper
                            mnuDelete.Visible = True
                            mnuDelete.Text = "Delete " + StrConv(ltvwNode.Text, VbStrConv.Uppercase).Trim
                            mnuDelete.Tag = ltvwNode.Text.ToUpper
                        End If
                        mnuModify.Visible = True
                        mnuModify.Text = "Modify " + StrConv(ltvwNode.Tag.UserName, VbStrConv.Uppercase).Trim
                        mnuModify.Tag = ltvwNode.Tag
                        mnuRename.Visible = False
                        mnuModify.Visible = False
                    Else

                        mnuDelete.Visible = False
                        mnuModify.Visible = False
                        mnuRename.Visible = False
                    End If
                    lobjActive = ltvwNode
            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Finds the role one step above the given level: it filters lobjDTUserRoles for RoleLevel
    ''' greater than the input, sorted ascending, and returns the first row. With levels 10, 20 and
    ''' 30 and an input of 20, it returns the role at level 30.
    ''' </summary>
    Private Function GetNextRole(ByVal lobjUserGroup) As UserGroup
        Try
            Dim ldrowUserRole As DataRow
            ' The level is joined straight into the filter expression, so UserLevel must be
            ' numeric; lobjDTUserRoles must already be loaded by GetTabPage("MANAGEMENT").
            Dim ldrowUserRoles() As DataRow = lobjDTUserRoles.Select("RoleLevel >" & lobjUserGroup.UserLevel, "RoleLevel")
            For Each ldrowUserRole In ldrowUserRoles
                Return New UserGroup(ldrowUserRole("Role"), ldrowUserRole("RoleName"), ldrowUserRole("RoleLevel"))
            Next
            ' A blank group means that no higher role exists, and ShowPopUp checks for exactly
            ' this to hide the add item; after an exception the function returns Nothing instead.
            Return New UserGroup("", "", 0)
        Catch ex As Exception
            HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub GetNextRole... ")
        End Try
    End Function

    ''' <summary>
    ''' Keys "MANAGEMENT" and "USERROLE" are handled; any other key, including "GEOGRAPHICALAREA",
    ''' does nothing.
    ''' </summary>
    Private Sub GetTabPage(ByVal Tab As String)
        Try
            Dim lobjDBCommand As DBCommand
            Select Case Tab
                Case "MANAGEMENT"
                    lobjDBCommand = New DBCommand
                    lobjDBCommand.SPName = "SpGetUserRoles"
                    lobjDBCommand.AddParam("p_Roleid", 0, DbType.Int16)
                    lobjDBCommand.AddLanguageInSP = False
                    ' Role id 0 is passed to the procedure, and the returned table becomes the
                    ' shared role list used by GetNextRole.
                    lobjDTUserRoles = gCommModule.IDB.GetDT(lobjDBCommand)

                    InitialiseTreeView(Tab)
                    ' A control has only one parent, so adding the tree here moves it onto the
                    ' first tab page.
                    tabUserRights.TabPages(0).Controls.Add(Me.tvwUsers)
                Case "USERROLE"
                    InitialiseTreeView(Tab)

            End Select

        Catch ex As Exception
            HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub GetTabPage... ")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the role details for the node being edited; Integer.Parse throws on a non-numeric
    ''' level, and that error goes to the handler.
    ''' </summary>
    Private Sub FillRoleDetails()
        Try
            Dim lobjDBCommand As DBCommand = New DBCommand
            lobjDBCommand.SPName = "SpGetUserRoleDetails"
            lobjDBCommand.AddParam("p_Role", Integer.Parse(lobjEditNode.Tag.Userlevel), DbType.Int64)
            lobjDBCommand.AddLanguageInSP = False
            Dim ldtblRoleDetails As DataTable = gCommModule.IDB.GetDT(lobjDBCommand)
            If ldtblRoleDetails.Rows.Count > 0 Then

            End If
        Catch ex As Exception
            HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub FillRoleDetails... ")
        End Try
    End Sub
    ''' <summary>
    ''' Refills the exchange grid with one row per active venue from spSearch; unlike the other
    ''' loaders, it has no exception handler.
    ''' </summary>
    Private Sub FillVenue()
        Dim lobjDBCommand As New DBCommand
        lobjDBCommand.SPName = "spSearch"

        lobjDBCommand.AddParam("SearchType", "VENUE", DbType.String)
        lobjDBCommand.AddParam("INITIALSEARCH", "", DbType.String)
        lobjDBCommand.AddParam("WHERECLAUSE", "", DbType.String)
        lobjDBCommand.AddParam("DB", "", DbType.String)

        lobjDt = gCommModule.IDB.GetDT(lobjDBCommand)

        Dim lI As Integer = 2
        ' Setting Rows to 2 keeps only the first two rows, so lI starts at 2 to match the index of
        ' each row that AddItem appends.
        cgdTradableExchanges.Rows = 2
        For Each ldrow As DataRow In lobjDt.Rows
            ' Venues marked inactive with "N" are skipped without using up a row index.
            If ldrow("V.ACTIVE") = "N" Then
                Continue For
            End If
            cgdTradableExchanges.AddItem("")
            cgdTradableExchanges(lI, "VENUE") = ldrow("V.VENUECODE")
            cgdTradableExchanges(lI, "AccountID") = ""
            cgdTradableExchanges(lI, "CTCLUserID") = ""
            cgdTradableExchanges(lI, "CustodianID") = ""
            cgdTradableExchanges(lI, "Permission") = ""
            cgdTradableExchanges(lI, "ITCLIENT") = False
            cgdTradableExchanges(lI, "MinOrdVal") = 0
            ' The stored order value is divided by 100000 for display: 2,500,000 shows as 25, and
            ' a null shows as 0.
            cgdTradableExchanges(lI, "MaxOrdVal") = IIf(IsDBNull(ldrow("V.MAXIMUMORDERVALUE")), 0, ldrow("V.MAXIMUMORDERVALUE")) / 100000
            cgdTradableExchanges(lI, "MaxOrdQty") = ldrow("V.MAXIMUMORDERQTY")
            cgdTradableExchanges(lI, "Platinum") = False
            cgdTradableExchanges(lI, "FUTBUY") = False
            cgdTradableExchanges(lI, "FUTSELL") = False
            cgdTradableExchanges(lI, "OPTBUY") = False
            cgdTradableExchanges(lI, "OPTSELL") = False
            lI = lI + 1
        Next


    End Sub

    ''' <summary>
    ''' Fills the geo-area detail fields from the first row that matches the edited node's type and
    ''' name; an empty result leaves the fields unchanged.
    ''' </summary>
    Private Sub FillGeoAreaDetails()
        Try
            Dim ldrowGeoArea As DataRow
            Dim lDBCommand As DBCommand
            Dim lDTBLGeoAreas As New DataTable
            lDBCommand = New DBCommand
            lDBCommand.SPName = "SpGetGeoAreaDetails"
            lDBCommand.AddLanguageInSP = False
            lDBCommand.AddParam("p_GAType", Me.lobjEditNode.Tag.GAType, DbType.String)
            lDBCommand.AddParam("p_GAName", Me.lobjEditNode.Tag.GAName, DbType.String)
            lDTBLGeoAreas = gCommModule.IDB.GetDT(lDBCommand)
            If lDTBLGeoAreas.Rows.Count > 0 Then
                ldrowGeoArea = lDTBLGeoAreas.Rows(0)
                If Not ldrowGeoArea.HasErrors Then
                    ' Appending "" turns DBNull into an empty string, so a null column clears its
                    ' text box and does not throw.
                    lblGAType.Text = ldrowGeoArea("GAType") & ""
                    txtGeoName.Text = ldrowGeoArea("GAName") & ""
                    txtGeoDescription.Text = ldrowGeoArea("Description") & ""
                    txtGeoAddress1.Text = ldrowGeoArea("Address1") & ""
                    txtGeoAddress2.Text = ldrowGeoArea("Address2") & ""
                    ' The city box is filled from Address3; contact person, country, in-charge and
                    ' landmark are cleared rather than loaded.
                    txtGeoCity.Text = ldrowGeoArea("Address3") & ""
                    txtGeoContactPerson.Text = ""
                    txtGeoCountry.Text = ""
                    txtGeoDistrict.Text = ldrowGeoArea("District") & ""
                    txtGeoEmail.Text = ldrowGeoArea("emailid") & ""
                    txtGeoFax.Text = ldrowGeoArea("fax") & ""
                    txtGeoIncharge.Text = ""
                    txtGeoLandMark.Text = ""
                    txtGeoPhone1.Text = ldrowGeoArea("Phone1") & ""
                    txtGeoPhone2.Text = ldrowGeoArea("Phone2") & ""
                    txtGeoPinCode.Text = ldrowGeoArea("PinCode") & ""
                    txtGeoState.Text = ldrowGeoArea("State") & ""
                End If

            End If
        Catch ex As Exception
            HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub FillGeoAreaDetails... ")
        End Try
    End Sub

    Private Sub SetText(ByVal ldatarow As DataRow)

    End Sub

    Private Sub WaitforDisplay()

    End Sub

    Private Function SaveValidate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when the procedure's single value for the two user codes is exactly "Y";
    ''' any other value gives False.
    ''' </summary>
    Private Function UserMoveValidate(ByVal lobjMoveNode As TreeNode, ByVal lobjDestinationNode As TreeNode) As Boolean

        Return IIf(GetSingleFieldString("SpUserMoveValidate", "p_UserCode", lobjMoveNode.Tag.Usercode, "p_DestUserCode", lobjDestinationNode.Tag.Usercode) = "Y", True, False)
    End Function

    ''' <summary>
    ''' Wraps a value as a Unicode SQL string literal and doubles embedded quotes: O'Brien becomes
    ''' N'O''Brien'; Convert.ToString turns Nothing into an empty string, giving N''.
    ''' </summary>
    Private Function ToSqlLiteral(ByVal lobjValue As Object) As String
        Return "N'" & Convert.ToString(lobjValue).Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Every branch, including roles not named here, shows both the common-user and client groups.
    ''' </summary>
    Private Sub SetControlsInManagementTab(ByVal RoleName As String)

        Select Case RoleName
            Case "ADMINISTRATOR"
                Me.grpCommonUserDetails.Visible = True
                Me.grpClientDetails.Visible = True
            Case "CLIENT"
                Me.grpCommonUserDetails.Visible = True
                Me.grpClientDetails.Visible = True
            Case Else
                Me.grpCommonUserDetails.Visible = True
                Me.grpClientDetails.Visible = True
        End Select

    End Sub


#End Region

#Region "Tree Popup"


    ''' <summary>
    ''' Starts label editing on the node last chosen in ShowPopUp, but only when that node has a
    ''' Tag; BeginEdit throws if the tree does not allow label edits, and that goes to the handler.
    ''' </summary>
    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRename.Click
        Try
            If IsNothing(lobjActive.Tag) Then

            Else
                lobjActive.BeginEdit()
            End If
        Catch ex As Exception
            HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub mnuRename_Click... ")
        End Try
    End Sub

#End Region

#Region "Tabcontrol"
    ''' <summary>
    ''' Maps the tab index to a GetTabPage key, so the tab order must match these three cases.
    ''' </summary>
    Private Sub tabUserRights_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabUserRights.SelectedIndexChanged

        Select Case tabUserRights.SelectedIndex
            Case 0
                GetTabPage("MANAGEMENT")
            Case 1
                GetTabPage("USERROLE")
            Case 2
                GetTabPage("GEOGRAPHICALAREA")
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Replays a selection of lobjActive through the AfterSelect handler, then stops the timer so
    ''' that each Start causes just one replay.
    ''' </summary>
    Private Sub tmrWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWait.Tick
        Dim arg As New TreeViewEventArgs(Me.lobjActive, TreeViewAction.ByMouse)
        tvwUsers_AfterSelect(sender, arg)
        tmrWait.Stop()
    End Sub

    ''' <summary>
    ''' These KeyPress handlers have no Handles clause, so they run only if attached elsewhere;
    ''' whenever NumericNumber returns True for the character code, the keystroke is discarded.
    ''' </summary>
    Private Sub txtApprovalLimitIndividual_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If gCommModule.NumericNumber(Asc(e.KeyChar), False) = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTotalValueofGroup_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If gCommModule.NumericNumber(Asc(e.KeyChar), False) = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtPerOrderValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    Private Sub txtApprovalLimitTotal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If gCommModule.NumericNumber(Asc(e.KeyChar), False) = True Then
            e.Handled = True
        End If
    End Sub


#End Region


End Class
