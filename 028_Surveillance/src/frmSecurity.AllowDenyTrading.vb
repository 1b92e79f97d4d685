' Lets a user pick clients, locations or regions and the securities each may trade on a venue,
' then saves those settings and asks the order system over ActiveMQ to clear its cached
' USERVENUEMEMBERSHIP table. btnSearch fills ListBox1 with candidate targets, and Button5 appends
' matching securities to cgdTradableExchanges with status "T", skipping any already listed.
' saveDenedSymbolInfo then reads the targets in ListBox2 and every grid row and writes one
' database transaction per target. The radClient, radLocation and radRegion buttons and cmbVenue1
' are shared state that decides what is searched and how the save is keyed. Button6 and btnGetData
' show read-only data: enabled securities in a separate dialog, and exposure rows in
' cgdcurrencyopenposition.
Imports Surveillance.Logging

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' chkEnableFilter shows or hides Panel4, which holds the security filters; txtVenueCode and
    ''' txtSecuritycode are the inputs for btnGetData.
    ''' </summary>
    Friend WithEvents chkEnableFilter As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtSecuritycode As System.Windows.Forms.TextBox
    Friend WithEvents txtVenueCode As System.Windows.Forms.TextBox

    ' Handler is declared once, WithEvents, in frmSecurity.SearchAndSave.vb: Private Property Handler As FormHandler.Handler


    Private Sub saveDenedSymbolInfo()



        Try
            ' With no targets chosen, the user is prompted for the selected kind and nothing is
            ' written. With no radio button checked, the method returns silently through the Exit
            ' Sub below.
            If ListBox2.Items.Count = 0 Then
                If radClient.Checked Then
                    MessageBox.Show("Please select a client", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If radLocation.Checked Then
                    MessageBox.Show("Please select a location", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If radRegion.Checked Then
                    MessageBox.Show("Please select a region", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Exit Sub
            End If
            ' The one-letter target kind is passed as P_TYPE to every stored procedure call below.
            ' It stays empty if no radio button is checked.
            Dim type As String
            type = ""
            If radClient.Checked Then
                type = "C"
            ElseIf radLocation.Checked Then
                type = "L"
            ElseIf radRegion.Checked Then
                type = "R"
            End If
            Dim v As String
            v = ""

            ' Row 0 is the grid's heading row, which is why btnGetData resets Rows to 1 and every
            ' loop here starts at 1. For rows with scripcodes 500 and 600, both with status T, v
            ' becomes "500:T|600:T|".
            For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                v += ((cgdTradableExchanges.GetData(i, "Venuescripcode") + ":") + cgdTradableExchanges.GetData(i, "Status") + "|")

            Next
            For Each item As String In ListBox2.Items
                ' The delete, the bypass list and the per-row inserts of one item run in one
                ' transaction, so a failed insert leaves the item's stored settings as they were.
                Dim Transact As New DBTransactionFrameWork.DBTransactInfo
                Dim cmd = New DBTransactionFrameWork.DBCommand
                cmd = New DBTransactionFrameWork.DBCommand


                ' A DELETE carrying only the target, kind and cmbVenue1 venue, with every security
                ' field empty, runs first in the transaction. The inserts added later therefore
                ' replace the stored rows rather than add to them.
                cmd.SPName = "UPDATEWITHDRAWNSECURTY"
                cmd.AddParam("P_DATA", item, DbType.String)
                cmd.AddParam("P_TYPE", type, DbType.String)
                cmd.AddParam("P_VENUECODE", cmbVenue1.Text, DbType.String)
                cmd.AddParam("P_SECURITYCODE", "", DbType.String)
                cmd.AddParam("P_SERIES", "", DbType.String)
                cmd.AddParam("P_EXPIRYDATE", "", DbType.String)
                cmd.AddParam("P_STYLE", "", DbType.String)
                cmd.AddParam("P_INSTRUMENTTYPE", "", DbType.String)
                cmd.AddParam("P_SCRIPCODE", "", DbType.String)
                cmd.AddParam("P_STATUS", "", DbType.String)
                cmd.AddParam("P_STRIKEPRICE", "", DbType.String)
                cmd.AddParam("P_IOD", "DELETE", DbType.String)
                Transact.AddDBCommand(cmd)
                cmd = New DBTransactionFrameWork.DBCommand


                cmd.SPName = "UPDATEUSERSECURITYINFO"
                cmd.AddParam("P_VAL", item, DbType.String)
                cmd.AddParam("P_TYPE", type, DbType.String)
                ' A leading "|" is added when the bypass list is not empty, so "500:T|600:T|" is
                ' sent as "|500:T|600:T|". A grid with no data rows sends an empty string.
                cmd.AddParam("P_SECURITYSTATUSBYPASS", IIf(v.Trim = "", "", "|" & v), DbType.String)
                cmd.AddParam("P_VENUECODE", cmbVenue1.Text, DbType.String)
                cmd.AddParam("P_MISC1", "", DbType.String)
                cmd.AddParam("P_MISC2", "", DbType.String)
                cmd.AddParam("P_MISC3", "", DbType.String)
                cmd.AddParam("P_MISC4", "", DbType.String)
                Transact.AddDBCommand(cmd)


                Try
                    ' For clients, the cache-clear request is sent per user and venue, before this
                    ' item's transaction runs. A failure here is only logged, and the save
                    ' continues.
                    If radClient.Checked Then
                        Dim msg1 As New OMSAdminMsgDTO
                        Dim msg As New OMSMsgDTO
                        Dim mapmsg As Apache.NMS.IMapMessage
                        'Created map message of tradable componenrs request()
                        mapmsg = gCommModule.session.CreateMapMessage
                        mapmsg.Properties.SetString("MessageType", "CLRCACHE")
                        mapmsg.Properties.SetString("TableName", "USERVENUEMEMBERSHIP")
                        mapmsg.Properties.SetString("UserCode", item)
                        mapmsg.Properties.SetString("VenueCode", cmbVenue1.Text)
                        ' The request waits up to 20 for a reply on OMS.CONFIG. The reply is not
                        ' read.
                        Dim message As Apache.NMS.IMessage = gCommModule.ActiveMqRequestReply("OMS.CONFIG", mapmsg, 20)
                    End If

                Catch ex As Exception
                    gCommModule.pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in btnUpdate_Click()2:" + ex.Message)
                End Try
                ' One insert ("I") is added per grid row, using that row's own venue code rather
                ' than cmbVenue1. The combined call/put and style cell from Button5 goes in as
                ' P_STYLE.
                For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                    Dim cmd2 = New DBTransactionFrameWork.DBCommand


                    cmd2.SPName = "UPDATEWITHDRAWNSECURTY"
                    cmd2.AddParam("P_DATA", item, DbType.String)
                    cmd2.AddParam("P_TYPE", type, DbType.String)
                    cmd2.AddParam("P_VENUECODE", cgdTradableExchanges.GetData(i, "Venuecode") & "", DbType.String)
                    cmd2.AddParam("P_SECURITYCODE", cgdTradableExchanges.GetData(i, "Securitycode") & "", DbType.String)
                    cmd2.AddParam("P_SERIES", cgdTradableExchanges.GetData(i, "Series") & "", DbType.String)
                    cmd2.AddParam("P_EXPIRYDATE", cgdTradableExchanges.GetData(i, "Exp.Date") & "", DbType.String)
                    cmd2.AddParam("P_STYLE", cgdTradableExchanges.GetData(i, "CallPut"), DbType.String)
                    cmd2.AddParam("P_INSTRUMENTTYPE", cgdTradableExchanges.GetData(i, "Instrument") & "", DbType.String)
                    cmd2.AddParam("P_SCRIPCODE", cgdTradableExchanges.GetData(i, "Venuescripcode") & "", DbType.String)
                    cmd2.AddParam("P_STATUS", cgdTradableExchanges.GetData(i, "Status") & "", DbType.String)
                    cmd2.AddParam("P_STRIKEPRICE", cgdTradableExchanges.GetData(i, "Strikeprice") & "", DbType.String)
                    cmd2.AddParam("P_IOD", "I", DbType.String)
                    Transact.AddDBCommand(cmd2)


                Next
                ' All commands for this one target are executed together here, once per item in
                ' ListBox2.
                gCommModule.IDB.Execute(Transact)

            Next
            ' Locations and regions get a single company-wide cache clear after all items are
            ' saved, keyed by Handler.CompanyId. An error here lands in the outer catch after
            ' every transaction has already run.
            If Not radClient.Checked Then
                Dim msg1 As New OMSAdminMsgDTO
                Dim msg As New OMSMsgDTO
                Dim mapmsg As Apache.NMS.IMapMessage
                'Created map message of tradable componenrs request()
                mapmsg = gCommModule.session.CreateMapMessage
                mapmsg.Properties.SetString("MessageType", "CLRCACHE")
                mapmsg.Properties.SetString("TableName", "USERVENUEMEMBERSHIP")
                mapmsg.Properties.SetInt("CompanyID", Handler.CompanyId)
                Dim message As Apache.NMS.IMessage = gCommModule.ActiveMqRequestReply("OMS.CONFIG", mapmsg, 20)
            End If
            ' The success message appears even when a per-client cache-clear request failed,
            ' because those failures were caught and logged above.
            MessageBox.Show("Data saved sucessfully", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' A failure stops at the current item, whose writes are rolled back, and items
            ' handled before it keep what was already written.
            MessageBox.Show("Updation failed", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            gCommModule.pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in btnUpdate_Click():" + ex.Message)
        End Try
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try

            Dim l As String
            ' Each user-entered value has its quotes doubled before it is spliced into the clause,
            ' so O'X becomes O''X. Venue NSE with security ABC gives "Venuecode='NSE' and
            ' status='SO' and INSTRUMENTTYPE<>'COMDTY' and  INSTRUMENTTYPE<>'CO'  and
            ' SecurityCode='ABC'".
            l = "Venuecode='" + cmbVenue1.Text.Replace("'", "''") + "' and status='SO' and INSTRUMENTTYPE<>'COMDTY' and  INSTRUMENTTYPE<>'CO' "
            If cmbSecurity1.Text.Trim <> "" Then
                l += (" and SecurityCode='" + cmbSecurity1.Text.Replace("'", "''") + "'")
            End If
            If cmbInstrument1.Text.Trim <> "" Then
                l += (" and INSTRUMENTTYPE='" + cmbInstrument1.Text.Replace("'", "''") + "'")
            End If
            ' The expiry filter is ignored for NSE, BSE and TADAWUL even when it is ticked. For
            ' other venues, only the date part of ExpirationDate is compared.
            If cmbExpDate1.Checked And cmbVenue1.Text <> "NSE" And cmbVenue1.Text <> "BSE" And cmbVenue1.Text <> "TADAWUL" Then
                l += (" and DATE(ExpirationDate)='" + cmbExpDate1.Value.ToString("yyyy-MM-dd") + "'")
            End If
            If cmbCallPut1.Text <> "" Then
                l += (" and CallPut='" + cmbCallPut1.Text.Replace("'", "''") + "'")
            End If
            If (cmbStyle1.Text <> "") Then
                l += (" and Style='" + cmbStyle1.Text.Replace("'", "''") + "'")
            End If
            Dim cmd As New DBTransactionFrameWork.DBCommand
            cmd.SPName = "spSearch"
            cmd.AddParam("SearchType", "SECURITY", DbType.String)
            cmd.AddParam("WHERECLAUSE", l, DbType.String)
            cmd.AddParam("DB", "", DbType.String)
            cmd.AddParam("INITIALSEARCH", "", DbType.String)
            ' LangId is set on the shared gCommModule.IDB object, not on this command, so it
            ' remains set for later calls through IDB.
            gCommModule.IDB.LangId = 1
            cmd.AddLanguageInSP = True
            Dim t As DataTable
            t = gCommModule.IDB.GetDT(cmd)

            ' Results are merged into the existing grid rather than replacing it, so repeated
            ' searches add to the list.
            For Each r As DataRow In t.Rows
                Dim l2 As Boolean = False
                For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                    ' A row counts as a duplicate when both its scripcode and its venue match. The
                    ' same scripcode on another venue is added as a new row.
                    If cgdTradableExchanges.GetData(i, "Venuescripcode") = r("S.VenueScripCode") And cgdTradableExchanges.GetData(i, "Venuecode") = r("S.VenueCode") Then
                        l2 = True
                        Exit For
                    End If
                Next
                If l2 = False Then
                    Dim fg As C1.Win.C1FlexGrid.Row = cgdTradableExchanges.AddItem("")

                    fg("Venuescripcode") = r("S.VenueScripCode") & ""
                    fg("Venuecode") = r("S.VenueCode") & ""
                    fg("Securitycode") = r("S.SecurityCode") & ""
                    fg("Series") = r("S.Series") & ""
                    If Not r("S.ExpirationDate") Is DBNull.Value Then
                        ' The stored text is read as day-month-year split on "-", so "05-03-2024"
                        ' becomes 5 March 2024. With an English culture, that shows as "05Mar24".
                        Dim splitArray = r("S.ExpirationDate").ToString.Split("-")
                        Dim d2 As New Date(Convert.ToInt32(splitArray(2)), Convert.ToInt32(splitArray(1)), Convert.ToInt32(splitArray(0)))
                        fg("Exp.Date") = d2.ToString("ddMMMyy") & ""
                    End If
                    fg("Strikeprice") = r("S.StrikePrice") & ""
                    ' Call/put and style are joined into one cell with no separator.
                    fg("CallPut") = r("S.CallPut") & "" + "" + r("S.Style") & ""
                    fg("Instrument") = r("S.INSTRUMENTTYPE")
                    ' New rows start with status "T", and that status is what saveDenedSymbolInfo
                    ' writes into the bypass list and the inserts.
                    fg("Status") = "T"
                End If

            Next
        Catch ex As Exception
            gCommModule.pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in Button5_Click():" + ex.Message)
        End Try

    End Sub

    Private Sub cmbInstrument_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInstrument1.Leave
        ' The match is case-sensitive, but the TextChanged handler upper-cases the text first, so
        ' "opt" typed by the user still matches.
        If cmbInstrument1.Text.StartsWith("OPT") Then
            cmbCallPut1.Enabled = True
            cmbStyle1.Enabled = True
        Else
            cmbCallPut1.Enabled = False
            cmbStyle1.Enabled = False
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableFilter.CheckedChanged
        ' The filters are cleared on every toggle, so values hidden with Panel4 cannot silently
        ' narrow Button5's search.
        cmbInstrument1.Text = ""
        cmbSecurity1.Text = ""
        cmbExpDate1.Checked = False
        cmbCallPut1.Text = ""
        cmbStyle1.Text = ""
        If chkEnableFilter.Checked Then
            Panel4.Visible = True
        Else
            Panel4.Visible = False
        End If
    End Sub


    Private Sub cmbInstrument_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInstrument1.TextChanged
        Dim textBoxSender As ComboBox = DirectCast(sender, ComboBox)

        ' Assigning Text moves the caret, so its position is saved here and restored after
        ' upper-casing, letting typing continue in place.
        Dim iPos As Integer = textBoxSender.SelectionStart
        textBoxSender.Text = textBoxSender.Text.ToUpper()
        textBoxSender.SelectionStart = iPos
    End Sub

    Private Sub cmbSecurity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSecurity1.TextChanged
        Dim textBoxSender As ComboBox = DirectCast(sender, ComboBox)

        ' Same upper-casing as cmbInstrument_TextChanged, keeping the caret where it was.
        Dim iPos As Integer = textBoxSender.SelectionStart
        textBoxSender.Text = textBoxSender.Text.ToUpper()
        textBoxSender.SelectionStart = iPos
    End Sub

    Private Sub cmbCallPut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCallPut1.TextChanged
        Dim textBoxSender As ComboBox = DirectCast(sender, ComboBox)

        ' Same upper-casing as cmbInstrument_TextChanged, keeping the caret where it was.
        Dim iPos As Integer = textBoxSender.SelectionStart
        textBoxSender.Text = textBoxSender.Text.ToUpper()
        textBoxSender.SelectionStart = iPos
    End Sub

    Private Sub cmbStyle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStyle1.TextChanged
        Dim textBoxSender As ComboBox = DirectCast(sender, ComboBox)

        ' Same upper-casing as cmbInstrument_TextChanged, keeping the caret where it was.
        Dim iPos As Integer = textBoxSender.SelectionStart
        textBoxSender.Text = textBoxSender.Text.ToUpper()
        textBoxSender.SelectionStart = iPos
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try

            Dim cmd As DBTransactionFrameWork.DBCommand
            Dim t As DataTable
            Dim wc As String
            wc = ""
            ' The client branch does not clear ListBox1, so client results build up across
            ' searches. An empty search box leaves wc empty, which drops the Roleid=60 condition
            ' as well.
            If radClient.Checked Then
                If txtUsercode.Text.Trim <> "" Then
                    wc += "  Roleid=60  and Usercode like '" + txtUsercode.Text.Trim.Replace("'", "''") + "%'"
                End If

            ElseIf radLocation.Checked Then
                ListBox1.Items.Clear()
                If txtUsercode.Text.Trim <> "" Then
                    ' Entered text is matched as a prefix; "NOR" becomes LIKE 'NOR%'.
                    wc = " L.LOCATION like '" + txtUsercode.Text.Trim.Replace("'", "''") + "%'"
                End If
            ElseIf radRegion.Checked Then
                ListBox1.Items.Clear()
                If txtUsercode.Text.Trim <> "" Then
                    wc = " R.REGION like '" + txtUsercode.Text.Trim.Replace("'", "''") + "%'"
                End If
            End If

            cmd = New DBTransactionFrameWork.DBCommand
            cmd.SPName = "spSearch"
            If radClient.Checked Then
                cmd.AddParam("SearchType", "USERS", DbType.String)
            ElseIf radLocation.Checked Then
                cmd.AddParam("SearchType", "LOCATION", DbType.String)

            ElseIf radRegion.Checked Then
                cmd.AddParam("SearchType", "REGION", DbType.String)
            End If
            cmd.AddParam("WHERECLAUSE", wc, DbType.String)
            cmd.AddParam("DB", "", DbType.String)
            cmd.AddParam("INITIALSEARCH", "", DbType.String)
            gCommModule.IDB.LangId = 1
            cmd.AddLanguageInSP = True
            t = gCommModule.IDB.GetDT(cmd)

            For Each r As DataRow In t.Rows
                If radClient.Checked Then
                    ' Contains stops the same user, location or region from being listed twice,
                    ' which matters most for clients because their list is never cleared.
                    If Not ListBox1.Items.Contains(r("U.USERCODE")) Then
                        ListBox1.Items.Add(r("U.USERCODE"))
                    End If

                ElseIf radLocation.Checked Then
                    If Not ListBox1.Items.Contains(r("L.LOCATION")) Then
                        ListBox1.Items.Add(r("L.LOCATION"))
                    End If
                ElseIf radRegion.Checked Then
                    If Not ListBox1.Items.Contains(r("R.REGION")) Then
                        ListBox1.Items.Add(r("R.REGION"))
                    End If
                End If
            Next
        Catch ex As Exception
            gCommModule.pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in btnSearch_Click():" + ex.Message)
        End Try
    End Sub

    Private Sub frmAllowTrading_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form from anywhere on it.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub txtUsercode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsercode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same search as the button. The handler does not use sender or e, so
            ' passing Nothing is enough.
            btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim cmd = New DBTransactionFrameWork.DBCommand
        ' The dialog is created before the Try so the Catch can dispose it if loading or showing
        ' fails.
        Dim frmall As frmAllenabledSecurity = New frmAllenabledSecurity
        Dim du As DataTable
        Try
            cmd.SPName = "SPGETENABLEDSECURITYS"
            cmd.AddParam("P_VENUECODE", cmbVenue1.Text, DbType.String)
            ' Only the venue is given; the type and value are left empty for this lookup.
            cmd.AddParam("P_TYPE", "", DbType.String)
            cmd.AddParam("P_VAL", "", DbType.String)
            cmd.AddParam("P_MISC1", "", DbType.String)
            cmd.AddParam("P_MISC2", "", DbType.String)
            cmd.AddParam("P_MISC3", "", DbType.String)
            cmd.AddParam("P_MISC4", "", DbType.String)
            cmd.AddLanguageInSP = False
            du = gCommModule.IDB.GetDT(cmd)
            frmall.fillGrid(du)
            frmall.Icon = Me.Icon
            frmall.ShowDialog()
            frmall.Dispose()
            frmall = Nothing
        Catch ex As Exception
            If frmall IsNot Nothing Then frmall.Dispose()
            frmall = Nothing
            gCommModule.pLogger.WriteLine(LogType.Error, "Error in Button6_Click() infrm security:" + ex.Message)
        End Try

    End Sub

    Private Sub btnGetData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetData.Click
        Try
            Dim nRows As Integer = 1
            Dim cmd = New DBTransactionFrameWork.DBCommand
            cmd.SPName = "Spgetorsetunderscripmaxexp"
            cmd.AddLanguageInSP = False
            cmd.AddParam("p_Type", "GET", DbType.String)
            cmd.AddParam("p_Venue", Me.txtVenueCode.Text.Trim(), DbType.String)
            cmd.AddParam("p_Securitycode", Me.txtSecuritycode.Text.Trim(), DbType.String)
            cmd.AddParam("p_Maxexpossure", "", DbType.String)
            cmd.AddParam("p_Misc1", "", DbType.String)
            cmd.AddParam("p_Misc2", "", DbType.String)
            cmd.AddParam("p_Misc3", "", DbType.String)
            cmd.AddParam("p_Misc4", "", DbType.String)
            cmd.AddParam("p_Misc5", "", DbType.String)

            Dim dt As DataTable
            dt = gCommModule.IDB.GetDT(cmd)
            ' Setting Rows to 1 removes all data rows but keeps the heading row, so each load
            ' replaces the previous one.
            cgdcurrencyopenposition.Rows = 1
            For Each r As DataRow In dt.Rows
                ' AddItem appends at index nRows, which starts at 1 and rises by one per row, so
                ' each value lands in the row just added.
                cgdcurrencyopenposition.AddItem("")
                cgdcurrencyopenposition(nRows, "Venuecode") = r("venuecode") & ""
                cgdcurrencyopenposition(nRows, "MAXExposure") = r("maxexpossure") & ""
                cgdcurrencyopenposition(nRows, "ExposureUsed") = r("exposureused") & ""
                cgdcurrencyopenposition(nRows, "Securitycode") = r("symbol") & ""
                cgdcurrencyopenposition(nRows, "InitailExpUsed") = r("initialexpossureused") & ""
                cgdcurrencyopenposition(nRows, "RemainingExp") = r("RemainingExposure") & ""
                nRows = nRows + 1

            Next
        Catch ex As Exception
            ' Errors here go to Message.Message.HandleError rather than to pLogger as in the other
            ' handlers.
            Message.Message.HandleError(ex)
        End Try
    End Sub
End Class
