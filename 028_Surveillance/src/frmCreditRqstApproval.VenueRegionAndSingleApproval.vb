' Turns venue and region data and incoming ActiveMQ messages into rows of the credit-request
' approval grid. FillVenues adds a requested and an approved amount column per venue to
' dtCrRequest and stores their ordinals in pdReqColIndex and pdAppColIndex. The message handler
' writes amounts through those ordinals, so FillVenues has to run before any venue-mode message
' arrives. When ProductT is set, rows hold one product and amount taken from m_Product instead of
' per-venue amounts. ShowSingleApprovalForm edits one row in a modal dialog and then acts on the
' status change.
Imports DBTransactionFrameWork
Imports DBTransactionFrameWork.DBAccessLayer
Imports System.Text
Imports Apache.NMS
Imports Apache.NMS.ActiveMQ
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid

Partial Public Class frmCreditRqstApproval
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used only to raise the popup notification for a newly received credit request.
    ''' </summary>
    Private objHostConfiguration As HostConfiguration
    ''' <summary>
    ''' Maps venue id to venue code. FillVenues refills it, and the single-approval dialog, the
    ''' lookup and the popup text read it.
    ''' </summary>
    Private pdVenue As Dictionary(Of Short, String)

    ''Credit Request
    ''To order and display the venue columns in grid
    Public Sub FillVenues()

        Dim cmd As New DBTransactionFrameWork.DBCommand
        Dim index As Short = 0
        Dim dcol As DataColumn

        ' Loads the company's venues. Each returned row yields one Req column and one App column.
        cmd.SPName = "SpVenueSelect"
        cmd.AddLanguageInSP = False
        cmd.AddParam("p_CompanyId", FormHandler.Handler.CompanyId, System.Data.DbType.Int16)
        Dim dt As System.Data.DataTable = gCommModule.IDB.GetDT(cmd)

        ' Req columns go directly after ReqTime in venue order. With ReqTime at ordinal 3 and two
        ' venues they land at 4 and 5, and those ordinals are stored by venue id.
        index = dtCrRequest.Columns("ReqTime").Ordinal

        ' Clearing first keeps Dictionary.Add from throwing on ids left from an earlier call. A
        ' Venueid repeated within one result set would still throw.
        pdVenue.Clear()
        pdReqColIndex.Clear()

        For Each Row As DataRow In dt.Rows

            pdVenue.Add(Row("Venueid"), Row("VenueCode"))

            ''To populate 'req' columns
            dcol = New DataColumn(Row("VenueCode") + " Req")
            dcol.DataType = GetType(System.Double)
            ' With a zero default, a message that names only some venues leaves the other venue
            ' columns at 0.
            dcol.DefaultValue = 0
            index += 1
            pdReqColIndex.Add(Row("Venueid"), index)
            dtCrRequest.Columns.Add(dcol)
            dcol.SetOrdinal(index)
        Next

        ' This is read after the Req loop because the inserted Req columns may have shifted
        ' ReqRemarks. App columns follow it in the same venue order.
        index = dtCrRequest.Columns("ReqRemarks").Ordinal

        For Each Row As DataRow In dt.Rows
            dcol = New DataColumn(Row("VenueCode") + " App")
            dcol.DataType = GetType(System.Double)
            dcol.DefaultValue = 0
            index += 1
            pdAppColIndex.Add(Row("Venueid"), index)
            dtCrRequest.Columns.Add(dcol)
            dcol.SetOrdinal(index)
        Next

    End Sub

    ''' <summary>
    ''' Returns the venue code, or the text "Invalid VenueID" when the dictionary lookup throws, for
    ''' example for an unknown id.
    ''' </summary>
    Private Function GetVenueCode(ByVal Venueid As Integer) As String
        Try
            Return pdVenue(Venueid)
        Catch ex As Exception
            Return "Invalid VenueID"
        End Try
    End Function

    Public Sub FillRegion()
        Dim ind As Integer = 0
        Dim cmd As New DBCommand
        cmd.SPName = "SpRegionSelect"
        cmd.AddParam("p_CompanyID", FormHandler.Handler.CompanyId, DbType.Int32)
        cmd.AddLanguageInSP = False
        Dim dt As DataTable = gCommModule.IDB.GetDT(cmd)
        lstRegion.Items.Clear()
        For Each row As DataRow In dt.Rows
            ind = lstRegion.Items.Add(row("Region"))
            ' A region starts checked when its quoted name, such as 'NORTH', appears anywhere in
            ' the saved CreditRqstRegions text. With no saved setting, nothing is checked.
            If objMySetting.CreditRqstRegions Is Nothing Then
            ElseIf objMySetting.CreditRqstRegions.Contains("'" + row("Region") + "'") Then
                lstRegion.SetItemCheckState(ind, CheckState.Checked)
            End If
        Next
        ' Runs the selection handler once, so the loaded check states take effect without user
        ' action.
        lstRegion_SelectedValueChanged(New Object(), New FormHandler.EventArgs)
    End Sub

    Private Sub ShowSingleApprovalForm(ByVal CrRequestRow As DataRow)
        Try
            Dim CrApp As New frmCreditRqstSingleApproval
            Dim ApprovalStatus As ApprovalStatus
            ' The status is captured before the dialog opens, so a change the dialog makes to this
            ' same row can be detected afterwards.
            Dim OldApprovalStatus As ApprovalStatus = CrRequestRow("ApprovalStatus")
            ' Venue mode passes the column ordinal maps and venue codes. Product mode passes the
            ' product map instead.
            If Not ProductT Then
                CrApp.FillCrRequestDetails(CrRequestRow, pdAppColIndex, pdReqColIndex, pdVenue)

            Else
                CrApp.FillProductCrRequestDetails(CrRequestRow, m_Product, ProductT)

            End If
            CrApp.ShowDialog()
            ApprovalStatus = CrRequestRow("ApprovalStatus")

            If (ApprovalStatus <> OldApprovalStatus) Then

                ' Only a change to Waiting_For_OMS or Rejected calls creditRqstApproval. Any other
                ' change is just committed to the table.
                If (ApprovalStatus = frmCreditRqstApproval.ApprovalStatus.Waiting_For_OMS) Or (ApprovalStatus = frmCreditRqstApproval.ApprovalStatus.Rejected) Then

                    creditRqstApproval(CrRequestRow)
                End If

                ' Commits the row edits, so the table holds no pending changes when the grid
                ' repaints.
                dtCrRequest.AcceptChanges()
                cgdCreditRequest.Refresh()
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try

    End Sub

    Delegate Sub UpdateGridAMQMsg(ByVal message As Apache.NMS.IMessage)
    Public Sub UpdateCRRequestActiveMqMessage(ByVal message As Apache.NMS.IMessage)

        ' When called off the UI thread, the call is re-posted through Invoke and waits. The table
        ' and controls are then touched only on the thread that owns the list.
        If lstRegion.InvokeRequired Then
            Dim d As New UpdateGridAMQMsg(AddressOf UpdateCRRequestActiveMqMessage)
            Me.Invoke(d, New Object() {message})
        Else

            Dim dblRequestedAccount As Double
            Dim Row As DataRow
            Dim ReqData As String
            Dim Products() As String
            Try
                ReqData = ""
                Products = Nothing
                Dim flag As Boolean = False

                ' Region arrives as "role|region", possibly padded with null chars. "5|NORTH"
                ' gives RoleId 5, RegionId NORTH and the filter key 'NORTH' in quotes.
                Dim strRegion As String = message.Properties.GetString("Region")
                Dim Region As String = strRegion.Split("|")(0)
                strRegion = strRegion.Split("|")(1)
                Dim RegionId As String = strRegion.Replace(vbNullChar, "")
                strRegion = strRegion.Replace(vbNullChar, "")
                strRegion = "'" & strRegion & "'"

                ' With no region filter in the list's Tag, every message is ignored.
                If lstRegion.Tag Is Nothing Then
                    Exit Sub
                End If

                ' A substring test against the Tag text of quoted region names decides whether
                ' this screen shows the request.
                If lstRegion.Tag.ToString().Contains(strRegion.ToString()) Then

                    ReqData = message.Properties.GetString("CRRequest").Replace(vbNullChar, "")
                    Row = dtCrRequest.NewRow

                    If Not ProductT Then
                        Dim Str As String
                        ' The venue payload is "venueId,amount" pairs separated by "|".
                        ' "1,5000|2,250" sets both Req and App of venue 1 to 5000 and of venue 2
                        ' to 250. Pairs for venues without columns are skipped. The flag records
                        ' that at least one amount was stored.
                        For Each Str In ReqData.Split("|")
                            Products = Str.Split(",")
                            If Products.Length = 2 Then
                                Dim id As Short
                                If Short.TryParse(Products(0), id) Then

                                    If Me.pdReqColIndex.ContainsKey(id) Then
                                        Dim AcctCroid As Double
                                        If Double.TryParse(Products(1), AcctCroid) Then
                                            Row(pdReqColIndex(id)) = AcctCroid
                                            Row(pdAppColIndex(id)) = AcctCroid
                                            flag = True
                                        Else
                                            MsgBox("Invalid Amount in Message", MsgBoxStyle.Critical)
                                        End If

                                    End If
                                Else
                                    MsgBox("Invalid VenueId in Message", MsgBoxStyle.Critical)
                                End If
                            End If
                        Next

                    Else
                        Dim Str As String
                        ' The product payload is "productName,amount" pairs. The name is matched
                        ' against the values of m_Product, and the matching key is stored with the
                        ' absolute amount. A later matching pair overwrites an earlier one.
                        For Each Str In ReqData.Split("|")
                            Products = Str.Split(",")

                            Dim productvalue As String = Products(0)
                            For Each PID As String In m_Product.Keys
                                If m_Product(PID) = productvalue Then

                                    Row("Producttype") = PID
                                    If Double.TryParse(Products(1), dblRequestedAccount) Then
                                        flag = True
                                        Row("Requested Amount") = Math.Abs(dblRequestedAccount)
                                        Row("Approved Amount") = Math.Abs(dblRequestedAccount)
                                    End If
                                    Exit For
                                End If
                            Next
                        Next

                        ' The sign of the last successfully parsed amount picks the type. -500
                        ' stores 500 with "P", and 500 stores 500 with "A".
                        If dblRequestedAccount < 0 Then
                            Row("TYPE") = "P"
                        Else
                            Row("TYPE") = "A"
                        End If
                    End If

                    ' If no amount was stored, the new row is dropped and no notification is
                    ' shown.
                    If flag Then
                        Row("ReqId") = message.Properties.GetString("ReqId")
                        ' CDate parses the time under the current culture, and it is stored as
                        ' text in a fixed year-first format.
                        Row("ReqTime") = CDate(message.Properties.GetString("ReqTime")).ToString("yyyy/MM/dd HH:mm:ss")
                        Row("OrderingUserCode") = message.Properties.GetString("OrderingUserCode").Replace(vbNullChar, "")
                        Row("EnteringUserCode") = message.Properties.GetString("EnteringUserCode").Replace(vbNullChar, "")
                        Row("ReqRemarks") = message.Properties.GetString("RequesterRemarks").Replace(vbNullChar, "")
                        Row("ChequeBounce") = message.Properties.GetString("ChequeBounce").Replace(vbNullChar, "")
                        Row("PendingCheque") = message.Properties.GetString("PendingCheque").Replace(vbNullChar, "")
                        Dim Noofreq As String = message.Properties.GetString("Noofreq").Replace(vbNullChar, "")
                        Row("ApprovalStatus") = ApprovalStatus.Pending

                        Row("Region") = RegionId
                        Row("Status") = ApprovalStatus.Pending
                        Row("RoleId") = Convert.ToInt32(Region)
                        Row("ClientType") = message.Properties.GetString("ClientType").Replace(vbNullChar, "")

                        ' In bulk mode the row carries the chosen bulk action, "A" for approve or
                        ' "R" for reject.
                        If radBulk.Checked Then
                            If rdbBulkApprove.Checked Then
                                Row("BulkUpdate") = "A"
                            Else
                                Row("BulkUpdate") = "R"
                            End If

                        End If
                        ' When multiple requests are allowed, every row is added. Otherwise only
                        ' messages whose Noofreq is "1" add a row.
                        If chk_multiple.Checked Then
                            dtCrRequest.Rows.Add(Row)
                            CopyCgdTable = dtCrRequest
                            dtCrRequest.AcceptChanges()
                        Else
                            If (Noofreq.Equals("1")) Then
                                dtCrRequest.Rows.Add(Row)
                                CopyCgdTable = dtCrRequest
                                dtCrRequest.AcceptChanges()

                            End If
                        End If

                        ' The notification below is built even when the row was not added to the
                        ' table.
                        ChangeRowColor(False)
                        Dim LogonMessage As New PluginInterface.General.MsgStruct
                        Dim bodyText As New StringBuilder
                        LogonMessage.MsgTitle = "Credit Request"
                        bodyText.Append(Row("OrderingUserCode"))

                        If Not ProductT Then

                            ' Appends each venue whose requested amount is neither null nor zero.
                            ' A user U1 with 5000 at venue V1 reads "U1 V1 Amount 5000".
                            For Each CROId As KeyValuePair(Of Short, Short) In pdReqColIndex
                                If Row(CROId.Value).Equals(DBNull.Value) Then

                                ElseIf Row(CROId.Value).Equals(0.0) Then

                                Else
                                    bodyText.Append(" ")
                                    bodyText.Append(pdVenue(CROId.Key))
                                    bodyText.Append(" Amount ")
                                    bodyText.Append(Row(CROId.Value))

                                End If
                            Next

                        Else

                            bodyText.Append(" ")
                            bodyText.Append(Row("Producttype"))
                            bodyText.Append(" Amount ")
                            bodyText.Append(Row("Requested Amount"))
                        End If
                        LogonMessage.Msg = bodyText.ToString()

                        ' The popup appears only when the CreditRequestpopup setting is on.
                        If objMySetting.CreditRequestpopup Then objHostConfiguration.Host.ShowPopUpNotify(LogonMessage)

                    Else
                        Row = Nothing
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
End Class
