' Manages the profile-saving and parent-user parts of the admin form, along with the per-venue
' flags in the tradable-exchanges grid. A profile save takes the commands that saveDetails builds,
' stamps each with the profile name, sends three of them to profile-specific procedures and runs
' them all as one batch. The parent-user list box is filled by hand from cmbUsers or from dealers
' mapped to the location. GetOtherParentUsers flattens that list into a pipe-delimited string.
' Ticking MemCheck on a grid row fills that row's defaults. Those flags depend on the client type,
' the form checkboxes, the EnableOption setting and whether the handler is in Save or Modify mode.
Imports Surveillance.DataTransporter
Imports Surveillance.DBTransactionFrameWork
Imports C1.Win.C1FlexGrid
Imports FormHandler
Imports Message
Imports System.Runtime.InteropServices


Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    Dim pobjDB As New gDBClass
    Dim lobjDt As New DataTable
    Dim lobjDTUserRoles As New DataTable
    Dim lobjActive As New TreeNode
    Dim lTvwNodeSelWait As Boolean = True
    Dim btnModifyStatus As Boolean = False
    Dim lobjPrevActive As New TreeNode
    ''' <summary>
    ''' Pipe-delimited dealer list that FillMappedDealers splits after calling GetParentusers.
    ''' </summary>
    Dim parentDealers As String = ""
    Dim RoleId As String = ""
    Dim MinOrdValue As Double = 0
    Dim MaxOrdValue As Double = 0
    Dim MaxOrdQty As Long = 0
    Dim UserCode As String = ""
    ' Handler is declared once, WithEvents, in frmAdminModule.HandlerAndInputKeys.vb: Private Property Handler As Handler = New Handler
    Dim strCondition As String = ""
    ''' <summary>
    ''' When True, unchecking chkMapDefault clears the parent-user list.
    ''' </summary>
    Dim Type As Boolean = False
    ''' <summary>
    ''' Set once in the constructor from the EnableOptBuySell setting; decides whether a newly
    ''' ticked row gets OPTBUY and OPTSELL.
    ''' </summary>
    Dim EnableOption As Boolean = False
    Dim LsUserexchanges As List(Of String) = New List(Of String)
    Dim Occupationlist As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

    Private Sub cgdTradableExchanges_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdTradableExchanges.CellButtonClick
        Try
            Dim objFormHandlerSubSearchArgs = New SubSearchArgs

            ' Only the CTCLUserID column's cell button opens a lookup; button clicks in other
            ' columns do nothing.
            If e.Col = cgdTradableExchanges.ColumnCollection.IndexOf("CTCLUserID") Then
                Dim searchCmd As DBCommand = New DBCommand

                searchCmd.SPName = "spSearch"
                searchCmd.AddParam("SearchType", "EC", DbType.String)
                searchCmd.AddParam("DB", "", DbType.String)
                searchCmd.AddLanguageInSP = True

                objFormHandlerSubSearchArgs.SearchCommand = searchCmd
                ' Single quotes are doubled so a venue such as O'X becomes the valid SQL literal
                ' 'O''X' inside the where condition.
                objFormHandlerSubSearchArgs.WhereCondition = "venuecode='" & Convert.ToString(cgdTradableExchanges.Item(e.Row, "Venue")).Replace("'", "''") & "'"
                searchCmd = Nothing
                Handler.ExecuteSubSearch(sender, objFormHandlerSubSearchArgs)

                ' A Nothing result means no row was picked, so the cell keeps its value; any
                ' exception is discarded.
                If objFormHandlerSubSearchArgs.Result IsNot Nothing Then
                    cgdTradableExchanges.Item(e.Row, "CTCLUserID") = objFormHandlerSubSearchArgs.Result("CTCLUSERID")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnProfileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProfileSave.Click
        If txtProfileName.Text.Trim = "" Then
            Call MsgRequired("Profile Name", "")
            txtProfileName.Focus()
            Exit Sub
        End If
        ' BeforeSaveValidation returning True means validation failed, so the save is abandoned.
        If BeforeSaveValidation() = True Then
            Exit Sub
        Else
            Dim count As Integer = 0
            count = 0
            ' The STATUS query returns how many profiles already have this name; only 0 lets the
            ' save go ahead.
            count = GEtCount(txtProfileName.Text.Trim, "STATUS")
            If count = 0 Then
                Dim lTransactInfo As DBTransactInfo
                Try
                    Dim loOldAuditInfo As DBTransactInfo
                    loOldAuditInfo = New DBTransactInfo
                    lTransactInfo = saveDetails()
                    Dim lcmd As DBCommand
                    ' Each command built by saveDetails is copied into a new transaction, so every
                    ' one carries p_ProfileName and they all execute in one Execute call.
                    Dim cmd() As DBCommand = lTransactInfo.GetCommandArray.ToArray
                    For Each lcmd In cmd
                        lcmd.AddParam("p_ProfileName", txtProfileName.Text.Trim, DbType.String)
                        ' The comparison is case-insensitive because of ToUpper, so spIORUUsers is
                        ' also rerouted to SPIORUUSERSPROFILE; commands with other names keep
                        ' their procedure.
                        If lcmd.SPName.ToUpper = "SPIORUUSERS" Then
                            lcmd.SPName = "SPIORUUSERSPROFILE"
                        End If
                        If lcmd.SPName.ToUpper = "SPIORUUSERACCOUNT" Then
                            lcmd.SPName = "SPIORUUSERACCOUNTPROFILE"
                        End If
                        If lcmd.SPName.ToUpper = "SPIORUUSERVENUEMEMBERSHIP" Then
                            lcmd.SPName = "SPIORUUSERVENUEMEMBERSHIPPROFILE"
                        End If

                        loOldAuditInfo.AddDBCommand(lcmd)
                    Next
                    gCommModule.IDB.Execute(loOldAuditInfo)
                    MsgBox("Profile Saved Successfully .", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gCommModule.gsTitle)
                    ' Reloads cmbProfile so the new profile can be selected at once; the return
                    ' value is ignored here.
                    GEtCount("", "GETPROFILE")
                    txtProfileName.Text = ""
                Catch ex As Exception
                    HandleError(ex)
                End Try
            Else
                MsgBox("This ProfileName already exist.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gCommModule.gsTitle)
                txtProfileName.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs SPProfile in one of two modes. With STATUS it returns the first cell of the first row
    ''' as a count. With any other type it refills cmbProfile from the PROFILENAME column and
    ''' returns 0. Any exception is swallowed and 0 is returned, and this includes an empty STATUS
    ''' result, where Rows(0) throws.
    ''' </summary>
    Public Function GEtCount(ByVal ProfileName As String, ByVal Type As String) As Integer
        Dim count As Integer
        Try
            Dim lcmd As New DBCommand
            Dim lDt As DataTable
            lcmd.SPName = "SPProfile"
            lcmd.AddParam("P_Profile", ProfileName, DbType.String)
            lcmd.AddParam("p_Type", Type, DbType.String)
            lDt = gCommModule.IDB.GetDT(lcmd)
            If Type = "STATUS" Then
                count = CInt(lDt.Rows(0).Item(0))
                Return count
            Else
                cmbProfile.Items.Clear()
                For Each drwTmp As DataRow In lDt.Rows
                    cmbProfile.Items.Add(drwTmp("PROFILENAME").ToString())
                Next drwTmp
            End If

        Catch ex As Exception

        End Try
        Return count
    End Function

    Private Sub cmbUsers_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUsers.SelectedValueChanged

    End Sub

    ''' <summary>
    ''' Adds the text typed in cmbUsers to listparentUsers unless it is already there. The
    ''' comparison uppercases both sides and trims the list item, so with "ABC" listed, typing "abc"
    ''' adds nothing. Empty text is ignored. Called from Enter in cmbUsers and from btnAdd.
    ''' </summary>
    Function OtherUsers() As String
        Dim count As Boolean = False
        If cmbUsers.Text.Trim <> "" Then
            For Each tmp As String In listparentUsers.Items
                If tmp.Trim.ToUpper = cmbUsers.Text.ToUpper Then
                    count = True
                End If
            Next

            If count = False Then
                listparentUsers.Items.Add(cmbUsers.Text.ToString)
            End If

        End If
    End Function

    ''' <summary>
    ''' Clears cmbUsers first so that repeated calls do not duplicate entries. It then adds the
    ''' first column of each GetUsers row in upper case. Errors leave the box empty or partly
    ''' filled.
    ''' </summary>
    Function GetUsers() As Boolean
        cmbUsers.Items.Clear()
        Try
            Dim lcmd As New DBCommand
            lcmd.SPName = "GetUsers"
            lcmd.AddLanguageInSP = False
            Dim ldt As DataTable
            ldt = gCommModule.IDB.GetDT(lcmd)
            For Each dr As DataRow In ldt.Rows
                cmbUsers.Items.Add(dr(0).ToString.ToUpper)
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Appends each list entry to the given string, separated by pipes and with a trailing pipe,
    ''' then collapses doubled pipes. For example, "A|" with entries B and C becomes "A||B|C|",
    ''' which is returned as "A|B|C|". Empty input with the same entries gives "|B|C|".
    ''' </summary>
    Public Function GetOtherParentUsers(ByVal parentUserList As String) As String
        Dim item As String
        Dim str As String = ""
        Try
            For Each item In listparentUsers.Items
                str = str & "|" & item
            Next
            parentUserList = parentUserList & str & "|"

        Catch ex As Exception

        End Try
        parentUserList = parentUserList.Replace("||", "|")
        Return parentUserList
    End Function

    Private Sub cmbUsers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbUsers.KeyDown
        If e.KeyCode = Keys.Enter Then
            OtherUsers()
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        OtherUsers()

    End Sub

    Private Sub listparentUsers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles listparentUsers.KeyPress
    End Sub

    Private Sub listparentUsers_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles listparentUsers.MouseClick
        Dim user As String
        user = listparentUsers.SelectedItem
    End Sub

    Private Sub DeleteOtherParentUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteOtherParentUser.Click
        DeleteParentUser()

    End Sub

    Private Sub listparentUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listparentUsers.DoubleClick
        DeleteParentUser()

    End Sub

    ''' <summary>
    ''' Removes the currently selected entry. The Delete-user button, btnRemove, double-clicking the
    ''' list and the Delete key all share it.
    ''' </summary>
    Function DeleteParentUser() As String
        listparentUsers.Items.Remove(listparentUsers.SelectedItem)
    End Function

    Private Sub listparentUsers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listparentUsers.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteParentUser()
        End If
    End Sub

    ''' <summary>
    ''' Applies the client type to the grid. For each ticked row, and only in Save or Modify mode,
    ''' CLI-ONLINE copies whichever of the three checkboxes are checked into the row as True. It
    ''' never sets a flag to False. Any other client type clears all three flags. The three flag
    ''' columns are then made visible and editable only for CLI-ONLINE.
    ''' </summary>
    Function SetClientType() As Boolean
        Try
            For i As Integer = 1 To cgdTradableExchanges.Rows
                ' Each row has its own Try, so a row whose MemCheck cannot be read as a Boolean is
                ' skipped and the loop goes on to the next row.
                Try
                    Dim bCheck As Boolean = CBool(cgdTradableExchanges.Item(i, "MemCheck").ToString())
                    If bCheck = True Then

                        Try
                            If Handler.ButtonStatus = FormHandler.Handler.CurrentEvent.Save Or Handler.ButtonStatus = FormHandler.Handler.CurrentEvent.Modify Then
                                If cmbClientType.Text = "CLI-ONLINE" Then

                                    If chkITClient.Checked = True Then
                                        Me.cgdTradableExchanges.Item(i, "ITCLIENT") = True
                                    End If

                                    If chkPlatinum.Checked = True Then

                                        Me.cgdTradableExchanges.Item(i, "Platinum") = True
                                    End If

                                    If chkMobileClient.Checked = True Then
                                        Me.cgdTradableExchanges.Item(i, "MobileClient") = True
                                    End If

                                Else
                                    Me.cgdTradableExchanges.Item(i, "ITCLIENT") = False
                                    Me.cgdTradableExchanges.Item(i, "Platinum") = False
                                    Me.cgdTradableExchanges.Item(i, "MobileClient") = False
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                Catch ex As Exception
                End Try
            Next

            If cmbClientType.Text = "CLI-ONLINE" Then

                cgdTradableExchanges.ColumnCollection("ITClient").AllowEditing = True
                cgdTradableExchanges.ColumnCollection("MobileClient").AllowEditing = True
                cgdTradableExchanges.ColumnCollection("Platinum").AllowEditing = True

                cgdTradableExchanges.ColumnCollection("ITCLIENT").Visible = True
                cgdTradableExchanges.ColumnCollection("MobileClient").Visible = True
                cgdTradableExchanges.ColumnCollection("Platinum").Visible = True

            Else

                cgdTradableExchanges.ColumnCollection("ITClient").AllowEditing = False
                cgdTradableExchanges.ColumnCollection("MobileClient").AllowEditing = False
                cgdTradableExchanges.ColumnCollection("Platinum").AllowEditing = False

                cgdTradableExchanges.ColumnCollection("ITCLIENT").Visible = False
                cgdTradableExchanges.ColumnCollection("MobileClient").Visible = False
                cgdTradableExchanges.ColumnCollection("Platinum").Visible = False

            End If

        Catch ex As Exception
        End Try
    End Function

    Private Sub cmbClientType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbClientType.SelectedIndexChanged
        SetClientType()
    End Sub

    ''' <summary>
    ''' Writing other cells from inside this handler raises CellChanged again, but the MemCheck name
    ''' test means those nested events do nothing.
    ''' </summary>
    Private Sub cgdTradableExchanges_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdTradableExchanges.CellChanged
        Try
            If cgdTradableExchanges.ColumnCollection(e.Col).Name.Equals("MemCheck") Then

                If CType(Me.cgdTradableExchanges.Item(e.Row, "MemCheck").ToString(), Boolean) Then
                    Try

                        ' Blank AccountID defaults to the user code and blank Permission defaults
                        ' to "T"; values already filled in are kept.
                        If (cgdTradableExchanges.Item(e.Row, "AccountID").ToString = "") Then
                            cgdTradableExchanges.Item(e.Row, "AccountID") = txtUserCode.Text.Trim
                        End If

                        If (cgdTradableExchanges.Item(e.Row, "Permission").ToString = "") Then
                            cgdTradableExchanges.Item(e.Row, "Permission") = "T"
                        End If

                        Dim lcmd As New DBCommand

                        lcmd.SPName = "spSearch"
                        lcmd.AddParam("SearchType", "EC", DbType.String)
                        lcmd.AddParam("LangId", gCommModule.IDB.LangId, DbType.Int16)
                        lcmd.AddParam("INITIALSEARCH", "", DbType.String)
                        lcmd.AddParam("DB", "", DbType.String)
                        lcmd.AddParam("WhereClause", "E.VENUECODE='" & Me.cgdTradableExchanges.Item(e.Row, "VENUE").ToString().Replace("'", "''") & "'", DbType.String)
                        lcmd.AddLanguageInSP = False

                        Dim dt As DataTable = gCommModule.IDB.GetDT(lcmd)

                        ' If the venue lookup finds rows, the first row's CTCLUSERID fills the
                        ' cell, but only when the cell is still empty.
                        If dt.Rows.Count > 0 Then
                            If cgdTradableExchanges.Item(e.Row, "CTCLUserID") = "" Then
                                cgdTradableExchanges.Item(e.Row, "CTCLUserID") = dt.Rows(0)("E.CTCLUSERID")
                            End If

                        End If


                        If Handler.ButtonStatus = FormHandler.Handler.CurrentEvent.Save Or Handler.ButtonStatus = FormHandler.Handler.CurrentEvent.Modify Then
                            ' Unlike SetClientType, CLI-ONLINE sets ITCLIENT to True here whatever
                            ' chkITClient says; Platinum still follows its checkbox.
                            If cmbClientType.Text = "CLI-ONLINE" Then
                                Me.cgdTradableExchanges.Item(e.Row, "ITCLIENT") = True
                                If (chkPlatinum.Checked) Then
                                    Me.cgdTradableExchanges.Item(e.Row, "Platinum") = True
                                End If

                            Else
                                Me.cgdTradableExchanges.Item(e.Row, "ITCLIENT") = False
                                Me.cgdTradableExchanges.Item(e.Row, "Platinum") = False
                                Me.cgdTradableExchanges.Item(e.Row, "MobileClient") = False
                            End If

                            ' This step runs after the client-type branch and so overrides it. For
                            ' example, with a non-online client type and chkMobileClient checked,
                            ' MobileClient ends up True.
                            If (chkMobileClient.Checked) Then
                                Me.cgdTradableExchanges.Item(e.Row, "MobileClient") = True
                            Else
                                Me.cgdTradableExchanges.Item(e.Row, "MobileClient") = False

                            End If


                            ' Futures buy and sell and auto square-off are always enabled for a
                            ' newly ticked row; options follow EnableOption.
                            Me.cgdTradableExchanges.Item(e.Row, "FUTBUY") = True
                            Me.cgdTradableExchanges.Item(e.Row, "FUTSELL") = True

                            If EnableOption Then

                                Me.cgdTradableExchanges.Item(e.Row, "OPTBUY") = True
                                Me.cgdTradableExchanges.Item(e.Row, "OPTSELL") = True

                            Else
                                Me.cgdTradableExchanges.Item(e.Row, "OPTBUY") = False
                                Me.cgdTradableExchanges.Item(e.Row, "OPTSELL") = False
                            End If
                            Me.cgdTradableExchanges.Item(e.Row, "ALLOWAUTOSQUAREOFF") = True

                        End If
                    Catch ex As Exception
                    End Try

                Else
                    ' Unticking a row clears all eight flags in every mode, not only in Save or
                    ' Modify.
                    Me.cgdTradableExchanges.Item(e.Row, "Platinum") = False
                    Me.cgdTradableExchanges.Item(e.Row, "MobileClient") = False
                    Me.cgdTradableExchanges.Item(e.Row, "ITCLIENT") = False
                    Me.cgdTradableExchanges.Item(e.Row, "FUTBUY") = False
                    Me.cgdTradableExchanges.Item(e.Row, "FUTSELL") = False
                    Me.cgdTradableExchanges.Item(e.Row, "OPTBUY") = False
                    Me.cgdTradableExchanges.Item(e.Row, "OPTSELL") = False
                    Me.cgdTradableExchanges.Item(e.Row, "ALLOWAUTOSQUAREOFF") = False
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        DeleteParentUser()

    End Sub

    Private Sub mnuDealer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDealer.Click
        ShowDealerMapping()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        objHostConfiguration = HostConfiguration.getInstance()

        ' ContainsKey is checked first so the indexer cannot throw for a missing key. TryParse
        ' leaves EnableOption False for text that is not a Boolean, such as "yes".
        If gCommModule.Initialsettings.ContainsKey("EnableOptBuySell") AndAlso gCommModule.Initialsettings("EnableOptBuySell") <> "" AndAlso gCommModule.Initialsettings("EnableOptBuySell") IsNot Nothing Then
            Boolean.TryParse(gCommModule.Initialsettings("EnableOptBuySell"), EnableOption)
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub mnuComapany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComapany.Click
        ShowCompanyStructure()
    End Sub

    Private Sub txtUserCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserCode.Leave

        ' Scanning starts at row 2. Each ticked row whose AccountID differs from the trimmed user
        ' code is asked about separately, and answering No leaves that row unchanged.
        For rowindex As Integer = 2 To Me.cgdTradableExchanges.Rows - 1
            If cgdTradableExchanges.Item(rowindex, "MemCheck") = True Then
                If Not cgdTradableExchanges.Item(rowindex, "AccountID") = txtUserCode.Text.Trim Then
                    If MessageBox.Show("Do you want to change the AccountId to Usercode  for the venue " + cgdTradableExchanges.Item(rowindex, "Venue"), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Continue For
                    For irowIndex As Integer = 2 To Me.cgdTradableExchanges.Rows - 1
                        ' The inner loop tests and writes the outer row, so a Yes sets only that
                        ' row's AccountID.
                        If cgdTradableExchanges.Item(rowindex, "MemCheck") = True Then
                            cgdTradableExchanges.Item(rowindex, "AccountID") = txtUserCode.Text.Trim
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    Private Sub chkMapDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMapDefault.CheckedChanged
        If chkMapDefault.Checked = True Then
            If txtLocation.Text.Trim = "" Then
                MessageBox.Show("Please select the user location", gCommModule.gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Unchecking here raises CheckedChanged again, and that pass takes the unchecked
                ' branch, which clears the list when Type is True.
                chkMapDefault.Checked = False
                Exit Sub
            End If
            FillMappedDealers()
        Else
            If chkMapDefault.Checked = False Then
                If Type = True Then
                    listparentUsers.Items.Clear()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds listparentUsers from the location's dealers, leaving out the users named in
    ''' parentUser. It expects GetParentusers to have filled parentDealers and parentUser as
    ''' pipe-delimited strings. For example, dealers "D1|D2|D3" with parentUser "D2" give the list
    ''' D1, D3.
    ''' </summary>
    Private Sub FillMappedDealers()
        listparentUsers.Items.Clear()
        GetParentusers(txtLocation.Text.Trim)
        Dim strMsg As String = ""
        Dim Strarr() As String = parentDealers.Split("|")
        Dim user() As String = parentUser.Split("|")
        Dim count As Boolean = False

        For ik As Integer = 0 To user.Length - 1
            For ijk As Integer = 0 To Strarr.Length - 1
                ' Only the first dealer entry matching each user is removed. Array.Clear sets that
                ' entry to Nothing.
                If user(ik) = Strarr(ijk) Then
                    Array.Clear(Strarr, ijk, 1)
                    Exit For
                End If
            Next
        Next

        For Each strMsg In Strarr

            count = False
            ' In VB, Nothing compares equal to "", so both the cleared entries and the empty
            ' pieces produced by leading or trailing pipes are skipped.
            If Not strMsg = "" Then
                For Each tmp As String In listparentUsers.Items
                    ' Only the list side is uppercased. Because the list was cleared at the start,
                    ' this test only stops a dealer that appears twice in the string from being
                    ' added twice.
                    If tmp.Trim.ToUpper = strMsg.ToString Then
                        count = True
                    End If
                Next
                If count = False Then
                    listparentUsers.Items.Add(strMsg.ToString)
                End If

            End If


        Next
    End Sub
End Class
