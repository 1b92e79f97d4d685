' Validates the RMS server settings entered on this form, copies them into dictRMSKeyValues, then
' sends each entry to RMS as a SETTINGSUPD map message on RMS.UPD.REQ. Each entry's key and value
' are also written to the FLIP_SURVEILLANCE schema through a stored procedure. Entry keys have the
' form "database key|update subject", and ToRMSServerSettings splits them on "|" for those two
' uses. The expected order is validateserversettings, then Setvalues, then ToRMSServerSettings.
' The rest of the file handles grid and tab events, loads the auto square-off product list, and
' sends block-flag messages through SendToRMS, which logs each outcome with GetMessage text.
Option Explicit On

Imports Apache.NMS
Imports OMSMessagingAPI
Imports Apache.NMS.ActiveMQ
Imports DBTransactionFrameWork
Imports System.Text.RegularExpressions
Imports System.Text


Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first bad one. It shows a message, moves
    ''' focus to that box and returns False. It returns True only when all four time boxes pass the
    ''' HH:mm:ss and range checks and the three amount boxes are not empty.
    ''' </summary>
    Private Function validateserversettings() As Boolean

        ' Every path that reaches the final Return has already set this to True, so a False result
        ' can only come from one of the early returns.
        Dim bValidateSetting As Boolean = False


        ' The empty test runs before the pattern test, so an empty box gets "Please Enter a value"
        ' rather than the format message.
        If (txtRMSStartTime.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtRMSStartTime.Focus()
            Return False
        End If

            ' The pattern takes the whole text as dd:dd:dd, so a stray character gets the format
            ' message. Splitting on ":" must then give exactly three parts. For example "09:15:00"
            ' gives 9, 15 and 0 and passes, while "24:00:00" fails on the hour check.
            If (Regex.IsMatch(txtRMSStartTime.Text, "^[0-9][0-9]:[0-9][0-9]:[0-9][0-9]$", RegexOptions.IgnoreCase)) Then
                ' The pattern fixes two digits per part, so Integer.Parse always gets a value from
                ' 0 to 99. The range checks below narrow that to 0–23 for hours and 0–59 for
                ' minutes and seconds.
                Dim L_arrTime() As String = txtRMSStartTime.Text.Split(":")
                If txtRMSStartTime.Text.Split(":").Length = 3 Then
                    If Integer.Parse(L_arrTime(0)) < 0 Or Integer.Parse(L_arrTime(0)) > 23 Then
                        MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                        txtRMSStartTime.Focus()
                        Return False
                    End If
                    If Integer.Parse(L_arrTime(1)) < 0 Or Integer.Parse(L_arrTime(1)) > 59 Then
                        MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                        txtRMSStartTime.Focus()
                        Return False
                    End If
                    ' Seconds use the same 0–59 limit as minutes, so "12:30:60" is rejected here.
                    If Integer.Parse(L_arrTime(2)) < 0 Or Integer.Parse(L_arrTime(2)) > 59 Then
                        MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                        txtRMSStartTime.Focus()
                        Return False
                    End If
                Else
                    MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
                    txtRMSStartTime.Focus()
                    Return False
                End If

                bValidateSetting = True
            Else
                MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
                txtRMSStartTime.Focus()
                Return False
            End If
        

        ' The end time gets the same checks as the start time. Nothing compares the two, so a
        ' start of "18:00:00" with an end of "09:00:00" passes.
        If (txtRMSEndTime.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtRMSEndTime.Focus()
            Return False
        End If
        If (Regex.IsMatch(txtRMSEndTime.Text, "^[0-9][0-9]:[0-9][0-9]:[0-9][0-9]$", RegexOptions.IgnoreCase)) Then
            Dim L_arrTime() As String = txtRMSEndTime.Text.Split(":")
            If txtRMSEndTime.Text.Split(":").Length = 3 Then
                If Integer.Parse(L_arrTime(0)) < 0 Or Integer.Parse(L_arrTime(0)) > 23 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtRMSEndTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(1)) < 0 Or Integer.Parse(L_arrTime(1)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtRMSEndTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(2)) < 0 Or Integer.Parse(L_arrTime(2)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtRMSEndTime.Focus()
                    Return False
                End If
            Else
                MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
                txtRMSEndTime.Focus()
                Return False
            End If

            bValidateSetting = True
        Else
            MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
            txtRMSEndTime.Focus()
            Return False
        End If

        ' The margin-violation calculation window is validated field by field in the same way as
        ' the square-off window above.
        If (txtMVCalcStartTime.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtMVCalcStartTime.Focus()
            Return False
        End If
        If (Regex.IsMatch(txtMVCalcStartTime.Text, "^[0-9][0-9]:[0-9][0-9]:[0-9][0-9]$", RegexOptions.IgnoreCase)) Then
            Dim L_arrTime() As String = txtMVCalcStartTime.Text.Split(":")
            If txtMVCalcStartTime.Text.Split(":").Length = 3 Then
                If Integer.Parse(L_arrTime(0)) < 0 Or Integer.Parse(L_arrTime(0)) > 23 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcStartTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(1)) < 0 Or Integer.Parse(L_arrTime(1)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcStartTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(2)) < 0 Or Integer.Parse(L_arrTime(2)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcStartTime.Focus()
                    Return False
                End If
            Else
                MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
                txtMVCalcStartTime.Focus()
                Return False
            End If

            bValidateSetting = True
        Else
            MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
            txtMVCalcStartTime.Focus()
            Return False
        End If

        If (txtMVCalcEndTime.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtMVCalcEndTime.Focus()
            Return False
        End If
        If (Regex.IsMatch(txtMVCalcEndTime.Text, "^[0-9][0-9]:[0-9][0-9]:[0-9][0-9]$", RegexOptions.IgnoreCase)) Then
            Dim L_arrTime() As String = txtMVCalcEndTime.Text.Split(":")
            If txtMVCalcEndTime.Text.Split(":").Length = 3 Then
                If Integer.Parse(L_arrTime(0)) < 0 Or Integer.Parse(L_arrTime(0)) > 23 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcEndTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(1)) < 0 Or Integer.Parse(L_arrTime(1)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcEndTime.Focus()
                    Return False
                End If
                If Integer.Parse(L_arrTime(2)) < 0 Or Integer.Parse(L_arrTime(2)) > 59 Then
                    MessageBox.Show("Please Enter a valid Time", "Flip Surveillance")
                    txtMVCalcEndTime.Focus()
                    Return False
                End If
            Else
                MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
                txtMVCalcEndTime.Focus()
                Return False
            End If

            bValidateSetting = True
        Else
            MessageBox.Show("The value should be in the format HH:mm:ss (24 Hrs)", "Flip Surveillance")
            txtMVCalcEndTime.Focus()
            Return False
        End If


        If (txtMVCalcStartTime.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtMVCalcStartTime.Focus()
            Return False
        End If
        bValidateSetting = True

        ' The remaining boxes are tested only against "". Their content is not checked to be
        ' numeric, and a box holding only spaces passes.
        If (txtsquareoffrecoveypercentage.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtsquareoffrecoveypercentage.Focus()
            Return False
        End If
        bValidateSetting = True

        If (txtMinDebitAmount.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtMinDebitAmount.Focus()
            Return False
        End If
        bValidateSetting = True

        If (txtRTdebitSMSmail.Text = "") Then

            MessageBox.Show("Please Enter a value", "Flip Surveillance")
            txtRTdebitSMSmail.Focus()
            Return False
        End If
        bValidateSetting = True
        Return bValidateSetting

    End Function
    ''' <summary>
    ''' Copies the form into dictRMSKeyValues under "database key|update subject" keys.
    ''' "COMBINED_RISK_MANAGEMENT|" has nothing after the bar, so ToRMSServerSettings sends an empty
    ''' UpdateSubject for it and still stores it under COMBINED_RISK_MANAGEMENT.
    ''' </summary>
    Private Sub Setvalues()


        dictRMSKeyValues.Item("AUTOSQUAREOFFSTARTTIME|AutoSqOffStartTime") = txtRMSStartTime.Text
        dictRMSKeyValues.Item("AUTOSQUAREOFFENDTIME|AutoSqOffEndTime") = txtRMSEndTime.Text

        ' When neither button of a pair is checked, the entry keeps whatever value it already
        ' held.
        If rdbCombinedYes.Checked = True Then
            Me.dictRMSKeyValues.Item("COMBINED_RISK_MANAGEMENT|") = "YES"
        End If
        If rdbCombinedNo.Checked = True Then
            Me.dictRMSKeyValues.Item("COMBINED_RISK_MANAGEMENT|") = "NO"
        End If

        ' Auto square-off is stored as "1" or "0", while combined risk management uses "YES" or
        ' "NO".
        If rbRMSSqoffNo.Checked = True Then
            Me.dictRMSKeyValues.Item("ENABLEAUTOSQUAREOFF|EnableAutoSqOff") = "0"
        End If
        If rbRMSSqoffYes.Checked = True Then
            Me.dictRMSKeyValues.Item("ENABLEAUTOSQUAREOFF|EnableAutoSqOff") = "1"
        End If

        dictRMSKeyValues.Item("MGNVIOLATIONCALCSTARTTIME|MvStartTime") = txtMVCalcStartTime.Text
        dictRMSKeyValues.Item("MGNVIOLATIONCALCENDTIME|MvEndTime") = txtMVCalcEndTime.Text
        ' Text is copied exactly as typed. ToRMSServerSettings trims it when it reads it back.
        dictRMSKeyValues.Item("MINIMUMSQUAREOFFDEBITVALUE|MinSqaDebitValue") = txtMinDebitAmount.Text
        dictRMSKeyValues.Item("RTDEBITLIMIT|RtDebitLmt") = txtRTdebitSMSmail.Text
        dictRMSKeyValues.Item("SQUAREOFFRECOVERYPERCENTAGE|SquareoffRecoveryPercentage") = txtsquareoffrecoveypercentage.Text

    End Sub
    ''' <summary>
    ''' For each entry it builds a map message, sends it to RMS.UPD.REQ with ActiveMqRequestReply,
    ''' writes the key and value to the database, then reads the reply. bSuccess collects failures
    ''' across all keys so that one message can be shown at the end.
    ''' </summary>
    Public Sub ToRMSServerSettings()
        Dim bSuccess As Boolean = True
        For Each key As String In dictRMSKeyValues.Keys
            Try
                Dim reply As Apache.NMS.IMessage
                Dim keyvalue As String

                Dim requestMap As IMapMessage
                Dim request As String = ""
                Dim updateSubjectMsg As String
                Dim actionResponse As OMSMsgDTO
                Dim keyresponse As String
                request = "RMS.UPD.REQ"
                ' A new map message is created for each key, so properties set for one setting
                ' never carry over to the next.
                requestMap = session.CreateMapMessage

                ' Every key must contain "|"; otherwise indexing element 1 throws. The Catch below
                ' then clears bSuccess and moves to the next key.
                Dim keyValArray() As String = key.Split("|")
                ' The fields go into the message Properties rather than its body. GetMessage reads
                ' them back from Properties to build the log text.
                With requestMap.Properties
                    .SetString("MessageType", "SETTINGSUPD")
                    .SetString("UpdateSubject", keyValArray(1).ToString.Trim)
                    .SetString("Value", dictRMSKeyValues.Item(key).ToString.Trim)
                End With
                ' For example, "RTDEBITLIMIT|RtDebitLmt" with value "5000" sends UpdateSubject
                ' "RtDebitLmt" and stores "5000" under database key "RTDEBITLIMIT".
                keyresponse = keyValArray(0).ToString.Trim()
                keyvalue = dictRMSKeyValues.Item(key).ToString.Trim
                reply = ActiveMqRequestReply(request, requestMap, 20)
                updateSubjectMsg = GetMessage(requestMap)
                ' The database write happens before the reply is examined, so the stored value
                ' changes even when RMS does not answer or returns an error. SetRmsServerSettings
                ' shows its own errors and does not rethrow them.
                SetRmsServerSettings(keyresponse, keyvalue)
                ' A missing reply only clears bSuccess. The loop goes on to the next key, and
                ' nothing is logged for this one.
                If IsNothing(reply) Then
                    bSuccess = False
                Else
                    actionResponse = New OMSMsgDTO
                    Call New OMSAdminMsgDTO().SetAmqAdminMessageDTO(reply, actionResponse)
                    If actionResponse.getErrorCode <> 0 Then
                        InsertLog("SETTINGSUPD", updateSubjectMsg.ToString, "Failed", " Not Updated : ErrorCode: " & actionResponse.getErrorCode & " Error : " & actionResponse.getMessage)
                        ' A non-zero error code ends the whole method. Keys not yet reached are
                        ' neither sent nor stored, and no success message appears.
                        Exit Sub
                    Else
                        InsertLog("SETTINGSUPD", updateSubjectMsg.ToString, "Success", "RMSSETTINGS Updated")
                    End If
                End If
            Catch ex As Exception
                bSuccess = False
            End Try

        Next
        ' Shown only when every key got a reply, none returned a non-zero error code and none
        ' threw.
        If bSuccess Then
            MessageBox.Show("Updated Successfully", gCommModule.gsTitle)
        End If
    End Sub
    ''' <summary>
    ''' Runs SPRMSSETTINGS with P_TYPE "SET", the given key name and value, and empty misc
    ''' parameters. Any exception is shown in a message box and swallowed, so the caller's loop
    ''' continues.
    ''' </summary>
    Private Sub SetRmsServerSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            Dim L_dt As DataTable
            Dim L_strKeyName As String = KeyName.Replace("'", "''")
            Dim CommonODBCT As New DBCommand
            Dim oldSchema As String = IDB.Schema
            ' This changes Schema on the shared IDB object, and the method does not set it back,
            ' so later IDB calls also run against FLIP_SURVEILLANCE.
            IDB.Schema = "FLIP_SURVEILLANCE"

            CommonODBCT.SPName = "SPRMSSETTINGS"
            CommonODBCT.AddLanguageInSP = False
            CommonODBCT.AddParam("P_TYPE", "SET", DbType.String)
            ' The raw KeyName is bound as a parameter value.
            CommonODBCT.AddParam("P_KEYNAME", KeyName, DbType.String)
            CommonODBCT.AddParam("P_KEYVALUE", KeyValue, DbType.String)
            CommonODBCT.AddParam("P_MISC1", "", DbType.String)
            CommonODBCT.AddParam("P_MISC2", "", DbType.String)
            L_dt = IDB.GetDT(CommonODBCT)

        Catch Exp As Exception

            MsgBox(Exp.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)

        End Try
    End Sub
    ''' <summary>
    ''' Renders the message properties as one line of log text. For example, MessageType
    ''' SETTINGSUPD, UpdateSubject RtDebitLmt and Value 5000 give {MessageType=''SETTINGSUPD''
    ''' UpdateSubject=''RtDebitLmt'' Value=''5000'' }.
    ''' </summary>
    Public Function GetMessage(ByVal request As IMapMessage) As String
        Dim sbMessage As StringBuilder = New StringBuilder("{")
        ' Keys appear in the order Properties enumerates them. A message with no properties yields
        ' "{}".
        For Each key As String In request.Properties.Keys
            sbMessage.Append(key & "=")
            ' "''" is two single-quote characters, so each value is wrapped in doubled quotes.
            ' Every entry, the last one included, is followed by a space before the closing brace.
            sbMessage.Append("''")
            sbMessage.Append(request.Properties(key))
            sbMessage.Append("''")
            sbMessage.Append(" ")
        Next
        sbMessage.Append("}")
        Return sbMessage.ToString
    End Function

    Private Sub RMSTimings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Pressing Escape in this form's KeyDown closes the form without any validation or saving.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' When the new row's Exchange is empty or Nothing, the Product, Productid and Categorytype
    ''' drop-down lists are cleared. ComboList is a column setting, so this affects every row, not
    ''' just the new one, except the lists fillproducts gave a row of its own.
    ''' </summary>
    Private Sub cgdAutoSquareofftimings_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdAutoSquareofftimings.AfterAddRow
        If Not cgdAutoSquareofftimings.GetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) = Nothing Then
            If (cgdAutoSquareofftimings.GetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) = "") Then
                cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")).ComboList = ""
                cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid")).ComboList = ""
                cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")).ComboList = ""
            End If
        Else
            ' A cell that was never set (Nothing) gets the same treatment as an empty Exchange
            ' value.
            cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")).ComboList = ""
            cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid")).ComboList = ""
            cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")).ComboList = ""
        End If
        
    End Sub
    Private Sub cmbAgrigropus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAgrigropus.TextChanged
        Dim L_Rdbtn As ComboBox = DirectCast(sender, ComboBox)
        ' The caret position is saved first because assigning Text moves the caret. Restoring it
        ' lets the user keep typing where they were while the text is forced to upper case.
        Dim L_int As Integer = L_Rdbtn.SelectionStart
        L_Rdbtn.Text = L_Rdbtn.Text.ToUpper()
        L_Rdbtn.SelectionStart = L_int
    End Sub
    ''' <summary>
    ''' Typed text becomes a selection only when it equals an item exactly. btnadd_Click needs that,
    ''' since it rejects a Nothing SelectedItem.
    ''' </summary>
    Private Sub cmbAgrigropus_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAgrigropus.Leave
        Dim cmbAgrigropus As ComboBox = DirectCast(sender, ComboBox)
        If cmbAgrigropus.Items.Contains(cmbAgrigropus.Text) Then
            cmbAgrigropus.SelectedItem = cmbAgrigropus.Text
            ' This puts the caret after the selected text.
            cmbAgrigropus.SelectionStart = cmbAgrigropus.Text.Length
        End If
    End Sub
    ''' <summary>
    ''' Adds the selected group to cgdagricommgroups at most once. If the group is already listed,
    ''' that row becomes the current row instead.
    ''' </summary>
    Private Sub btnadd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnadd.Click
        Dim L_blnFound As Boolean = False
        If cmbAgrigropus.SelectedItem Is Nothing Then
            MessageBox.Show("Please select any group for add", "Flip Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The search starts at row 1 and skips row 0. Values are compared after trimming on both
        ' sides, so "RICE " matches "RICE".
        For L_i As Integer = 1 To cgdagricommgroups.Rows - 1
            If cmbAgrigropus.SelectedItem.ToString.Trim = cgdagricommgroups.GetData(L_i, "agricommoditygroups").ToString.Trim Then
                cgdagricommgroups.Row = L_i
                L_blnFound = True
                Exit For
            End If
        Next L_i
        If Not L_blnFound Then
            ' AddItem("") appends an empty row at the end, so Rows - 1 is the new row that gets
            ' the group name.
            cgdagricommgroups.AddItem("")
            cgdagricommgroups.SetData(cgdagricommgroups.Rows - 1, "agricommoditygroups", cmbAgrigropus.SelectedItem.ToString.Trim)
            
        End If
    End Sub
    Private Sub lblinfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblinfo.Click

    End Sub

    Private Sub TabControlRMS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlRMS.SelectedIndexChanged
        ' Tab names are compared exactly. lblinfo shows only on the auto square-off timings tab
        ' and the commodity groups tab.
        If TabControlRMS.SelectedTab.Name = "tpgAutoSquareOffTimings" Or TabControlRMS.SelectedTab.Name = "tpgcommoditygroups" Then
            lblinfo.Visible = True
        Else
            lblinfo.Visible = False
        End If
        If TabControlRMS.SelectedTab.Name.Equals("TabPageBlockingandUnBlocking") Then
            ' The Save button is hidden only on the blocking and unblocking tab and is visible on
            ' every other tab.
            btnSave.Visible = False
        Else
            btnSave.Visible = True
        End If
    End Sub

    Private Sub BtFillAutoSquareoff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFillAutoSquareoff.Click

        ' Setting Rows to 1 drops all data rows and keeps only the first, so each click reloads
        ' the list from scratch.
        cgdAutoSquareoff.Rows = 1
        Dim DtAutoSqroffPrdcts As DataTable = New DataTable
        Dim oldSchema As String = IDB.Schema
        IDB.Schema = "FLIP_SURVEILLANCE"
        Try
            Dim Cmd As New DBTransactionFrameWork.DBCommand
            Cmd.SPName = "SPGETSETRMSSQROFFPRDCTS"
            ' The GET call passes empty strings and zeros for the venue, product, portfolio,
            ' client-type and flag parameters.
            Cmd.AddParam("P_Type", "GET", DbType.String)
            Cmd.AddParam("P_VENUECODE", "", DbType.String)
            Cmd.AddParam("P_PRODUCTNAME", "", DbType.String)
            Cmd.AddParam("P_PORTFOLIOTYPE", 0, DbType.Int32)
            Cmd.AddParam("P_CLIENTTYPE", "", DbType.String)
            Cmd.AddParam("P_AUTOSQROFFFLAG", 0, DbType.Int32)
            Cmd.AddLanguageInSP = False
            DtAutoSqroffPrdcts = IDB.GetDT(Cmd)


        Catch ex As Exception
            ' After a failure, DtAutoSqroffPrdcts is still the empty table created above. The loop
            ' below then adds nothing and the grid stays empty.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)

        Finally

        End Try
        If DtAutoSqroffPrdcts.Rows.Count > 0 Then
            For Each DR As DataRow In DtAutoSqroffPrdcts.Rows
                cgdAutoSquareoff.AddItem("")
                ' Only a flag of "0" clears the check box. Any other value, including "1" or a
                ' DBNull cell (whose ToString is ""), ticks it.
                If DR("AUTOSQUAREOFFFLAG").ToString.Equals("0") Then
                    cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "AutoSquareOff", False)
                Else
                    cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "AutoSquareOff", True)
                End If
                cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "Venue", DR("VENUECODE").ToString)
                cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "ClientType", DR("CLIENTTYPE").ToString)
                cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "Product", DR("PRODUCTNAME").ToString)
                ' The Productid column is filled from PORTFOLIOTYPE.
                cgdAutoSquareoff.SetData(cgdAutoSquareoff.Rows - 1, "Productid", DR("PORTFOLIOTYPE").ToString)
            Next
        End If
    End Sub

    Private Sub rdbRegion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbRegion.CheckedChanged
        ' The label changes only for the button being checked. The unchecked event of the
        ' previously selected button leaves the label alone.
        If rdbRegion.Checked = True Then
            lblRegionLocationUsers.Text = "Region Code"
        End If
    End Sub
    Private Sub rdbLocation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbLocation.CheckedChanged
        If rdbLocation.Checked = True Then
            lblRegionLocationUsers.Text = "Location Code"
        End If
    End Sub
    Private Sub rdbUsers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbUsers.CheckedChanged
        If rdbUsers.Checked = True Then
            lblRegionLocationUsers.Text = "User Code"
        End If
    End Sub
    ''' <summary>
    ''' Sends one admin request to RMS and returns True only when a reply arrives with error code 0.
    ''' Every outcome is logged with the request's GetMessage text. Failures are also shown to the
    ''' user, and exceptions are caught and reported with a False result.
    ''' </summary>
    Public Function SendToRMS(ByVal DTOValue As OMSMsgDTO, ByVal request As IMapMessage) As Boolean
        Try
            Dim reply As Apache.NMS.IMessage
            Dim adminMsgDTO As OMSAdminMsgDTO

            Dim responseProcessed As String
            Dim actionResponse As OMSMsgDTO

            adminMsgDTO = New OMSAdminMsgDTO()
            ' The DTO and request are passed to SetActiveMqAdminMessage before sending. The same
            ' request object is later passed to GetMessage for the log.
            adminMsgDTO.SetActiveMqAdminMessage(DTOValue, request)
            Dim tableName As String = ""
            tableName = "RMS.UPD.REQ"
            ' This uses the same queue name and the same 20 that ToRMSServerSettings uses.
            reply = ActiveMqRequestReply(tableName, request, 20)
            responseProcessed = GetMessage(request)

            ' Unlike ToRMSServerSettings, a missing reply is both logged and shown here.
            If IsNothing(reply) Then
                InsertLog(DTOValue.getMessageType(), responseProcessed.ToString, "Failed", "No Response from RMS")
                MessageBox.Show(" Not Updated : Server Not Responding ")
                Return False
            Else
                actionResponse = New OMSMsgDTO
                adminMsgDTO.SetAmqAdminMessageDTO(reply, actionResponse)
                If actionResponse.getErrorCode <> 0 Then
                    InsertLog(DTOValue.getMessageType(), responseProcessed.ToString, "Failed", " Not Updated : ErrorCode: " & actionResponse.getErrorCode & vbLf & "ErrorMeassage: " & actionResponse.getMessage)
                    MessageBox.Show("Not Updated : ErrorCode: " & actionResponse.getErrorCode & " Error : " & actionResponse.getMessage)
                    Return False
                Else
                    ' The success log uses the DTO's table name. PermanentBlockUpdation does not
                    ' set one.
                    InsertLog(DTOValue.getMessageType(), responseProcessed.ToString, "Success", DTOValue.getTableName & " Updated")
                End If
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, gCommModule.gsTitle)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends a BlockSqroffOrder message for the code in txtRegionLocation. The flag is carried as
    ''' text, so a BlockValflag of 1 is sent as BlockFlag "1". The result is SendToRMS's result.
    ''' </summary>
    Public Function PermanentBlockUpdation(ByVal BlockValflag As Integer) As Boolean
        Try
            Dim BlockValflaginString As String
            Dim intBlockValflag As Integer = BlockValflag

            Dim dtoMsg As New OMSMsgDTO
            Dim request As IMapMessage = session.CreateMapMessage

            dtoMsg.setMessageType("BlockSqroffOrder")
            dtoMsg.setUserCode(txtRegionLocation.Text.Trim)
            BlockValflaginString = intBlockValflag.ToString
            request.Properties.SetString("BlockFlag", BlockValflaginString)
            ' SendToRMS catches its own exceptions, so this Catch covers only the setup before the
            ' call, such as session.CreateMapMessage.
            If SendToRMS(dtoMsg, request) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Information, gCommModule.gsTitle)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Checks txtusercode when client is True and txtRegionLocation otherwise. TypeCode is used
    ''' only in the message, so "Region Code" gives "Please enter the Region Code ...". A box
    ''' holding only spaces counts as empty because of the Trim.
    ''' </summary>
    Private Function Validation(ByVal TypeCode As String, ByVal client As Boolean) As Boolean
        If client Then
            If txtusercode.Text.Trim = "" Then
                MsgBox("Please enter the " & TypeCode & " ...", MsgBoxStyle.Information, gCommModule.gsTitle)
                txtusercode.Focus()
                Return False
            End If
        Else
            If txtRegionLocation.Text.Trim = "" Then
                MsgBox("Please enter the " & TypeCode & " ...", MsgBoxStyle.Information, gCommModule.gsTitle)
                txtRegionLocation.Focus()
                Return False
            End If
        End If
        Return True
    End Function

End Class
