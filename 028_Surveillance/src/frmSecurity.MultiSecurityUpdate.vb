' Lets a user filter securities into a grid, tick rows, and push each ticked row's margins, status
' and session end time to a host service as a request map. cmdView_Click loads the grid from a
' stored procedure, and cmdSecurity_Click opens a search that fills the security code and venue
' filters. chkAll ticks or clears every row. ProcessAndSendAmqMessage takes a save event's
' arguments, walks the ticked rows, sends one request per row, writes the outcome into the row's
' "stat" column and logs it. The grid is the only hand-off between the two halves, so rows must be
' loaded before anything can be sent.
Imports System.Data.OracleClient
Imports FormHandler
Imports DBTransactionFrameWork
Imports Message.Message
Imports ExceptionMailer
Imports OMSMessagingAPI.MessageSetup
Imports PluginInterface
Imports Apache.NMS
Imports Apache.NMS.ActiveMQ

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Private Series As String
    ''' <summary>
    ''' Reassigned for every ticked row in ProcessAndSendAmqMessage, so after the loop it holds only
    ''' the last request sent.
    ''' </summary>
    Private objRequestMap As PluginInterface.General.RequestMap

    Friend WithEvents txtMSecCode As System.Windows.Forms.TextBox
    Friend WithEvents cgdSecurity As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents txtmStrikePrice As System.Windows.Forms.TextBox
    Friend WithEvents cmbMStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbmCallPut As System.Windows.Forms.ComboBox
    Friend WithEvents dtpMExpirationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbMStatus As System.Windows.Forms.ComboBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents cmbVenue As System.Windows.Forms.ComboBox
    Friend WithEvents cmbInstType As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Sends one request per ticked row. A missing reply, a non-zero error code or any exception
    ''' sets e.Cancel, so the caller can tell that not every row was applied.
    ''' </summary>
    Private Sub ProcessAndSendAmqMessage(ByVal e As Global.FormHandler.SaveEventArgs)
        Dim Maxrows As Integer
        Dim StringMessage As String

        Try

            ' Row 0 is the header row (cmdView_Click resets Rows to 1), so data rows start at 1.
            For Maxrows = 1 To cgdSecurity.Rows - 1
                If cgdSecurity(Maxrows, "Chk") = True Then

                    ' A new map per row keeps keys set for one row from leaking into the next
                    ' row's request.
                    objRequestMap = New PluginInterface.General.RequestMap
                    objRequestMap.SetGetDtoName = "LIVEUPDATION"
                    objRequestMap.SetGetDtoReply = True

                    objRequestMap.SetString("MessageType", "SECUPD")
                    objRequestMap.SetString("TableName", "Security")
                    objRequestMap.SetString("VenueCode", cgdSecurity(Maxrows, "Venue").Trim)
                    objRequestMap.SetString("VenueScripCode", cgdSecurity(Maxrows, "venuescripcode").Trim)
                    objRequestMap.SetString("EUser", gsUser)
                    objRequestMap.SetInt("Channel", 4)


                    ' Val gives 0 for blank or non-numeric text, so a key is only added when the
                    ' grid holds a positive value; otherwise it is left out of the request.
                    If Val(cgdSecurity(Maxrows, "ScripMargin")) > 0 Then

                        Dim lsScripMargin As Double = 0
                        ' Grid values are percentages and are sent as fractions, e.g. 12.5 becomes
                        ' 0.125. Val keeps only the leading numeric part, so "12.5x" still yields
                        ' 12.5.
                        Double.TryParse(Val(cgdSecurity(Maxrows, "ScripMargin").ToString), lsScripMargin)
                        Try
                            lsScripMargin = lsScripMargin / 100
                        Catch ex As Exception
                            lsScripMargin = 0
                        End Try
                        objRequestMap.SetString("ScripMGN", lsScripMargin)
                    End If

                    ' Total margin is never sent for DGCX rows, which matches cmdView_Click
                    ' writing 0 into TotalMargin for that venue.
                    If Val(cgdSecurity(Maxrows, "TotalMargin")) > 0 And cgdSecurity(Maxrows, "Venue").Trim <> "DGCX" Then
                        Dim lsTotalMargin As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "TotalMargin").ToString), lsTotalMargin)
                        Try
                            lsTotalMargin = lsTotalMargin / 100
                        Catch ex As Exception
                            lsTotalMargin = 0
                        End Try
                        objRequestMap.SetString("TotalMGN", lsTotalMargin)
                    End If

                    If Val(cgdSecurity(Maxrows, "AddBrokerMgn")) > 0 Then

                        Dim varBroker As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "AddBrokerMgn").ToString), varBroker)
                        Try
                            varBroker = varBroker / 100
                        Catch ex As Exception
                            varBroker = 0
                        End Try
                        objRequestMap.SetString("AddBrokerMGN", varBroker)
                    End If

                    If Val(cgdSecurity(Maxrows, "VarMargin")) > 0 Then

                        Dim lmarginType As Integer = 0
                        ' The venue's margin type decides the scaling. An unknown venue or type 0
                        ' divides by 100 (15 becomes 0.15), and any other type sends the value
                        ' unchanged (15 stays 15).
                        If gsmarginType.ContainsKey(cgdSecurity(Maxrows, "Venue").Trim) Then
                            lmarginType = gsmarginType(cgdSecurity(Maxrows, "Venue").Trim)
                        End If
                        Dim varMagin As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "varMargin").ToString), varMagin)
                        Try
                            varMagin = varMagin / IIf(lmarginType = 0, 100, 1)
                        Catch ex As Exception
                            varMagin = 0
                        End Try

                        objRequestMap.SetString("VarMGN", varMagin)
                    End If

                    ' Volatile and minimum margins are sent only for DGCX, as doubles and without
                    ' the division by 100 used for the other margins.
                    If Val(cgdSecurity(Maxrows, "volatilemgn")) > 0 And cgdSecurity(Maxrows, "Venue").Trim = "DGCX" Then
                        Dim varvollatileMGN As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "volatilemgn").ToString), varvollatileMGN)
                        Try
                        Catch ex As Exception
                            varvollatileMGN = 0
                        End Try
                        objRequestMap.SetDouble("VolatileMargin", varvollatileMGN)
                    End If
                    If Val(cgdSecurity(Maxrows, "MINIMUMMARGIN")) > 0 And cgdSecurity(Maxrows, "Venue").Trim = "DGCX" Then
                        Dim MINIMUMMARGIN As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "MINIMUMMARGIN").ToString), MINIMUMMARGIN)
                        Try
                        Catch ex As Exception
                            MINIMUMMARGIN = 0
                        End Try
                        objRequestMap.SetDouble("MinimumMargin", MINIMUMMARGIN)
                    End If

                    ' The additional long and short margins and the closing rate are sent exactly
                    ' as Val reads them, with no scaling.
                    If Val(cgdSecurity(Maxrows, "AddMgnLong")) > 0 Then
                        objRequestMap.SetString("AddMgnLong", Val(cgdSecurity(Maxrows, "AddMgnLong")))
                    End If

                    If Val(cgdSecurity(Maxrows, "AddMgnShort")) > 0 Then
                        objRequestMap.SetString("AddMgnShort", Val(cgdSecurity(Maxrows, "AddMgnShort")))
                    End If

                    If Val(cgdSecurity(Maxrows, "ClosingRate")) > 0 Then
                        objRequestMap.SetString("ClosingRate", Val(cgdSecurity(Maxrows, "ClosingRate")))
                    End If


                    ' The status is sent only when the cell is not blank.
                    If cgdSecurity.GetData(Maxrows, "SecStat").ToString.Trim <> "" Then
                        objRequestMap.SetString("Status", cgdSecurity.GetData(Maxrows, "SecStat").ToString)
                    End If

                    If Val(cgdSecurity(Maxrows, "faointramgn")) > 0 Then
                        Dim faointrainmgn As Double = 0
                        Double.TryParse(Val(cgdSecurity(Maxrows, "faointramgn").ToString), faointrainmgn)
                        Try
                            faointrainmgn = faointrainmgn / 100
                        Catch ex As Exception
                            faointrainmgn = 0
                        End Try
                        objRequestMap.SetString("FaoIntradayOfflineMgn", faointrainmgn)
                    End If

                    ' The session end time is resent with day and month unpadded and a 12-hour
                    ' clock with AM/PM, so a time of 14:30:00 becomes 02:30:00 PM.
                    If (Not String.IsNullOrEmpty(cgdSecurity(Maxrows, "SessionEndTime"))) Then

                        Dim lsValue As String = cgdSecurity(Maxrows, "SessionEndTime").ToString.Trim
                        If lsValue <> "" Then
                            Dim dtDate As Date = Convert.ToDateTime(cgdSecurity(Maxrows, "SessionEndTime"))

                            Dim tempValue As String = dtDate.Day & "/" & dtDate.Month & "/" & dtDate.Year & " " & String.Format("{0:hh:mm:ss tt}", dtDate)

                            objRequestMap.SetString("SessionEndTime", tempValue)
                        End If
                    End If


                    ' The message text is built before the topic is set on the map and is used
                    ' only for the log entries.
                    StringMessage = frmAdminModule.GetMessage(objRequestMap)
                    objRequestMap.SetOmsTopc = objMySetting.OMSTopic
                    Dim resp As PluginInterface.General.ResponceDto = Nothing
                    ' The row is sent and the code waits for a reply here. The outcome of each row
                    ' is recorded separately.
                    resp = objHostConfiguration.Host.getReport(objRequestMap)

                    ' With no reply the loop stops at this row. Later ticked rows are not sent,
                    ' rows sent earlier stay updated, and chkAll is not cleared.
                    If IsNothing(resp) Then
                        cgdSecurity(Maxrows, "stat") = "Not Updated : Server Not Responding "
                        InsertLog("SECUPD", StringMessage, "Not Updated : Server Not Responding ", cgdSecurity(Maxrows, "stat"))
                        e.Cancel = True
                        Exit Sub
                    End If

                    ' A server error marks this row and cancels the save, but the loop goes on to
                    ' the remaining ticked rows.
                    If resp.ErrorCode <> 0 Then
                        cgdSecurity(Maxrows, "stat") = "Not Updated : ErrorCode: " & resp.ErrorCode & "Error : " & resp.Message
                        InsertLog("SECUPD", StringMessage, "Failed ", cgdSecurity(Maxrows, "stat"))
                        e.Cancel = True
                    Else
                        cgdSecurity(Maxrows, "stat") = "Updated"
                        InsertLog("SECUPD", StringMessage, "Success ", cgdSecurity(Maxrows, "stat"))
                    End If

                End If
            Next
            ' This fires chkAll_CheckedChanged and unticks every row, but only if chkAll was
            ' checked; rows ticked one by one stay ticked.
            chkAll.Checked = False
        Catch ex As Exception
            ' Any exception, including a bad SessionEndTime conversion, ends the loop and cancels
            ' the save.
            Message.Message.HandleError(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared search for securities restricted to the chosen venue, then copies the
    ''' picked security code and venue back into the filter controls.
    ''' </summary>
    Private Sub cmdSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSecurity.Click
        Dim objArg As New Global.FormHandler.SubSearchArgs
        Try
            If cmbVenue.Text = "" Then
                MsgBox("Please select venue ", MsgBoxStyle.Information, gsTitle)
                Exit Sub
            End If

            Dim dbc As New DBTransactionFrameWork.DBCommand
            dbc.SPName = "spSearch"
            dbc.AddParam("SearchType", "SECURITY", DbType.String)
            dbc.AddParam("DB", "", DbType.String)
            dbc.AddLanguageInSP = True
            objArg.SearchCommand = dbc

            If cmbVenue.Text <> "" Then
                ' Single quotes in the venue are doubled so the text stays one literal inside the
                ' where condition.
                objArg.WhereCondition = "venuecode='" & cmbVenue.Text.Replace("'", "''") & "'"
            Else
                objArg.WhereCondition = ""
            End If
            dbc = Nothing
            Handler.ExecuteSubSearch(sender, objArg)
            ' Result stays Nothing when nothing was picked, so the filters are left as they were.
            If Not objArg.Result Is Nothing Then
                txtMSecCode.Text = objArg.Result("SecurityCode")
                cmbVenue.Text = objArg.Result("VenueCode")
            End If
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the grid from spGetSecurity using the filter controls. Either a venue or a checked
    ''' expiration date is required.
    ''' </summary>
    Private Sub cmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdView.Click
        Try

            ' Clearing chkAll first unticks the current rows, so no stale ticks survive the
            ' reload.
            chkAll.Checked = False

            If (cmbVenue.SelectedItem = "" Or cmbVenue.SelectedItem Is Nothing) And Not dtpMExpirationDate.Checked = True Then
                MessageBox.Show("Please select Venue or Expiration date", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim iTmp As Integer = 1
            Dim dt As DataTable

            Dim dbc As New DBTransactionFrameWork.DBCommand

            dbc.SPName = "spGetSecurity"
            dbc.AddLanguageInSP = False

            dbc.AddParam("p_VenueCode", cmbVenue.Text.Trim, DbType.String)
            dbc.AddParam("p_InstrumentType", cmbInstType.Text.Trim, DbType.String)
            dbc.AddParam("p_SecurityCode", txtMSecCode.Text.Trim, DbType.String)
            dbc.AddParam("p_SecurityName", "", DbType.String)
            dbc.AddParam("p_Series", "", DbType.String)
            dbc.AddParam("p_CallPut", cmbmCallPut.Text, DbType.String)
            dbc.AddParam("p_Style", cmbMStyle.Text, DbType.String)
            ' Strike price mapping: blank text sends 0, the exact text "0" or "0.00" sends -1, and
            ' anything else is passed as typed, e.g. "0.0" goes through as text.
            dbc.AddParam("p_StrikePrice", IIf(txtmStrikePrice.Text = "", 0, IIf(txtmStrikePrice.Text = "0" Or txtmStrikePrice.Text = "0.00", -1, txtmStrikePrice.Text)), DbType.Decimal)

            If dtpMExpirationDate.Checked Then
                ' When the picker is unchecked an empty string typed as String is passed instead
                ' of a date.
                dbc.AddParam("p_ExpirationDate", Format(dtpMExpirationDate.Value, "yyyy-MM-dd").Replace("/", "-"), DbType.Date)
            Else
                dbc.AddParam("p_ExpirationDate", "", DbType.String)
            End If

            dbc.AddParam("p_Status", cmbMStatus.Text.Trim, DbType.String)
            dt = IDB.GetDT(dbc)


            Dim ldr As DataRow

            ' Keeps only the header row, so iTmp starting at 1 lines up with each row AddItem
            ' appends.
            cgdSecurity.Rows = 1
            Dim dblTotalMargin As Double
            Dim dblVarMargin As Double
            Dim dblAddBrokerMgn As Double


            If dt.Rows.Count > 0 Then
                For Each ldr In dt.Rows

                    cgdSecurity.AddItem("")
                    cgdSecurity(iTmp, "Venue") = ldr.Item("VENUECODE") & ""
                    cgdSecurity(iTmp, "SecurityCode") = ldr.Item("SECURITYCODE") & ""
                    cgdSecurity(iTmp, "DeliveryMargin") = ldr.Item("DlvMargin") & ""
                    cgdSecurity(iTmp, "venuescripcode") = ldr.Item("venuescripcode") & ""

                    cgdSecurity(iTmp, "SecurityName") = ldr.Item("SecurityName") & ""
                    cgdSecurity(iTmp, "VarMargin") = ldr.Item("VARMGN") & ""
                    cgdSecurity(iTmp, "ScripMargin") = ldr.Item("ScripMGN") & ""

                    cgdSecurity(iTmp, "AddBrokerMgn") = ldr.Item("AddBrokerMgn") & ""
                    cgdSecurity(iTmp, "TotalMargin") = ldr.Item("TotalMgn") & ""

                    cgdSecurity(iTmp, "ClosingRate") = ldr.Item("ClosingRate") & ""

                    cgdSecurity(iTmp, "series") = ldr.Item("Series") & ""
                    cgdSecurity(iTmp, "secstat") = ldr.Item("status") & ""
                    cgdSecurity(iTmp, "faointramgn") = ldr.Item("FaoIntradayOfflineMgn") & ""
                    ' DBNull instrument type and strike price show as empty cells.
                    cgdSecurity(iTmp, "INSTRUMENTTYPE") = IIf(ldr.Item("INSTRUMENTTYPE") Is DBNull.Value, "", ldr.Item("INSTRUMENTTYPE") & "")
                    cgdSecurity(iTmp, "StrikePrice") = IIf(ldr.Item("STRIKEPRICE") Is DBNull.Value, "", ldr.Item("STRIKEPRICE") & "")

                    ' Session end time, expiration date, minimum and volatile margin are written
                    ' only when present, leaving the new row's cells untouched otherwise.
                    If Not String.IsNullOrEmpty(ldr.Item("SessionEndTime").ToString) Then
                        cgdSecurity(iTmp, "SessionEndTime") = (ldr.Item("SessionEndTime").ToString & "")

                    End If

                    If Not String.IsNullOrEmpty(ldr.Item("ExpirationDate").ToString) Then
                        cgdSecurity(iTmp, "expirationdate") = (ldr.Item("ExpirationDate").ToString & "")
                    End If

                    If Not String.IsNullOrEmpty(ldr.Item("MINIMUMMARGIN").ToString) Then
                        cgdSecurity(iTmp, "MINIMUMMARGIN") = (ldr.Item("MINIMUMMARGIN").ToString & "")
                    End If

                    If Not String.IsNullOrEmpty(ldr.Item("VOLATILEMARGIN").ToString) Then
                        cgdSecurity(iTmp, "volatilemgn") = (ldr.Item("VOLATILEMARGIN").ToString & "")
                    End If

                    dblVarMargin = 0
                    ' A null margin counts as 0 in the total below.
                    dblVarMargin = IIf(ldr.Item("VARMGN") Is DBNull.Value, 0, ldr.Item("VARMGN") & "")

                    dblAddBrokerMgn = 0
                    dblAddBrokerMgn = IIf(ldr.Item("AddBrokerMgn") Is DBNull.Value, 0, ldr.Item("AddBrokerMgn") & "")
                    ' For non-DGCX venues the TotalMgn value loaded above is replaced by VarMargin
                    ' plus AddBrokerMgn, e.g. 10 + 2.5 gives 12.5, which the send step later turns
                    ' into 0.125. DGCX rows get 0.
                    If ldr.Item("VENUECODE").ToString.Trim <> "DGCX" Then
                        dblTotalMargin = dblVarMargin + dblAddBrokerMgn

                        cgdSecurity(iTmp, "TotalMargin") = dblTotalMargin
                    Else
                        cgdSecurity(iTmp, "TotalMargin") = 0
                    End If

                    iTmp = iTmp + 1
                Next ldr
            Else
                ' The grid has already been emptied at this point, so it stays empty behind the
                ' message.
                MessageBox.Show("No data found", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Message.Message.HandleError(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Sets the Chk column of every data row to match chkAll. This also runs when
    ''' ProcessAndSendAmqMessage or cmdView_Click clears the box.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Dim tmp As Integer

        Try

            For tmp = 1 To cgdSecurity.Rows - 1

                If chkAll.Checked = True Then
                    cgdSecurity(tmp, "Chk") = True
                Else
                    cgdSecurity(tmp, "Chk") = False
                End If


            Next tmp
        Catch ex As Exception
            Message.Message.HandleError(ex)

        End Try
    End Sub

End Class
