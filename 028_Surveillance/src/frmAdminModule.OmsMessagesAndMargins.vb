' Handles the admin form's order-limit grid, its product exposure grid and its collateral margin
' inputs, and sends user and cache-clear messages to the host. When a value is edited in an
' order-limit column and that column's header checkbox is ticked, the value is copied to every row
' whose MemCheck cell is ticked. The resize and scroll handlers keep those checkboxes over their
' columns. SendNewUserToFe and SendModifyMsgToOms fill a RequestMap, pass it through GetMessage
' and hand it to objHostConfiguration.Host.getReport. FillProducts must run before
' FillProductExposure, which finds grid rows by ProductID. The key handlers limit the margin text
' boxes to digits, one point and two decimals.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Style
Imports System.Data.OleDb
Imports DBTransactionFrameWork
Imports System.Text
Imports PluginInterface
Imports PluginInterface.General

Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses the selected column (ColSel) to pick which value to spread, and reads it from the
    ''' selected row (RowSel) into a form-level field. Each loop starts at row 2, so rows 0 and 1
    ''' are never overwritten. Example: MinOrdVal set to 500 with chkMinOrdVal ticked and MemCheck
    ''' ticked on rows 2 and 5 puts 500 in both rows.
    ''' </summary>
    Private Sub cgdTradableExchanges_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdTradableExchanges.AfterEdit
        Dim lintCounter As Integer
        Dim lintCounter1 As Integer
        Dim lintCounter2 As Integer
        ' The three branches differ only in column name, checkbox and form-level field. An edit in
        ' any other column does nothing here.
        If cgdTradableExchanges.ColumnCollection(cgdTradableExchanges.ColSel).Name = "MinOrdVal" Then
            If chkMinOrdVal.Checked = True Then
                MinOrdValue = cgdTradableExchanges.Item(cgdTradableExchanges.RowSel, cgdTradableExchanges.ColumnCollection.IndexOf("MinOrdVal"))
                For lintCounter = 2 To cgdTradableExchanges.Rows - 1
                    If cgdTradableExchanges.Item(lintCounter, "MemCheck") = True Then
                        cgdTradableExchanges.Item(lintCounter, "MinOrdVal") = MinOrdValue
                    End If
                Next
            End If
        ElseIf cgdTradableExchanges.ColumnCollection(cgdTradableExchanges.ColSel).Name = "MaxOrdVal" Then
            If chkMaxOrdVal.Checked = True Then
                MaxOrdValue = cgdTradableExchanges.Item(cgdTradableExchanges.RowSel, cgdTradableExchanges.ColumnCollection.IndexOf("MaxOrdVal"))
                For lintCounter1 = 2 To cgdTradableExchanges.Rows - 1
                    If cgdTradableExchanges.Item(lintCounter1, "MemCheck") = True Then
                        cgdTradableExchanges.Item(lintCounter1, "MaxOrdVal") = MaxOrdValue
                    End If
                Next
            End If
        ElseIf cgdTradableExchanges.ColumnCollection(cgdTradableExchanges.ColSel).Name = "MaxOrdQty" Then
            If chkMaxOrderQty.Checked = True Then
                MaxOrdQty = cgdTradableExchanges.Item(cgdTradableExchanges.RowSel, cgdTradableExchanges.ColumnCollection.IndexOf("MaxOrdQty"))
                For lintCounter2 = 2 To cgdTradableExchanges.Rows - 1
                    If cgdTradableExchanges.Item(lintCounter2, "MemCheck") = True Then
                        cgdTradableExchanges.Item(lintCounter2, "MaxOrdQty") = MaxOrdQty
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Places each header checkbox at a fixed pixel offset from its column's Left edge, at a fixed
    ''' y of 78. AfterScroll uses the same offsets, so a change to one handler must be made in both.
    ''' </summary>
    Private Sub cgdTradableExchanges_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdTradableExchanges.AfterResizeColumn
        chkMinOrdVal.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MinOrdVal").Left + 91, 78)
        chkMaxOrdVal.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MaxOrdVal").Left + 94, 78)
        chkMaxOrderQty.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MaxOrdQty").Left + 70, 78)

    End Sub

    ''' <summary>
    ''' Repeats the AfterResizeColumn placement so the checkboxes follow their columns when the grid
    ''' scrolls.
    ''' </summary>
    Private Sub cgdTradableExchanges_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cgdTradableExchanges.AfterScroll
        chkMinOrdVal.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MinOrdVal").Left + 91, 78)
        chkMaxOrdVal.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MaxOrdVal").Left + 94, 78)
        chkMaxOrderQty.Location = New Point(cgdTradableExchanges.ColumnCollection.Item("MaxOrdQty").Left + 70, 78)


    End Sub

    ''' <summary>
    ''' Looks up the user's active parent users through SPGETACTIVEPARENTUSERS, builds a
    ''' CLIENTUPDATION request from the first returned row and sends it on the FLIP.COMMON.MSG
    ''' topic. If the procedure returns no rows, Rows(0) throws, the Catch reports it through
    ''' HandleError and nothing is sent.
    ''' </summary>
    Private Sub SendNewUserToFe(ByVal p_usercode As String, ByVal p_Username As String, ByVal p_CustodianId As String, ByVal p_PARENTUSERS As String, ByVal p_PhoneNo As String, ByVal p_Email As String)
        Dim Request As General.RequestMap
        Dim lstrMaxVal As String = "0"
        Dim lstrAvoidZeroSetFlag As String = "0"
        Dim lstrRmsHighRisk As String = "0"
        Request = New General.RequestMap
        Dim ActiveParentUsers As String
        Try
            Dim lObjGTDTO As New DBTransactionFrameWork.DBCommand
            lObjGTDTO.SPName = "SPGETACTIVEPARENTUSERS"
            lObjGTDTO.AddParam("p_PARENTUSER", p_PARENTUSERS, DbType.String)
            lObjGTDTO.AddParam("P_Usercode", p_usercode, DbType.String)
            lObjGTDTO.AddLanguageInSP = False
            Dim objGTTable As DataTable
            Dim lstrActiveUserList As String
            Dim strDBActiveUserList() As String
            objGTTable = gCommModule.IDB.GetDT(lObjGTDTO)
            ' And does not short-circuit, so both sides are evaluated. A DBNull ACTIVEUSERS gives
            ' an empty string from ToString and fails the blank test, so the request stays empty.
            If Not objGTTable.Rows(0).Item("ACTIVEUSERS") Is Nothing And objGTTable.Rows(0).Item("ACTIVEUSERS").ToString().Trim() <> "" Then
                lstrActiveUserList = objGTTable.Rows(0).Item("ACTIVEUSERS").ToString()
                strDBActiveUserList = lstrActiveUserList.Split("|")
                ' Tests the form-level parentUser field, not the p_PARENTUSERS argument. When it
                ' is blank, ActiveParentUsers is never assigned and the send below is skipped.
                If (parentUser <> "") Then
                    Dim UserCode1 As String
                    Dim UserName As String
                    Dim ClientType As String
                    Dim ClientSubType As String
                    Dim CustodianId As String
                    Dim PhoneNo As String
                    UserCode1 = p_usercode
                    UserName = p_Username
                    ' IIf evaluates all of its arguments, and Or does not short-circuit. DBNull or
                    ' Nothing becomes an empty string, and any other value is passed through.
                    ClientType = IIf(objGTTable.Rows(0).Item("CLIENTTYPE") Is DBNull.Value Or objGTTable.Rows(0).Item("CLIENTTYPE") Is Nothing, "", objGTTable.Rows(0).Item("CLIENTTYPE"))
                    CustodianId = IIf(objGTTable.Rows(0).Item("CUSTODIANID") Is DBNull.Value Or objGTTable.Rows(0).Item("CUSTODIANID") Is Nothing, "", objGTTable.Rows(0).Item("CUSTODIANID"))
                    ActiveParentUsers = objGTTable.Rows(0).Item("ACTIVEUSERS").ToString()
                    ClientSubType = IIf(objGTTable.Rows(0).Item("CLIENTSUBTYPE") Is DBNull.Value Or objGTTable.Rows(0).Item("CLIENTSUBTYPE") Is Nothing, "", objGTTable.Rows(0).Item("CLIENTSUBTYPE"))
                    PhoneNo = p_PhoneNo
                    ' These flags are inverted: a ticked chkAvoidRMSSquareOff or chkRMSMSGPopup
                    ' gives "0", and an unticked one gives "1". chk_highrisk maps directly, so
                    ' ticked gives "1".
                    lstrMaxVal = IIf(chkAvoidRMSSquareOff.Checked, "0", "1")
                    lstrAvoidZeroSetFlag = IIf(chkRMSMSGPopup.Checked, "0", "1")
                    lstrRmsHighRisk = IIf(chk_highrisk.Checked, "1", "0")
                    Request.SetString("D", "1")
                    Request.SetString("MESSAGETYPE", "CLIENTUPDATION")
                    Request.SetString("MISC1", "ClientDtl")
                    Request.SetString("MISC2", "USERCODE|USERNAME|CLIENTTYPE|CUSTODIANID|DECIMALSANDROUNDORTRUNCATE|PHONENO|CLIENTSUBTYPE")
                    ' Fields are pipe-joined, and the fifth slot is left empty. Example: "U1",
                    ' "Ann", "I", "C9", "555", "mail", "R" with flags 0, 1, 0 gives
                    ' "U1|Ann|I|C9||555|mail|R|0|1|0".
                    Request.SetString("MISC3", UserCode1 & "|" & UserName & "|" & ClientType & "|" & CustodianId & "||" & PhoneNo & "|" & p_Email & "|" & ClientSubType & "|" & lstrMaxVal & "|" & lstrAvoidZeroSetFlag & "|" & lstrRmsHighRisk)
                    Request.SetString("MISC4", ActiveParentUsers)
                End If
            End If
            ' ActiveParentUsers is set only inside the inner branch. When either check above fails
            ' it stays Nothing, and the request is not sent.
            If Not String.IsNullOrEmpty(ActiveParentUsers) Then
                Dim StrMSG As String
                StrMSG = GetMessage(Request)
                ' The topic, DTO name and both flags are set after the message text is built. The
                ' result of getReport is not read here.
                Request.SetOmsTopc = "FLIP.COMMON.MSG"
                Request.SetGetDtoName = "LIVEUPDATION"
                Request.SetGetDtoReply = False
                Request.SetGetQueueTopic = False
                objHostConfiguration.Host.getReport(Request)
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a CLRCACHE request whose key fields depend on the table name. USERS sends the user
    ''' code, USERACCOUNT adds the company id, and USERVENUEMEMBERSHIP adds the venue code. For any
    ''' other table name only MessageType is set. There is no Try block, so failures from getReport
    ''' reach the caller.
    ''' </summary>
    Private Sub SendModifyMsgToOms(ByVal p_Usercode As String, ByVal p_venuecode As String, ByVal p_TableName As String)
        Dim _objMsgRequestMap As General.RequestMap
        _objMsgRequestMap = New General.RequestMap
        Dim lstrmessage As String
        Dim lResponce As General.ResponceDto

        _objMsgRequestMap.SetString("MessageType", "CLRCACHE")
        If p_TableName = "USERS" Then
            _objMsgRequestMap.SetString("TableName", p_TableName)
            _objMsgRequestMap.SetString("UserCode", p_Usercode)
        ElseIf p_TableName = "USERACCOUNT" Then
            _objMsgRequestMap.SetString("TableName", p_TableName)
            _objMsgRequestMap.SetString("UserCode", p_Usercode)
            _objMsgRequestMap.SetString("CompanyID", FormHandler.Handler.CompanyId)
        ElseIf p_TableName = "USERVENUEMEMBERSHIP" Then
            _objMsgRequestMap.SetString("TableName", p_TableName)
            _objMsgRequestMap.SetString("UserCode", p_Usercode)
            _objMsgRequestMap.SetString("VenueCode", p_venuecode)
        End If
        ' The DTO name is set before GetMessage is called and the OMS.CONFIG topic after it. The
        ' response in lResponce is not inspected.
        _objMsgRequestMap.SetGetDtoName = "LIVEUPDATION"
        lstrmessage = GetMessage(_objMsgRequestMap)

        _objMsgRequestMap.SetOmsTopc = "OMS.CONFIG"
        lResponce = objHostConfiguration.Host.getReport(_objMsgRequestMap)

    End Sub

    ''' <summary>
    ''' Flattens every entry of the four typed maps into one brace-wrapped text, writing strings
    ''' first, then integers, booleans and doubles. Within each map, entries follow that map's
    ''' enumeration order. Each pair is written as Key=''Value'' with two single quotes on each side
    ''' and a trailing space. Example: MessageType=CLRCACHE and TableName=USERS give
    ''' "{MessageType=''CLRCACHE'' TableName=''USERS'' }". An empty request gives "{}".
    ''' </summary>
    Public Shared Function GetMessage(ByVal objRequestMap As General.RequestMap) As String
        Dim objMessage As New System.Text.StringBuilder("{")
        For Each objKey As KeyValuePair(Of String, String) In objRequestMap.stringMap
            objMessage.Append(objKey.Key + "=")
            objMessage.Append("''")
            objMessage.Append(objKey.Value)
            objMessage.Append("''")
            objMessage.Append(" ")
        Next
        For Each objKey As KeyValuePair(Of String, Integer) In objRequestMap.intMap
            objMessage.Append(objKey.Key + "=")
            objMessage.Append("''")
            objMessage.Append(objKey.Value)
            objMessage.Append("''")
            objMessage.Append(" ")
        Next
        ' StringBuilder.Append on a Boolean writes True or False, and on a Double writes the
        ' number in the current culture's format.
        For Each objKey As KeyValuePair(Of String, Boolean) In objRequestMap.boolMap
            objMessage.Append(objKey.Key + "=")
            objMessage.Append("''")
            objMessage.Append(objKey.Value)
            objMessage.Append("''")
            objMessage.Append(" ")
        Next
        For Each objKey As KeyValuePair(Of String, Double) In objRequestMap.DoubleMap
            objMessage.Append(objKey.Key + "=")
            objMessage.Append("''")
            objMessage.Append(objKey.Value)
            objMessage.Append("''")
            objMessage.Append(" ")
        Next
        objMessage.Append("}")
        Return objMessage.ToString()
    End Function

    ''' <summary>
    ''' Converts a permission code to a number and stores it in the form-level OrderPermission array
    ''' at the venue's fixed slot. It then returns that same array, so calls build on each other. An
    ''' unknown code leaves 0, the same as "W", and an unknown venue leaves the array unchanged. The
    ''' array needs at least 15 slots. Example: ("BSE", "SS") puts 3 in slot 1.
    ''' </summary>
    Private Function GetOrderPermission(ByVal VENUE As String, ByVal PERMISSION As String) As String()
        Dim lintPermission As Integer
        Select Case PERMISSION
            Case "T"
                lintPermission = 1
            Case "V"
                lintPermission = 7
            Case "W"
                lintPermission = 0
            Case "BS"
                lintPermission = 2
            Case "SS"
                lintPermission = 3
            Case "SO"
                lintPermission = 6
        End Select
        Select Case VENUE
            Case "NSE"
                OrderPermission(0) = lintPermission
            Case "BSE"
                OrderPermission(1) = lintPermission
            Case "NSEFO"
                OrderPermission(2) = lintPermission
            Case "NMCE"
                OrderPermission(3) = lintPermission
            Case "NCDEX"
                OrderPermission(4) = lintPermission
            Case "MCX"
                OrderPermission(5) = lintPermission
            Case "NSECD"
                OrderPermission(6) = lintPermission
            Case "MCXSX"
                OrderPermission(7) = lintPermission
            Case "NSEMF"
                OrderPermission(8) = lintPermission
            Case "BSEFO"
                OrderPermission(9) = lintPermission
            Case "DGCX"
                OrderPermission(10) = lintPermission
            Case "TADAWUL"
                OrderPermission(11) = lintPermission
            Case "MSM"
                OrderPermission(12) = lintPermission
            Case "MCXSXCM"
                OrderPermission(13) = lintPermission
            Case "MCXSXFO"
                OrderPermission(14) = lintPermission

        End Select
        Return OrderPermission
    End Function

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
    End Sub

    Private Sub tabUserDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabUserDetails.Click
    End Sub

    ''' <summary>
    ''' Rebuilds the exposure grid from gCommModule.ProductDT, keeping only the header row and
    ''' adding one row per product with multiplier 1. lRowItems tracks the row that AddItem has just
    ''' appended.
    ''' </summary>
    Public Sub FillProducts()
        Dim lRowItems As Integer
        cgdProductWiseExposure.Rows = 1
        lRowItems = 1
        For Each lobjdr As DataRow In gCommModule.ProductDT.Rows
            cgdProductWiseExposure.AddItem("")
            cgdProductWiseExposure(lRowItems, "ProductID") = lobjdr("PRODUCTID")
            cgdProductWiseExposure(lRowItems, "multiplier") = 1
            cgdProductWiseExposure(lRowItems, "Product") = lobjdr("PRODUCTNAME")
            lRowItems = lRowItems + 1
        Next
        ' Rows counts the header, so up to 5 products keep the short height of 110. Example: 6
        ' products give 7 rows and a height of 160.
        If cgdProductWiseExposure.Rows <= 6 Then
            cgdProductWiseExposure.Height = 110
        Else
            cgdProductWiseExposure.Height = 160
        End If


    End Sub

    ''' <summary>
    ''' Reads only row 0 of the table. Each column from index 16 onward holds
    ''' "productId,multiplier", which sets the multiplier on the grid row with that ProductID.
    ''' Products with no such column keep the 1 set by FillProducts.
    ''' </summary>
    Public Sub FillProductExposure(ByVal lobjDt As DataTable)
        Dim lintCount As Integer
        Dim larrRecords() As String

        Dim lintCount1 As Integer

        Try
            If lobjDt.Rows.Count > 0 Then
                ' The first 16 columns are skipped. Example: column 16 holding "3,1.5" sets the
                ' multiplier of ProductID 3 to 1.5.
                For lintCount = 16 To lobjDt.Columns.Count - 1
                    larrRecords = lobjDt.Rows(0).Item(lintCount).ToString.Split(",")
                    For lintCount1 = 1 To cgdProductWiseExposure.Rows - 1
                        If cgdProductWiseExposure.Item(lintCount1, "ProductID") = larrRecords(0) Then
                            cgdProductWiseExposure.Item(lintCount1, "multiplier") = Convert.ToDouble(larrRecords(1))

                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Cuts digits after the point to two and moves the caret to the end. Example: "12.345" becomes
    ''' "12.34".
    ''' </summary>
    Private Sub txtMultiplier_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMultiplier.KeyUp
        Dim larrText() As String
        Dim ltxtmultiplier As TextBox
        ltxtmultiplier = CType(sender, TextBox)

        If ltxtmultiplier.Text.Contains(".") Then
            larrText = ltxtmultiplier.Text.Split(".")
            If larrText(1).Length > 2 Then
                ltxtmultiplier.Text = larrText(0) & "." & larrText(1).Remove(2)
                ltxtmultiplier.SelectionStart = ltxtmultiplier.Text.Length
            End If
        End If

    End Sub

    ''' <summary>
    ''' Allows only digits, control keys and one point. With no point yet, a digit is refused once
    ''' the text holds 7 characters, but a point is still accepted. Example: "1234567" refuses "8"
    ''' and accepts ".".
    ''' </summary>
    Private Sub txtMultiplier_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMultiplier.KeyPress
        Dim ltxtMulti As TextBox
        ltxtMulti = CType(sender, TextBox)
        If Not Char.IsDigit(e.KeyChar) Then
            If Not Char.IsControl(e.KeyChar) Then
                If Not e.KeyChar.Equals("."c) Then
                    e.Handled = True
                End If
            End If
        End If
        If ltxtMulti.Text.Contains(".") Then
            If Not Char.IsControl(e.KeyChar) Then
                If e.KeyChar.Equals("."c) Then
                    e.Handled = True

                End If

            End If
        Else
            If ltxtMulti.Text.Length > 6 Then
                If Not Char.IsControl(e.KeyChar) Then
                    If Not e.KeyChar.Equals("."c) Then
                        e.Handled = True

                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Ticking enables the collateral options and selects Scripwise. Unticking disables them and
    ''' puts "0" in the margin and recovery boxes. radFlat_CheckedChanged runs from the reset below
    ''' only if radFlat was checked, because CheckedChanged fires only on a change.
    ''' </summary>
    Private Sub chkCollateralFactor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCollateralFactor.CheckedChanged
        If chkCollateralFactor.Checked = True Then
            radScripwise.Enabled = True
            radFlat.Enabled = True
            txtFixedMargin.Enabled = True
            radScripwise.Checked = True
            gbColleral.Enabled = True
        Else
            radScripwise.Enabled = False
            radFlat.Enabled = False
            txtFixedMargin.Enabled = False
            radFlat.Checked = False
            radScripwise.Checked = False
            txtFixedMargin.Text = 0
            txtRecovery.Text = 0
            txtFixedMargin.Text = 0
            txtFlat.Enabled = False
            gbColleral.Enabled = False
            chkUnSettled.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the prompt shows when recovery is "0" whatever number flat holds, or
    ''' when recovery is blank and flat is non-zero. Both sides of Or are always evaluated.
    ''' </summary>
    Private Sub txtFlat_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFlat.Leave
        Dim intDialogResult As Int32
        ' Skips a blank box or a lone point, neither of which CDbl can convert.
        If txtFlat.Text <> "" AndAlso txtFlat.Text <> "." Then
            If txtRecovery.Text = "0" Or txtRecovery.Text.Trim = "" And CDbl(txtFlat.Text) <> 0 Then
                intDialogResult = MessageBox.Show("Recovery field is empty. Do you want to assign flat?", "Data Required", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If intDialogResult = DialogResult.Yes Then

                    ' A Yes copies the flat value unchanged into recovery.
                    txtRecovery.Text = txtFlat.Text
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' For Up with a value below 100, rewrites the text in 0.00 form, puts the caret at the end and
    ''' marks the key handled. For Down with a value above 0, it writes the same form. Example: "5"
    ''' becomes "5.00". Double.Parse throws on text such as "1.2.3".
    ''' </summary>
    Private Sub txtFlat_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFlat.KeyDown
        Dim StrValue As Double
        Dim txtValue As TextBox
        txtValue = CType(sender, TextBox)
        If Not txtValue.Text.Equals("") Then
            If Not txtValue.Text.Equals(".") Then
                StrValue = Double.Parse(txtValue.Text.ToString)
                If e.KeyCode = Keys.Up Then
                    If StrValue < 100 Then
                        txtValue.Text = StrValue.ToString("0.00")
                        txtValue.SelectionStart = txtValue.TextLength
                        e.Handled = True
                    End If
                ElseIf e.KeyCode = Keys.Down Then
                    If StrValue > 0 Then
                        txtValue.Text = StrValue.ToString("0.00")
                    End If
                    txtValue.SelectionStart = txtValue.TextLength
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same digit and single-point filter as txtMultiplier_KeyPress but sets no length
    ''' limit. The 100 ceiling is enforced in txtFlat_KeyUp.
    ''' </summary>
    Private Sub txtFlat_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFlat.KeyPress
        Dim larrText() As String
        Dim ltxtmultiplier As TextBox
        ltxtmultiplier = CType(sender, TextBox)
        If Not Char.IsDigit(e.KeyChar) Then
            If Not Char.IsControl(e.KeyChar) Then
                If Not e.KeyChar.Equals("."c) Then
                    e.Handled = True

                End If
            End If
        End If
        If ltxtmultiplier.Text.Contains(".") Then
            If Not Char.IsControl(e.KeyChar) Then
                If e.KeyChar.Equals("."c) Then
                    e.Handled = True

                End If
            End If
        End If

        larrText = ltxtmultiplier.Text.Split(".")
    End Sub

    ''' <summary>
    ''' Unchecking disables flat, recovery and the unsettled option, and puts "0" in both boxes.
    ''' Checking only enables them.
    ''' </summary>
    Private Sub radFlat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFlat.CheckedChanged
        If radFlat.Checked = True Then
            txtFlat.Enabled = True
            txtRecovery.Enabled = True
            chkUnSettled.Enabled = True
        Else
            txtFlat.Enabled = False
            txtRecovery.Enabled = False
            txtFlat.Text = 0
            txtRecovery.Text = 0
            chkUnSettled.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Caps the whole-number part at 100 by removing its last digit, and cuts decimals to two.
    ''' Example: "1005" becomes "100" and "12.345" becomes "12.34". "100.99" is kept, because only
    ''' the whole part is tested. The split is done once, before any rewrite.
    ''' </summary>
    Private Sub txtFlat_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFlat.KeyUp
        Dim larrText() As String
        Dim ltxtflat As TextBox
        ltxtflat = CType(sender, TextBox)
        larrText = ltxtflat.Text.Split(".")
        If larrText(0) IsNot Nothing And larrText(0) <> "" Then
            If Not ltxtflat.Text.Contains(".") Then
                If CDbl(larrText(0)) > 100 Then
                    ltxtflat.Text = larrText(0).Remove(larrText(0).Length - 1)
                    ltxtflat.SelectionStart = ltxtflat.Text.Length

                End If
            End If
        End If
        If ltxtflat.Text.Contains(".") Then
            If larrText(0) IsNot Nothing And larrText(0) <> "" Then
                If CDbl(larrText(0)) > 100 Then
                    ltxtflat.Text = larrText(0).Remove(larrText(0).Length - 1)
                    ltxtflat.SelectionStart = ltxtflat.Text.Length
                End If
            End If
            If larrText(1).Length > 2 Then
                ltxtflat.Text = ""
                ltxtflat.Text = larrText(0) & "." & larrText(1).Remove(2)
                ltxtflat.SelectionStart = ltxtflat.Text.Length
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same as txtFlat_KeyDown, but Up is handled only for values below 99999999.99.
    ''' </summary>
    Private Sub txtFixedMargin_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFixedMargin.KeyDown
        Dim StrValue As Double
        Dim txtValue As TextBox
        txtValue = CType(sender, TextBox)
        If Not txtValue.Text.Equals("") Then
            If Not txtValue.Text.Equals(".") Then
                StrValue = Double.Parse(txtValue.Text.ToString)
                If e.KeyCode = Keys.Up Then
                    If StrValue < 99999999.99 Then
                        txtValue.Text = StrValue.ToString("0.00")
                        txtValue.SelectionStart = txtValue.TextLength
                        e.Handled = True
                    End If
                ElseIf e.KeyCode = Keys.Down Then
                    If StrValue > 0 Then
                        txtValue.Text = StrValue.ToString("0.00")
                    End If
                    txtValue.SelectionStart = txtValue.TextLength
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' KeyPress runs before the typed character is added to the text, so the checks below see the
    ''' text as it was before this key. With no point, a digit is refused once the text holds 9
    ''' characters, so the whole part stays at up to 9 digits.
    ''' </summary>
    Private Sub txtFixedMargin_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFixedMargin.KeyPress
        Dim larrText() As String
        Dim ltxtmultiplier As TextBox
        ltxtmultiplier = CType(sender, TextBox)
        If Not Char.IsDigit(e.KeyChar) Then
            If Not Char.IsControl(e.KeyChar) Then
                If Not e.KeyChar.Equals("."c) Then
                    e.Handled = True

                End If
            End If
        End If
        If ltxtmultiplier.Text.Contains(".") Then
            If Not Char.IsControl(e.KeyChar) Then
                If e.KeyChar.Equals("."c) Then
                    e.Handled = True

                End If
            End If
        Else
            If ltxtmultiplier.Text.Length > 8 Then
                If Not Char.IsControl(e.KeyChar) Then
                    If Not e.KeyChar.Equals("."c) Then
                        e.Handled = True

                    End If

                End If

            End If
        End If
        ' Trims text that is already too long, such as pasted text. Ten whole digits lose the last
        ' one, and more than two decimals are cut to two.
        larrText = ltxtmultiplier.Text.Split(".")
        If Not ltxtmultiplier.Text.Contains(".") Then
            If larrText(0).Length > 9 Then
                ltxtmultiplier.Text = larrText(0).Remove(larrText(0).Length - 1)
                ltxtmultiplier.SelectionStart = ltxtmultiplier.Text.Length
            End If
        Else
            If ltxtmultiplier.Text.Contains(".") Then
                If larrText(1).Length > 2 Then
                    ltxtmultiplier.Text = ""
                    ltxtmultiplier.Text = larrText(0) & "." & larrText(1).Remove(2)
                    ltxtmultiplier.SelectionStart = ltxtmultiplier.Text.Length
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Repeats the trimming after the key has been applied. Example: "1234567890" becomes
    ''' "123456789" and "5.678" becomes "5.67".
    ''' </summary>
    Private Sub txtFixedMargin_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFixedMargin.KeyUp
        Dim larrText() As String
        Dim ltxtntxtFixedMargin As TextBox
        ltxtntxtFixedMargin = CType(sender, TextBox)

        larrText = ltxtntxtFixedMargin.Text.Split(".")
        If Not ltxtntxtFixedMargin.Text.Contains(".") Then
            If larrText(0).Length > 9 Then
                ltxtntxtFixedMargin.Text = larrText(0).Remove(larrText(0).Length - 1)
                ltxtntxtFixedMargin.SelectionStart = ltxtntxtFixedMargin.Text.Length
            End If
        Else
            If ltxtntxtFixedMargin.Text.Contains(".") Then
                If larrText(1).Length > 2 Then
                    ltxtntxtFixedMargin.Text = ""
                    ltxtntxtFixedMargin.Text = larrText(0) & "." & larrText(1).Remove(2)
                    ltxtntxtFixedMargin.SelectionStart = ltxtntxtFixedMargin.Text.Length
                End If
            End If
        End If
    End Sub


End Class
