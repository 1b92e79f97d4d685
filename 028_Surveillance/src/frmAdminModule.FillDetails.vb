' Loads one user's stored record into the admin form. The first table of the supplied DataSet
' fills the identity, contact, flag and collateral controls. The second table fills the per-venue
' rows of the tradable-exchanges grid and the client sub type. Optional third and fourth tables go
' to the DP and bank detail fillers. The profile flag skips the personal fields and leaves the
' user code editable. Grid column visibility follows the role id and client type read from the
' first table, and collateral controls are locked whenever the form handler is not in its Load
' state.
Imports C1.Win.C1FlexGrid
Imports Apache.NMS
Imports Apache.NMS.ActiveMQ
Imports System.Data.OracleClient
Imports OMSMessagingAPI
Imports FormHandler
Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects at least two tables in lobjDS: table 0 for the user row and table 1 for venue rows.
    ''' Tables 2 and 3 are used only when present, checked by count at the end.
    ''' </summary>
    Public Function FillDetails(ByVal lobjDS As DataSet, Optional ByVal profile As Boolean = False) As Boolean
        Dim UserRow As DataRow
        Dim llngStocks As Long
        Dim lintCnt As Integer
        Dim lintRows As Integer
        Dim lintCount As Integer
        Dim ldblMaxPercentage As Double

        Dim ldecMinOrdVal As Decimal
        Dim ldecMaxOrdVal As Decimal
        ' UserCode is cleared first so it stays empty unless the modify-rights branch below fills
        ' it from the user code box.
        UserCode = ""

        ' lobjDt is a form-level field. It holds table 0 here, is switched to table 1 further
        ' down, and that table is handed to FillProductExposure.
        lobjDt = lobjDS.Tables(0)
        Dim UserRow1 As DataRow
        ' A blank row is appended before row 0 is read, so a table with no rows still yields a row
        ' whose fields all read as empty. When rows already exist, row 0 is the first loaded row
        ' and the blank row sits after it.
        UserRow1 = lobjDt.NewRow
        lobjDt.Rows.Add(UserRow1)
        UserRow = lobjDt.Rows(0)
        grpCommonUserDetails.Visible = True
        grpClientDetails.Visible = True
        txtUserCode.Enabled = False
        ' Role 60 shows the futures, options and auto square-off columns of the exchange grid.
        ' Every other role hides all five columns.
        If UserRow("ROLEID") = 60 Then
            CType(Me.cgdTradableExchanges.ColumnCollection("FUTBUY"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("FUTSELL"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("OPTBUY"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("OPTSELL"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("ALLOWAUTOSQUAREOFF"), C1.Win.C1FlexGrid.RowCol).Visible = True
        Else
            CType(Me.cgdTradableExchanges.ColumnCollection("FUTBUY"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("FUTSELL"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("OPTBUY"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("OPTSELL"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("ALLOWAUTOSQUAREOFF"), C1.Win.C1FlexGrid.RowCol).Visible = False
        End If
        ' In profile mode the name, address and contact boxes are left as they are, and the user
        ' code box is enabled instead of filled.
        If profile = False Then
            txtUserCode.Text = UserRow("UserCode") & ""
            txtUserName.Text = UserRow("UserName") & ""
            txtAddress.Text = UserRow("Address1") & ""
            txtAddress2.Text = UserRow("Address2") & ""
            txtCity.Text = UserRow("City") & ""
            txtState.Text = UserRow("State") & ""
            txtPinCode.Text = UserRow("PinCode") & ""
            txtPhoneno.Text = UserRow("PhoneNo") & ""
            txtEmail.Text = UserRow("Emailid") & ""
        Else
            txtUserCode.Enabled = True
        End If
        ' Appending an empty string turns a DBNull field into an empty string rather than raising,
        ' and the same pattern is used for most text fields below.
        txtNin.Text = UserRow("NIN") & ""
        Dim intRoleID As Integer
        ' Modify rights are granted only outside profile mode and only when the logged-in role id
        ' is below 20. Only non-60 roles also record UserCode. A role id that cannot be converted
        ' falls into the empty Catch and leaves both unchanged.
        Try
            intRoleID = CInt(UserRow("roleid"))
            If profile = False Then
                If intRoleID = 60 Then
                    If gCommModule.giRoleID < 20 Then
                        Handler.DisableModify = False
                        btnModifyStatus = True
                    End If
                Else
                    If gCommModule.giRoleID < 20 Then
                        UserCode = txtUserCode.Text.Trim()
                        Handler.DisableModify = False
                        btnModifyStatus = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        txtInvalidLogAttempt.Text = UserRow("InvalidLogAttempt") & ""
        ldblMaxPercentage = Val(UserRow("Limit") & "")
        ' The stored limit is shown divided by 100000, e.g. 2500000 displays as 25. A zero,
        ' negative or non-numeric value leaves the limit box untouched.
        If ldblMaxPercentage > 0 Then txtLimit.Text = (ldblMaxPercentage / 100000).ToString()
        txtLocation.Text = UserRow("Location") & ""
        AddOtherParents(UserRow("Parentusers") & "")
        Try
            Try
                ' An unparsable DOB is swallowed by the inner Catch, so the date picker keeps its
                ' previous value, and the mobile, PAN and category fields are still read.
                If Not String.IsNullOrEmpty(UserRow("DOB").ToString().Trim()) Then
                    dtpDOB.Value = CDate(UserRow("DOB").ToString())
                End If
            Catch ex As Exception

            End Try
            If Not String.IsNullOrEmpty(UserRow("MOBILENO").ToString().Trim()) Then
                txtMobileNo.Text = UserRow("MOBILENO").ToString()
            Else
                txtMobileNo.Text = ""
            End If
            If Not String.IsNullOrEmpty(UserRow("PANNO").ToString().Trim()) Then
                txtPAN.Text = UserRow("PANNO").ToString()
            Else
                txtPAN.Text = ""
            End If

            ' The category combo is reset to its first entry before the stored text is applied. An
            ' unmatched stored text does not restore that default. An exception in this outer Try
            ' skips the remaining fields in the block.
            cmbApplicationCatagory.SelectedIndex = 0
            If Not String.IsNullOrEmpty(UserRow("ApplicationCatagory").ToString().Trim()) Then
                cmbApplicationCatagory.Text = UserRow("ApplicationCatagory").ToString()
            Else
                Me.cmbApplicationCatagory.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
        ' Status is converted with CBool only when non-empty. An empty status leaves the checkbox
        ' as it was before the inactive check below.
        If Not String.IsNullOrEmpty(UserRow("Status").ToString().Trim()) Then
            chkActive.Checked = CBool(UserRow("Status") & "")
        End If
        If chkActive.Checked = False Then
            ' The label shows today's date whenever the account is inactive, not a date read from
            ' the record.
            lblDisabledDate.Text = "Disabled Date : " + Date.Now.ToShortDateString
            lblDisabledDate.Visible = True
        Else
            lblDisabledDate.Text = ""
            lblDisabledDate.Visible = False
        End If
        Try
            ' An empty expiry date leaves the picker unchanged, while an unparsable one resets it
            ' to the current time.
            If Not String.IsNullOrEmpty(UserRow("PassWordExpiryDate").ToString().Trim()) Then
                dtpPasswordExpiryDate.Value = CDate(UserRow("PassWordExpiryDate").ToString())
            End If
        Catch ex As Exception
            dtpPasswordExpiryDate.Value = Now
        End Try
        cmbClientType.Text = UserRow("ClientType") & ""
        If Not String.IsNullOrEmpty(UserRow("MobileClient").ToString().Trim()) Then
            chkMobileClient.Checked = CBool(UserRow("MobileClient") & "")
        End If
        ' Val makes a null or non-numeric ITCLIENT read as 0, so the box is cleared in that case.
        If Val(UserRow("ITCLIENT") & "") = 1 Then
            chkITClient.Checked = True
        Else
            chkITClient.Checked = False
        End If

        If Not String.IsNullOrEmpty(UserRow("MarginTradeAllowed").ToString().Trim()) Then
            chkMarginTradeAllow.Checked = CBool(UserRow("MarginTradeAllowed") & "")
        Else
            chkMarginTradeAllow.Checked = False
        End If

        If Not String.IsNullOrEmpty(UserRow("TradingAllowed").ToString().Trim()) Then
            ' chkViewOnly is checked directly from TradingAllowed without inversion.
            chkViewOnly.Checked = CBool(UserRow("TradingAllowed") & "")
        Else
            chkViewOnly.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("StrictlyChkParentUser").ToString().Trim()) Then
            chkParentCheckReq.Checked = CBool(UserRow("StrictlyChkParentUser") & "")
        Else
            chkParentCheckReq.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("BpValidationReq").ToString().Trim()) Then
            chkBpvalidationreq.Checked = CBool(UserRow("BpValidationReq") & "")
        Else
            chkBpvalidationreq.Checked = False
        End If

        If Not String.IsNullOrEmpty(UserRow("BrkgCalculationReq").ToString().Trim()) Then
            chkBrkgCalculationReq.Checked = CBool(UserRow("BrkgCalculationReq") & "")
        Else
            chkBrkgCalculationReq.Checked = False
        End If

        If Not String.IsNullOrEmpty(UserRow("MarginFundingAllowed").ToString().Trim()) Then
            chkMarginFundingAllowed.Checked = CBool(UserRow("MarginFundingAllowed") & "")
        Else
            chkMarginFundingAllowed.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("LimitValidationReq").ToString().Trim()) Then
            chkLimitValidationReq.Checked = CBool(UserRow("LimitValidationReq") & "")
        Else
            chkLimitValidationReq.Checked = False
        End If
        ' OrderAllowed is inverted: a stored 1 clears the checkbox, any other non-empty value
        ' checks it, and an empty value clears it.
        If Not String.IsNullOrEmpty(UserRow("OrderAllowed").ToString().Trim()) Then
            If UserRow("OrderAllowed") = 1 Then
                chkOrderAllowed.Checked = False
            Else
                chkOrderAllowed.Checked = True
            End If
        Else
            chkOrderAllowed.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("SecWiseMarginCheckReq").ToString().Trim()) Then
            chkSecwiseMarginChk.Checked = CBool(UserRow("SecWiseMarginCheckReq") & "")
        Else
            chkSecwiseMarginChk.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("FLIPTHICK").ToString().Trim()) Then
            If UserRow("FLIPTHICK") = 1 Then
                chkPlatinum.Checked = True
            Else
                chkPlatinum.Checked = False
            End If
        Else
            chkPlatinum.Checked = False
        End If
        ' EXCLUDEDRMSUSER is inverted: 0 checks the avoid-square-off box. An empty value leaves
        ' the box unchanged, and the same holds for HIGHRISK below.
        If Not String.IsNullOrEmpty(UserRow("EXCLUDEDRMSUSER").ToString().Trim()) Then
            If UserRow("EXCLUDEDRMSUSER") = 0 Then
                chkAvoidRMSSquareOff.Checked = True
            Else
                chkAvoidRMSSquareOff.Checked = False
            End If
        End If
        If Not String.IsNullOrEmpty(UserRow("HIGHRISK").ToString().Trim()) Then
            If UserRow("HIGHRISK") = 1 Then
                chk_highrisk.Checked = True
            Else
                chk_highrisk.Checked = False
            End If
        End If

        ' COLLATERALTYPE drives three passes: any positive type enables the collateral factor,
        ' type 1 selects scrip-wise, and type 2 selects flat. Each pass reads the field again.
        If Not String.IsNullOrEmpty(UserRow("COLLATERALTYPE").ToString().Trim()) Then
            If UserRow("COLLATERALTYPE") > 0 Then
                chkCollateralFactor.Checked = True
                ' An empty fixed margin is shown as 0.00, and a value such as 1500 is shown as
                ' 1500.00.
                txtFixedMargin.Text = Convert.ToDecimal(IIf(String.IsNullOrEmpty(UserRow("COLLATERALFIXEDMARGIN").ToString()), 0, UserRow("COLLATERALFIXEDMARGIN"))).ToString("0.00")
                txtFixedMargin.Enabled = True
                ' Outside the handler's Load state the collateral settings are shown read-only, so
                ' an existing collateral setup cannot be edited here.
                If Handler.ButtonStatus <> FormHandler.Handler.CurrentEvent.Load Then
                    chkCollateralFactor.Enabled = False
                    txtFixedMargin.Enabled = False
                End If
            Else
                chkCollateralFactor.Checked = False
                ' A type of zero or less resets all three collateral amount boxes to 0.
                txtFixedMargin.Text = 0
                txtFlat.Text = 0
                txtRecovery.Text = 0
            End If
        Else
            chkCollateralFactor.Checked = False
        End If
        If Not String.IsNullOrEmpty(UserRow("COLLATERALTYPE").ToString().Trim()) Then
            If UserRow("COLLATERALTYPE") = 1 Then
                radScripwise.Checked = True
                If Handler.ButtonStatus <> FormHandler.Handler.CurrentEvent.Load Then
                    radScripwise.Enabled = False
                End If
            Else
                radScripwise.Checked = False
            End If
        Else
            radScripwise.Checked = False
        End If


        If Not String.IsNullOrEmpty(UserRow("COLLATERALTYPE").ToString().Trim()) Then
            If UserRow("COLLATERALTYPE") = 2 Then
                radFlat.Checked = True
                ' Flat and recovery percentages are stored as fractions and shown as percentages,
                ' e.g. 0.25 displays as 25.00.
                txtFlat.Text = (Convert.ToDecimal(UserRow("COLLATERALFLATPCT")) * 100).ToString("0.00")
                txtRecovery.Text = (Convert.ToDecimal(UserRow("COLLATERALRECOVERYPCT")) * 100).ToString("0.00")
                ' The unsettled flag is read only for flat collateral. Val makes a null flag count
                ' as unchecked.
                If Val(UserRow("UNSETTLEDFLAG") & "") = 1 Then
                    chkUnSettled.Checked = True
                Else
                    chkUnSettled.Checked = False
                End If

                If Handler.ButtonStatus <> FormHandler.Handler.CurrentEvent.Load Then
                    radFlat.Enabled = False
                    txtRecovery.Enabled = False
                    txtFlat.Enabled = False
                    chkUnSettled.Enabled = False
                End If
            Else
                radFlat.Checked = False
                txtFlat.Text = 0
                txtRecovery.Text = 0
            End If
        Else
            radFlat.Checked = False
        End If

        ' TERMINATED is compared as the text "1". An empty value leaves the checkbox unchanged.
        If Not String.IsNullOrEmpty(UserRow("TERMINATED").ToString()) Then
            If UserRow("TERMINATED").ToString() = "1" Then
                chkTerminated.Checked = True
            Else
                chkTerminated.Checked = False
            End If
        End If

        ' EXCLUDERMSMESSAGEPOPUP is inverted: "0" checks the popup box, meaning popups are not
        ' excluded.
        If Not String.IsNullOrEmpty(UserRow("EXCLUDERMSMESSAGEPOPUP").ToString()) Then
            If UserRow("EXCLUDERMSMESSAGEPOPUP").ToString() = "0" Then
                chkRMSMSGPopup.Checked = True
            Else
                chkRMSMSGPopup.Checked = False
            End If
        End If

        ' A positive fixed margin with collateral type 0 selects the fixed-margin option. This
        ' runs after the type-based passes, which cleared the factor box for type 0.
        If (Convert.ToDecimal(IIf(String.IsNullOrEmpty(UserRow("COLLATERALFIXEDMARGIN").ToString()), 0, UserRow("COLLATERALFIXEDMARGIN"))) > 0 _
            AndAlso UserRow("COLLATERALTYPE") = 0) Then
            chkCollateralFactor.Checked = True
            txtFixedMargin.Text = Convert.ToDecimal(UserRow("COLLATERALFIXEDMARGIN")).ToString("0.00")
            radFixedMargin.Checked = True
        End If

        If Not String.IsNullOrEmpty(UserRow("TFATOKEN").ToString()) Then
            If UserRow("TFATOKEN").ToString() = "1" Then
                chkTwofactor.Checked = True
            Else
                chkTwofactor.Checked = False
            End If
        End If

        ldecMinOrdVal = CDec(Val(UserRow("MinimumOrderValue") & ""))
        ldecMaxOrdVal = CDec(Val(UserRow("MaximumOrderValue") & ""))
        ' Clearing empties table 0 of the caller's DataSet, including the blank row added above,
        ' before lobjDt is pointed at the venue table.
        lobjDt.Clear()
        lobjDt = lobjDS.Tables(1)
        ' The sub type defaults to CLI and is overwritten by each matching venue row, so the last
        ' matching venue decides the final value.
        cmbClientSubType.Text = "CLI"
        ' Grid rows from index 2 onward are each reset to unchecked and empty, then filled only if
        ' a venue row in table 1 has the same code.
        For lintCount = 2 To cgdTradableExchanges.Rows - 1
            cgdTradableExchanges.Item(lintCount, "MemCheck") = False
            cgdTradableExchanges.Item(lintCount, "ModifyCheck") = False
            cgdTradableExchanges.Item(lintCount, "AccountID") = ""
            cgdTradableExchanges.Item(lintCount, "CTCLUserID") = ""
            cgdTradableExchanges.Item(lintCount, "CustodianID") = ""
            cgdTradableExchanges.Item(lintCount, "Permission") = ""
            cgdTradableExchanges.Item(lintCount, "ITCLIENT") = False
            cgdTradableExchanges.Item(lintCount, "MobileClient") = False
            cgdTradableExchanges.Item(lintCount, "Platinum") = False
            cgdTradableExchanges.Item(lintCount, "FUTBUY") = False
            cgdTradableExchanges.Item(lintCount, "FUTSELL") = False
            cgdTradableExchanges.Item(lintCount, "OPTBUY") = False
            cgdTradableExchanges.Item(lintCount, "OPTSELL") = False
            cgdTradableExchanges.Item(lintCount, "ALLOWAUTOSQUAREOFF") = False
            For Each lobjDr As DataRow In lobjDt.Rows
                ' Every venue code in table 1 is recorded once in LsUserexchanges, whether or not
                ' it matches a grid row. The Contains check keeps repeats out across both loops.
                If Not (LsUserexchanges.Contains(lobjDr("VENUECODE"))) Then
                    LsUserexchanges.Add(lobjDr("VENUECODE"))
                End If

                ' The grid's VENUE cell is trimmed before comparison, and the venue code from the
                ' data row is compared as stored.
                If Trim(cgdTradableExchanges.Item(lintCount, "VENUE")) = lobjDr("VENUECODE") Then
                    ' Order values are scaled by 100000 like the limit field, e.g. 500000 becomes
                    ' 5. Val makes a null value 0.
                    ldecMinOrdVal = CDec(Val(lobjDr("MinimumOrderValue") & "") / 100000)
                    ldecMaxOrdVal = CDec(Val(lobjDr("MaximumOrderValue") & "") / 100000)
                    llngStocks = CLng(Val(lobjDr("MAXIMUMORDERQTY") & ""))
                    cgdTradableExchanges.Item(lintCount, "AccountID") = lobjDr("AccountID")
                    cgdTradableExchanges.Item(lintCount, "CTCLUserID") = lobjDr("CTCLUSERID")
                    cgdTradableExchanges.Item(lintCount, "CustodianId") = lobjDr("CustodianId")
                    cgdTradableExchanges.Item(lintCount, "Permission") = lobjDr("PERMISSION")
                    If Not String.IsNullOrEmpty(lobjDr("CLIENTTYPE").ToString().Trim()) Then
                        Try

                            cmbClientSubType.Text = "CLI"
                            ' A PRO client overrides the sub type, and Exit Try skips the split.
                            ' Otherwise CLIENTTYPE is split on hyphens: "A-B-C" yields C, "A-B"
                            ' yields B, and "A" yields A.
                            If lobjDr("PROCLIENT") = "PRO" Then
                                cmbClientSubType.Text = "PRO"
                                Exit Try
                            End If
                            Dim arrTemp() As String = lobjDr("CLIENTTYPE").ToString().Split("-")
                            If arrTemp.Length > 2 Then
                                cmbClientSubType.Text = arrTemp(2)
                            End If
                            If arrTemp.Length = 1 Then
                                cmbClientSubType.Text = arrTemp(0)
                            End If
                            If arrTemp.Length = 2 Then
                                cmbClientSubType.Text = arrTemp(1)
                            End If

                        Catch ex As Exception
                            pLogger.WriteLine(Logging.LogType.Error, "Error in filling Client sub type")
                        End Try
                    Else
                        cmbClientSubType.Text = "CLI"
                    End If
                    cgdTradableExchanges.Item(lintCount, "MinOrdVal") = ldecMinOrdVal
                    cgdTradableExchanges.Item(lintCount, "MaxOrdVal") = ldecMaxOrdVal
                    cgdTradableExchanges.Item(lintCount, "MaxOrdQty") = llngStocks
                    ' Both check columns are set only for venues found in table 1, marking them as
                    ' assigned to the user.
                    cgdTradableExchanges.Item(lintCount, "MemCheck") = True
                    cgdTradableExchanges.Item(lintCount, "ModifyCheck") = True

                    ' lintRows and lintCnt hold the mobile and IT client flags here. A value of 1
                    ' sets the grid cell, and any other value clears it.
                    lintRows = CInt(lobjDr("MOBILECLIENT"))
                    lintCnt = CInt(lobjDr("ITCLIENT"))
                    If lintCnt = 1 Then
                        cgdTradableExchanges.Item(lintCount, "ITCLIENT") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "ITCLIENT") = False
                    End If
                    If lintRows = 1 Then
                        cgdTradableExchanges.Item(lintCount, "MobileClient") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "MobileClient") = False
                    End If

                    ' The platinum, futures, options and square-off cells are each set from a 0/1
                    ' flag in the venue row. Only 1 counts as allowed.
                    If lobjDr("FLIPTHICK") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "Platinum") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "Platinum") = False
                    End If

                    If lobjDr("FUTBUY") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "FUTBUY") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "FUTBUY") = False
                    End If
                    If lobjDr("FUTSELL") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "FUTSELL") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "FUTSELL") = False
                    End If

                    If lobjDr("OPTBUY") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "OPTBUY") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "OPTBUY") = False
                    End If
                    If lobjDr("OPTSELL") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "OPTSELL") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "OPTSELL") = False
                    End If
                    If lobjDr("SQUAREOFF") = 1 Then
                        cgdTradableExchanges.Item(lintCount, "ALLOWAUTOSQUAREOFF") = True
                    Else
                        cgdTradableExchanges.Item(lintCount, "ALLOWAUTOSQUAREOFF") = False
                    End If
                End If
            Next
        Next
        ' The IT, mobile and platinum grid columns are shown only when the client type text read
        ' from table 0 is exactly CLI-ONLINE.
        If cmbClientType.Text = "CLI-ONLINE" Then
            CType(Me.cgdTradableExchanges.ColumnCollection("ITCLIENT"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("MobileClient"), C1.Win.C1FlexGrid.RowCol).Visible = True
            CType(Me.cgdTradableExchanges.ColumnCollection("Platinum"), C1.Win.C1FlexGrid.RowCol).Visible = True
        Else
            CType(Me.cgdTradableExchanges.ColumnCollection("ITCLIENT"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("MobileClient"), C1.Win.C1FlexGrid.RowCol).Visible = False
            CType(Me.cgdTradableExchanges.ColumnCollection("Platinum"), C1.Win.C1FlexGrid.RowCol).Visible = False
        End If
        ' Products are filled before exposure, and exposure receives the venue table now held in
        ' lobjDt.
        FillProducts()
        FillProductExposure(lobjDt)
        ' DP and bank detail tables are optional and are filled only when the DataSet carries
        ' them, by table position 2 and 3.
        If lobjDS.Tables.Count >= 3 Then FillUserDPDetails(lobjDS.Tables(2))
        If lobjDS.Tables.Count >= 4 Then FillUserBankDetails(lobjDS.Tables(3))
    End Function


End Class
