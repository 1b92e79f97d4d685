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

    ''' <summary>The user, the accounts and the venue memberships of the ticked venues, as one transaction.</summary>
    Private Function saveDetails() As DBTransactInfo
        Dim lTransactInfo As New DBTransactInfo
        Dim lUserCode As String = txtUserCode.Text.Trim.ToUpper
        Dim cmd As New DBCommand
        cmd.SPName = "SPIORUUSERS"
        cmd.AddParam("p_UserCode", lUserCode, DbType.String)
        cmd.AddParam("p_UserName", txtUserName.Text.Trim, DbType.String)
        cmd.AddParam("p_Password", txtPassword.Text, DbType.String)
        cmd.AddParam("p_RoleId", RoleId, DbType.String)
        cmd.AddParam("p_Location", txtLocation.Text.Trim, DbType.String)
        cmd.AddParam("p_Address", txtAddress.Text.Trim, DbType.String)
        cmd.AddParam("p_City", txtCity.Text.Trim, DbType.String)
        cmd.AddParam("p_State", txtState.Text.Trim, DbType.String)
        cmd.AddParam("p_PinCode", txtPinCode.Text.Trim, DbType.String)
        cmd.AddParam("p_PhoneNo", txtPhoneno.Text.Trim, DbType.String)
        cmd.AddParam("p_MobileNo", txtMobileNo.Text.Trim, DbType.String)
        cmd.AddParam("p_Email", txtEmail.Text.Trim, DbType.String)
        cmd.AddParam("p_ClientType", cmbClientType.Text, DbType.String)
        cmd.AddParam("p_Active", IIf(chkActive.Checked, "Y", "N"), DbType.String)
        cmd.AddParam("p_ParentUsers", parentUser, DbType.String)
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
                cmd.AddParam("p_MinOrdVal", Val(cgdTradableExchanges(iRow, "MinOrdVal") & ""), DbType.Double)
                ' Shown in lakhs (FillVenue divides by 100000); stored in full.
                cmd.AddParam("p_MaxOrdVal", Val(cgdTradableExchanges(iRow, "MaxOrdVal") & "") * 100000, DbType.Double)
                cmd.AddParam("p_MaxOrdQty", Val(cgdTradableExchanges(iRow, "MaxOrdQty") & ""), DbType.Int64)
                lTransactInfo.AddDBCommand(cmd)
            End If
        Next
        Return lTransactInfo
    End Function
End Class
