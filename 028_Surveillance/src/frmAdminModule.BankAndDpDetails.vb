' Event handlers and helpers for the admin form. The DP and bank detail grids let the user delete
' rows while always keeping one blank data row. The bank grid is filled either from a
' stored-procedure lookup or from a DataTable, and DP edits are forced to upper case. The company
' structure and dealer mapping dialogs are opened from a single cached reference that is cleared
' on closing. Key filters restrict several text boxes, and three checkboxes copy their state into
' the checked rows of the tradable exchanges grid.
Imports DBTransactionFrameWork
Imports FormHandler
Imports Message
Imports DataTransporter
Imports System.Windows.Forms.CheckState
Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

    Private Sub cgdDPDetails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cgdDPDetails.KeyDown

        Select Case e.KeyCode
            Case Keys.Return
            Case Keys.Delete
                ' Row 0 is never removed, so only data rows at index 1 or above can be deleted.
                If cgdDPDetails.Row.ToString IsNot Nothing And cgdDPDetails.Row >= 1 Then
                    cgdDPDetails.RemoveItem(cgdDPDetails.Row)
                End If
                ' After a delete leaves only row 0, a blank row is added so the grid still has one
                ' row to edit.
                If cgdDPDetails.Rows = 1 Then cgdDPDetails.AddItem("")
        End Select
    End Sub
    Public Sub ShowCompanyStructure()
        ' The cached reference is cleared by objfrmCompanyStructure_FormClosing, so a new dialog
        ' is built only when none is open.
        If objfrmCompanyStructure Is Nothing Then
            objfrmCompanyStructure = New frmCompanyStructure()
            AddHandler objfrmCompanyStructure.FormClosing, AddressOf objfrmCompanyStructure_FormClosing
            objfrmCompanyStructure.StartPosition = FormStartPosition.CenterScreen
            objfrmCompanyStructure.Icon = Me.Icon
            ' ShowDialog blocks until the dialog closes.
            objfrmCompanyStructure.ShowDialog()
        Else
            objfrmCompanyStructure.BringToFront()
        End If
    End Sub
    Private Sub ShowDealerMapping()
        If objfrmDealerMapping Is Nothing Then
            objfrmDealerMapping = New frmDealerMapping()
            AddHandler objfrmDealerMapping.FormClosing, AddressOf objfrmDealerMapping_FormClosing
            objfrmDealerMapping.Icon = Me.Icon
            objfrmDealerMapping.Top = 0
            objfrmDealerMapping.Left = 0
            objfrmDealerMapping.ShowDialog()
        Else
            objfrmDealerMapping.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Because of both the AddHandler above and Handles Me.FormClosing, this runs when either the
    ''' dealer mapping form or this form closes.
    ''' </summary>
    Public Sub objfrmDealerMapping_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        objfrmDealerMapping = Nothing
    End Sub
    ''' <summary>
    ''' Like the dealer mapping handler, this runs on the child form's closing and on this form's
    ''' closing.
    ''' </summary>
    Private Sub objfrmCompanyStructure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        objfrmCompanyStructure = Nothing
    End Sub
    Delegate Sub SetTextCallback(ByVal lDatarow As DataRow)
    ''' <summary>
    ''' Returns a string of right keywords. A super user gets all of them. Otherwise role IDs below
    ''' 16 get the full set, and roles 20, 30, 40 and 50 get VIEW. Any other role gets NOACCESS. For
    ''' example, role 30 gives "VIEW" and role 17 gives "NOACCESS". If giRoleID is Nothing the
    ''' result stays "".
    ''' </summary>
    Public Function GetAccessRights(ByVal EUser As Object, Optional ByVal MasterForm As Object = "N") As String

        If gCommModule.gsSuperUser = "Y" Then 'If Administrator then give all rights.
            Return "ADDMODIFYDELETEVIEWFILEUPLOAD"
        Else

            GetAccessRights = ""
            If Not IsNothing(gCommModule.giRoleID) Then
                ' The role IDs tested are disjoint, so at most one branch appends and no keyword
                ' is doubled.
                If gCommModule.giRoleID < 16 Then 'Administrato
                    GetAccessRights = GetAccessRights & "ADDMODIFYDELETEVIEWFILEUPLOAD"
                End If
                If gCommModule.giRoleID = 20 Then 'Team Leader
                    GetAccessRights = GetAccessRights & "VIEW"
                End If
                If gCommModule.giRoleID = 30 Then 'DEALERS
                    GetAccessRights = GetAccessRights & "VIEW"
                End If
                If gCommModule.giRoleID = 40 Then 'INVESTIGA
                    GetAccessRights = GetAccessRights & "VIEW"
                End If
                If gCommModule.giRoleID = 50 Then 'INVESTIGA
                    GetAccessRights = GetAccessRights & "VIEW"
                End If
                If GetAccessRights = "" Then GetAccessRights = "NOACCESS"
            End If
        End If
    End Function
    Private Sub txtUserCode_KeyPress_1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserCode.KeyPress

        ' Only letters, digits and control keys such as backspace get through. Marking any other
        ' key as handled drops it.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtUserName_KeyPress_1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserName.KeyPress

        ' Letters, whitespace, control keys and the two parenthesis characters are allowed. The
        ' empty Case branches let "(" and ")" through.
        If Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsWhiteSpace(e.KeyChar) Then
            Select Case e.KeyChar
                Case "("
                Case ")"
                Case Else
                    e.Handled = True
            End Select
        End If
    End Sub
    Private Sub cgdBankDetails_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdBankDetails.CellButtonClick
        Try

            ' The sub-search runs stored procedure SPGETBANKDETAILS with an empty search type. Its
            ' selected row, if any, comes back in Result.
            Dim objsrchargs As New SubSearchArgs
            Dim objCmd As New DBCommand
            objCmd.SPName = "SPGETBANKDETAILS"
            objCmd.AddParam("P_SEARCHTYPE", "", DbType.String)
            objsrchargs.SearchCommand = objCmd
            objsrchargs.StoredProcedure = True
            objCmd = Nothing
            Handler.ExecuteSubSearch(sender, objsrchargs)
            If Not objsrchargs.Result Is Nothing Then
                ' Appending "" turns a null result field into an empty string before it is written
                ' to the current grid row.
                cgdBankDetails.Item(cgdBankDetails.Row, "BANKCODE") = objsrchargs.Result("BANKCODE") & ""
                cgdBankDetails.Item(cgdBankDetails.Row, "BANKNAME") = objsrchargs.Result("BANKNAME") & ""
            End If
        Catch ex As Exception
            Call Message.Message.HandleError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the bank grid from the table. Source columns BANKACTYPE and BANKACNO map to grid
    ''' columns ACCOUNTTYPE and ACCNO, and DBNull becomes "".
    ''' </summary>
    Private Sub FillUserBankDetails(ByVal lobjDt As DataTable)
        Try
            Dim ldrRow As DataRow
            Dim lintcntr As Integer
            lintcntr = 1
            ' Setting Rows to 1 keeps only row 0, so data starts at row 1. For example, a two-row
            ' table leaves Rows = 3 with data in rows 1 and 2.
            Me.cgdBankDetails.Rows = 1
            For Each ldrRow In lobjDt.Rows
                cgdBankDetails.AddItem("")
                cgdBankDetails.SetData(lintcntr, "BANKCODE", IIf(ldrRow("BANKCODE") Is DBNull.Value, "", ldrRow("BANKCODE").ToString))
                cgdBankDetails.SetData(lintcntr, "BANKNAME", IIf(ldrRow("BANKNAME") Is DBNull.Value, "", ldrRow("BANKNAME").ToString))
                cgdBankDetails.SetData(lintcntr, "ACCOUNTTYPE", IIf(ldrRow("BANKACTYPE") Is DBNull.Value, "", ldrRow("BANKACTYPE").ToString))
                cgdBankDetails.SetData(lintcntr, "ACCNO", IIf(ldrRow("BANKACNO") Is DBNull.Value, "", ldrRow("BANKACNO").ToString))

                ' lintcntr follows the row just added by AddItem, so SetData writes to the new
                ' row.
                lintcntr = lintcntr + 1
            Next
            ' The grid is disabled after filling, so the loaded bank details cannot be edited or
            ' deleted here.
            Me.cgdBankDetails.Enabled = False
        Catch ex As Exception
            gCommModule.HandleExecption(ex.Message + " :: " + ex.Source + " ::Sub FillUserDetails... ")
        End Try
    End Sub
    Private Sub cgdBankDetails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cgdBankDetails.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                If cgdBankDetails.Row.ToString IsNot Nothing And cgdBankDetails.Row >= 1 Then
                    cgdBankDetails.RemoveItem(cgdBankDetails.Row)
                End If
                ' A blank row is added back when only row 0 is left, the same rule as in the DP
                ' grid.
                If cgdBankDetails.Rows = 1 Then cgdBankDetails.AddItem("")
            Case Keys.Enter
        End Select

    End Sub
    Private Sub cgdDPDetails_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdDPDetails.AfterEdit
        Dim lstrtext As String
        ' Only non-empty edited cells are rewritten, as their upper-case text.
        If Me.cgdDPDetails.GetData(e.Row, e.Col) <> "" And Me.cgdDPDetails.GetData(e.Row, e.Col) IsNot Nothing Then
            lstrtext = Me.cgdDPDetails.GetData(e.Row, e.Col)
            Me.cgdDPDetails.SetData(e.Row, e.Col, lstrtext.ToUpper)
        End If
    End Sub

    Private Sub chkPlatinum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlatinum.CheckedChanged
        Dim lintcntr As Integer
        ' Any exception in a row is swallowed, for example when CBool cannot convert the MemCheck
        ' value, and the loop goes on to the next row.
        For lintcntr = 1 To cgdTradableExchanges.Rows
            Try
                If CBool(Me.cgdTradableExchanges.Item(lintcntr, "MemCheck").ToString) = True Then
                    Try
                        ' Rows change only in Add or Modify mode and only when their MemCheck box
                        ' is set.
                        If Handler.ButtonStatus = Handler.CurrentEvent.Add Or Handler.ButtonStatus = Handler.CurrentEvent.Modify Then
                            If Me.cmbClientType.Text = "CLI-ONLINE" Then
                                If Me.chkPlatinum.Checked = True Then
                                    Me.cgdTradableExchanges.Item(lintcntr, "Platinum") = True
                                Else
                                    Me.cgdTradableExchanges.Item(lintcntr, "Platinum") = False
                                End If
                            Else
                                Me.cgdTradableExchanges.Item(lintcntr, "Platinum") = False
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub chkMobileClient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMobileClient.CheckedChanged
        Dim lintcntr As Integer
        For lintcntr = 1 To cgdTradableExchanges.Rows
            Try
                If CBool(Me.cgdTradableExchanges.Item(lintcntr, "MemCheck").ToString) = True Then
                    Try
                        If Handler.ButtonStatus = Handler.CurrentEvent.Add Or Handler.ButtonStatus = Handler.CurrentEvent.Modify Then
                            ' For client types other than CLI-ONLINE, the row's MobileClient value
                            ' is left as it was.
                            If Me.cmbClientType.Text = "CLI-ONLINE" Then
                                If Me.chkMobileClient.Checked = True Then
                                    Me.cgdTradableExchanges.Item(lintcntr, "MobileClient") = True
                                Else
                                    Me.cgdTradableExchanges.Item(lintcntr, "MobileClient") = False
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub chkITClient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkITClient.CheckedChanged
        Dim lintcntr As Integer
        For lintcntr = 1 To cgdTradableExchanges.Rows
            Try
                If CBool(Me.cgdTradableExchanges.Item(lintcntr, "MemCheck").ToString) = True Then
                    Try
                        If Handler.ButtonStatus = Handler.CurrentEvent.Add Or Handler.ButtonStatus = Handler.CurrentEvent.Modify Then
                            ' For client types other than CLI-ONLINE, ITCLIENT is left unchanged,
                            ' just as MobileClient is.
                            If Me.cmbClientType.Text = "CLI-ONLINE" Then
                                If Me.chkITClient.Checked = True Then
                                    Me.cgdTradableExchanges.Item(lintcntr, "ITCLIENT") = True
                                Else
                                    Me.cgdTradableExchanges.Item(lintcntr, "ITCLIENT") = False
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub txtPhoneno_KeyPress_1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPhoneno.KeyPress
        ' Digits, control keys and the hyphen are accepted. Every other character is dropped.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            Select Case e.KeyChar
                Case "-"
                Case Else
                    e.Handled = True
            End Select
        End If
    End Sub
End Class
