' Supports the user administration form by checking a user record before it is saved, reading
' parent users from stored procedures, and building and navigating the user tree.
' BeforeSaveValidation returns True when saving must stop. It runs header field checks first, then
' calls GridValidation for the exchange grid, then checks the password, collateral, exposure, DP
' and bank grids. GetParentusers fills the parentUser and parentDealers fields. LocateNode uses
' GetParentNode's comma list to walk down a tree that InitialiseTreeView must already have built,
' and the login role in gCommModule.giRoleID decides which groups, images and right-click popups
' appear.
Imports System.IO.Directory
Imports System.String
Imports DBTransactionFrameWork
Imports Systemframework.SystemFramework

Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

#Region "Class Level Variable"

#End Region

    ''' <summary>
    ''' Returns True to mean the record must not be saved, and False when every check passes. Header
    ''' fields are checked in one ElseIf chain that stops at the first problem, focuses that control
    ''' and shows a single message. The password, collateral and grid checks below run only after
    ''' that chain passes.
    ''' </summary>
    Public Function BeforeSaveValidation() As Boolean
        Dim psMsg As String
        Dim iRow As Integer
        Dim iCol As Integer
        ' Set to True first so that every Exit Function in the chain below reports a failure
        ' without assigning the result again.
        BeforeSaveValidation = True
        psMsg = ""
        If txtUserCode.Text.Trim() = "" Then
            Message.Message.MsgRequired("User Code.", "")
            txtUserCode.Focus()
            Exit Function
        ElseIf txtUserCode.Text.Length < 4 Then
            MessageBox.Show("Minimum User Code length must be 4.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtUserCode.Focus()
            Exit Function
        ElseIf txtUserName.Text.Trim() = "" Then
            Message.Message.MsgRequired("UserName.", "")
            txtUserName.Focus()
            Exit Function
        ElseIf txtLocation.Text.Trim = "" Then
            Message.Message.MsgRequired("Location.", "")
            txtLocation.Focus()
            Exit Function
        ElseIf txtEmail.Text.Trim() = "" Then                                                                                   'checking emailaddress
            Message.Message.MsgRequired("Email Address.", "")
            txtEmail.Focus()
            Exit Function
        ElseIf txtEmail.Text.Trim() <> "" And gCommModule.EmailValidation(txtEmail.Text.Trim()) = False Then
            Message.Message.MsgRequired("Valid Email Address.", "")
            txtEmail.Focus()                                                                                                    'checking emailaddress
            Exit Function
        ElseIf cmbClientType.Text.Trim() = "" Then
            Message.Message.MsgRequired("Client Type.", "")
            cmbClientType.Focus()
            Exit Function
        ElseIf cmbClientSubType.Text.Trim() = "" Then
            Message.Message.MsgRequired("Client Sub Type.", "")
            cmbClientSubType.Focus()
            Exit Function
        ElseIf Me.GridValidation(psMsg, iRow) = False Then
            Me.cgdTradableExchanges.Select(iRow, cgdTradableExchanges.ColumnCollection.IndexOf(psMsg))
            Message.Message.MsgRequired(psMsg, "")
            Exit Function
        ElseIf txtMobileNo.Text.Trim() <> "" And txtMobileNo.Text.Trim().Length < 10 Then
            MessageBox.Show("Please enter a valid MobileNo", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtMobileNo.Focus()
            Exit Function
        ElseIf chkTwofactor.Checked = True And txtMobileNo.Text.Trim() = "" Then
            MessageBox.Show("Please enter mobile no,for 2 factor mobile no is mandatory", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtMobileNo.Focus()
            Exit Function
        End If
        ' From here on the result starts as a pass and each later check can flip it to True. Not
        ' every later check exits, so later loops may still run after an earlier failure.
        BeforeSaveValidation = False
        If txtPassword.Text.Trim() <> "" Then
            ' The comparison ignores case. With user code "ab12", the password "xAB12y" is
            ' rejected. The function carries on after this message instead of exiting.
            If txtPassword.Text.ToLower().Contains(txtUserCode.Text.ToLower()) = True Then
                MessageBox.Show("Password should not contain user code", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPassword.Focus()
                BeforeSaveValidation = True
            End If
        End If
        If chkCollateralFactor.Checked = True Then
            If radFlat.Checked = True Then
                ' Only the literal strings "0" and "" count as missing, so entries such as "0.0"
                ' pass this check.
                If txtFlat.Text = "0" Or txtFlat.Text = "" Then
                    MessageBox.Show("Please enter flat percentage", "Data required", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    tabOtherUserDetails.SelectedTab = tabpgCollateral
                    txtFlat.Focus()
                    BeforeSaveValidation = True
                    Exit Function
                End If
            End If
        End If
        ' Reads the Multiplier column from row 1 onward. Only a negative value fails, so zero is
        ' accepted. The loop stops at the first negative value, but the function does not exit.
        For iRow1 As Integer = 1 To cgdProductWiseExposure.Rows - 1
            If cgdProductWiseExposure(iRow1, "Multiplier") < 0 Then
                MessageBox.Show("Please enter multiplier greater than to zero", "Invalid Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                tabOtherUserDetails.SelectedTab = tabpgCollateral
                BeforeSaveValidation = True
                Exit For
            End If
        Next
        ' Columns are identified by their header text in row 0. Only rows with a non-empty DPCODE
        ' must have DPID and DP ClientId values.
        For iRow = 1 To cgdDPDetails.Rows - 1
            For iCol = 1 To cgdDPDetails.Cols - 1
                If cgdDPDetails.GetData(iRow, "DPCODE") <> "" Then
                    If cgdDPDetails(0, iCol) = "DPID" And (cgdDPDetails.GetData(iRow, iCol) = "" Or cgdDPDetails.GetData(iRow, iCol) Is Nothing) Then
                        MessageBox.Show("Please enter DPID", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        tabOtherUserDetails.SelectedTab = tabpgDPDetails
                        cgdDPDetails.Select(iRow, iCol)
                        BeforeSaveValidation = True
                        Exit For
                    ElseIf cgdDPDetails(0, iCol) = "DP ClientId" And (cgdDPDetails.GetData(iRow, iCol) = "" Or cgdDPDetails.GetData(iRow, iCol) Is Nothing) Then
                        MessageBox.Show("Please enter DP ClientId", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        tabOtherUserDetails.SelectedTab = tabpgDPDetails
                        cgdDPDetails.Select(iRow, iCol)
                        BeforeSaveValidation = True
                        Exit For
                    End If
                End If
            Next
            ' The Exit For above leaves only the column loop, and this test ends the row loop as
            ' well, so only the first missing DP value is reported.
            If BeforeSaveValidation = True Then
                Exit For
            End If
        Next
        ' Bank rows are checked only when nothing earlier has failed. In a row whose BANKCODE is
        ' filled, every cell from column 1 onward is required.
        If BeforeSaveValidation = False Then
            For iRow = 1 To cgdBankDetails.Rows - 1
                For iCol = 1 To cgdBankDetails.Cols - 1
                    If cgdBankDetails.GetData(iRow, "BANKCODE") <> "" Then
                        If cgdBankDetails(iRow, iCol) = "" Or cgdBankDetails(iRow, iCol) Is Nothing Then
                            ' The message takes the column's header from row 0. A blank cell under
                            ' a header X produces "Please enter X".
                            MessageBox.Show("Please enter " & cgdBankDetails(0, iCol).ToString(), "Invalid Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            tabOtherUserDetails.SelectedTab = tabpgDPDetails
                            cgdBankDetails.Select(iRow, iCol)
                            BeforeSaveValidation = True
                            Exit For
                        End If
                    End If
                Next
                If BeforeSaveValidation = True Then
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns True when every ticked exchange row has its required values, and False at the first
    ''' gap. Msg and RowNo are passed by reference so that BeforeSaveValidation can select and name
    ''' the failing cell.
    ''' </summary>
    Public Function GridValidation(ByRef Msg As String, ByRef RowNo As String) As Boolean
        ' Starts at row 2 and checks only rows whose MemCheck cell is True, so unticked rows are
        ' never validated.
        For iRow As Integer = 2 To cgdTradableExchanges.Rows - 1
            If cgdTradableExchanges(iRow, "MemCheck") = True Then
                ' RowNo is overwritten for every ticked row. On failure it holds the failing row,
                ' and on success it holds the last ticked row, or is left unchanged when no row is
                ' ticked.
                RowNo = iRow
                ' The order is AccountID, then CTCLUserID, then Permission. Only the first empty
                ' one in the first failing row is reported.
                If cgdTradableExchanges(iRow, "AccountID").ToString() = "" Then
                    Msg = "AccountID"
                    GridValidation = False
                    Exit Function
                ElseIf cgdTradableExchanges(iRow, "CTCLUserID").ToString() = "" Then
                    Msg = "CTCLUserID"
                    GridValidation = False
                    Exit Function
                ElseIf cgdTradableExchanges(iRow, "Permission").ToString() = "" Then
                    Msg = "Permission"
                    GridValidation = False
                    Exit Function
                End If
            End If
        Next
        GridValidation = True
    End Function

    ''' <summary>
    ''' Calls GETPARENTDEALERS for a location and reads its first row into the parentUser and
    ''' parentDealers fields. It returns the parent user code, or an empty string when the row has
    ''' no zonal manager.
    ''' </summary>
    Public Function GetParentusers(ByVal loc As String) As String
        Dim ldtParDealers As DataTable
        Dim lobjDBCmd As DBCommand
        Dim strParentUsers As String = ""
        Try
            lobjDBCmd = New DBCommand
            lobjDBCmd.SPName = "GETPARENTDEALERS"
            lobjDBCmd.AddParam("p_location", loc, DbType.String)
            ldtParDealers = IDB.GetDT(lobjDBCmd)
            ' Only the first row is read. An empty result returns "" and leaves parentUser and
            ' parentDealers untouched.
            If ldtParDealers.Rows.Count > 0 Then

                ' Column 0 feeds both the return value and parentUser, and column 1 feeds
                ' parentDealers.
                strParentUsers = ldtParDealers.Rows(0).Item(0)
                parentDealers = ldtParDealers.Rows(0).Item(1)
                parentUser = strParentUsers
                ' When zonalmanager is null or empty, only the returned string is blanked;
                ' parentUser keeps column 0's value.
                If IsDBNull(ldtParDealers.Rows(0)("zonalmanager")) OrElse ldtParDealers.Rows(0)("zonalmanager") Is Nothing OrElse ldtParDealers.Rows(0)("zonalmanager") = "" Then
                    strParentUsers = ""
                End If
            End If
        Catch ex As Exception
            ' The error is shown and whatever was gathered is returned, which is "" unless the
            ' failure came after column 0 was read.
            MsgBox("Error in getting ParentUsers " + ex.Message.ToString, MsgBoxStyle.Critical, gCommModule.gsTitle)
            Return strParentUsers
        End Try
        Return strParentUsers
    End Function

    ''' <summary>
    ''' Calls spGetParentNode for a user code and returns a comma-terminated list of user codes,
    ''' keeping at most one code per RoleId. LocateNode uses this list as the path down the tree.
    ''' </summary>
    Public Function GetParentNode(ByVal UserCode As String) As String
        Dim lDtParentNode As DataTable
        Dim lobjDBCmd As DBCommand
        Dim iNode As String = ""
        ' Starts with a comma so that each collected RoleId sits between commas. It records which
        ' roles have already contributed a user code.
        Dim iNodeList As String = ","
        Try
            lobjDBCmd = New DBCommand
            lobjDBCmd.SPName = "spGetParentNode"
            lobjDBCmd.AddParam("p_UserCode", UserCode, DbType.String)
            lDtParentNode = IDB.GetDT(lobjDBCmd)
            For Each ldr As DataRow In lDtParentNode.Rows

                ' Each RoleId contributes only the first row that carries it, in the order the
                ' procedure returns the rows.
                If iNodeList.Contains(ldr("RoleId")) = False Then
                    ' A login role of 20 or above keeps only rows whose RoleId is at least that
                    ' role, while lower login roles keep every role. For example, login role 20
                    ' with rows (A,10), (B,20), (C,20), (D,30) yields "B,D,".
                    If gCommModule.giRoleID >= 20 Then
                        If gCommModule.giRoleID <= ldr("RoleId") Then

                            iNodeList = iNodeList & ldr("RoleId") & ","
                            iNode = iNode & ldr("usercode") & ","
                        End If
                    Else

                        iNodeList = iNodeList & ldr("RoleId") & ","
                        iNode = iNode & ldr("usercode") & ","

                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("Error in getting ParentUser " + ex.Message.ToString, MsgBoxStyle.Critical, gCommModule.gsTitle)
        End Try
        ' The result ends with a trailing comma. It is empty when no row qualified or when the
        ' call failed.
        Return iNode
    End Function
    ''' <summary>
    ''' Walks from RootNode down the tree along the user's parent chain followed by the user's own
    ''' code, expanding each matched node. It returns the deepest node it reached.
    ''' </summary>
    Private Function LocateNode(ByVal NodeList As String, ByVal RootNode As TreeNode) As TreeNode
        Dim lobjTreeNode As TreeNode
        tvwUsers.Focus()
        Dim strNodeList As String = NodeList
        Dim iIncrement As Integer = 0
        Dim iChildNode As TreeNode = RootNode
        ' Expands the starting node so that its children are visible before the walk begins.
        iChildNode.Expand()
        ' The path is the parent codes followed by the code itself. For example, "B,D," + "," +
        ' "U1" gives "B,D,,U1", which splits into B, D, an empty entry and U1.
        NodeList = GetParentNode(NodeList) + "," + strNodeList
        Dim ar As String() = NodeList.Split(",")
        ' Each entry is looked up only among the children of the node reached so far. A match is
        ' expanded and becomes the current node, while an entry with no match leaves the current
        ' node unchanged and the walk moves on.
        For iIncrement = 0 To ar.Length - 1
            For Each lobjTreeNode In iChildNode.Nodes
                ' Empty entries, which come from doubled or trailing commas, are skipped.
                If ar(iIncrement).ToUpper().Trim() <> "" Then
                    ' Matching ignores case and outer spaces, and it strips single quotes from the
                    ' entry but not from the node text.
                    If lobjTreeNode.Text.ToUpper().Trim() = Microsoft.VisualBasic.Strings.Replace(ar(iIncrement).ToUpper().Trim(), "'", "").Trim() Then
                        lobjTreeNode.Expand()
                        iChildNode = lobjTreeNode
                        Exit For
                    End If
                End If
            Next
        Next
        ' This is RootNode itself when no entry matched.
        Return iChildNode
    End Function

    ''' <summary>
    ''' Rebuilds tvwUsers for the given tab. USERROLE lists roles from lobjDTUserRoles, while
    ''' MANAGEMENT lays out fixed group nodes whose presence, position and image depend on
    ''' gCommModule.giRoleID.
    ''' </summary>
    Private Sub InitialiseTreeView(ByVal TabName As String)
        Try
            Dim NodeAdmin As TreeNode
            Dim NodeManagement As TreeNode
            Dim NodeCorporateDealers As TreeNode
            Dim NodeZonalMngr As TreeNode
            Dim NodeCallCenterDealers As TreeNode
            Dim NodeRMSUsers As TreeNode
            Dim NodeRiskUsers As TreeNode
            Dim NodeResearchUsers As TreeNode
            Dim objUserGroup As UserGroup
            Dim dr As DataRow
            ' Clearing first means each call starts from an empty tree. An unrecognised TabName
            ' leaves the tree empty.
            tvwUsers.Nodes.Clear()
            Select Case TabName
                Case "USERROLE"
                    objUserGroup = New UserGroup("USERROLES", "USERROLES", 0)
                    NodeAdmin = New TreeNode(objUserGroup.UserGroupName)
                    NodeAdmin.Tag = objUserGroup
                    tvwUsers.Nodes.Add(NodeAdmin)
                    ' Adds one child per role row under the single USERROLES root. Each child is
                    ' titled with the upper-cased RoleName and tagged with a UserGroup built from
                    ' Role, RoleName and RoleLevel.
                    For Each dr In lobjDTUserRoles.Rows
                        Dim userNode As New TreeNode
                        userNode.Text = StrConv(CStr(dr("RoleName")), VbStrConv.Uppercase)
                        userNode.Tag = New UserGroup((dr("Role")), CStr(dr("RoleName")), CInt(dr("RoleLevel")))
                        ' Image index follows the Role value: 10 gives 0, 11 gives 1, 15 and 18
                        ' give 2, 20 gives 3, 30 gives 4, 40 gives 5, 50 gives 6, and any other
                        ' value gives 7.
                        If dr("Role") = 10 Then
                            userNode.SelectedImageIndex = 0
                            userNode.ImageIndex = 0
                        ElseIf dr("Role") = 11 Then
                            userNode.SelectedImageIndex = 1
                            userNode.ImageIndex = 1
                        ElseIf dr("Role") = 15 Then
                            userNode.SelectedImageIndex = 2
                            userNode.ImageIndex = 2
                        ElseIf dr("Role") = 18 Then
                            userNode.SelectedImageIndex = 2
                            userNode.ImageIndex = 2
                        ElseIf dr("Role") = 20 Then
                            userNode.SelectedImageIndex = 3
                            userNode.ImageIndex = 3
                        ElseIf dr("Role") = 30 Then
                            userNode.SelectedImageIndex = 4
                            userNode.ImageIndex = 4
                        ElseIf dr("Role") = 40 Then
                            userNode.SelectedImageIndex = 5
                            userNode.ImageIndex = 5
                        ElseIf dr("Role") = 50 Then
                            userNode.SelectedImageIndex = 6
                            userNode.ImageIndex = 6
                        Else
                            userNode.SelectedImageIndex = 7
                            userNode.ImageIndex = 7
                        End If
                        tvwUsers.Nodes(0).Nodes.Add(userNode)
                    Next
                    NodeAdmin.Expand()
                    tvwUsers.SelectedNode = NodeAdmin
                Case "MANAGEMENT"
                    Dim objUserGroupAdmin As UserGroup
                    Dim objUserGroupManagement As UserGroup
                    Dim objUserGroupManagUsers As UserGroup
                    Dim objUserGroupCorpDealers As UserGroup
                    Dim objUserGroupZonalmngr As UserGroup
                    Dim objUserGroupCallCenter As UserGroup
                    Dim objUserGroupRMSUsers As UserGroup
                    Dim objUserGroupRiskUsers As UserGroup
                    Dim objUserGroupResearchUsers As UserGroup
                    objUserGroupAdmin = New UserGroup("ADMINISTRATOR", "ADMINISTRATOR", 0)
                    objUserGroupManagement = New UserGroup("MANAGEMENT", "MANAGEMENT", 0)
                    objUserGroupManagUsers = New UserGroup("MANAGEMENTUSERS", "MANAGEMENTUSERS", 11)
                    objUserGroupCorpDealers = New UserGroup("CORPORATEDEALER", "CORPORATEDEALER", 15)
                    objUserGroupResearchUsers = New UserGroup("RESEARCHUSERS", "RESEARCHUSERS", 25)
                    ' Only the zonal group changes with the login role. Roles 20, 23, 30 and 40
                    ' each get their own UserGroup, and any other role gets the same one as role
                    ' 20.
                    If gCommModule.giRoleID = 20 Then
                        objUserGroupZonalmngr = New UserGroup("ZONALMANAGERS", "ZONALMANAGERS", 20)
                    ElseIf gCommModule.giRoleID = 23 Then
                        objUserGroupZonalmngr = New UserGroup("ZONALMANAGERS", "SUBBROKER", 30)
                    ElseIf gCommModule.giRoleID = 30 Then
                        objUserGroupZonalmngr = New UserGroup("ZONALMANAGERS", "REGIONMANAGERS", 30)
                    ElseIf gCommModule.giRoleID = 40 Then
                        objUserGroupZonalmngr = New UserGroup("ZONALMANAGERS", "BRANCHMANAGERS", 40)
                    Else
                        objUserGroupZonalmngr = New UserGroup("ZONALMANAGERS", "ZONALMANAGERS", 20)
                    End If
                    objUserGroupCallCenter = New UserGroup("CALLCENTERDEALERS", "CALLCENTERDEALERS", 18)
                    objUserGroupRMSUsers = New UserGroup("RMSUSERS", "RMSUSERS", 12)
                    objUserGroupRiskUsers = New UserGroup("RISKUSERS", "RISKUSERS", 14)

                    ' Below login role 20 the ADMINISTRATOR root is added first, which puts
                    ' MANAGEMENT at root index 1. Otherwise MANAGEMENT is the only root, at index
                    ' 0. The hard-coded Nodes(0) and Nodes(1) lookups below depend on this.
                    If gCommModule.giRoleID < 20 Then
                        NodeAdmin = New TreeNode(objUserGroupAdmin.UserGroupName)
                        NodeAdmin.Tag = objUserGroupAdmin
                        NodeAdmin.ImageIndex = 0
                        NodeAdmin.SelectedImageIndex = 0
                        tvwUsers.Nodes.Add(NodeAdmin)

                    End If

                    NodeManagement = New TreeNode(objUserGroupManagement.UserGroupName)
                    NodeManagement.Tag = objUserGroupManagement
                    NodeManagement.ImageIndex = 1
                    NodeManagement.SelectedImageIndex = 1
                    tvwUsers.Nodes.Add(NodeManagement)

                    If gCommModule.giRoleID < 20 Then

                        NodeRMSUsers = New TreeNode(objUserGroupRMSUsers.UserGroupName)
                        NodeRMSUsers.Tag = objUserGroupRMSUsers
                        NodeRMSUsers.ImageIndex = 0
                        NodeRMSUsers.SelectedImageIndex = 0
                        tvwUsers.Nodes(1).Nodes.Add(NodeRMSUsers)
                        ' Each group node gets one blank child so that the tree shows it as
                        ' expandable. The child indexes 0 to 5 used here rely on the order in
                        ' which the groups are added.
                        tvwUsers.Nodes(1).Nodes(0).Nodes.Add("")

                        NodeRiskUsers = New TreeNode(objUserGroupRiskUsers.UserGroupName)
                        NodeRiskUsers.Tag = objUserGroupRiskUsers
                        NodeRiskUsers.ImageIndex = 0
                        NodeRiskUsers.SelectedImageIndex = 0
                        tvwUsers.Nodes(1).Nodes.Add(NodeRiskUsers)
                        tvwUsers.Nodes(1).Nodes(1).Nodes.Add("")
                        NodeCorporateDealers = New TreeNode(objUserGroupCorpDealers.UserGroupName)
                        NodeCorporateDealers.Tag = objUserGroupCorpDealers
                        NodeCorporateDealers.ImageIndex = 2
                        NodeCorporateDealers.SelectedImageIndex = 2
                        tvwUsers.Nodes(1).Nodes.Add(NodeCorporateDealers)
                        tvwUsers.Nodes(1).Nodes(2).Nodes.Add("")

                        NodeCallCenterDealers = New TreeNode(objUserGroupCallCenter.UserGroupName)
                        NodeCallCenterDealers.Tag = objUserGroupCallCenter
                        NodeCallCenterDealers.ImageIndex = 2
                        NodeCallCenterDealers.SelectedImageIndex = 2
                        tvwUsers.Nodes(1).Nodes.Add(NodeCallCenterDealers)
                        tvwUsers.Nodes(1).Nodes(3).Nodes.Add("")

                        NodeResearchUsers = New TreeNode(objUserGroupResearchUsers.UserGroupName)
                        NodeResearchUsers.Tag = objUserGroupResearchUsers
                        NodeResearchUsers.ImageIndex = 2
                        NodeResearchUsers.SelectedImageIndex = 2
                        tvwUsers.Nodes(1).Nodes.Add(NodeResearchUsers)
                        tvwUsers.Nodes(1).Nodes(4).Nodes.Add("")
                    End If

                    NodeZonalMngr = New TreeNode(objUserGroupZonalmngr.UserGroupName)
                    NodeZonalMngr.Tag = objUserGroupZonalmngr
                    ' Below login role 20 the zonal group becomes the sixth child of MANAGEMENT,
                    ' at index 5. For other roles it is the only child of MANAGEMENT, with an
                    ' image chosen by role: 20 gives 3, 23 gives 8, 30 gives 4, 40 gives 5, and
                    ' any other role gives 3.
                    If gCommModule.giRoleID < 20 Then
                        NodeZonalMngr.ImageIndex = 3
                        NodeZonalMngr.SelectedImageIndex = 3
                        tvwUsers.Nodes(1).Nodes.Add(NodeZonalMngr)
                        tvwUsers.Nodes(1).Nodes(5).Nodes.Add("")
                    Else
                        If gCommModule.giRoleID = 20 Then
                            NodeZonalMngr.ImageIndex = 3
                            NodeZonalMngr.SelectedImageIndex = 3
                        ElseIf gCommModule.giRoleID = 23 Then
                            NodeZonalMngr.ImageIndex = 8
                            NodeZonalMngr.SelectedImageIndex = 8
                        ElseIf gCommModule.giRoleID = 30 Then
                            NodeZonalMngr.ImageIndex = 4
                            NodeZonalMngr.SelectedImageIndex = 4
                        ElseIf gCommModule.giRoleID = 40 Then
                            NodeZonalMngr.ImageIndex = 5
                            NodeZonalMngr.SelectedImageIndex = 5
                        Else
                            NodeZonalMngr.ImageIndex = 3
                            NodeZonalMngr.SelectedImageIndex = 3
                        End If
                        tvwUsers.Nodes(0).Nodes.Add(NodeZonalMngr)
                        tvwUsers.Nodes(0).Nodes(0).Nodes.Add("")
                    End If
                    ' For login roles below 20 only, the users that SpGetUsers returns for the
                    ' ADMIN group go directly under the ADMINISTRATOR root. Each is titled with
                    ' its upper-cased UserCode and tagged with a User object.
                    If gCommModule.giRoleID < 20 Then
                        Dim lobjDBCmd As DBCommand
                        Dim ldtbUsers As DataTable
                        lobjDBCmd = New DBCommand
                        lobjDBCmd.SPName = "SpGetUsers"
                        lobjDBCmd.AddLanguageInSP = False
                        lobjDBCmd.AddParam("p_UserGroup", "ADMIN", DbType.String)
                        lobjDBCmd.AddParam("p_ExpandUserCode", "", DbType.String)
                        lobjDBCmd.AddParam("p_LoginUserCode", gCommModule.gsUser, DbType.String)
                        ldtbUsers = IDB.GetDT(lobjDBCmd)
                        For Each ldr As DataRow In ldtbUsers.Rows
                            Dim userNode As New TreeNode
                            userNode.Text = StrConv(CStr(ldr("UserCode")), VbStrConv.Uppercase)
                            userNode.Tag = New User((ldr("UserCode")), CStr(ldr("UserName")), CStr(ldr("RoleId")), "ADMINISTRATOR", CStr(ldr("RoleLevel")), "", "", " ")
                            userNode.ImageIndex = 0
                            userNode.SelectedImageIndex = 0
                            tvwUsers.Nodes(0).Nodes.Add(userNode)
                        Next

                    End If

                Case "GEOGRAPHICALAREA"
                    ' The tree has already been cleared by this point, so this tab ends with an
                    ' empty tree.
                    MessageBox.Show("Item Not Implimented", gCommModule.gsTitle)
            End Select
        Catch ex As Exception
            ' Failures are passed on with the method name appended, and any nodes added before the
            ' failure stay in the tree.
            gCommModule.HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub InitialiseTreeView... ")
        End Try
    End Sub

    ''' <summary>
    ''' Copies lobjActive into lobjPrevActive before a new node becomes selected, so the earlier
    ''' value stays available after the selection changes.
    ''' </summary>
    Private Sub tvwUsers_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwUsers.BeforeSelect
        lobjPrevActive = lobjActive
    End Sub

    ''' <summary>
    ''' The popup opens only on a right click, for login roles below 20, when psButtonFlag is not
    ''' "E", when a node lies under the pointer, and when gsAccessRights is not "NOACCESS". The
    ''' node's background is reset even when access is denied, and any exception is discarded.
    ''' </summary>
    Private Sub tvwUsers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwUsers.MouseDown
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                If gCommModule.giRoleID < 20 Then
                    If psButtonFlag = "E" Then Exit Try
                    Dim iNode As TreeNode = tvwUsers.GetNodeAt(e.X, e.Y)
                    If IsNothing(iNode) Then Exit Try
                    iNode.BackColor = Color.Transparent
                    If gCommModule.gsAccessRights <> "NOACCESS" Then
                        ShowPopUp(iNode, New Point(e.X, e.Y))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
