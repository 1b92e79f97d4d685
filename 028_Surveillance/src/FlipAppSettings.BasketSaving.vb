' Edits baskets of securities and maps baskets to a client type and product type on the settings
' form. Loading a basket calls FLIP_SPGETORSETBASKETDETAILS with P_TYPE GET and fills
' cgdbasketsecuritylst with one row per security. Edits tag rows NEW or MODIFIED in the Type
' column, and saving packs those rows into pipe-delimited strings for the same procedure with
' P_TYPE SET. Mapping save packs cgd_basketmapping and cgdkeyvalue into strings for
' FLIP_SP_GETORSET_BASKETMAPPINGS and then sends CLRCACHE request-reply messages on OMS.CONFIG.
' prvsBasketId, basketmodify and DeletedBasketDetails carry state between these steps, and
' IDB.Schema is blanked before each procedure call and set back to FLIP_SURVEILLANCE afterwards.
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports Microsoft.Office.Interop
Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid of baskets chosen for mapping. Row 0 is the header. basketadd checks BasketName for
    ''' duplicates, and BasketMappingSaving packs BasketId into P_BASKETDETAILS.
    ''' </summary>
    Public WithEvents cgd_basketmapping As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Grid of Name/Value pairs packed into P_KEYVALUE. The three margin-selection names take their
    ''' value from checkboxes, not from the Value column.
    ''' </summary>
    Public WithEvents cgdkeyvalue As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' Copies the status combo and margin textbox to every data row, from row 1 past the header. An
    ''' empty input is skipped, so only the filled one is applied. Any exception is swallowed
    ''' without a message.
    ''' </summary>
    Private Sub btnapplyall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnapplyall.Click
        Try
            If cgdbasketsecuritylst.Rows > 1 Then
                If Not cmbstatus.Text = "" Then
                    For i As Integer = 1 To cgdbasketsecuritylst.Rows - 1
                        cgdbasketsecuritylst(i, "status") = cmbstatus.Text
                    Next
                End If
                If Not txtmargin.Text = "" Then
                    For i As Integer = 1 To cgdbasketsecuritylst.Rows - 1
                        cgdbasketsecuritylst(i, "Margin") = txtmargin.Text
                    Next
                End If
                ' In modify mode, rows not already tagged NEW become MODIFIED so BasketSaving
                ' sends them in the modified string. NEW rows keep their tag and still go in the
                ' added string.
                If basketmodify Then
                    For i As Integer = 1 To cgdbasketsecuritylst.Rows - 1
                        If Not cgdbasketsecuritylst.GetData(i, cgdbasketsecuritylst.ColumnCollection.IndexOf("Type")) = "NEW" Then
                            cgdbasketsecuritylst(i, "Type") = "MODIFIED"
                        End If
                    Next
                End If

                ' Both inputs are cleared after applying, so the next apply starts blank.
                cmbstatus.Text = ""
                txtmargin.Text = ""
            Else
                ' Reached when the grid holds only its header row.
                MessageBox.Show("No symbols for apply", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Filters keystrokes for the margin box. Digits, control keys such as backspace, and '.' pass
    ''' this first check, and setting e.Handled drops any other key.
    ''' </summary>
    Private Sub txtmargin_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtmargin.KeyPress
        If (Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar)) Then
            ' special check for decimal only textbox
            If (Not e.KeyChar.Equals("."c)) Then
                e.Handled = True
            End If
        End If
        Dim txtBx As TextBox = DirectCast(sender, TextBox)
        ' Once the text already holds a point, a second point is refused.
        If (txtBx.Text.Contains(".") AndAlso Not Char.IsControl(e.KeyChar)) Then
            If (e.KeyChar.Equals("."c)) Then
                e.Handled = True
            End If
        ElseIf (txtBx.Text.Length > 8 AndAlso Not Char.IsControl(e.KeyChar)) Then
            If (Not e.KeyChar.Equals("."c)) Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form is cleared before the load so nothing from the previous basket stays in the grid.
    ''' </summary>
    Private Sub btngo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btngo.Click
        clear()
        buttongoclick()
    End Sub
    ''' <summary>
    ''' Loads the basket named in cmb_basket, using the ID stored in prvsBasketId by
    ''' cmb_basket_SelectedIndexChanged. basketmodify is set so later edits are tagged MODIFIED.
    ''' DeletedBasketDetails is reset so deletions from an earlier basket are not sent with this
    ''' one.
    ''' </summary>
    Public Sub buttongoclick()
        Try
            basketmodify = True
            DeletedBasketDetails = ""
            Dim BASKETNAME As String = cmb_basket.Text
            Dim BASKETID As String = prvsBasketId
            ' "0" is what the selection handler stores when the combo has no selected value.
            If BASKETID.Equals("0") Then
                MessageBox.Show("Invalid basket selected.Please select a valid basket", "Flip Surveillance")
                Exit Sub
            End If
            ' Schema is blanked only for the procedure call. Both this path and the Catch set it
            ' back, so a failed load does not leave it blank.
            IDB.Schema = ""
            Dim iCMD As New DBTransactionFrameWork.DBCommand
            iCMD.SPName = "FLIP_SPGETORSETBASKETDETAILS"
            iCMD.AddParam("P_TYPE", "GET", DbType.String)
            iCMD.AddParam("P_BASKETID", BASKETID, DbType.String)
            iCMD.AddParam("P_BASKETNAME", BASKETNAME, DbType.String)
            ' The detail and margin parameters are unused on GET and sent as empty strings.
            iCMD.AddParam("P_ADDED_BASKETDETAILS", "", DbType.String)
            iCMD.AddParam("P_MODIFIED_BASKETDETAILS", "", DbType.String)
            iCMD.AddParam("P_DELETED_BASKETDETAILS", "", DbType.String)
            iCMD.AddParam("P_APPLYVARMARGIN", "", DbType.String)
            Dim iDT As DataTable = IDB.GetDT(iCMD)
            IDB.Schema = "FLIP_SURVEILLANCE"
            FillBasketData(iDT)
        Catch ex As Exception
            IDB.Schema = "FLIP_SURVEILLANCE"
            MessageBox.Show("Basket loading failed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the security grid from the procedure result. The grid is first cut back to its
    ''' header row, then one row is appended per DataRow, with each value joined to "" so it is
    ''' stored as text.
    ''' </summary>
    Private Sub FillBasketData(ByVal basketdata As DataTable)
        Try
            Dim margin As String = ""
            cgdbasketsecuritylst.Rows = 1
            For Each row As DataRow In basketdata.Rows
                Dim r1 = cgdbasketsecuritylst.AddItem("")
                r1("Venuescripcode") = row("VenueScripCode") & ""
                r1("Venuecode") = row("VenueCode") & ""
                r1("SymbolList") = row("symbolname") & ""
                r1("status") = row("Status") & ""
                r1("Margin") = row("Margin") & ""
                r1("INSTRUMENTTYPE") = row("INSTRUMENTTYPE") & ""
                r1("SecurityCode") = row("SecurityCode") & ""
                ' MARGINFLAG is read on every row, but only the last row's value remains. "1"
                ' ticks chk_scripmgn, and an empty table leaves margin as "" so the box is
                ' unticked.
                margin = row("MARGINFLAG") & ""
            Next
            If margin.Equals("1") Then
                chk_scripmgn.Checked = True
            Else
                chk_scripmgn.Checked = False
            End If
        Catch ex As Exception
            MessageBox.Show("Basket loading failed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Validates, confirms and saves the basket mapping. The checks run in order and the first
    ''' match stops the save. Flat margin needs at least one mapped basket and cannot be combined
    ''' with span or additional margin. If any of the three boxes is visible, at least one must be
    ''' ticked.
    ''' </summary>
    Private Sub BasketMappingSaving()
        Try
            If chkSelectFlat.Checked = True And cgd_basketmapping.Rows <= 1 Then
                MsgBox("No basket mapping exits", MsgBoxStyle.Critical, "Error")
                Exit Sub
            ElseIf chkSelectFlat.Checked = True And (chkSelectAddMargin.Checked = True Or chkSelectSpan.Checked = True) Then
                MsgBox("Additional margin / Span margin along with Flat margin cannot be selected", MsgBoxStyle.Critical, "Error")
                Exit Sub
            ElseIf (chkSelectSpan.Visible = True Or chkSelectAddMargin.Visible = True Or chkSelectFlat.Visible = True) And (chkSelectSpan.Checked = False And chkSelectAddMargin.Checked = False And chkSelectFlat.Checked = False) Then
                MsgBox("At least one among SPAN or Additional or Flat margin should be mapped", MsgBoxStyle.Critical, "Error")
                Exit Sub
            End If
            Dim iResult As Integer
            iResult = MessageBox.Show("Do you want to save the basket mapping details?", gsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If iResult = DialogResult.Yes Then
                Dim Basketdetails As String = ""
                Dim Keyvalues As String = ""
                ' Basket IDs are joined with a trailing pipe, so IDs 4 and 7 give "4|7|".
                For iRowCount As Integer = 1 To cgd_basketmapping.Rows - 1
                    Dim BASKETID As String = cgd_basketmapping(iRowCount, "BasketId")
                    Basketdetails = Basketdetails & BASKETID & "|"
                Next
                For iRowCount As Integer = 1 To cgdkeyvalue.Rows - 1
                    Dim Name As String = cgdkeyvalue(iRowCount, "Name")
                    Dim value As String = cgdkeyvalue(iRowCount, "Value")
                    Dim margin As Decimal
                    Dim Marginfinal As Decimal
                    ' A value that fails to parse leaves margin at zero. Rounding keeps two
                    ' places, away from zero, so "2.345" becomes 2.35.
                    Decimal.TryParse(value, margin)
                    Marginfinal = Decimal.Round(margin, 2, MidpointRounding.AwayFromZero)
                    ' For these three names the Value column is ignored. The matching checkbox is
                    ' written as "1.000" or "0.000", for example "SPANMARGINREQ:1.000|". Any other
                    ' name is written as Name:rounded value followed by a pipe.
                    If Name.Equals("SPANMARGINREQ") Or Name.Equals("ADDTIONALMARGINREQ") Or Name.Equals("FLATREQ") Then
                        Dim ichk As CheckBox
                        ' Chooses chkSelectSpan or chkSelectAddMargin by name, and chkSelectFlat
                        ' for FLATREQ.
                        ichk = IIf(Name.Equals("SPANMARGINREQ"), chkSelectSpan, IIf(Name.Equals("ADDTIONALMARGINREQ"), chkSelectAddMargin, chkSelectFlat))
                        Keyvalues += Name + ":" + IIf(ichk.Checked, "1.000", "0.000") + "|"
                    Else
                        Keyvalues = Keyvalues & Name & ":" & Marginfinal.ToString & "|"
                    End If
                Next
                IDB.Schema = ""
                Dim icmd As New DBTransactionFrameWork.DBCommand
                icmd.SPName = "FLIP_SP_GETORSET_BASKETMAPPINGS"
                icmd.AddParam("P_TYPE", "SET", DbType.String)
                icmd.AddParam("P_CLIENTTYPE", cmb_clienttype.Text, DbType.String)
                ' Client type is sent from the combo text, but product type comes from the combo's
                ' SelectedValue.
                icmd.AddParam("P_PRODUCTTYPE", cmb_producttype.SelectedValue.ToString(), DbType.String)
                icmd.AddParam("P_BASKETDETAILS", Basketdetails, DbType.String)
                icmd.AddParam("P_KEYVALUE", Keyvalues, DbType.String)
                icmd.AddParam("p_euser", gsUser, DbType.String)
                icmd.AddParam("misc1", "", DbType.String)
                icmd.AddParam("misc2", "", DbType.String)
                icmd.AddLanguageInSP = False
                ' Schema is restored right after the call. Each result row carries a FLAG and gets
                ' its own message. Any non-SUCCESS flag ends the method before processes are saved
                ' or caches cleared.
                Dim iDT As DataTable = IDB.GetDT(icmd)
                IDB.Schema = "FLIP_SURVEILLANCE"
                Dim mapsavefailed As Boolean = False
                For Each row As DataRow In iDT.Rows
                    If row("FLAG") = "SUCCESS" Then
                        MessageBox.Show("Basket saved successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    Else
                        mapsavefailed = True
                        MessageBox.Show(row("FLAG"), "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    End If
                Next
                If mapsavefailed Then
                    Exit Sub
                End If
                ' Processes are saved only after the mapping itself has succeeded, and only when
                ' chkModifyprocess is ticked.
                If chkModifyprocess.Checked = True Then
                    Saveprocesses()
                End If
                ' First of two CLRCACHE request-reply messages, this one for SecurityCltPdtWise,
                ' sent to OMS.CONFIG with 20 passed as the last argument. A Nothing reply is
                ' logged as Failed and the user is told the database was still updated. The save
                ' is not undone.
                Dim iMapMessage As Apache.NMS.IMapMessage
                iMapMessage = session.CreateMapMessage()
                iMapMessage.Properties.SetString("MessageType", "CLRCACHE")
                iMapMessage.Properties.SetString("TableName", "SecurityCltPdtWise")
                iMapMessage.Properties.SetString("UserCode", gsUser)
                iMapMessage.Properties.SetString("VenueCode", "")
                Dim iMessage As Apache.NMS.IMessage = ActiveMqRequestReply("OMS.CONFIG", iMapMessage, 20)
                If IsNothing(iMessage) Then
                    InsertLog("BASKETMAPPING", "CLRCACHE  BASKET MAPPING:SecurityCltPdtWise", "Failed", "No Response from OMS,DB Updated Successfully")
                    MessageBox.Show("No Response from OMS,DB Updated Successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    InsertLog("BASKETMAPPING", "CLRCACHE  BASKET MAPPING:SecurityCltPdtWise ", "Success", "BASKET MAPPING Updated")
                End If
                ' A fresh map message is created for the second table, UserPdtProperties, which
                ' gets the same handling as the first.
                iMapMessage = session.CreateMapMessage()
                iMapMessage.Properties.SetString("MessageType", "CLRCACHE")
                iMapMessage.Properties.SetString("TableName", "UserPdtProperties")
                iMapMessage.Properties.SetString("UserCode", gsUser)
                iMapMessage.Properties.SetString("VenueCode", "")
                iMessage = ActiveMqRequestReply("OMS.CONFIG", iMapMessage, 20)
                If IsNothing(iMessage) Then
                    InsertLog("BASKETMAPPING", "CLRCACHE  BASKET MAPPING:UserPdtProperties ", "Failed", "No Response from OMS,DB Updated Successfully")
                    MessageBox.Show("No Response from OMS,DB Updated Successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    InsertLog("BASKETMAPPING", "CLRCACHE  BASKET MAPPING:UserPdtProperties ", "Success", "BASKET MAPPING Updated")
                End If
                ' The mapping inputs are cleared only after both cache messages have been sent.
                basketmapclearing()
            End If
        Catch ex As Exception
            ' The schema is restored here as well, because an exception thrown between blanking
            ' and restoring would otherwise leave it blank.
            MessageBox.Show("Basket Mapping Saving Failed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            IDB.Schema = "FLIP_SURVEILLANCE"
        End Try

    End Sub
    ''' <summary>
    ''' Saves the edited basket. It rejects renaming a default basket, an empty name, the
    ''' "&lt;&lt;New basket&gt;&gt;" placeholder, and a grid with no security rows, then asks for
    ''' confirmation before packing the rows and calling the procedure with SET.
    ''' </summary>
    Private Sub BasketSaving()
        Try
            Dim scrip_code As String
            Dim iresult As Integer
            Dim isymbol As String
            Dim innertable As String
            Dim added As String = ""
            Dim modified As String = ""
            Dim margin As Decimal
            Dim Marginfinal As Decimal
            Dim margin1 As String
            Dim venuecode As String
            Dim symbollist As String
            Dim SecurityType As String
            Dim SecCode As String
            Dim BASKETNAME As String = cmb_basket.Text.Trim()
            Dim BASKETID As String = prvsBasketId.Trim()
            If gCommModule.IsDefaultBasketRename(BASKETNAME, BASKETID) Then
                MessageBox.Show("Default basket cannot be renamed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If cmb_basket.Text.Trim() = "" Or cmb_basket.Text = "<<New basket>>" Then
                MessageBox.Show("Please specify the name of basket", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If cgdbasketsecuritylst.Rows = 1 Then
                MessageBox.Show("Please add any symbols in the basket", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            Else
                iresult = MessageBox.Show("Do you want to modify/save the basket details?", gsTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If iresult = DialogResult.Yes Then
                    BASKETNAME = cmb_basket.Text
                    BASKETID = prvsBasketId
                    Dim chkscrip As String
                    ' The chk_scripmgn state is sent as "1" or "0" in P_APPLYVARMARGIN, the same
                    ' flag FillBasketData reads back from MARGINFLAG.
                    If chk_scripmgn.Checked = True Then
                        chkscrip = "1"
                    Else
                        chkscrip = "0"
                    End If
                    For iRowCount As Integer = 1 To cgdbasketsecuritylst.Rows - 1
                        venuecode = cgdbasketsecuritylst(iRowCount, "Venuecode")
                        scrip_code = cgdbasketsecuritylst(iRowCount, "Venuescripcode")
                        ' margin1 receives the status column and symbollist the Margin column. An
                        ' empty margin is treated as "0" before parsing and rounding to two
                        ' places.
                        margin1 = cgdbasketsecuritylst(iRowCount, "status")
                        symbollist = cgdbasketsecuritylst(iRowCount, "Margin")
                        If symbollist = "" Then
                            symbollist = "0"
                        End If
                        Decimal.TryParse(symbollist, margin)
                        Marginfinal = Decimal.Round(margin, 2, MidpointRounding.AwayFromZero)
                        isymbol = cgdbasketsecuritylst(iRowCount, "SymbolList")
                        innertable = cgdbasketsecuritylst(iRowCount, "Type")
                        SecurityType = cgdbasketsecuritylst(iRowCount, "INSTRUMENTTYPE")
                        SecCode = cgdbasketsecuritylst(iRowCount, "SecurityCode")
                        ' Each row becomes venue:scrip:instrument type:security code:status:margin
                        ' followed by a pipe, with a margin text of "2.345" sent as 2.35. Rows
                        ' whose Type is neither NEW nor MODIFIED are left out, and deletions
                        ' travel separately in DeletedBasketDetails.
                        Dim rowdetails = venuecode & ":" & scrip_code & ":" & SecurityType & ":" & SecCode & ":" & margin1 & ":" & Marginfinal.ToString & "|"
                        If innertable = "NEW" Then
                            added = added & rowdetails
                        ElseIf innertable = "MODIFIED" Then
                            modified = modified & rowdetails
                        End If
                    Next
                    IDB.Schema = ""
                    Dim icmd As New DBTransactionFrameWork.DBCommand
                    icmd.SPName = "FLIP_SPGETORSETBASKETDETAILS"
                    icmd.AddParam("P_TYPE", "SET", DbType.String)
                    icmd.AddParam("P_BASKETID", BASKETID, DbType.String)
                    icmd.AddParam("P_BASKETNAME", BASKETNAME, DbType.String)
                    icmd.AddParam("P_ADDED_BASKETDETAILS", added, DbType.String)
                    icmd.AddParam("P_MODIFIED_BASKETDETAILS", modified, DbType.String)
                    icmd.AddParam("P_DELETED_BASKETDETAILS", DeletedBasketDetails, DbType.String)
                    icmd.AddParam("P_APPLYVARMARGIN", chkscrip.ToString(), DbType.String)
                    icmd.AddLanguageInSP = False
                    Dim iDT As DataTable = IDB.GetDT(icmd)
                    ' A failure flag shows its text, but unlike the mapping save it does not stop
                    ' the cache clear or the refresh that follow.
                    For Each row As DataRow In iDT.Rows
                        If row("FLAG") = "SUCCESS" Then
                            MessageBox.Show("Basket saved successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Else
                            MessageBox.Show(row("FLAG"), "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        End If
                    Next
                    IDB.Schema = "FLIP_SURVEILLANCE"
                    ' The cache is cleared only in modify mode, which buttongoclick switches on.
                    ' Only SecurityCltPdtWise is sent, with the same no-reply handling as the
                    ' mapping save.
                    If basketmodify Then
                        Dim iMapMessage As Apache.NMS.IMapMessage
                        iMapMessage = session.CreateMapMessage()
                        iMapMessage.Properties.SetString("MessageType", "CLRCACHE")
                        iMapMessage.Properties.SetString("TableName", "SecurityCltPdtWise")
                        iMapMessage.Properties.SetString("UserCode", gsUser)
                        iMapMessage.Properties.SetString("VenueCode", "")
                        Dim iMessage As Apache.NMS.IMessage = ActiveMqRequestReply("OMS.CONFIG", iMapMessage, 20)
                        If IsNothing(iMessage) Then
                            InsertLog("BASKETSAVING", "CLRCACHE BASKET SAVING ", "Failed", "No Response from OMS,DB Updated Successfully")
                            MessageBox.Show("No Response from OMS,DB Updated Successfully", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Else
                            InsertLog("BASKETSAVING", "CLRCACHE BASKET SAVING ", "Success", "BASKET SAVING Updated")
                        End If
                    End If
                    ' Both basket combos are reloaded so a new or renamed basket appears.
                    ' prvsBasketId follows the combo's new selection, and the empty Catch keeps
                    ' the old ID when SelectedValue is Nothing.
                    FillBaskets(cmb_basket)
                    Try
                        prvsBasketId = cmb_basket.SelectedValue.ToString()
                    Catch ex As Exception
                    End Try

                    FillBaskets(cmbBaskets)
                    ' Search is run after the combos are refreshed.
                    Search()
                    Me.Focus()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Basket saving failed", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            IDB.Schema = "FLIP_SURVEILLANCE"
        End Try

    End Sub

    Private Sub btn_basketadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_basketadd.Click
        basketadd()
    End Sub
    ''' <summary>
    ''' Adds the basket chosen in cmbBaskets to the mapping grid unless a row with the same name
    ''' already exists. A duplicate shows one message per matching row. EnableFlatChkbox runs
    ''' whether or not a row was added. If cmbBaskets has no selected value, the ToString call
    ''' throws and the empty Catch ends the method before anything is added.
    ''' </summary>
    Public Sub basketadd()
        Try
            Dim basketmaptrue As Boolean = True
            Dim basketnamemap As String
            Dim basketIDmap As String
            basketnamemap = cmbBaskets.Text
            basketIDmap = cmbBaskets.SelectedValue.ToString()
            For i As Integer = 1 To cgd_basketmapping.Rows - 1
                If cgd_basketmapping(i, "BasketName") = basketnamemap Then
                    basketmaptrue = False
                    MessageBox.Show("Selected basket is already added", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
            Next
            If basketmaptrue Then
                Dim r As Row = cgd_basketmapping.AddItem("")
                r("BasketName") = basketnamemap
                r("BasketId") = basketIDmap
            End If
            EnableFlatChkbox()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the first tab and focuses the basket creation page.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TabControlOMS.SelectedIndex = 0
        tpg_BasketCreation.Focus()
    End Sub

    ''' <summary>
    ''' Keeps prvsBasketId in step with cmb_basket. No selected value stores "0", which
    ''' buttongoclick rejects. Picking a different basket calls clear(), and reselecting the same
    ''' basket does not.
    ''' </summary>
    Private Sub cmb_basket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_basket.SelectedIndexChanged
        Try
            If cmb_basket.SelectedValue = Nothing Then
                prvsBasketId = "0"
            Else
                If cmb_basket.SelectedValue.ToString.Equals(prvsBasketId) Then
                Else
                    clear()
                End If
                prvsBasketId = cmb_basket.SelectedValue.ToString
            End If
            ' The security grid is cut back to its header row on each selection change, so the
            ' chosen basket's contents appear only after Go.
            cgdbasketsecuritylst.Rows = 1
        Catch ex As Exception
        End Try

    End Sub
End Class
