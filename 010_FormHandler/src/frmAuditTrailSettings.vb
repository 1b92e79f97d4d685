' Edits where audit-trail data for the current company is kept: either a direct database
' connection (server, database, credentials, driver, port) or a web service URL. A shared Handler
' object is attached on Load and raises Add and Save. Save validates the fields for the chosen
' mode, then runs one transaction that deletes the company's existing settings and inserts the new
' ones. The radio buttons switch which group box is enabled, and the driver combo shows or hides
' the port. Both changes clear the typed inputs.
Imports Message.Message

Public Class frmAuditTrailSettings

    Private WithEvents Handler As New Handler
    ''' <summary>
    ''' Setting e.Cancel = True tells Handler the save did not happen. This happens on failed
    ''' validation, a failed Execute, or any exception.
    ''' </summary>
    Private Sub Handler_Save(ByVal sender As Object, ByVal e As SaveEventArgs) Handles Handler.Save

        Try
            If Not ValidateData() Then
                e.Cancel = True
                Exit Sub
            End If

            ' Both commands go into one DBTransactInfo and run in a single Execute call, delete
            ' first, so the company's previous settings are replaced rather than added to.
            Dim objDBInfo As New DBTransactionFrameWork.DBTransactInfo
            Dim objCmd As New DBTransactionFrameWork.DBCommand
            Dim objResult As DBTransactionFrameWork.DBKeyResult

            With objCmd 'DB command for deleting data.
                .AddLanguageInSP = False
                .SPName = "spDeleteAuditTrailVal"
                .AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
            End With

            objDBInfo.AddDBCommand(objCmd) 'Adding Db command in Transaction

            objCmd = New DBTransactionFrameWork.DBCommand
            With objCmd  'DB command for Inserting data
                .AddLanguageInSP = False
                .SPName = "spInsertAuditTrlSettings"
                .AddParam("CompanyId", Handler.CompanyId, DbType.Int64)
                ' Fields for the mode that is not selected are sent as empty strings, and the port
                ' as 0. DBDriver is sent in both modes, lower-cased and trimmed, so "SQL Server"
                ' becomes "sql server".
                .AddParam("server", IIf(Me.rdbLocalserver.Checked = True, txtserver.Text.Trim, ""), DbType.String)
                .AddParam("database", IIf(Me.rdbLocalserver.Checked = True, txtDataBase.Text.Trim, ""), DbType.String)
                .AddParam("userid", IIf(Me.rdbLocalserver.Checked = True, txtuserid.Text.Trim, ""), DbType.String)
                .AddParam("password", IIf(Me.rdbLocalserver.Checked = True, txtpassword.Text, ""), DbType.String)
                .AddParam("DBDriver", cboDbDriver.Text.ToLower.Trim, DbType.String)
                ' Val reads the leading number from the text, so "1521" gives 1521 and a blank box
                ' gives 0.
                .AddParam("Port", IIf(Me.rdbLocalserver.Checked = True, Val(txtPort.Text), 0), DbType.String)
                .AddParam("WebServiceURL", IIf(Me.rdbWebservice.Checked = True, txtWebService.Text.Trim, ""), DbType.String)


            End With


            objDBInfo.AddDBCommand(objCmd)
            objResult = Handler.IDBOperation.Execute(objDBInfo) 'Executing all Db command in transaction.

            ' On failure the framework's error message is shown and the save is cancelled. Success
            ' needs no further step here.
            If objResult.Result = DBTransactionFrameWork.DBKeyResult.ExecuteResult.Fail Then
                MsgError(objResult.ErrorMsg, "")
                e.Cancel = True
            End If

            objResult = Nothing
            objCmd = Nothing
            objDBInfo = Nothing

        Catch ex As Exception
            HandleError(ex)
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Checks the selected mode's required fields in order and stops at the first empty one. It
    ''' shows a required message, focuses that control and returns the False set on entry. An
    ''' exception also leaves the result False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try

            ValidateData = False

            If Me.rdbLocalserver.Checked = True Then
                If txtserver.Text = "" Then
                    MsgRequired("Server Name/IP", "")
                    txtserver.Focus()
                    Exit Function
                End If
                If txtDataBase.Text = "" Then
                    MsgRequired("DataBase", "")
                    txtDataBase.Focus()
                    Exit Function
                End If


                ' A port is required only for oracle. Val gives 0 for a blank box, "0" or
                ' non-numeric text, and each of these fails.
                If cboDbDriver.Text.ToLower = "oracle" Then
                    If Val(txtPort.Text) = 0 Then
                        MsgRequired("Port", "")
                        txtPort.Focus()
                        Exit Function
                    End If
                End If
                If txtuserid.Text = "" Then
                    MsgRequired("UserId", "")
                    txtuserid.Focus()
                    Exit Function
                End If
                If txtpassword.Text = "" Then
                    MsgRequired("Password", "")
                    txtpassword.Focus()
                    Exit Function
                End If
            Else
                ' Trimmed first, so a URL made only of spaces is rejected.
                If txtWebService.Text.Trim = "" Then
                    MsgRequired("Web Service URL", "")
                    txtWebService.Focus()
                    Exit Function
                End If

            End If
            ValidateData = True

        Catch ex As Exception
            HandleError(ex)
        End Try
    End Function

    Private Sub frmAuditTrailSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            HandleError(ex)
        Finally
            ' Attach runs in Finally, so the form is wired to Handler even if the Try body throws.
            ' The defaults below are set after that. Setting SelectedIndex to 0 raises
            ' cboDbDriver_SelectedIndexChanged, which sets the port visibility and clears the
            ' inputs.
            Handler.Attatch(Me)
        End Try
        cboDbDriver.SelectedIndex = 0
        Me.txtPort.Enabled = False
        Me.rdbLocalserver.Checked = True
        ' Only the add and save path stays visible, because Save always replaces the company's
        ' settings row.
        Me.Handler.cmdDelete.Hide()
        Me.Handler.cmdModify.Hide()
    End Sub

    ''' <summary>
    ''' Checking rdbLocalserver raises CheckedChanged only when it was not already checked.
    ''' </summary>
    Private Sub Handler_Add(ByVal sender As Object, ByVal e As System.EventArgs) Handles Handler.Add
        Try
            Me.rdbLocalserver.Checked = True
            cboDbDriver.Focus()
        Catch ex As Exception
            HandleError(ex)
        End Try

    End Sub

    Private Sub cmbDBDriver_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.cboDbDriver.SelectedItem.ToString = "ORACLE" Then
            Me.txtPort.Enabled = True
        Else
            Me.txtPort.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Empties every text input but leaves the driver combo and the radio buttons unchanged.
    ''' </summary>
    Sub Clearcontrols()
        Me.txtserver.Text = ""
        Me.txtDataBase.Text = ""
        Me.txtPort.Text = ""
        Me.txtuserid.Text = ""
        Me.txtpassword.Text = ""
        Me.txtWebService.Text = ""
    End Sub
    ''' <summary>
    ''' Wired to both radio buttons, so one switch raises it for the button being unchecked and for
    ''' the one being checked. The branch depends on the sender's name, not its Checked value, and
    ''' both branches clear the inputs.
    ''' </summary>
    Private Sub rdbLocalserver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLocalserver.CheckedChanged, rdbWebservice.CheckedChanged
        Try

            Dim rBtn As RadioButton
            rBtn = CType(sender, RadioButton)
            If rBtn.Name = "rdbLocalserver" Then
                Me.gbxWebservice.Enabled = False
                Me.grpLocalDataBase.Enabled = True


                Me.Clearcontrols()


            Else

                Me.gbxWebservice.Enabled = True
                Me.grpLocalDataBase.Enabled = False


                Me.Clearcontrols()


            End If

        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub cboDbDriver_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDbDriver.SelectedIndexChanged
        ' Drivers other than these two leave the port visibility as it was. The inputs are cleared
        ' for every selection.
        Select Case cboDbDriver.Text.ToLower
            Case "sql server"
                Me.lblPort.Visible = False
                Me.txtPort.Visible = False

            Case "oracle"
                Me.lblPort.Visible = True
                Me.txtPort.Visible = True
        End Select
        Me.Clearcontrols()
    End Sub
End Class
