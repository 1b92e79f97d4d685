' Blocks regions, locations and users through RMSDBReports.GetBlokUsers, and builds a security
' basket by searching securities and moving checked rows between two grids. UpdateDB sends the
' code typed in txtRegionLocation with a request type and reports the status code that comes back.
' btnAddRegionLocation_Click then calls GetData, which reloads the matching list box through
' Fillgrid. Search fills the search grid cgdseclist through addsearchdata, which shapes its rows
' with GetBasketDT. btn_addrow_Click moves checked rows into cgdbasketsecuritylst, and
' btndltrow_Click removes them, recording each removal in DeletedBasketDetails while basketmodify
' is set; btn_plus_Click resets this shared state for a new basket.
Imports Surveillance.DBTransactionFrameWork
Imports Surveillance.DBConnection
Imports DBTransactionFrameWork
Imports C1.Win.C1FlexGrid

Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form


#Region "Public functions"
    ''' <summary>
    ''' Sends one block or unblock request for the code in txtRegionLocation, but only after
    ''' Validation passes and the user confirms. Type is the request kind, Flag is passed through as
    ''' p_intMisc2, and client selects the extra PermanentBlockUpdation(Block) gate. Exceptions
    ''' inside the confirmed part are shown in a message box; anything thrown earlier goes to
    ''' HandleExecption.
    ''' </summary>
    Public Sub UpdateDB(ByVal Type As String, ByVal Flag As Integer, ByVal client As Boolean, ByVal Block As Integer, ByVal TypeCode As String)
        Try
            Dim usercode As String
            If Validation(TypeCode, False) Then
                Try
                    If MsgBox("Changes will effect only either after the EOD/Restarting the RMS. Are You Sure To Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsTitle) = MsgBoxResult.Yes Then
                        ' TypeCode is upper-cased before the lookup, so the HT_GroupCode keys are
                        ' expected in upper case, for example "REGION" for "Region".
                        Dim GrpCode As Integer = CInt(HT_GroupCode(TypeCode.ToUpper))
                        Dim RmsParam As New DBConnection.Class.RptParameter
                        With RmsParam
                            .p_msgType = Type                                                    'I-insert  or D-delete
                            .p_intMisc1 = GrpCode
                            .p_stringMisc1 = txtRegionLocation.Text.Trim                         'Region/Location
                            .p_intMisc2 = Flag                                                   'flag (Enable/Disable)


                        End With


                        Dim objRMSDB As New RMSDBReports
                        Dim table As New DataTable
                        If client = True Then
                            ' For user requests, PermanentBlockUpdation must return True before
                            ' the database is called. If it returns False, the text box is cleared
                            ' and the method returns without any message from this code.
                            If PermanentBlockUpdation(Block) Then
                                table = objRMSDB.GetBlokUsers(RmsParam)
                            Else
                                txtRegionLocation.Clear()
                                Exit Sub
                            End If
                        Else
                            table = objRMSDB.GetBlokUsers(RmsParam)
                        End If

                        ' The first cell of the first row holds the result. An empty table throws
                        ' here, so the inner Catch shows the error and the text box at the end of
                        ' the Try is not cleared.
                        usercode = table.Rows(0).ItemArray(0)
                        ' When the result carries a DAILY column, the request hit a user who is
                        ' already blocked. A DAILY value of "0" is reported as permanent, and any
                        ' other value as daily.
                        If table.Columns.Contains("DAILY") Then
                            If table.Rows(0)("DAILY").ToString() = "0" Then
                                MsgBox("The user already Permaent disabled", MsgBoxStyle.Information, gsTitle)
                            Else
                                MsgBox("The user already Daily disabled", MsgBoxStyle.Information, gsTitle)
                            End If

                        Else
                            ' Status codes map to messages as follows: 1 means success and is also
                            ' logged, 2 means already disabled, 3 means already enabled and 4
                            ' means an unknown code. Any other value gives no feedback.
                            If usercode = "1" Then
                                ' The log text records the inputs. For example, TypeCode "Region",
                                ' Type "I", code "R1" and Block 0 give "TypeCode = Region Type= I
                                ' Code= R1 Block= 0".
                                Dim msg As String = "TypeCode = " & TypeCode & " Type= " & Type & " Code= " & RmsParam.p_stringMisc1 & " Block= " & Block.ToString
                                InsertRMSSettingsLog("PERMENANT", msg, "SUCESS", "Setting Region, Location,User")
                                MsgBox("Updated Successfully...", MsgBoxStyle.Information, gsTitle)
                            ElseIf usercode = "2" Then
                                MsgBox("Already Disabled", MsgBoxStyle.Information, gsTitle)
                            ElseIf usercode = "3" Then
                                MsgBox("Already Enabled", MsgBoxStyle.Information, gsTitle)
                            ElseIf usercode = "4" Then
                                MsgBox("Invalid Region/Location/User Code", MsgBoxStyle.Information, gsTitle)
                            End If
                        End If

                    End If

                    ' Reached both after a "No" answer and after a completed request, so the input
                    ' is emptied in either case.
                    txtRegionLocation.Clear()
                Catch ex As Exception
                    MsgBox(ex.Message.ToString(), MsgBoxStyle.Information, gsTitle)
                End Try
            End If
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the codes for one category into its list box. Any TypeCode that contains "UserCode"
    ''' uses group 1 without a lookup, so "PermanantUserCode" and "DailyUserCode" share the group
    ''' and are told apart only by p_intMisc2.
    ''' </summary>
    Public Sub GetData(ByVal TypeCode As String)
        Try

            Dim GrpCode As Integer
            If TypeCode.Contains("UserCode") = True Then
                GrpCode = 1
            Else
                GrpCode = CInt(HT_GroupCode(TypeCode.ToUpper))
            End If
            Dim RmsParam As New DBConnection.Class.RptParameter
            With RmsParam
                .p_msgType = "GET"
                .p_intMisc1 = GrpCode
                .p_stringMisc1 = String.Empty
                ' p_intMisc2 is 1 only for the daily user list and 0 for every other category.
                If TypeCode = "DailyUserCode" Then
                    .p_intMisc2 = 1
                Else
                    .p_intMisc2 = 0
                End If

            End With

            Dim objRMSDB As New RMSDBReports
            Dim table As DataTable = objRMSDB.GetBlokUsers(RmsParam)
            ' The TypeCode must match one of these four strings exactly. For any other value the
            ' table is fetched and then dropped without filling a list box.
            If TypeCode = "PermanantUserCode" Then
                Fillgrid(table, lstboxLoxPermanetnUsers)
            ElseIf TypeCode = "DailyUserCode" Then
                Fillgrid(table, lstboxusers)
            ElseIf TypeCode = "Region" Then
                Fillgrid(table, lstboxRegion)
            ElseIf TypeCode = "Location" Then
                Fillgrid(table, lstboxLocation)
            End If

        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.Information, gsTitle)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the list box contents with the CODE column of each row, in table order. If a row
    ''' lacks CODE, the items added before the failure stay and the error goes to HandleExecption.
    ''' </summary>
    Public Sub Fillgrid(ByVal Dt As DataTable, ByVal lstview As ListBox)
        Try
            lstview.Items.Clear()
            For Each row As DataRow In Dt.Rows
                lstview.Items.Add(row("CODE"))
            Next
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub
#End Region


    ''-----------------------------------Common for all---------------------------------------'
#Region "Common for all"


    ''' <summary>
    ''' The three radio checks are separate Ifs, so each checked option runs its own insert and then
    ''' reloads its own list. Users go through the PermanentBlockUpdation gate with Block 1, and the
    ''' reload reads the permanent user list.
    ''' </summary>
    Private Sub btnAddRegionLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRegionLocation.Click
        If rdbUsers.Checked = True Then
            UpdateDB("I", 0, True, 1, "UserCode")
            GetData("PermanantUserCode")
        End If
        If rdbRegion.Checked = True Then
            UpdateDB("I", 0, False, 0, "Region")
            GetData("Region")
        End If
        If rdbLocation.Checked = True Then
            UpdateDB("I", 0, False, 0, "Location")
            GetData("Location")
        End If
    End Sub
    ''' <summary>
    ''' Lets through backspace (code 8), the digits 0-9 (codes 48-57) and ':'. Setting Handled drops
    ''' every other key, for example 'a' (97). The three handlers that follow use the same rule for
    ''' the other time fields.
    ''' </summary>
    Private Sub txtRMSStartTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRMSStartTime.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                If CStr(e.KeyChar) <> ":" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    Private Sub txtRMSEndTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRMSEndTime.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                If CStr(e.KeyChar) <> ":" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    Private Sub txtMVCalcStartTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMVCalcStartTime.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                If CStr(e.KeyChar) <> ":" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    Private Sub txtMVCalcEndTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMVCalcEndTime.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                If CStr(e.KeyChar) <> ":" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Numeric-only filter: backspace and the digits 0-9 pass, and every other key, including ':'
    ''' and '.', is dropped. The handlers that follow apply the same rule to their own boxes.
    ''' </summary>
    Private Sub txtCallMgnPercentage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtIntervalCallMarginClient_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtSqoffPrecentage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtMinDebitAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinDebitAmount.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtRTdebitSMSmail_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRTdebitSMSmail.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtoderlimitmaxorderqty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Rows to 1 keeps only row 0, which the loops in this class skip as the header, so
    ''' every basket entry is removed.
    ''' </summary>
    Private Sub ClearBasket()
        cgdbasketsecuritylst.Rows = 1
    End Sub
    ''' <summary>
    ''' Builds the display symbol from VenueCode, SYMBOLNAME and Series, adding INSTRUMENTTYPE when
    ''' it is not empty and CallPut when it is not DBNull. For example, "V", "ABC", "S1", "OPT" and
    ''' "CE" give "V-ABC-S1-OPT-CE". The row goes into addedItems.
    ''' </summary>
    Private Sub AddToBsket(ByVal dr As DataRow)
        Dim symbol As String = dr("S.VenueCode") & ("-" + dr("SYMBOLNAME")) & ("-" + dr("S.Series")) & ""
        If dr("S.INSTRUMENTTYPE") <> "" Then
            symbol = symbol + "-" + dr("S.INSTRUMENTTYPE")
        End If
        If dr("S.CallPut") IsNot DBNull.Value Then
            symbol = symbol + "-" + dr("S.CallPut")
        End If

        ' Values are added by position, so their order must match the columns of addedItems.
        ' SYMBOLNAME fills the sixth slot.
        addedItems.Rows.Add(False, dr("S.VenueScripCode"), dr("S.VenueCode"), symbol, dr("S.INSTRUMENTTYPE"), dr("SYMBOLNAME"))
    End Sub
    ''' <summary>
    ''' Creates the six-column shape shared by the search grid and the basket rows. The Boolean
    ''' column is named " ", and btn_addrow_Click reads that name to find checked rows. The order of
    ''' columns must match the positional Rows.Add calls in addsearchdata.
    ''' </summary>
    Private Function GetBasketDT() As DataTable
        Dim colChk, colScripCode, colVenueCode, colSymbolList, colInstType, colSecCode As DataColumn
        Dim dtBasket As DataTable
        dtBasket = New DataTable
        colChk = New DataColumn(" ")
        colChk.DataType = System.Type.GetType("System.Boolean")
        colScripCode = New DataColumn("Venuescripcode")
        colScripCode.DataType = System.Type.GetType("System.String")
        colVenueCode = New DataColumn("Venuecode")
        colVenueCode.DataType = System.Type.GetType("System.String")
        colSymbolList = New DataColumn("SymbolList")
        colSymbolList.DataType = System.Type.GetType("System.String")
        colInstType = New DataColumn("INSTRUMENTTYPE")
        colSymbolList.DataType = System.Type.GetType("System.String")
        colSecCode = New DataColumn("SecurityCode")
        colSymbolList.DataType = System.Type.GetType("System.String")
        dtBasket.Columns.Add(colChk)
        dtBasket.Columns.Add(colScripCode)
        dtBasket.Columns.Add(colVenueCode)
        dtBasket.Columns.Add(colSymbolList)
        dtBasket.Columns.Add(colInstType)
        dtBasket.Columns.Add(colSecCode)
        Return dtBasket
    End Function
    'for add button from searching
    Private Sub addsearchdata(ByVal dt As DataTable)
        ' Converts raw search results into the basket shape, building each symbol the same way as
        ' AddToBsket, and binds the result to cgdseclist. Because a new table is bound each time,
        ' earlier results are replaced. An empty input binds a table with columns but no rows.
        Try
            Dim dtid As DataTable
            dtid = GetBasketDT()

            For Each row As DataRow In dt.Rows

                Dim symbol As String = row("S.VenueCode") & ("-" + row("SYMBOLNAME")) & ("-" + row("S.Series")) & ""

                If row("S.INSTRUMENTTYPE") <> "" Then
                    symbol = symbol + "-" + row("S.INSTRUMENTTYPE")
                End If

                If row("S.CallPut") IsNot DBNull.Value Then
                    symbol = symbol + "-" + row("S.CallPut")
                End If

                ' SYMBOLNAME lands in the sixth column, "SecurityCode". btn_addrow_Click copies
                ' that column and uses it in its match key.
                dtid.Rows.Add(False, row("S.VenueScripCode"), row("S.VenueCode"), symbol, row("S.INSTRUMENTTYPE"), row("SYMBOLNAME"))

            Next
            cgdseclist.DataSource = dtid
            ' Columns are hidden by position, so a change to the column order in GetBasketDT also
            ' changes which columns are hidden. Only the symbol column, position 3, stays visible
            ' and is made read-only.
            cgdseclist.ColumnCollection(1).Visible = False
            cgdseclist.ColumnCollection(2).Visible = False
            cgdseclist.ColumnCollection(4).Visible = False
            cgdseclist.ColumnCollection(5).Visible = False
            cgdseclist.ColumnCollection(3).AllowEditing = False
        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.Information, gsTitle)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the spSearch procedure with a search type and a where clause built from the venue, a
    ''' security-code prefix, the instrument type and the series. Filters that are left empty are
    ''' skipped.
    ''' </summary>
    Private Sub Search()

        cgdseclist.DataSource = Nothing

        Dim year1 As Integer
        Dim SearchType As String
        Dim WhereClause As String

        ' A venue segment of 1 selects the equity search, and any other value selects
        ' BASKETSECURITYFO.
        year1 = gsVenueSegment(cmbvenue.Text.ToString)

        If year1 = 1 Then
            SearchType = "BASKETSECURITYEQ"
        Else
            SearchType = "BASKETSECURITYFO"
        End If

        ' Single quotes in user text are doubled so they stay inside the SQL literals. For
        ' example, venue "X" and code "AB" give "Venuecode='X' and SECURITYCODE like'AB%'", which
        ' matches security codes that start with AB.
        WhereClause = "Venuecode='" + cmbvenue.Text.ToString.Replace("'", "''") + "'"


        If txtseccode.Text <> "" Then
            WhereClause = WhereClause & " and SECURITYCODE like'" + txtseccode.Text.Replace("'", "''") + "%'"
        End If

        If CmbInstType.Text <> "" Then
            WhereClause = WhereClause & " and INSTRUMENTTYPE ='" + CmbInstType.Text.Replace("'", "''") + "'"
        End If
        If CmbSeries.Text <> "" Then
            WhereClause = WhereClause & " and Series='" + CmbSeries.Text.Replace("'", "''") + "'"
        End If



        Dim cmd As New DBCommand
        cmd.SPName = "spSearch"

        cmd.AddParam("SearchType", SearchType, DbType.String)
        cmd.AddParam("WHERECLAUSE", WhereClause, DbType.String)
        cmd.AddParam("DB", "", DbType.String)
        cmd.AddParam("INITIALSEARCH", "", DbType.String)
        Dim dt As DataTable

        dt = IDB.GetDT(cmd)

        ' addsearchdata runs in both branches, so an empty result also clears the grid before the
        ' "No data found" message appears.
        If dt.Rows.Count > 0 Then

            addsearchdata(dt)

        Else
            addsearchdata(dt)
            MessageBox.Show("No data found", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
    Private Sub btnsearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsearch.Click
        Search()
    End Sub
    ''' <summary>
    ''' Puts the form into new-basket mode. It clears the modify flag and the pending deletions,
    ''' binds an empty search table, empties the basket grid and resets the inputs. prvsBasketId
    ''' becomes "0".
    ''' </summary>
    Private Sub btn_plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_plus.Click

        basketmodify = False
        DeletedBasketDetails = ""

        Dim dtid As DataTable
        dtid = New DataTable
        addsearchdata(dtid)
        clear()
        cgdbasketsecuritylst.Rows = 1
        txtseccode.Text = ""
        cmb_basket.SelectedIndex = -1
        cmb_basket.Text = "<<New basket>>"
        ' If this changes the venue index, cmbvenue_SelectedIndexChanged fires and refills the
        ' series and instrument lists.
        cmbvenue.SelectedIndex = 0
        prvsBasketId = "0"
        cmb_basket.Focus()

    End Sub
    ''' <summary>
    ''' Reloads the series list, always with "EQ" as the third argument, and the instrument types
    ''' for the newly chosen venue.
    ''' </summary>
    Private Sub cmbvenue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbvenue.SelectedIndexChanged
        FillSeries(CmbSeries, cmbvenue.Text.ToString, "EQ")
        FillInstrumenttype(CmbInstType, cmbvenue.Text.ToString)
    End Sub
    Private Sub btnAddedSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddedSearch.Click
        Dim searchText As String = txtSearchAdded.Text.Trim()

        If String.IsNullOrEmpty(searchText) Then

            For rowIndex As Integer = 1 To cgdseclist.Rows - 1

            Next
        End If
        For rowIndex As Integer = 1 To cgdseclist.Rows - 1
        Next
    End Sub
    ''' <summary>
    ''' Moves every checked search row into the basket unless a basket row already has the same key.
    ''' Checked rows leave the search grid in both cases. A duplicate only sets blnReplace, which
    ''' triggers the "already added" notice.
    ''' </summary>
    Private Sub btn_addrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_addrow.Click

        Dim blnReplace As Boolean = False
        Dim strKeyFromAdded As String
        Dim IsmatchFound As Boolean
        Dim blnAddstatus As Boolean = False



        Dim strcmbkey As String = ""
        strKeyFromAdded = ""
        IsmatchFound = False


        ' The upper bound is fixed when the loop starts, while removals shrink the grid, so the
        ' guard below skips indexes that no longer exist. For example, with Rows = 5 the bound is
        ' 4; after one removal Rows is 4 and index 4 is skipped.
        For rowIndex As Integer = 1 To cgdseclist.Rows - 1
            'Add checkbox on grid
            If rowIndex < cgdseclist.Rows Then
                If cgdseclist(rowIndex, " ") = True Then
                    ' The key joins four columns with no separator, and the basket loop builds the
                    ' same key so the two can be compared as strings.
                    strKeyFromAdded = cgdseclist(rowIndex, "Venuecode") + cgdseclist(rowIndex, "Venuescripcode") + cgdseclist(rowIndex, "INSTRUMENTTYPE") + cgdseclist(rowIndex, "SecurityCode")
                    IsmatchFound = False
                    For i As Integer = 1 To cgdbasketsecuritylst.Rows - 1
                        strcmbkey = cgdbasketsecuritylst(i, "Venuecode") + cgdbasketsecuritylst(i, "Venuescripcode") + cgdbasketsecuritylst(i, "INSTRUMENTTYPE") + cgdbasketsecuritylst(i, "SecurityCode")
                        If strKeyFromAdded = strcmbkey Then
                            IsmatchFound = True
                            blnReplace = True
                            Exit For
                        End If
                    Next

                    If IsmatchFound = False Then
                        Dim objnewrow As Row
                        objnewrow = cgdbasketsecuritylst.AddItem("")
                        objnewrow("Venuescripcode") = cgdseclist(rowIndex, "Venuescripcode")
                        objnewrow("Venuecode") = cgdseclist(rowIndex, "Venuecode")
                        objnewrow("SymbolList") = cgdseclist(rowIndex, "SymbolList")
                        objnewrow("INSTRUMENTTYPE") = cgdseclist(rowIndex, "INSTRUMENTTYPE")
                        objnewrow("SecurityCode") = cgdseclist(rowIndex, "SecurityCode")
                        ' New entries are marked with status "T" and type "NEW", apart from rows
                        ' that were already in the basket.
                        objnewrow("status") = "T"
                        objnewrow("Type") = "NEW"
                    End If
                    cgdseclist.RemoveItem(rowIndex)
                    ' Stepping back one index rechecks the row that moved up into the removed
                    ' slot. Without this, a checked row directly after another checked row would
                    ' be skipped.
                    rowIndex = rowIndex - 1
                    blnAddstatus = True

                End If


            End If
        Next
        'Following block is for check any selected row , if not then message display
        If blnAddstatus = False Then
            MessageBox.Show("Please select any symbol for add", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' blnReplace can only be set after a checked row was found, so at most one of the two
        ' messages appears.
        If blnReplace Then

            MessageBox.Show("Some symbols are already added", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub
    ''' <summary>
    ''' Removes each basket row whose Chk cell is ticked, using the same shrink-and-step-back loop
    ''' as btn_addrow_Click. Each removed row is recorded only while an existing basket is being
    ''' modified.
    ''' </summary>
    Private Sub btndltrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndltrow.Click
        Dim strtxtbasketdeatils As String
        Dim item, scripcode, instrumenttype, Seccode As String
        Dim blnRemove As Boolean = False
        For i As Integer = 1 To cgdbasketsecuritylst.Rows - 1
            If i < cgdbasketsecuritylst.Rows Then
                If cgdbasketsecuritylst(i, "Chk") = True Then
                    If basketmodify = True Then
                        item = cgdbasketsecuritylst(i, "Venuecode")
                        scripcode = cgdbasketsecuritylst(i, "Venuescripcode")
                        instrumenttype = cgdbasketsecuritylst(i, "INSTRUMENTTYPE")
                        Seccode = cgdbasketsecuritylst(i, "SecurityCode")
                        ' Each removal is stored as venue, scrip, instrument type and security
                        ' code joined by ':' and ending in '|'. For example, "V1", "100", "OPT"
                        ' and "SEC1" append "V1:100:OPT:SEC1|", so the string can hold many
                        ' entries.
                        strtxtbasketdeatils = item + ":" + scripcode + ":" + instrumenttype + ":" + Seccode + "|"
                        DeletedBasketDetails = DeletedBasketDetails + strtxtbasketdeatils
                    End If

                    cgdbasketsecuritylst.RemoveItem(i)
                    i = i - 1
                    blnRemove = True
                End If


            End If
        Next
        If blnRemove = False Then
            MessageBox.Show("Please select any symbol for remove", "Flip Surveillance")
        End If
    End Sub

#End Region

End Class
