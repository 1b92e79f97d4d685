' Backs the basket and process-mapping parts of the settings form: deleting a basket in the
' database and telling the order system to clear its cache, moving processes between an available
' grid and a needed grid, ticking or deleting rows in the basket-mapping grid, and reloading that
' grid with the key/value settings for a client type and product. Database calls switch IDB.Schema
' to an empty string before running a stored procedure and set it back to "FLIP_SURVEILLANCE"
' afterwards, including in the error handler. Moving processes only works while the modify
' checkbox is ticked. The header checkboxes and the per-row "Chk" column are kept in step by the
' CheckedChanged handlers. basketmappingrefresh must build the key/value grid rows with
' addkeyvaluegridrows before it can match the database keys to them by name.
#Region "Imports"
Imports DBTransactionFrameWork
Imports System.Data
Imports System.Windows.Forms
Imports Apache.NMS
#End Region

Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid of processes that can be added; its rows use the columns Chk, ProcessId, ProcessName
    ''' and Remarks, and row 0 is the header, so every loop here starts at 1.
    ''' </summary>
    Public WithEvents cgdavailableprocess As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Grid of processes chosen as needed, with the same columns as cgdavailableprocess so rows can
    ''' move between the two grids.
    ''' </summary>
    Public WithEvents cgdneadedprocess As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic


    ''' <summary>
    ''' Deletes the selected basket through the stored procedure, refreshes both basket combos and
    ''' then sends a cache-clear request to the order system. The database delete stands even if
    ''' that request fails or gets no reply; that case is only logged and reported.
    ''' </summary>
    Private Sub btndelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndelete.Click
        Try
            Dim strchkresult As Integer
            Dim SelectedBasket As String
            Dim basketid As String
            Dim Searchcommand As DBCommand
            Dim Searchdt As DataTable
            basketmodify = False
            DeletedBasketDetails = ""
            SelectedBasket = cmb_basket.Text.Trim()
            basketid = prvsBasketId.Trim()
            ' The default check uses trimmed values, but the delete call below reads
            ' cmb_basket.Text and prvsBasketId again without trimming.
            If IsDefaultBasket(SelectedBasket, basketid) Then
                MessageBox.Show("Default basket cannot be deleted", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strchkresult = MessageBox.Show("Do you want to delete the basket details?", gsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If strchkresult = vbYes Then
                SelectedBasket = cmb_basket.Text
                basketid = prvsBasketId
                ' An id of "0" is treated as having no real basket selected, so nothing is
                ' deleted.
                If basketid.Equals("0") Then
                    MessageBox.Show("InValid basket selected.please select a valid basket", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' The schema is cleared only for this stored procedure call and restored
                    ' straight after it; the outer Catch restores it too, so a failing call does
                    ' not leave later queries on an empty schema.
                    IDB.Schema = ""
                    Searchcommand = New DBCommand
                    Searchcommand.SPName = "FLIP_SPGETORSETBASKETDETAILS"
                    ' Only P_TYPE, the id and the name carry values for a delete; the detail and
                    ' margin parameters are sent empty.
                    Searchcommand.AddParam("P_TYPE", "DELETE", DbType.String)
                    Searchcommand.AddParam("P_BASKETID", basketid, DbType.String)
                    Searchcommand.AddParam("P_BASKETNAME", SelectedBasket, DbType.String)
                    Searchcommand.AddParam("P_ADDED_BASKETDETAILS", "", DbType.String)
                    Searchcommand.AddParam("P_MODIFIED_BASKETDETAILS", "", DbType.String)
                    Searchcommand.AddParam("P_DELETED_BASKETDETAILS", "", DbType.String)
                    Searchcommand.AddParam("P_APPLYVARMARGIN", "", DbType.String)
                    Searchdt = IDB.GetDT(Searchcommand)
                    IDB.Schema = "FLIP_SURVEILLANCE"
                    ' Each returned row produces its own message box: a success note when FLAG is
                    ' "SUCCESS", otherwise the FLAG text itself as the error.
                    For Each row As DataRow In Searchdt.Rows
                        If row("FLAG") = "SUCCESS" Then
                            MessageBox.Show("Basket deleted successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Else
                            MessageBox.Show(CStr(row("FLAG")), "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Next
                    ' Reloaded before the cache message, so the deleted basket disappears from the
                    ' combo even if messaging fails.
                    gCommModule.FillBaskets(cmb_basket)

                    '15-Oct-2012 -BasketDeleting,BasketChange In CLR Cache
                    Dim MapMssg As Apache.NMS.IMapMessage
                    ' The reply is used only to check whether the order system answered; its
                    ' contents are never read.
                    Dim MapRplyMssg As Apache.NMS.IMessage
                    Try
                        MapMssg = session.CreateMapMessage
                        MapMssg.Properties.SetString("MessageType", "CLRCACHE")
                        MapMssg.Properties.SetString("TableName", "SecurityCltPdtWise")
                        MapMssg.Properties.SetString("UserCode", gsUser)
                        MapMssg.Properties.SetString("VenueCode", "")
                        ' Sends the map message to the "OMS.CONFIG" destination and waits for a
                        ' reply, with 20 passed as the timeout argument; Nothing is treated as no
                        ' response.
                        MapRplyMssg = gCommModule.ActiveMqRequestReply("OMS.CONFIG", MapMssg, 20)
                        If IsNothing(MapRplyMssg) Then
                            InsertLog("BASKETDELETING", "CLR CACHE BASKET DELETE", "Failed", "No Response from OMS,DB Updated Successfully")
                            MessageBox.Show("No Response from OMS,DB Updated Successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            InsertLog("BASKETDELETING", "CLR CACHE BASKET DELETE", "Success", "BASKET DELETING Updated")
                        End If
                    Catch ex As Exception
                        InsertLog("BASKETDELETING", "CLR CACHE BASKET DELETE", "Failed", "OMS message not sent,DB Updated Successfully")
                        MessageBox.Show("OMS message not sent,DB Updated Successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                    Try
                        ' Takes the id of whatever basket the refilled combo now selects. If
                        ' nothing is selected, SelectedValue is Nothing, the exception is
                        ' swallowed and prvsBasketId keeps the deleted basket's id.
                        prvsBasketId = cmb_basket.SelectedValue.ToString()
                    Catch ex As Exception
                        'Not Handled
                    End Try

                    gCommModule.FillBaskets(cmbBaskets)
                End If
            End If
        Catch ex As Exception
            IDB.Schema = "FLIP_SURVEILLANCE"
            MessageBox.Show("Basket deleting failed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Header checkbox for the available grid: sets Chk on every data row to match its own state.
    ''' </summary>
    Private Sub chkavailableprocess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkavailableprocess.CheckedChanged
        Try
            For i As Integer = 1 To cgdavailableprocess.Rows - 1
                If chkavailableprocess.Checked Then
                    cgdavailableprocess.Item(i, "Chk") = True
                Else
                    cgdavailableprocess.Item(i, "Chk") = False
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Header checkbox for the needed grid: sets Chk on every data row to match its own state.
    ''' </summary>
    Private Sub chkneadedprocess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkneadedprocess.CheckedChanged
        Try
            For i As Integer = 1 To cgdneadedprocess.Rows - 1
                If chkneadedprocess.Checked Then
                    cgdneadedprocess.Item(i, "Chk") = True
                Else
                    cgdneadedprocess.Item(i, "Chk") = False
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Moves each ticked row from the available grid to the needed grid, skipping the copy when
    ''' that ProcessId is already present. The ticked row is removed from the available grid in both
    ''' cases.
    ''' </summary>
    Private Sub btnProcessadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcessadd.Click
        If chkModifyprocess.Checked Then
            Try
                Dim processId As String
                Dim ProcessIdFound As Boolean
                Dim tempProcessId As String
                Dim childrowfound As Boolean
                Dim foundprocess As Boolean
                Dim rowscounter As Integer
                foundprocess = False
                childrowfound = False
                ProcessIdFound = False
                rowscounter = 0
                ' The loop bound is fixed when the loop starts. After a row is removed, i is
                ' stepped back so the row that slides into its place is checked next, and the i <
                ' Rows guard stops the loop once the grid has shrunk.
                For i As Integer = 1 To cgdavailableprocess.Rows - 1
                    childrowfound = False
                    If i < cgdavailableprocess.Rows Then
                        If cgdavailableprocess.Item(i, "Chk") = True Then
                            foundprocess = True
                            ' Counts every ticked row, not only the duplicates. With three ticked
                            ' rows of which one is a duplicate, rowscounter is 3 and the plural
                            ' message is shown.
                            rowscounter = rowscounter + 1
                            processId = cgdavailableprocess.Item(i, "ProcessId")
                            For j As Integer = 1 To cgdneadedprocess.Rows - 1
                                tempProcessId = cgdneadedprocess.Item(j, "ProcessId")
                                If processId = tempProcessId Then
                                    childrowfound = True
                                    ProcessIdFound = True
                                    Exit For
                                End If
                            Next
                            If Not (childrowfound) Then
                                Dim objrow As C1.Win.C1FlexGrid.Row
                                objrow = cgdneadedprocess.AddItem("")
                                objrow("ProcessName") = cgdavailableprocess.Item(i, "ProcessName")
                                objrow("ProcessId") = cgdavailableprocess.Item(i, "ProcessId")
                                objrow("Remarks") = cgdavailableprocess.Item(i, "Remarks")
                            End If
                            ' Removal happens whether or not the process was copied, so a
                            ' duplicate simply disappears from the available list.
                            cgdavailableprocess.RemoveItem(i)
                            i = i - 1
                        End If
                    End If
                Next
                If foundprocess = False Then
                    MessageBox.Show("Please select any process for add", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                If ProcessIdFound = True Then
                    If rowscounter > 1 Then
                        MessageBox.Show("Some process are already added", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("This process is already added", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Catch ex As Exception

            End Try
        Else
            MessageBox.Show("Please tick modify checkbox for  adding process", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chkModifyprocess.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Moves every ticked row of the needed grid back to the available grid, appending each at the
    ''' end. It uses the same step-back and guard pattern as the add button because rows shift after
    ''' each RemoveItem. No duplicate check is made in this direction.
    ''' </summary>
    Private Sub btnprocessremove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnprocessremove.Click
        If chkModifyprocess.Checked Then
            Try
                Dim found As Boolean = False
                For i As Integer = 1 To cgdneadedprocess.Rows - 1
                    If i < cgdneadedprocess.Rows Then
                        If cgdneadedprocess.Item(i, "Chk") = True Then
                            Dim objrow As C1.Win.C1FlexGrid.Row
                            objrow = cgdavailableprocess.AddItem("")
                            objrow("ProcessName") = cgdneadedprocess.Item(i, "ProcessName")
                            objrow("ProcessId") = cgdneadedprocess.Item(i, "ProcessId")
                            objrow("Remarks") = cgdneadedprocess.Item(i, "Remarks")
                            cgdneadedprocess.RemoveItem(i)
                            i = i - 1
                            found = True
                        End If
                    End If
                Next
                If found = False Then
                    MessageBox.Show("Please select any process for remove", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception

            End Try
        Else
            MessageBox.Show("Please tick modify checkbox for removing process", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            chkModifyprocess.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Header checkbox for the basket-mapping grid: sets Chk on every data row to match.
    ''' </summary>
    Private Sub chk_basketmap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_basketmap.CheckedChanged
        Try

            Try
                For i As Integer = 1 To cgd_basketmapping.Rows - 1
                    If chk_basketmap.Checked Then
                        cgd_basketmapping.Item(i, "Chk") = True
                    Else
                        cgd_basketmapping.Item(i, "Chk") = False
                    End If
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Removes ticked rows from the basket-mapping grid only; nothing is written to the database
    ''' here. The step-back on i keeps the row that slides up from being skipped, for example when
    ''' rows 2 and 3 are both ticked.
    ''' </summary>
    Private Sub btndltbasket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndltbasket.Click
        Try
            Dim found As Boolean = False
            For i As Integer = 1 To cgd_basketmapping.Rows - 1
                If i < cgd_basketmapping.Rows Then
                    If cgd_basketmapping.Item(i, "Chk") = True Then
                        cgd_basketmapping.RemoveItem(i)
                        i = i - 1
                        found = True
                    End If
                End If
            Next
            If found = False Then
                MessageBox.Show("Please select any basket for delete", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            EnableFlatChkbox()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkModifyprocess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifyprocess.CheckedChanged
        Call modifychechekchanged()
    End Sub

    ''' <summary>
    ''' While modify is ticked nothing happens. When it is unticked, every row's Chk in both process
    ''' grids is reset to its header checkbox, dropping any individual row ticks.
    ''' </summary>
    Public Sub modifychechekchanged()
        Try
            If chkModifyprocess.Checked Then
            Else
                For i As Integer = 1 To cgdavailableprocess.Rows - 1
                    If chkavailableprocess.Checked Then
                        cgdavailableprocess.Item(i, "Chk") = True
                    Else
                        cgdavailableprocess.Item(i, "Chk") = False
                    End If
                Next

                For i As Integer = 1 To cgdneadedprocess.Rows - 1
                    If chkneadedprocess.Checked Then
                        cgdneadedprocess.Item(i, "Chk") = True
                    Else
                        cgdneadedprocess.Item(i, "Chk") = False
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears first so the header checkboxes and the brokerage-factor combo are reset before the
    ''' grids are reloaded.
    ''' </summary>
    Private Sub btnrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnrefresh.Click
        clearbasketmapping()
        basketmappingrefresh()
    End Sub


    ''' <summary>
    ''' Setting a ticked checkbox to False raises its CheckedChanged handler, which also clears that
    ''' grid's row ticks; checkboxes that are already unticked raise nothing. The brokerage-factor
    ''' combo stays hidden until the reload finds a BROKERAGEFACTOR key.
    ''' </summary>
    Public Sub clearbasketmapping()
        chkavailableprocess.Checked = False
        chkneadedprocess.Checked = False
        chkModifyprocess.Checked = False
        chk_basketmap.Checked = False
        CmbBrokFactor.Visible = False
    End Sub

    ''' <summary>
    ''' Calls the mapping stored procedure once and uses the two tables it returns: table 0 is the
    ''' list of mapped baskets and table 1 holds key/value settings. The client type is passed as
    ''' combo text, but the product is passed as SelectedValue while the grid layout is built from
    ''' the product's text. Any exception restores the schema and is otherwise ignored.
    ''' </summary>
    Public Sub basketmappingrefresh()
        Try

            IDB.Schema = ""
            Dim getbasketmapping As DBCommand
            getbasketmapping = New DBCommand
            getbasketmapping.SPName = "FLIP_SP_GETORSET_BASKETMAPPINGS"
            getbasketmapping.AddParam("P_TYPE", "GET", DbType.String)
            getbasketmapping.AddParam("P_CLIENTTYPE", cmb_clienttype.Text, DbType.String)
            getbasketmapping.AddParam("P_PRODUCTTYPE", cmb_producttype.SelectedValue.ToString(), DbType.String)
            getbasketmapping.AddParam("P_BASKETDETAILS", "", DbType.String)
            getbasketmapping.AddParam("P_KEYVALUE", "", DbType.String)
            getbasketmapping.AddParam("p_euser", gsUser, DbType.String)
            getbasketmapping.AddParam("misc1", "", DbType.String)
            getbasketmapping.AddParam("misc2", "", DbType.String)
            getbasketmapping.AddLanguageInSP = False
            Dim dataset As DataSet = IDB.GetDS(getbasketmapping)
            Dim getbasket As DataTable = dataset.Tables(0)
            Dim getkeyvalue As DataTable = dataset.Tables(1)
            IDB.Schema = "FLIP_SURVEILLANCE"
            Dim objrow As C1.Win.C1FlexGrid.Row
            Dim drpValue As Decimal
            Dim Keyname As String
            Dim Productname As String
            ' Setting Rows to 1 keeps only the header row before the rows are appended again; the
            ' & "" turns DBNull values into empty text.
            cgd_basketmapping.Rows = 1
            For Each row As DataRow In getbasket.Rows
                objrow = Me.cgd_basketmapping.AddItem("")
                objrow("BasketName") = row("BasketName") & ""
                objrow("BasketId") = row("BasketId") & ""
            Next
            'process grid clear
            cgdkeyvalue.Rows = 1
            Productname = cmb_producttype.Text.ToString
            ' Builds the fixed key rows for this product. Database keys with no matching Name row
            ' are ignored by the loop below.
            addkeyvaluegridrows(Productname)
            For Each rowkey As DataRow In getkeyvalue.Rows
                For j As Integer = 1 To cgdkeyvalue.Rows - 1
                    Keyname = cgdkeyvalue.Item(j, "Name")
                    If rowkey("KEYNAME").Equals(Keyname) Then
                        cgdkeyvalue.Item(j, "KeyCaption") = rowkey("KeyCaption") & ""

                        ' The SPAN, additional-margin and flat keys are not shown as grid values.
                        ' They drive checkboxes instead, and their Value cell is blanked in the
                        ' branches below.
                        If rowkey("KEYNAME").Equals("SPANMARGINREQ") Or rowkey("KEYNAME").Equals("ADDTIONALMARGINREQ") Or rowkey("KEYNAME").Equals("FLATREQ") Then

                        Else
                            cgdkeyvalue.Item(j, "Value") = rowkey("KEYVALUE") & ""
                        End If

                        If rowkey("KEYNAME").Equals("BROKERAGEFACTOR") Then
                            ' Records which grid row holds the brokerage factor. Only values 0, 1
                            ' and 2 change the combo selection; a value that fails to parse
                            ' becomes 0 through TryParse. For example, "2" selects index 2, while
                            ' "5" leaves the previous selection and still makes the combo visible.
                            brokfactorrow = j
                            Decimal.TryParse(rowkey("KEYVALUE") & "", drpValue)
                            If drpValue = 0 Then
                                CmbBrokFactor.SelectedIndex = 0
                            ElseIf drpValue = 1 Then
                                CmbBrokFactor.SelectedIndex = 1
                            ElseIf drpValue = 2 Then
                                CmbBrokFactor.SelectedIndex = 2
                            End If
                            CmbBrokFactor.Visible = True
                        ElseIf rowkey("KEYNAME").Equals("SPANMARGINREQ") Then
                            Decimal.TryParse(rowkey("KEYVALUE") & "", drpValue)
                            ' Only a value that parses to exactly 1 ticks the box; empty text, 0
                            ' or anything unparseable leaves it unticked.
                            If drpValue = 1 Then
                                chkSelectSpan.Checked = True
                            Else
                                chkSelectSpan.Checked = False
                            End If
                            cgdkeyvalue.Item(j, "Value") = ""
                        ElseIf rowkey("KEYNAME").Equals("ADDTIONALMARGINREQ") Then
                            Decimal.TryParse(rowkey("KEYVALUE") & "", drpValue)
                            If drpValue = 1 Then
                                chkSelectAddMargin.Checked = True
                            Else
                                chkSelectAddMargin.Checked = False
                            End If
                            cgdkeyvalue.Item(j, "Value") = ""
                        ElseIf rowkey("KEYNAME").Equals("FLATREQ") Then
                            Decimal.TryParse(rowkey("KEYVALUE") & "", drpValue)
                            If drpValue = 1 Then
                                chkSelectFlat.Checked = True
                            Else
                                chkSelectFlat.Checked = False
                            End If
                            ' The caption is cleared when flat is on, and set to a fixed run of
                            ' bar characters when it is off.
                            chkSelectFlat.Text = IIf(drpValue = 1, "", "||||||||||||||||||||||||||||||||||")
                            cgdkeyvalue.Item(j, "Value") = ""
                        End If
                        ' Stops at the first grid row whose Name matches, so each database key
                        ' fills at most one row.
                        Exit For
                    End If
                Next
            Next
            getsetprocesses()
            EnableFlatChkbox()
        Catch ex As Exception
            IDB.Schema = "FLIP_SURVEILLANCE"
        End Try
    End Sub

    ''' <summary>
    ''' Sets cgdkeyvalue.Rows, which includes header row 0, and writes the Name and caption of each
    ''' data row for the product. For SMARTPLUS and SMARTPLUSCOMM there are 8 rows and the
    ''' checkboxes are hidden. For other products the count starts at 10 for option products and 9
    ''' otherwise, then drops by 3 when the checkboxes are hidden. For example, FOOPTIONS gives 10
    ''' rows ending in BUYEXPMULTIPLIER at row 9, a generic product gives 9, and CASH or INTRADAY
    ''' give 6, keeping only rows 1 to 5.
    ''' </summary>
    Public Sub addkeyvaluegridrows(ByVal product As String)
        Try
            Dim Isfooption As Boolean
            Dim isshowcheckbox As Boolean
            If product.ToUpper.Equals("SMARTPLUS") Or product.ToUpper.Equals("SMARTPLUSCOMM") Then
                RowCount = 8
                cgdkeyvalue.Rows = RowCount
                cgdkeyvalue.Item(1, "Name") = "EXPMULTIPLIER"
                cgdkeyvalue.Item(1, "KeyCaption") = "EXPOSURE MULTIPLIER"
                cgdkeyvalue.Item(2, "Name") = "OTHERCHARGES"
                cgdkeyvalue.Item(2, "KeyCaption") = "OTHER CHARGES"
                cgdkeyvalue.Item(3, "Name") = "BROKERAGEFACTOR"
                cgdkeyvalue.Item(3, "KeyCaption") = "BROKERAGE FACTOR"
                cgdkeyvalue.Item(4, "Name") = "BROKERAGE"
                cgdkeyvalue.Item(4, "KeyCaption") = "BROKERAGE %"
                cgdkeyvalue.Item(5, "Name") = "MAXBROKERAGE"
                cgdkeyvalue.Item(5, "KeyCaption") = "MAXIMUM BROKERAGE VALUE"
                cgdkeyvalue.Item(6, "Name") = "SMARTPLUSMINMARGIN"
                ' These two rows get an empty caption; basketmappingrefresh may later fill the
                ' caption from the database's KeyCaption.
                cgdkeyvalue.Item(6, "KeyCaption") = ""
                cgdkeyvalue.Item(7, "Name") = "SMARTPLUSMARGINPERCENT"
                cgdkeyvalue.Item(7, "KeyCaption") = ""
                ShowCheckbox(False)
            Else
                Isfooption = product.ToUpper.Equals("FOOPTIONS") Or product.ToUpper.Equals("CDOPTIONS")
                ' The SPAN, additional-margin and flat rows, and their checkboxes, are left out
                ' only for CASH and INTRADAY.
                isshowcheckbox = Not (product.ToUpper.Equals("CASH") Or product.ToUpper.Equals("INTRADAY"))
                ShowCheckbox(isshowcheckbox)
                RowCount = IIf(Isfooption, 10, 9)
                RowCount = IIf(isshowcheckbox = True, RowCount, RowCount - 3)
                cgdkeyvalue.Rows = RowCount
                cgdkeyvalue.Item(1, "Name") = "EXPMULTIPLIER"
                cgdkeyvalue.Item(1, "KeyCaption") = "EXPOSURE MULTIPLIER"
                cgdkeyvalue.Item(2, "Name") = "OTHERCHARGES"
                cgdkeyvalue.Item(2, "KeyCaption") = "OTHER CHARGES"
                cgdkeyvalue.Item(3, "Name") = "BROKERAGEFACTOR"
                cgdkeyvalue.Item(3, "KeyCaption") = "BROKERAGE FACTOR"
                cgdkeyvalue.Item(4, "Name") = "BROKERAGE"
                cgdkeyvalue.Item(4, "KeyCaption") = "BROKERAGE %"
                cgdkeyvalue.Item(5, "Name") = "MAXBROKERAGE"
                cgdkeyvalue.Item(5, "KeyCaption") = "MAXIMUM BROKERAGE VALUE"
                If isshowcheckbox Then
                    cgdkeyvalue.Item(6, "Name") = "SPANMARGINREQ"
                    cgdkeyvalue.Item(6, "KeyCaption") = "SPAN"
                    cgdkeyvalue.Item(7, "Name") = "ADDTIONALMARGINREQ"
                    cgdkeyvalue.Item(7, "KeyCaption") = "ADDITIONAL MARGIN"
                    cgdkeyvalue.Item(8, "Name") = "FLATREQ"
                    cgdkeyvalue.Item(8, "KeyCaption") = "FLAT"
                    ' BUYEXPMULTIPLIER exists only in the 10-row option layout, so row 9 is
                    ' written only when the grid was sized to hold it.
                    If Isfooption = True Then
                        cgdkeyvalue.Item(9, "Name") = "BUYEXPMULTIPLIER"
                        cgdkeyvalue.Item(9, "KeyCaption") = "BUY EXPOSURE"
                    End If
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
