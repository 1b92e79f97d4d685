' Handles the control events and helpers for the settings form's basket mapping, basket security
' list, user blocking and RMS formula areas. Combo and grid events either clear the mapping grids
' when the client or product type index really changes, or, on Enter, call refresh, search or add
' routines of the same class. Process mapping and basket details go through stored procedures that
' take a GET or SET type. Each call blanks the IDB Schema first and sets it back to
' FLIP_SURVEILLANCE afterwards, in the catch block too, so later calls run against that schema.
' Blocking a user first sends a map message through SendToRMS, and only then updates the block
' table through UpdateRMSDB.
Imports DBTransactionFrameWork
Imports C1.Win.C1FlexGrid
Imports DBConnection.Class

Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

#Region "Basket Mapping Code"

    ''' <summary>
    ''' The text and the Enabled state follow the same test: the checkbox must be visible and the
    ''' mapping grid must hold at least one data row beyond header row 0. With Rows = 1 the text is
    ''' blank and the box is disabled.
    ''' </summary>
    Private Sub EnableFlatChkbox()
        ' With only the header row left, the box is also unticked, so a tick does not outlive a
        ' cleared grid.
        If cgd_basketmapping.Rows <= 1 Then
            chkSelectFlat.Text = ""
            chkSelectFlat.Checked = False
        End If
        chkSelectFlat.Text = IIf((chkSelectFlat.Visible And cgd_basketmapping.Rows > 1), "||||||||||||||||||||||||||||||||||", "")
        chkSelectFlat.Enabled = chkSelectFlat.Visible And cgd_basketmapping.Rows > 1
    End Sub

    ''' <summary>
    ''' The three select checkboxes always change together. The flag also reaches HandleMarginLabel,
    ''' so the flat margin description shows only when the boxes do and tab index 2 is selected.
    ''' </summary>
    Private Sub ShowCheckbox(Optional status As Boolean = True)
        chkSelectSpan.Visible = status
        chkSelectAddMargin.Visible = status
        chkSelectFlat.Visible = status
        HandleMarginLabel(status)
    End Sub

    'This function refreshes the process set for manage basket in a basketmapping
    Public Sub getsetprocesses()
        Try
            ' The schema is cleared for the procedure call and set back once data arrives. The
            ' catch block repeats the reset so that a failure does not leave it blank.
            gCommModule.IDB.Schema = ""
            Dim objget As New DBTransactionFrameWork.DBCommand
            objget.SPName = "FLIP_SPGETORSETBASKETOMSPROCESSES"
            objget.AddParam("P_TYPE", "GET", DbType.String)
            objget.AddParam("P_CLIENTTYPE", cmb_clienttype.Text, DbType.String)
            ' SelectedValue.ToString throws when no product type is selected; the exception goes
            ' to HandleExecption and both grids keep their old rows.
            objget.AddParam("P_PRODUCTTYPE", cmb_producttype.SelectedValue.ToString, DbType.String)
            ' For GET the needed-process list is sent empty; only Saveprocesses passes a real list
            ' in this parameter.
            objget.AddParam("P_NEEDEDPROCESSES", "", DbType.String)
            objget.AddLanguageInSP = False
            Dim ds As DataSet = gCommModule.IDB.GetDS(objget)

            ' The procedure must return two result sets: index 0 fills the available grid and
            ' index 1 the needed grid. Fewer tables raise an exception that goes to
            ' HandleExecption.
            Dim dtavilableprocess As DataTable = ds.Tables(0)
            Dim dtneadedprocess As DataTable = ds.Tables(1)
            Dim drow As Row
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
            ' Setting Rows to 1 keeps only the header row, so a refresh replaces the grid contents
            ' instead of appending to them.
            cgdavailableprocess.Rows = 1
            For Each dr As DataRow In dtavilableprocess.Rows
                drow = cgdavailableprocess.AddItem("")
                ' Concatenating with an empty string turns DBNull values into empty text before
                ' they reach the grid.
                drow("ProcessName") = dr("ProcessName") & ""
                drow("ProcessId") = dr("ProcessId") & ""
                drow("Remarks") = dr("Remarks") & ""
            Next


            cgdneadedprocess.Rows = 1
            For Each dr As DataRow In dtneadedprocess.Rows
                drow = cgdneadedprocess.AddItem("")
                drow("ProcessName") = dr("ProcessName") & ""
                drow("ProcessId") = dr("ProcessId") & ""
                drow("Remarks") = dr("Remarks") & ""
            Next

        Catch ex As Exception
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
            HandleExecption(ex.Message)
        End Try

    End Sub

    'this function does the saving the basket processes for dqe basket 
    Public Sub Saveprocesses()
        Try
            Dim strprocessid As String = ""
            ' Builds a pipe-terminated list of ProcessIds in grid row order. For example, rows
            ' holding 4 and 7 give "4|7|". An empty needed grid sends "", so SET is called with no
            ' processes.
            For i As Integer = 1 To cgdneadedprocess.Rows - 1
                strprocessid = strprocessid + cgdneadedprocess(i, "ProcessId") + "|"
            Next
            gCommModule.IDB.Schema = ""
            Dim objset As New DBTransactionFrameWork.DBCommand
            objset.SPName = "FLIP_SPGETORSETBASKETOMSPROCESSES"
            objset.AddParam("P_TYPE", "SET", DbType.String)
            objset.AddParam("P_CLIENTTYPE", cmb_clienttype.Text, DbType.String)
            objset.AddParam("P_PRODUCTTYPE", cmb_producttype.SelectedValue.ToString, DbType.String)
            objset.AddParam("P_NEEDEDPROCESSES", strprocessid, DbType.String)
            objset.AddLanguageInSP = False
            ' The success message is shown whenever the call returns without an exception.
            ' Failures are reported in their own message box, not through HandleExecption.
            Dim ds As DataSet = gCommModule.IDB.GetDS(objset)
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"

            System.Windows.Forms.MessageBox.Show("Process mapping saved successfully", "Flip Surveillance", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        Catch ex As Exception
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"
            System.Windows.Forms.MessageBox.Show("Process mapping failed. " & ex.Message, "Flip Surveillance", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub cgdbasketsecuritylst_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdbasketsecuritylst.AfterEdit
        Try
            ' Rows whose Type is NEW keep that tag after an edit; any other edited row is tagged
            ' MODIFIED. Errors, such as a missing Type column, are discarded.
            If (cgdbasketsecuritylst.GetData(e.Row, cgdbasketsecuritylst.ColumnCollection.IndexOf("Type")) <> "NEW") Then
                cgdbasketsecuritylst.SetData(e.Row, cgdbasketsecuritylst.ColumnCollection.IndexOf("Type"), "MODIFIED")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' Function to check all the grid checkboxes
    Private Sub CheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckToolStripMenuItem.Click
        Try
            Dim i As Integer
            ' The checkbox column of this grid is named with a single space. The loop starts at 1
            ' to skip the header row, and an empty grid leaves nothing to change.
            For i = 1 To cgdseclist.Rows - 1
                cgdseclist.Item(i, " ") = True
            Next
        Catch ex As Exception

        End Try
    End Sub

    'Function to uncheck all the grid checkboxes
    Private Sub uncheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uncheckToolStripMenuItem.Click
        Try
            Dim i As Integer
            For i = 1 To cgdseclist.Rows - 1
                cgdseclist.Item(i, " ") = False
            Next
        Catch ex As Exception

        End Try
    End Sub


    'Function to check all the grid checkboxes
    Private Sub toolstripcheckall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstripcheckall.Click
        Dim i As Integer
        ' Same pattern for the Chk column of the basket security grid, again skipping header row
        ' 0.
        For i = 1 To cgdbasketsecuritylst.Rows - 1
            cgdbasketsecuritylst.Item(i, "Chk") = True
        Next
    End Sub

    'Function to uncheck all the grid checkboxes
    Private Sub ToolStripuncheckall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripuncheckall.Click
        Dim i As Integer
        For i = 1 To cgdbasketsecuritylst.Rows - 1
            cgdbasketsecuritylst.Item(i, "Chk") = False
        Next
    End Sub

    ''' <summary>
    ''' Enter runs Search and other keys pass through. The series and venue combos below behave the
    ''' same way and also discard errors.
    ''' </summary>
    Private Sub txtseccode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtseccode.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Search()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtsecname_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.KeyData = Keys.Enter Then
                Search()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmbSeries_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbSeries.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Search()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbvenue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbvenue.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Search()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemoveregionLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveregionLocation.Click
        ' Each checked radio button triggers a delete ("D") through UpdateDB for its own column
        ' and then reloads its list. For users, the delete column is UserCode while the reload key
        ' is PermanantUserCode.
        If rdbUsers.Checked Then
            UpdateDB("D", 0, True, 0, "UserCode")
            GetData("PermanantUserCode")
        End If
        If rdbRegion.Checked Then
            UpdateDB("D", 0, False, 0, "Region")
            GetData("Region")
        End If
        If rdbLocation.Checked Then
            UpdateDB("D", 0, False, 0, "Location")
            GetData("Location")
        End If
    End Sub

    ''This button will trigger the intraday square off for the specified entered client code
    Private Sub btnInsertclient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertclient.Click
        ' Passing 1 sends BlockFlag "1" and inserts the user into the block table. The daily user
        ' list is reloaded whether or not the send succeeded.
        ToRMSUpdation(1)
        GetData("DailyUserCode")
    End Sub

    Private Sub btnDeleteClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteClient.Click
        ToRMSUpdation(0)
        GetData("DailyUserCode")
    End Sub

    ' This Function will triger the intraday square off for the manually entered client code
    Public Sub ToRMSUpdation(ByVal blockval As Integer)
        Try

            ' An empty code stops here before any message is built, so nothing reaches RMS or the
            ' database.
            If txtusercode.Text = "" Then
                MsgBox("Please enter the UserCode ...", MsgBoxStyle.Information, gsTitle)
                txtusercode.Focus()
                Exit Sub
            End If
            Dim objmsg As New OMSMsgDTO
            Dim lobjmap As Apache.NMS.IMapMessage

            ' The map message carries the block flag as a string property, while the DTO carries
            ' the message type and the upper-cased user code. Both go to SendToRMS together.
            lobjmap = session.CreateMapMessage()
            objmsg.setMessageType("BlockSqroffOrder")
            objmsg.setUserCode(txtusercode.Text.ToUpper)
            Dim flag As String = blockval.ToString()
            lobjmap.Properties.SetString("BlockFlag", flag)
            ' The database is updated only after SendToRMS returns True, so a failed send leaves
            ' the block table unchanged. The inner try keeps a database error from skipping the
            ' clear below.
            If SendToRMS(objmsg, lobjmap) = True Then
                Try
                    Dim updated As Boolean
                    ' blockval 0 maps to a delete ("D") and any other value maps to an insert
                    ' ("I"); both pass flag 1.
                    If blockval = 0 Then
                        updated = UpdateRMSDB("D", 1)
                    Else : updated = UpdateRMSDB("I", 1)
                    End If
                    ' A log row is written whenever UpdateRMSDB returns True, which it does for
                    ' every result code it reads, not only code 1.
                    If updated Then gCommModule.InsertRMSSettingsLog("DAILY", "Usercode= " & txtusercode.Text & " Block= " + flag, "SUCESS", "Setting User")
                Catch ex As Exception
                    MsgBox(ex.Message.ToString(), MsgBoxStyle.Information, gsTitle)
                End Try
            End If
            ' The user code is cleared whether or not the send succeeded.
            txtusercode.Clear()

        Catch ex As Exception
            MsgBox(ex.Message.ToString(), MsgBoxStyle.Information, gsTitle)
        End Try
    End Sub

    'This Function will get blocked users.. If you pass blocktype as "I" in input it will insert and "D" in input it will delete 
    'blocktype usercode will update blok_user table 
    'it will return true if updated succesfully else false
    Public Function UpdateRMSDB(ByVal Type As String, ByVal Flag As Integer) As Boolean

        Try

            ' The check is repeated here on the trimmed text because the function is public and
            ' reads the text box itself; an empty code returns False without calling the database.
            If txtusercode.Text.Trim() = "" Then
                MsgBox("Please enter the UserCode ...", MsgBoxStyle.Information, gsTitle)
                txtusercode.Focus()
                Return False
            End If

            Dim intType As Integer = 1  '//1 client
            Dim paramObject As New DBConnection.Class.RptParameter

            ' The request is packed into the generic report parameter: Type goes in the
            ' message-type slot, 1 and Flag in the two integer slots, and the trimmed user code in
            ' the string slot.
            paramObject.p_msgType = Type
            paramObject.p_intMisc1 = intType
            paramObject.p_stringMisc1 = txtusercode.Text.Trim()
            paramObject.p_intMisc2 = Flag

            Dim clsRMSDBReports As New RMSDBReports
            Dim dtloaddata As DataTable

            dtloaddata = clsRMSDBReports.GetBlokUsers(paramObject)
            ' Only the first column of the first row is read. An empty table raises an exception
            ' that goes to HandleExecption, and the function then returns its default value,
            ' False.
            Dim Result As String = dtloaddata.Rows(0).ItemArray(0)
            ' Codes 1 to 4 each show their own message. Any other code shows nothing but still
            ' returns True.
            If Result = "1" Then
                MsgBox("Updated Successfully...", MsgBoxStyle.Information, gsTitle)
            ElseIf Result = "2" Then
                MsgBox("Already Disabled", MsgBoxStyle.Information, gsTitle)
            ElseIf Result = "3" Then
                MsgBox("Already Enabled", MsgBoxStyle.Information, gsTitle)
            ElseIf Result = "4" Then
                MsgBox("Invalid Region/Location/User Code", MsgBoxStyle.Information, gsTitle)
            End If
            Return True

        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try

    End Function
    '//basket mapping creation
    Private Sub cmb_producttype_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_producttype.KeyDown
        Try
            ' Enter on the product type or client type combo reloads the basket mapping. Unlike
            ' the search handlers, these report errors through HandleExecption.
            If e.KeyData = Keys.Enter Then
                basketmappingrefresh()
            End If
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub

    Private Sub cmb_clienttype_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_clienttype.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                basketmappingrefresh()
            End If
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub
    Private Sub cmbBaskets_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbBaskets.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                ' Enter in the baskets combo runs basketadd. Enter in cmb_basket below calls
                ' buttongoclick.
                basketadd()

            End If
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub

    Private Sub cmb_basket_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_basket.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                buttongoclick()
            End If
        Catch ex As Exception
            HandleExecption(ex.Message)
        End Try
    End Sub

    Private Sub cmb_producttype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_producttype.SelectedIndexChanged
        ' productindex holds the last index seen, so the grids are cleared only on a real change
        ' of product type. Reselecting the same item keeps the loaded mapping.
        If productindex <> cmb_producttype.SelectedIndex Then
            basketmapclearing()
        End If
        productindex = cmb_producttype.SelectedIndex
    End Sub

    Public Sub basketmapclearing()
        Try
            clearbasketmapping()

            cgd_basketmapping.Rows = 1
            cgdkeyvalue.Rows = 1
            cgdavailableprocess.Rows = 1
            cgdneadedprocess.Rows = 1
            chkModifyprocess.Checked = False
            ShowCheckbox(False)
            ' This runs after ShowCheckbox(False), so with the box hidden and the grid down to its
            ' header row, the flat checkbox text is blanked and the box is disabled.
            EnableFlatChkbox()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmb_clienttype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_clienttype.SelectedIndexChanged
        ' clientindex plays the same role for the client type that productindex plays for the
        ' product type.
        If cmb_clienttype.SelectedIndex <> clientindex Then
            basketmapclearing()
        End If
        clientindex = cmb_clienttype.SelectedIndex
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try
            ' An empty DataTable is passed so that the search results are replaced with nothing.
            Dim dttemp As New DataTable
            addsearchdata(dttemp)
            cgdbasketsecuritylst.Rows = 1
            txtseccode.Text = ""
            txtmargin.Text = ""
            cmbstatus.SelectedIndex = 1
            ' Unlike clear below, this also resets the basket and venue combos to index 0. clear
            ' instead unticks chk_scripmgn and leaves the combos as they are.
            cmb_basket.SelectedIndex = 0
            cmbvenue.SelectedIndex = 0

        Catch ex As Exception

        End Try

    End Sub

    Public Sub clear()
        Dim dttemp As New DataTable
        addsearchdata(dttemp)
        chk_scripmgn.Checked = False
        cgdbasketsecuritylst.Rows = 1
        txtseccode.Text = ""
        txtmargin.Text = ""
        cmbstatus.SelectedIndex = 1
    End Sub

    Private Sub cgd_basketmapping_DoubleClick(sender As Object, e As EventArgs) Handles cgd_basketmapping.DoubleClick
        Try
            ' Switches to tab index 1 and loads the basket from the selected mapping row, using
            ' its BasketId and BasketName cells.
            TabControlOMS.SelectedIndex = 1
            tpg_BasketCreation.Focus()
            Dim basketid As String = cgd_basketmapping(cgd_basketmapping.RowSel, "BasketId")
            Dim basketname As String = cgd_basketmapping(cgd_basketmapping.RowSel, "BasketName")
            ' prvsBasketId is set before the combo changes, so it holds the id of the basket
            ' opened from the mapping grid.
            prvsBasketId = basketid
            cmb_basket.SelectedValue = basketid
            cmb_basket.Text = basketname


            ' A GET passes the added, modified and deleted detail lists and the VAR margin flag as
            ' empty strings. Only the id and name select the basket. The schema is reset on both
            ' paths, and an error is otherwise discarded.
            gCommModule.IDB.Schema = ""
            Dim objget As New DBTransactionFrameWork.DBCommand
            objget.SPName = "FLIP_SPGETORSETBASKETDETAILS"
            objget.AddParam("P_TYPE", "GET", DbType.String)
            objget.AddParam("P_BASKETID", basketid, DbType.String)
            objget.AddParam("P_BASKETNAME", basketname, DbType.String)
            objget.AddParam("P_ADDED_BASKETDETAILS", "", DbType.String)
            objget.AddParam("P_MODIFIED_BASKETDETAILS", "", DbType.String)
            objget.AddParam("P_DELETED_BASKETDETAILS", "", DbType.String)
            objget.AddParam("P_APPLYVARMARGIN", "", DbType.String)
            Dim dt As DataTable = gCommModule.IDB.GetDT(objget)
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"

            FillBasketData(dt)

        Catch ex As Exception
            gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"

        End Try
    End Sub

    Private Sub cgdavailableprocess_DoubleClick(sender As Object, e As EventArgs) Handles cgdavailableprocess.DoubleClick
        Try
            ' The tooltip changes only when the ProcessName column is current; double-clicking any
            ' other column leaves the previous tooltip in place.
            If cgdavailableprocess.ColumnCollection.IndexOf("ProcessName") = cgdavailableprocess.Col Then
                Dim Remarks As String = cgdavailableprocess(cgdavailableprocess.RowSel, "Remarks")

                tooltipinfo.SetToolTip(cgdavailableprocess, Remarks)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblvarmargin_MouseHover(sender As Object, e As EventArgs) Handles lblvarmargin.MouseHover
        ' strinfo is shared by both label hover handlers and is overwritten on each hover.
        strinfo = "Sum of Margin% of symbol given in basket and VAR margin% defined for that symbol."
        tooltipinfo.SetToolTip(lblvarmargin, strinfo)


    End Sub

    Private Sub lblstatus_MouseHover(sender As Object, e As EventArgs) Handles lblstatus.MouseHover
        strinfo = "T   – Tradable" & System.Environment.NewLine & _
                 "W   – Withdrawn from trading" & System.Environment.NewLine & _
                 "BS  – Buy Suspended" & System.Environment.NewLine & _
                 "SS  – Sell Suspended" & System.Environment.NewLine & _
                 "MBS – Market Buy Order Suspended" & System.Environment.NewLine & _
                  "MSS – Market Sell Order Suspended" & System.Environment.NewLine & _
                  "SO  – Sell only"

        tooltipinfo.SetToolTip(lblstatus, strinfo)
    End Sub

    Private Sub cgdneadedprocess_DoubleClick(sender As Object, e As EventArgs) Handles cgdneadedprocess.DoubleClick
        Try
            ' Same behaviour as the available-process grid: only a ProcessName double-click
            ' updates the tooltip.
            If cgdneadedprocess.ColumnCollection.IndexOf("ProcessName") = cgdneadedprocess.Col Then
                Dim Remarks As String = cgdneadedprocess(cgdneadedprocess.RowSel, "Remarks")

                tooltipinfo.SetToolTip(cgdneadedprocess, Remarks)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPlottingInterval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPlottingInterval.KeyPress
        ' Backspace (code 8) and the digits, codes 48 to 57, are accepted; every other typed key
        ' is dropped. For example, "5" (53) passes while "." (46) and "-" (45) are rejected.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtsquareoffrecoveypercentage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtsquareoffrecoveypercentage.KeyPress
        ' The same filter applies here, so a percentage can only be typed as a whole number.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cmb_basket_Click(sender As Object, e As EventArgs) Handles cmb_basket.Click
        Try
            ' Clicking clears the "<<New basket>>" placeholder so that a new basket name can be
            ' typed; any other text stays.
            If cmb_basket.Text = "<<New basket>>" Then
                cmb_basket.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkincludeMTM_CheckedChanged(sender As Object, e As EventArgs) Handles chkincludeMTM.CheckedChanged
        ' The notional MTM group box is usable only while MTM is included.
        If chkincludeMTM.Checked = True Then
            gboxnotionalMTM.Enabled = True
        Else
            gboxnotionalMTM.Enabled = False

        End If

    End Sub

    Private Sub cgdkeyvalue_EnterCell(sender As Object, e As EventArgs) Handles cgdkeyvalue.EnterCell
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cgdkeyvalue_LeaveCell(sender As Object, e As EventArgs) Handles cgdkeyvalue.LeaveCell
    End Sub

    Private Sub ComboBox10_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBrokFactor.SelectedIndexChanged
        Try
            ' The selected index is written into row 3 of the Value column, so that grid row must
            ' keep its position. Errors are discarded, for example when the grid has fewer than
            ' four rows.
            cgdkeyvalue(3, "Value") = CmbBrokFactor.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkSelectSpan_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectSpan.CheckedChanged

    End Sub

    Private Sub chkSelectAddMargin_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAddMargin.CheckedChanged

    End Sub

    Private Sub chkSelectFlat_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectFlat.CheckedChanged

    End Sub

    Private Sub TabControlOMS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlOMS.SelectedIndexChanged
        HandleMarginLabel()
    End Sub

    Private Sub HandleMarginLabel()
        ' This overload shows the label whenever tab 2 is selected, whatever the state of the
        ' checkboxes. The overload below also requires status to be True.
        lblFlatMarDescription.Visible = (TabControlOMS.SelectedIndex = 2)
    End Sub

    Private Sub HandleMarginLabel(status As Boolean)
        lblFlatMarDescription.Visible = (TabControlOMS.SelectedIndex = 2) And status
    End Sub

    Private Sub txtMTMDenomenator_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txtMTMDenomenator.MouseDoubleClick
        frmRMSavailablechooserShow()
    End Sub

    Private Sub txtNPANDLDenomenator_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txtNPANDLDenomenator.MouseDoubleClick
        frmRMSavailablechooserShow()
    End Sub

    Private Sub BtnSelectFormula_Click(sender As Object, e As EventArgs) Handles BtnSelectFormula.Click
        frmRMSavailablechooserShow()

    End Sub

    Private Sub frmRMSavailablechooserShow()
        ' The chooser opens modally with this form and dictkeyvalue. It is disposed once the
        ' dialog closes. Both denominator text boxes and the formula button open it the same way.
        Dim frmavailablefieldsforrms As New frmRMSavailablechooser(Me, dictkeyvalue)
        frmavailablefieldsforrms.BringToFront()
        frmavailablefieldsforrms.ShowDialog()
        frmavailablefieldsforrms.Dispose()
    End Sub


#End Region

End Class
