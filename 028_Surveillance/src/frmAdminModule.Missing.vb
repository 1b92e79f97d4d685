''' <summary>
''' Members of the user administration screen that its files call and none declares: the check
''' that the logged-in user may open another user, and the save of a user's details as one
''' transaction (user, accounts and venue memberships), which the profile save reuses.
''' </summary>
Partial Public Class frmAdminModule

    ''' <summary>True when the logged-in user (gsUser) may open UserCode's details.</summary>
    Private Function validateUser(ByVal UserCode As String, ByVal Type As String) As Boolean
        Dim cmd As New DBCommand
        cmd.SPName = "SPVALIDATEUSER"
        cmd.AddParam("p_UserCode", UserCode, DbType.String)
        cmd.AddParam("p_ParentUser", gsUser, DbType.String)
        cmd.AddParam("p_Type", Type, DbType.String)
        Return gCommModule.IDB.GetDT(cmd).Rows.Count > 0
    End Function

    ''' <summary>
    ''' The user, the accounts and the venue memberships of the ticked venues, as one transaction:
    ''' every field FillDetails shows, so a modify round-trips. Check boxes go as one digit each in
    ''' p_Flags, in the order the procedures read them; the inverted ones (OrderAllowed,
    ''' EXCLUDEDRMSUSER, EXCLUDERMSMESSAGEPOPUP) are stored as FillDetails reads them.
    ''' </summary>
    Private Function saveDetails() As DBTransactInfo
        Dim lTransactInfo As New DBTransactInfo
        Dim lUserCode As String = txtUserCode.Text.Trim.ToUpper
        Dim cmd As New DBCommand
        cmd.SPName = "SPIORUUSERS"
        cmd.AddParam("p_UserCode", lUserCode, DbType.String)
        cmd.AddParam("p_UserName", txtUserName.Text.Trim, DbType.String)
        cmd.AddParam("p_Password", txtPassword.Text, DbType.String)
        cmd.AddParam("p_RoleId", RoleId, DbType.String)
        cmd.AddParam("p_ParentUserCode", psNewParentCode, DbType.String)
        cmd.AddParam("p_Location", txtLocation.Text.Trim, DbType.String)
        cmd.AddParam("p_Address", txtAddress.Text.Trim, DbType.String)
        cmd.AddParam("p_Address2", txtAddress2.Text.Trim, DbType.String)
        cmd.AddParam("p_City", txtCity.Text.Trim, DbType.String)
        cmd.AddParam("p_State", txtState.Text.Trim, DbType.String)
        cmd.AddParam("p_PinCode", txtPinCode.Text.Trim, DbType.String)
        cmd.AddParam("p_PhoneNo", txtPhoneno.Text.Trim, DbType.String)
        cmd.AddParam("p_MobileNo", txtMobileNo.Text.Trim, DbType.String)
        cmd.AddParam("p_Email", txtEmail.Text.Trim, DbType.String)
        cmd.AddParam("p_PanNo", txtPAN.Text.Trim, DbType.String)
        cmd.AddParam("p_NIN", txtNin.Text.Trim, DbType.String)
        cmd.AddParam("p_DOB", dtpDOB.Value.Date, DbType.Date)
        cmd.AddParam("p_PasswordExpiryDate", dtpPasswordExpiryDate.Value.Date, DbType.Date)
        cmd.AddParam("p_ApplicationCatagory", cmbApplicationCatagory.Text, DbType.String)
        cmd.AddParam("p_ClientType", cmbClientType.Text, DbType.String)
        cmd.AddParam("p_ClientSubType", cmbClientSubType.Text, DbType.String)
        ' Shown in lakhs (FillDetails divides by 100000); stored in full.
        cmd.AddParam("p_Limit", Val(txtLimit.Text) * 100000, DbType.Double)
        cmd.AddParam("p_Active", IIf(chkActive.Checked, "Y", "N"), DbType.String)
        cmd.AddParam("p_Flags", Flags(chkMobileClient.Checked, chkITClient.Checked, chkPlatinum.Checked, chkMarginTradeAllow.Checked,
            chkViewOnly.Checked, chkParentCheckReq.Checked, chkBpvalidationreq.Checked, chkBrkgCalculationReq.Checked,
            chkMarginFundingAllowed.Checked, chkLimitValidationReq.Checked, Not chkOrderAllowed.Checked, chkSecwiseMarginChk.Checked,
            Not chkAvoidRMSSquareOff.Checked, chk_highrisk.Checked, chkTerminated.Checked, Not chkRMSMSGPopup.Checked,
            chkTwofactor.Checked, chkUnSettled.Checked), DbType.String)
        ' Collateral: 1 scripwise, 2 flat (percentages stored as fractions), 0 with a fixed margin only.
        cmd.AddParam("p_CollateralType", IIf(chkCollateralFactor.Checked And radScripwise.Checked, 1, IIf(chkCollateralFactor.Checked And radFlat.Checked, 2, 0)), DbType.Int32)
        cmd.AddParam("p_CollateralFixedMargin", IIf(chkCollateralFactor.Checked, Val(txtFixedMargin.Text), 0), DbType.Double)
        cmd.AddParam("p_CollateralFlatPct", Val(txtFlat.Text) / 100, DbType.Double)
        cmd.AddParam("p_CollateralRecoveryPct", Val(txtRecovery.Text) / 100, DbType.Double)
        ' The location's parent users followed by the other parents listed (AddOtherParents reads them back).
        cmd.AddParam("p_ParentUsers", GetOtherParentUsers(parentUser & ""), DbType.String)
        cmd.AddParam("p_EUser", gsUser, DbType.String)
        lTransactInfo.AddDBCommand(cmd)
        ' Rows 0 and 1 are headers; only venues ticked in MemCheck are saved (as GridValidation checks them).
        For iRow As Integer = 2 To cgdTradableExchanges.Rows - 1
            If cgdTradableExchanges(iRow, "MemCheck") = True Then
                cmd = New DBCommand
                cmd.SPName = "SPIORUUSERACCOUNT"
                cmd.AddParam("p_UserCode", lUserCode, DbType.String)
                cmd.AddParam("p_Venue", cgdTradableExchanges(iRow, "VENUE") & "", DbType.String)
                cmd.AddParam("p_AccountID", cgdTradableExchanges(iRow, "AccountID") & "", DbType.String)
                cmd.AddParam("p_CTCLUserID", cgdTradableExchanges(iRow, "CTCLUserID") & "", DbType.String)
                cmd.AddParam("p_CustodianID", cgdTradableExchanges(iRow, "CustodianID") & "", DbType.String)
                lTransactInfo.AddDBCommand(cmd)
                cmd = New DBCommand
                cmd.SPName = "SPIORUUSERVENUEMEMBERSHIP"
                cmd.AddParam("p_UserCode", lUserCode, DbType.String)
                cmd.AddParam("p_Venue", cgdTradableExchanges(iRow, "VENUE") & "", DbType.String)
                cmd.AddParam("p_Permission", cgdTradableExchanges(iRow, "Permission") & "", DbType.String)
                ' Shown in lakhs (FillDetails divides both by 100000); stored in full.
                cmd.AddParam("p_MinOrdVal", Val(cgdTradableExchanges(iRow, "MinOrdVal") & "") * 100000, DbType.Double)
                cmd.AddParam("p_MaxOrdVal", Val(cgdTradableExchanges(iRow, "MaxOrdVal") & "") * 100000, DbType.Double)
                cmd.AddParam("p_MaxOrdQty", Val(cgdTradableExchanges(iRow, "MaxOrdQty") & ""), DbType.Int64)
                cmd.AddParam("p_ClientType", cmbClientType.Text, DbType.String)
                cmd.AddParam("p_ProClient", IIf(cmbClientSubType.Text = "PRO", "PRO", "CLI"), DbType.String)
                cmd.AddParam("p_Flags", Flags(IsTicked(iRow, "MobileClient"), IsTicked(iRow, "ITCLIENT"), IsTicked(iRow, "Platinum"),
                    IsTicked(iRow, "FUTBUY"), IsTicked(iRow, "FUTSELL"), IsTicked(iRow, "OPTBUY"), IsTicked(iRow, "OPTSELL"),
                    IsTicked(iRow, "ALLOWAUTOSQUAREOFF")), DbType.String)
                lTransactInfo.AddDBCommand(cmd)
            End If
        Next
        Return lTransactInfo
    End Function

    Private Function IsTicked(ByVal iRow As Integer, ByVal Col As String) As Boolean
        Return cgdTradableExchanges(iRow, Col) & "" = "True"
    End Function

    ''' <summary>"1" or "0" per value, e.g. (True, False) gives "10".</summary>
    Private Shared Function Flags(ByVal ParamArray Values() As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        For Each b As Boolean In Values
            sb.Append(IIf(b, "1", "0"))
        Next
        Return sb.ToString
    End Function
End Class
