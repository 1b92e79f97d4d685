' Loads credit requests from the stored procedure SPGETCREDITREQDETAILS_SUR into dtCrRequest,
' which the grid cgdCreditRequest displays. It also submits approve or reject decisions for
' pending requests, and sets the grid's column layout. Rows are built in one of two layouts. When
' ProductT is False, each venue gets its own requested and approved columns, found through
' pdReqColIndex and pdAppColIndex. Otherwise one "Requested Amount"/"Approved Amount" pair and a
' "ProductType" column are used, and FillProduct adds these. AlignC1Grid and FillProduct must add
' their columns before cmdRefresh_Click writes to them, and cmdUpdate_Click ends by calling
' cmdRefresh_Click to reload what was saved.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Globalization
Imports DBTransactionFrameWork
Imports FrameWork
Imports FormHandler
Imports C1.Win.C1FlexGrid

Partial Public Class frmCreditRqstApproval
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps a venue id to the ordinal of that venue's approved-amount column. The refresh only
    ''' checks pdReqColIndex before indexing this map, so both dictionaries must hold the same venue
    ''' keys or a KeyNotFoundException reaches the Catch.
    ''' </summary>
    Dim pdAppColIndex As Dictionary(Of Short, Short)
    ''' <summary>
    ''' Maps a venue id to the ordinal of that venue's requested-amount column. A venue id absent
    ''' here is skipped entirely during a refresh in per-venue layout.
    ''' </summary>
    Dim pdReqColIndex As Dictionary(Of Short, Short)
    ''' <summary>
    ''' Receives a reference to dtCrRequest each time a row is added, so it points at the same table
    ''' rather than a snapshot.
    ''' </summary>
    Private CopyCgdTable As DataTable

    Friend WithEvents dtCrRequest As System.Data.DataTable
    Friend WithEvents radPayout As System.Windows.Forms.RadioButton

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Try
            Dim lcDBCmd As New DBCommand
            Dim lcApprovalStatus As String = ""
            Dim lcRegion As String = ""
            Dim lcRowToFilter() As DataRow
            Dim tdt As DataTable
            Dim lcFromDate As String
            Dim lcToDate As String
            Dim lcstatuscheck As Boolean = True
            Dim Intcount As Integer = 0

            ' In payout mode the status filters and region are bypassed, so P_STATUS is sent as an
            ' empty string and P_REGIONID as "". The table is also not cleared, so rows already
            ' present are updated in place by ReqId instead of being rebuilt.
            If radPayout.Checked = False Then
                dtCrRequest.Rows.Clear()

                If chkPending.Checked = True Then
                    'frmCreditRqstApproval.ApprovalStatus.Pending.ToString("d") -> Gives Equivalent Enum Value for Pending
                    lcApprovalStatus = lcApprovalStatus & frmCreditRqstApproval.ApprovalStatus.Pending.ToString("d") & ","
                    ' Pending is the only filter that sets lcstatuscheck to True. The value is
                    ' overwritten per row further down before it is ever read.
                    lcstatuscheck = True
                End If

                If chkApproved.Checked = True Then
                    lcApprovalStatus = lcApprovalStatus & frmCreditRqstApproval.ApprovalStatus.OMS_Approved.ToString("d") & ","
                    lcstatuscheck = False
                End If

                If chkRejected.Checked = True Then
                    ' The Rejected view collects five statuses: Rejected, OMS_Rejected,
                    ' Waiting_For_OMS, Venuewise_Rejected and EOD_Cancelled. So requests already
                    ' sent to OMS also appear under this view.
                    lcApprovalStatus = lcApprovalStatus & frmCreditRqstApproval.ApprovalStatus.Rejected.ToString("d") & "," & frmCreditRqstApproval.ApprovalStatus.OMS_Rejected.ToString("d") & "," & frmCreditRqstApproval.ApprovalStatus.Waiting_For_OMS.ToString("d") & "," & frmCreditRqstApproval.ApprovalStatus.Venuewise_Rejected.ToString("d") & "," & frmCreditRqstApproval.ApprovalStatus.EOD_Cancelled.ToString("d") & ","
                    lcstatuscheck = False
                End If

                ' Each selected checkbox appends its enum number plus a comma, so any selection is
                ' longer than one character. Checking Pending and Approved gives
                ' "Pending,OMS_Approved," as numbers, and the last comma is removed. With nothing
                ' checked, the string stays empty and the user is sent back to the group box.
                If lcApprovalStatus.Length > 1 Then
                    lcApprovalStatus = lcApprovalStatus.Substring(0, lcApprovalStatus.Length - 1)
                Else
                    MessageBox.Show("Please select the view(GroupBox)", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    grpViewStatus.Focus()
                    Exit Sub
                End If

                ' The region selection travels in lstRegion.Tag. A missing or empty Tag empties
                ' the grid and stops silently, without a message.
                If Not lstRegion.Tag Is Nothing Then

                    If lstRegion.Tag.ToString = "" Then
                        dtCrRequest.Rows.Clear()
                        Exit Sub
                    End If

                    lcRegion = lstRegion.Tag.ToString

                Else
                    dtCrRequest.Rows.Clear()
                    Exit Sub
                End If
            End If


            ' The date range is checked in both modes. Equal dates pass because only the date
            ' parts are compared.
            If dtpToDate.Value.Date < dtpFromDate.Value.Date Then
                MessageBox.Show("From date should be less than to date", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The dates are built as month/day/year without zero padding, so month 3 and day 7
            ' give "3/7/" followed by the year. They are passed as strings rather than as date
            ' parameters.
            lcFromDate = dtpFromDate.Value.Month.ToString & "/" & dtpFromDate.Value.Day.ToString & "/" & dtpFromDate.Value.Year.ToString
            lcToDate = dtpToDate.Value.Month.ToString & "/" & dtpToDate.Value.Day.ToString & "/" & dtpToDate.Value.Year.ToString

            lcDBCmd.SPName = "SPGETCREDITREQDETAILS_SUR"

            lcDBCmd.AddParam("P_ENTERINGUSERCODE", "", DbType.String)
            lcDBCmd.AddParam("P_ORDERINGUSERCODE", "", DbType.String)
            lcDBCmd.AddParam("P_VENUEID", 0, DbType.Int16)
            lcDBCmd.AddParam("P_STATUS", lcApprovalStatus, DbType.String)
            lcDBCmd.AddParam("P_REGIONID", IIf(radPayout.Checked = True, "", lcRegion), DbType.String)
            lcDBCmd.AddParam("P_LOCID", "", DbType.String)
            lcDBCmd.AddParam("P_LANGID", Handler.IDBOperation.LangId, DbType.Int16)
            lcDBCmd.AddParam("P_FROMDATE", lcFromDate, DbType.String)
            lcDBCmd.AddParam("P_TODATE", lcToDate, DbType.String)
            ' The multiple-request checkbox becomes 1 or 0 for the procedure.
            lcDBCmd.AddParam("P_MULTIPLEREQUEST", IIf(chk_multiple.Checked = True, 1, 0), DbType.Int16)
            lcDBCmd.AddLanguageInSP = False
            tdt = IDB.GetDT(lcDBCmd)


            ' The procedure can return several rows with the same ReqId, one per venue. Looking
            ' each ReqId up in dtCrRequest merges them into a single grid row.
            For Each tr As DataRow In tdt.Rows


                If ProductT = False Then

                    ' Venues with no requested-amount column in the current layout are ignored
                    ' instead of raising on the dictionary lookup.
                    If pdReqColIndex.ContainsKey(CType(tr("VenueId"), Short)) = False Then
                        Continue For
                    End If

                    lcRowToFilter = dtCrRequest.Select("Reqid=" & tr("ReqId").ToString)

                    If lcRowToFilter.Length = 0 Then

                        Dim lcNewRow As DataRow = dtCrRequest.NewRow

                        ' The bulk radio choice in effect at load time sets each new row's default
                        ' action. cmdUpdate_Click later filters on "A" and "R" in bulk mode.
                        If rdbBulkApprove.Checked = True Then
                            lcNewRow("BulkUpdate") = "A"
                        Else
                            lcNewRow("BulkUpdate") = "R"
                        End If

                        lcNewRow("ChequeBounce") = tr("Chequebounce")
                        lcNewRow("PendingCheque") = tr("PendingCheque")
                        lcNewRow("Region") = tr("RegionId")
                        lcNewRow("Reqid") = tr("ReqId")
                        lcNewRow("OrderingUserCode") = tr("OrderingUserCode")
                        lcNewRow("EnteringUserCode") = tr("EnteringUserCode")
                        lcNewRow("ReqTime") = tr("ReqTime")
                        lcNewRow("Approvedtime") = tr("Approvedtime")
                        ' The amount goes into the column owned by this row's venue, so a request
                        ' spanning two venues fills two requested-amount columns of the same row.
                        lcNewRow(pdReqColIndex(CType(tr("VenueId"), Short))) = tr("ReqAmount")
                        lcNewRow("ReqRemarks") = tr("RequesterRemarks")
                        lcNewRow("AppUserCode") = tr("ApprovedUserCode")


                        If CType(tr("Status"), Integer) = frmCreditRqstApproval.ApprovalStatus.Pending Then
                            lcstatuscheck = True
                        Else
                            lcstatuscheck = False
                        End If

                        'if status 0 then setting request amount
                        lcNewRow(pdAppColIndex(CType(tr("VenueId"), Short))) = IIf(lcstatuscheck, tr("ReqAmount"), tr("ApprovedAmount"))
                        lcNewRow("ApprovalStatus") = tr("Status")
                        ' The status number is turned into its enum member name for display.
                        ' ApprovalStatus keeps the raw number that cmdUpdate_Click compares
                        ' against, and a number with no matching member gives Nothing.
                        lcNewRow("Status") = [Enum].GetName(GetType(frmCreditRqstApproval.ApprovalStatus), CType(tr("Status"), Integer))
                        lcNewRow("AppRemarks") = tr("ApproverRemarks")
                        lcNewRow("RoleId") = tr("ROLEID")
                        lcNewRow("ClientType") = tr("ClientType")
                        lcNewRow("MarginViolationPct") = tr("MarginViolationPct")
                        lcNewRow("Franchise") = tr("Franchise")
                        lcNewRow("Req SlNo") = tr("RequestSerialNo")
                        lcNewRow("UnCoveredLoss") = tr("UncoveredLoss")


                        dtCrRequest.Rows.Add(lcNewRow)
                        CopyCgdTable = dtCrRequest

                    Else

                        ' For a ReqId already in the table, only the per-venue amounts and the
                        ' approval fields are refreshed. Identity, timing and requester fields
                        ' keep the values from the first row seen.
                        If CType(tr("Status"), Integer) = frmCreditRqstApproval.ApprovalStatus.Pending Then
                            lcstatuscheck = True
                        Else
                            lcstatuscheck = False
                        End If

                        lcRowToFilter(0)("AppUserCode") = tr("ApprovedUserCode")
                        lcRowToFilter(0)(pdReqColIndex(CType(tr("VenueId"), Short))) = tr("ReqAmount")
                        lcRowToFilter(0)(pdAppColIndex(CType(tr("VenueId"), Short))) = IIf(lcstatuscheck, tr("ReqAmount"), tr("ApprovedAmount"))
                        lcRowToFilter(0)("ApprovalStatus") = tr("Status")
                        lcRowToFilter(0)("Status") = [Enum].GetName(GetType(frmCreditRqstApproval.ApprovalStatus), CType(tr("Status"), Integer))
                        lcRowToFilter(0)("AppRemarks") = tr("ApproverRemarks")
                        Dim lcOldReqValue As String = lcRowToFilter(0)(pdReqColIndex(CType(tr("VenueId"), Short)))
                        Dim lcOldAppoveValue As String = lcRowToFilter(0)(pdAppColIndex(CType(tr("VenueId"), Short))).ToString
                    End If
                Else

                    ' In product layout, each ReqId still maps to one grid row. A later row for
                    ' the same ReqId overwrites the single amount pair instead of adding venue
                    ' columns.
                    lcRowToFilter = dtCrRequest.Select("Reqid=" & tr("ReqId").ToString)

                    If lcRowToFilter.Length = 0 Then
                        Dim lcNewRow As DataRow = dtCrRequest.NewRow
                        Dim tdecreqAmount As Decimal
                        Dim tdecapdAmount As Decimal


                        If rdbBulkApprove.Checked = True Then
                            lcNewRow("BulkUpdate") = "A"
                        Else
                            lcNewRow("BulkUpdate") = "R"
                        End If

                        lcNewRow("ChequeBounce") = tr("Chequebounce")
                        lcNewRow("PendingCheque") = tr("PendingCheque")
                        lcNewRow("Region") = tr("RegionId")
                        lcNewRow("Reqid") = tr("ReqId")
                        lcNewRow("OrderingUserCode") = tr("OrderingUserCode")
                        lcNewRow("EnteringUserCode") = tr("EnteringUserCode")
                        lcNewRow("ReqTime") = tr("ReqTime")

                        'Condition used to avoid the Extra space which comes in place of null when using fractions of 
                        'Rpt1.RptSURApprovedCRReports_ClientWise    
                        If tr("Approvedtime").GetType.ToString = "System.DBNull" Then
                            lcNewRow("Approvedtime") = tr("Approvedtime")
                        ElseIf Not tr("Approvedtime") Is Nothing And tr("Approvedtime") <> " " Then
                            lcNewRow("Approvedtime") = tr("Approvedtime")
                        End If

                        ' m_Product maps a product name to a venue id. Every key is scanned
                        ' without stopping, so if two products share a venue, the last one
                        ' enumerated sets ProductType.
                        For Each lcProduct As String In m_Product.Keys

                            If m_Product(lcProduct) = tr("VenueID") Then
                                lcNewRow("ProductType") = lcProduct
                            End If

                        Next

                        ' A value that fails to parse, including DBNull, leaves the decimal at 0.
                        Decimal.TryParse(tr("ReqAmount").ToString, tdecreqAmount)
                        Decimal.TryParse(tr("ApprovedAmount").ToString, tdecapdAmount)
                        ' Amounts are stored as absolute values, and the sign is kept separately
                        ' in TYPE below. A ReqAmount of -5000 shows as 5000 with TYPE "P".
                        lcNewRow("Requested Amount") = Math.Abs(tdecreqAmount)
                        lcNewRow("ReqRemarks") = tr("RequesterRemarks")
                        lcNewRow("AppUserCode") = tr("ApprovedUserCode")
                        If CType(tr("Status"), Integer) = frmCreditRqstApproval.ApprovalStatus.Pending Then
                            lcstatuscheck = True
                        Else
                            lcstatuscheck = False
                        End If

                        lcNewRow("ApprovalStatus") = tr("Status")
                        lcNewRow("Status") = [Enum].GetName(GetType(frmCreditRqstApproval.ApprovalStatus), CType(tr("Status"), Integer))
                        lcNewRow("AppRemarks") = tr("ApproverRemarks")
                        lcNewRow("RoleId") = tr("ROLEID")
                        ' A pending row shows its requested amount as the approved amount, while a
                        ' decided row shows what was actually approved.
                        If tr("Status") <> frmCreditRqstApproval.ApprovalStatus.Pending Then
                            lcNewRow("Approved Amount") = Math.Abs(tdecapdAmount)
                        Else
                            lcNewRow("Approved Amount") = Math.Abs(tdecreqAmount)
                        End If

                        ' Only TYPE "A" rows, those with a non-negative requested amount, are
                        ' picked up by cmdUpdate_Click. Convert.ToDecimal throws here if ReqAmount
                        ' is DBNull, unlike the TryParse above.
                        If Convert.ToDecimal(tr("ReqAmount")) < 0 Then
                            lcNewRow("TYPE") = "P"
                        Else

                            lcNewRow("TYPE") = "A"
                        End If
                        lcNewRow("ClientType") = tr("ClientType")
                        lcNewRow("Franchise") = tr("Franchise")
                        lcNewRow("Req SlNo") = tr("RequestSerialNo")
                        lcNewRow("UnCoveredLoss") = tr("UncoveredLoss")

                        dtCrRequest.Rows.Add(lcNewRow)
                        Intcount += 1

                        CopyCgdTable = dtCrRequest


                    Else
                        ' In this branch tdecapdAmount holds the parsed ReqAmount and
                        ' tdecreqAmount the parsed ApprovedAmount. The assignments below therefore
                        ' give the same column values as the new-row branch.
                        Dim tdecreqAmount As Decimal
                        Dim tdecapdAmount As Decimal
                        Decimal.TryParse(tr("ReqAmount").ToString, tdecapdAmount)
                        Decimal.TryParse(tr("ApprovedAmount").ToString, tdecreqAmount)
                        If CType(tr("Status"), Integer) = frmCreditRqstApproval.ApprovalStatus.Pending Then
                            lcstatuscheck = True
                        Else
                            lcstatuscheck = False
                        End If

                        lcRowToFilter(0)("AppUserCode") = tr("ApprovedUserCode")
                        lcRowToFilter(0)("Requested Amount") = Math.Abs(tdecapdAmount)
                        lcRowToFilter(0)("Approved Amount") = IIf(lcstatuscheck, Math.Abs(tdecapdAmount), Math.Abs(tdecreqAmount))
                        lcRowToFilter(0)("ApprovalStatus") = tr("Status")
                        lcRowToFilter(0)("Status") = [Enum].GetName(GetType(frmCreditRqstApproval.ApprovalStatus), CType(tr("Status"), Integer))
                        lcRowToFilter(0)("AppRemarks") = tr("ApproverRemarks")

                        If Convert.ToDecimal(tr("ReqAmount")) < 0 Then
                            lcRowToFilter(0)("TYPE") = "P"
                        Else

                            lcRowToFilter(0)("TYPE") = "A"
                        End If

                    End If
                End If

            Next tr


            ' ChangeRowColor runs only after every returned row has been merged into dtCrRequest.
            ChangeRowColor(False)
        Catch ex As Exception
            ' Any failure while loading shows the full exception text. Rows merged before the
            ' failure stay in the table.
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Try

            Dim lcModified As Boolean = False

            ' In bulk mode, each row's BulkUpdate value decides between approval and rejection.
            ' Outside bulk mode, every pending TYPE "A" row is sent as approved.
            If radBulk.Checked = True Then

                ' DefaultView.ToTable builds a new table from the current view, so the status set
                ' on these rows does not change dtCrRequest. The change reaches the database only
                ' through creditRqstApproval, and the refresh at the end reloads it.
                Dim drReqCheck() As DataRow = dtCrRequest.DefaultView.ToTable.Select("BulkUpdate='A'")
                Dim tr As DataRow


                For Each tr In drReqCheck

                    ' Rows with TYPE "P" (negative requested amount) are never submitted from
                    ' here, in either mode.
                    If tr("TYPE") = "A" Then


                        ' Only pending requests are submitted, so running the update again does
                        ' not resend rows already sent.
                        If tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Pending Then

                            ' Approval moves the row to Waiting_For_OMS instead of a final
                            ' approved state. The status is set before creditRqstApproval, which
                            ' receives the row with its new value.
                            tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Waiting_For_OMS
                            creditRqstApproval(tr)
                            lcModified = True

                        End If
                    End If
                Next tr

                ' The rejection pass also works on a fresh copy of the current view.
                Dim drCheck() As DataRow = dtCrRequest.DefaultView.ToTable.Select("BulkUpdate='R'")

                For Each tr In drCheck

                    If tr("TYPE") = "A" Then
                        If tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Pending Then

                            tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Rejected
                            creditRqstApproval(tr)
                            lcModified = True

                        End If
                    End If
                Next tr
            Else

                ' This branch iterates dtCrRequest itself, so the status change is made on the
                ' bound rows before creditRqstApproval is called.
                For Each tr As DataRow In dtCrRequest.Rows

                    If tr("TYPE") = "A" Then


                        If tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Pending Then

                            tr("ApprovalStatus") = frmCreditRqstApproval.ApprovalStatus.Waiting_For_OMS
                            creditRqstApproval(tr)
                            lcModified = True

                        End If
                    End If
                Next

            End If

            ' The grid is reloaded from the database after every update, even when nothing was
            ' submitted.
            cmdRefresh_Click(Nothing, Nothing)

            If lcModified = True Then
                MsgBox("Updated", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub AlignC1Grid()
        Dim lcReqCol As Integer
        Dim lcAppCol As Integer

        Try


            ' Outside bulk mode, the action column and SlNo are hidden. SlNo is hidden again below
            ' regardless of mode.
            If radBulk.Checked = False Then
                cgdCreditRequest.ColumnCollection("BulkUpdate").Visible = False
                cgdCreditRequest.ColumnCollection("SlNo").Visible = False
                cgdCreditRequest.ColumnCollection("SlNo").Caption = ""
            End If

            cgdCreditRequest.ColumnCollection("BulkUpdate").Caption = "Update Status"
            cgdCreditRequest.ColumnCollection("BulkUpdate").Width = 65
            cgdCreditRequest.ColumnCollection("BulkUpdate").AllowEditing = True

            cgdCreditRequest.ColumnCollection("SlNo").Visible = False
            cgdCreditRequest.ColumnCollection("SlNo").Caption = ""

            cgdCreditRequest.ColumnCollection("OrderingUserCode").Width = 65
            cgdCreditRequest.ColumnCollection("OrderingUserCode").AllowEditing = False
            cgdCreditRequest.ColumnCollection("OrderingUserCode").Caption = "O.UserCode"

            cgdCreditRequest.ColumnCollection("EnteringUserCode").Width = 70
            cgdCreditRequest.ColumnCollection("EnteringUserCode").AllowEditing = False
            cgdCreditRequest.ColumnCollection("EnteringUserCode").Caption = "E. UserCode"
            cgdCreditRequest.ColumnCollection("EnteringUserCode").Visible = True

            cgdCreditRequest.ColumnCollection("Region").Visible = True
            cgdCreditRequest.ColumnCollection("Region").Width = 50

            cgdCreditRequest.ColumnCollection("ReqTime").Width = 130
            ' Times are formatted with the current culture's short date and short time patterns.
            cgdCreditRequest.ColumnCollection("ReqTime").Format = DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + DateTimeFormatInfo.CurrentInfo.ShortTimePattern
            cgdCreditRequest.ColumnCollection("ApprovedTime").Width = 130
            cgdCreditRequest.ColumnCollection("ApprovedTime").Format = DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + DateTimeFormatInfo.CurrentInfo.ShortTimePattern

            cgdCreditRequest.ColumnCollection("ReqRemarks").Width = 100
            cgdCreditRequest.ColumnCollection("ReqRemarks").AllowEditing = False

            cgdCreditRequest.ColumnCollection("AppUserCode").Width = 75

            ' These four columns must exist before cmdRefresh_Click writes MarginViolationPct,
            ' Franchise, Req SlNo and UnCoveredLoss. A second call raises on the duplicate name,
            ' and the empty Catch then skips every setting after this point.
            dtCrRequest.Columns.Add("MarginViolationPct")
            dtCrRequest.Columns.Add("Franchise")
            dtCrRequest.Columns.Add("Req SlNo")
            dtCrRequest.Columns.Add("UnCoveredLoss")


            ' Per-venue requested columns are read-only and shown as whole numbers.
            For Each lcReqCol In pdReqColIndex.Values

                cgdCreditRequest.ColumnCollection(lcReqCol).Width = 65
                cgdCreditRequest.ColumnCollection(lcReqCol).Format = "0"
                cgdCreditRequest.ColumnCollection(lcReqCol).AllowEditing = False

            Next

            ' Per-venue approved columns stay editable, so the approver can change the amount
            ' before submitting.
            For Each lcAppCol In pdAppColIndex.Values

                cgdCreditRequest.ColumnCollection(lcAppCol).Width = 65
                cgdCreditRequest.ColumnCollection(lcAppCol).Format = "0"
                cgdCreditRequest.ColumnCollection(lcAppCol).AllowEditing = True

            Next


            cgdCreditRequest.ColumnCollection("ReqTime").Caption = "Req Time"
            cgdCreditRequest.ColumnCollection("ReqTime").AllowEditing = False

            cgdCreditRequest.ColumnCollection("ApprovedTime").Caption = "Approved Time"
            cgdCreditRequest.ColumnCollection("ApprovedTime").AllowEditing = False

            cgdCreditRequest.ColumnCollection("ReqRemarks").Caption = "Req Remarks"

            cgdCreditRequest.ColumnCollection("AppUserCode").Caption = "App UserCode"
            cgdCreditRequest.ColumnCollection("AppUserCode").AllowEditing = False

            cgdCreditRequest.ColumnCollection("ApprovalStatus").Visible = False

            cgdCreditRequest.ColumnCollection("AppRemarks").Width = 100
            cgdCreditRequest.ColumnCollection("AppRemarks").Caption = "Remarks"
            cgdCreditRequest.ColumnCollection("AppRemarks").AllowEditing = True

            cgdCreditRequest.ColumnCollection("ReqId").Visible = False


            cgdCreditRequest.ColumnCollection("Status").Width = 75
            cgdCreditRequest.ColumnCollection("Status").AllowEditing = False


            cgdCreditRequest.ColumnCollection("ClientType").Width = 75
            cgdCreditRequest.ColumnCollection("ClientType").AllowEditing = False
            cgdCreditRequest.ColumnCollection("ClientType").Visible = False

            cgdCreditRequest.ColumnCollection("RoleId").Visible = False
        Catch ex As Exception

        End Try
    End Sub


    Public Sub FillProduct()
        Dim tdc As DataColumn
        Dim lcReqindex As Short = 0

        ' The three product-layout columns are inserted at ReqTime's position, pushing ReqTime
        ' right by three. If ReqTime is at ordinal 7, ProductType becomes 7, Requested Amount 8,
        ' Approved Amount 9, and ReqTime 10.
        lcReqindex = CType(dtCrRequest.Columns("ReqTime").Ordinal, Short)
        ' Adding column where product is BSE/NSE
        tdc = New DataColumn("ProductType")
        tdc.DataType = GetType(String)
        tdc.DefaultValue = 0
        dtCrRequest.Columns.Add(tdc)
        tdc.SetOrdinal(lcReqindex)
        cgdCreditRequest.ColumnCollection("ProductType").Caption = "ProductType"
        cgdCreditRequest.ColumnCollection("ProductType").Width = 65
        cgdCreditRequest.ColumnCollection("ProductType").AllowEditing = False


        tdc = New DataColumn("Requested Amount")
        ' The amount columns are Double, and the refresh fills them with absolute Decimal values.
        tdc.DataType = GetType(Double)
        tdc.DefaultValue = 0
        dtCrRequest.Columns.Add(tdc)
        tdc.SetOrdinal(lcReqindex + 1)
        cgdCreditRequest.ColumnCollection("Requested Amount").Caption = "Requested Amount"
        cgdCreditRequest.ColumnCollection("Requested Amount").Width = 65
        cgdCreditRequest.ColumnCollection("Requested Amount").AllowEditing = False


        tdc = New DataColumn("Approved Amount")
        tdc.DataType = GetType(Double)
        tdc.DefaultValue = 0
        dtCrRequest.Columns.Add(tdc)
        tdc.SetOrdinal(lcReqindex + 2)
        cgdCreditRequest.ColumnCollection("Approved Amount").Caption = "Approved Amount"
        cgdCreditRequest.ColumnCollection("Approved Amount").Width = 65
        ' Only the approved amount can be edited in product layout, matching the per-venue layout
        ' where approved columns are editable.
        cgdCreditRequest.ColumnCollection("Approved Amount").AllowEditing = True


    End Sub

End Class
