''' Screens that EventHandler's menus, the listeners and other screens open and that no file of the
''' first commit holds (nor any other part under another name). Each is the plainest form with the
''' members its callers use; listed in the README.

Public Class frmVenue : Inherits Form : End Class
Public Class frmCompany : Inherits Form : End Class
Public Class frmClientMapping : Inherits Form : End Class
Public Class frmClientGroupMapping : Inherits Form : End Class
Public Class frmGroupCreation : Inherits Form : End Class
Public Class frmAutoSquareOffEnable : Inherits Form : End Class
Public Class frmuserupload : Inherits Form : End Class
Public Class frmmsmidmodification : Inherits Form : End Class
Public Class frmGeneralReport : Inherits Form : End Class
Public Class frmHNIApproval : Inherits Form : End Class
Public Class frmRptClientType : Inherits Form : End Class
Public Class frmpartiallyexecutedordersmssending : Inherits Form : End Class
Public Class frmEcExposure : Inherits Form : End Class
Public Class frmMasterIndex : Inherits Form : End Class
Public Class frmSecuritySector : Inherits Form : End Class
Public Class frmSecuritySeries : Inherits Form : End Class
Public Class frmSendAdminMessages : Inherits Form : End Class
Public Class FrmGateKeeper : Inherits Form : End Class
Public Class frmBPAllocation : Inherits Form : End Class
Public Class frmUserOrGroupSecLimit : Inherits Form : End Class
Public Class frmTerminalLimit : Inherits Form : End Class
Public Class frmTradeConfrmMail : Inherits Form : End Class
Public Class frmBrokerageCalc : Inherits Form : End Class
Public Class frmIndexScripFileUpload : Inherits Form : End Class
Public Class frmAddorUpdateDPQty : Inherits Form : End Class
Public Class frmAllowTrading : Inherits Form : End Class
Public Class FlipConfigSettings : Inherits Form : End Class
Public Class frmLocWiseVolume : Inherits Form : End Class
Public Class frmOnlineVolumeReport : Inherits Form : End Class
Public Class frmDeniedTrades : Inherits Form : End Class
Public Class frmUserList : Inherits Form : End Class
Public Class frmRejectedOrders : Inherits Form : End Class
Public Class frmOrderDetails : Inherits Form : End Class
Public Class frmMessageLogRpt : Inherits Form : End Class
Public Class frmAdminMessageReport : Inherits Form : End Class
Public Class frmAuthenticationReport : Inherits Form : End Class
Public Class frmLoginUsers : Inherits Form : End Class
Public Class frmTradeFile : Inherits Form : End Class
Public Class frmOrderFileGeneration : Inherits Form : End Class
Public Class frmUserDetails : Inherits Form : End Class
Public Class frmDisableUserPrivilages : Inherits Form : End Class
Public Class frmDefaultSecurityMargin : Inherits Form : End Class
Public Class frmCorporateAction : Inherits Form : End Class
Public Class frmPledge : Inherits Form : End Class
Public Class frmStreamingType : Inherits Form : End Class
Public Class frmMDSStatusUpdate : Inherits Form : End Class
Public Class frmCompanyStructure : Inherits Form : End Class
Public Class frmDealerMapping : Inherits Form : End Class
Public Class frmMessageHandler : Inherits Form : End Class

''' <summary>A list of rows shown in a read-only grid (the base of the list screens below).</summary>
Public Class frmGridList
    Inherits Form
    Protected WithEvents grdList As New DataGridView

    Public Sub New()
        grdList.Dock = DockStyle.Fill
        grdList.AllowUserToAddRows = False
        grdList.ReadOnly = True
        Controls.Add(grdList)
    End Sub

    ''' <summary>Runs on the window's thread (callers are the feed and order threads).</summary>
    Protected Sub OnUI(ByVal work As MethodInvoker)
        If grdList.IsHandleCreated AndAlso grdList.InvokeRequired Then
            grdList.BeginInvoke(work)
        Else
            work()
        End If
    End Sub
End Class

''' <summary>Exchange messages: each message the market-watch connection reports is added on top.</summary>
Public Class frmAllmessage
    Inherits frmGridList
    Public Sub New()
        grdList.Columns.Add("Time", "Time")
        grdList.Columns.Add("MsgTitle", "Title")
        grdList.Columns.Add("Msg", "Message")
    End Sub
    Public Sub RefreshExchangeMsgGrid(ByVal Message As SubscribSymbols.MarketWatch.MsgStruct)
        OnUI(Sub()
                 grdList.Rows.Insert(0, Message.Time, Message.MsgTitle, Message.Msg)
                 grdList.Rows(0).DefaultCellStyle.ForeColor = Message.MsgColor
             End Sub)
    End Sub
End Class

''' <summary>
''' Orders sent from a screen whose answers come back through UpdateMessageListener: one row per
''' internal transaction id, the exchange's transaction id filled in when the order is answered.
''' </summary>
Public Class frmOrderTransList
    Inherits frmGridList
    Public Sub New()
        grdList.Columns.Add("InternalTransID", "Internal Trans ID")
        grdList.Columns.Add("TransID", "Trans ID")
        grdList.Columns.Add("UserCode", "User Code")
        grdList.Columns.Add("Exchange", "Exchange")
        grdList.Columns.Add("Symbol", "Scrip Code")
        grdList.Columns.Add("Qty", "Qty")
        grdList.Columns.Add("Price", "Price")
    End Sub
    Public Sub updateGridTransID(ByVal objorderinfo As SubscribSymbols.gclass.OrderInfo)
        OnUI(Sub()
                 Dim row As DataGridViewRow = Nothing
                 For Each r As DataGridViewRow In grdList.Rows
                     If CStr(r.Cells("InternalTransID").Value) = objorderinfo.SetGetInternalTransID Then row = r
                 Next
                 If row Is Nothing Then
                     row = grdList.Rows(grdList.Rows.Add(objorderinfo.SetGetInternalTransID))
                 End If
                 row.Cells("TransID").Value = objorderinfo.SetGetTransID
                 row.Cells("UserCode").Value = objorderinfo.SetGetUserName
                 row.Cells("Exchange").Value = objorderinfo.SetGetExchange
                 row.Cells("Symbol").Value = objorderinfo.SetGetScripCode
                 row.Cells("Qty").Value = objorderinfo.SetGetQty
                 row.Cells("Price").Value = objorderinfo.SetGetPrice
             End Sub)
    End Sub
End Class

''' <summary>Square-off orders; Register makes it the window the listener updates.</summary>
Public Class frmSqureoffMessages
    Inherits frmOrderTransList
    Public Sub Register()
        Call New UpdateMessageListener().RegisterSquareOff(Me)
    End Sub
End Class

''' <summary>Rejected pool sell orders; Register makes it the window the listener updates.</summary>
Public Class frmRejectedPoolSellOrder
    Inherits frmOrderTransList
    Public Sub Register()
        Call New UpdateMessageListener().Register(Me)
    End Sub
End Class

''' <summary>Buying power by user and product, as SetBPUpdation hands it on.</summary>
Public Class frmLiveUpdation
    Inherits frmGridList
    Public Sub New()
        Text = "Live Updation"
        grdList.Columns.Add("UserCode", "User Code")
        grdList.Columns.Add("ProductType", "Product")
        grdList.Columns.Add("BP", "Buying Power")
    End Sub
    Public Sub UpdateBP(ByVal userName As String, ByVal prodType As String, ByVal TotalBP As Double)
        OnUI(Sub()
                 For Each r As DataGridViewRow In grdList.Rows
                     If CStr(r.Cells("UserCode").Value) = userName AndAlso CStr(r.Cells("ProductType").Value) = prodType Then
                         r.Cells("BP").Value = TotalBP
                         Exit Sub
                     End If
                 Next
                 grdList.Rows.Add(userName, prodType, TotalBP)
             End Sub)
    End Sub
End Class

''' <summary>Evening square-off: the venues the user may order on and each venue's segment.</summary>
Public Class frmAutoSquareOff
    Inherits Form
    Protected m_VenueOrderPermission As Dictionary(Of String, String)
    Protected m_VenueSegment As Dictionary(Of String, Integer)
    Public Sub SetVenueOrderMembership(ByVal VenueOrderPermission As Dictionary(Of String, String), ByVal VenueSegment As Dictionary(Of String, Integer))
        m_VenueOrderPermission = VenueOrderPermission
        m_VenueSegment = VenueSegment
    End Sub
End Class

''' <summary>Automatic evening square-off (same venue data as frmAutoSquareOff).</summary>
Public Class frmAutomaticSquareOff
    Inherits frmAutoSquareOff
End Class

''' <summary>The securities enabled on a venue, as frmSecurity's query returns them.</summary>
Public Class frmAllenabledSecurity
    Inherits frmGridList
    Public Sub fillGrid(ByVal dt As DataTable)
        grdList.DataSource = dt
    End Sub
End Class

''' <summary>
''' Picks a field of the RMS key-value list for a formula of FlipAppSettings: the chosen key goes
''' into the formula box the user came from (the MTM one when none has the focus).
''' </summary>
Public Class frmRMSavailablechooser
    Inherits Form
    Private m_Owner As FlipAppSettings
    Private m_Target As TextBox
    Private WithEvents lstFields As New ListBox

    Public Sub New(ByVal Owner As FlipAppSettings, ByVal dictkeyvalue As Dictionary(Of String, String))
        m_Owner = Owner
        m_Target = TryCast(Owner.ActiveControl, TextBox)
        If m_Target Is Nothing Then m_Target = Owner.txtMTMDenomenator
        lstFields.Dock = DockStyle.Fill
        For Each key As String In dictkeyvalue.Keys
            lstFields.Items.Add(key)
        Next
        Controls.Add(lstFields)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub lstFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFields.DoubleClick
        If lstFields.SelectedItem Is Nothing Then Exit Sub
        m_Target.Text = If(m_Target.Text.Trim = "", "", m_Target.Text.Trim & "+") & lstFields.SelectedItem.ToString
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>
''' Approval of one credit request: shows the row and writes the decision into it (ApprovalStatus
''' Waiting_For_OMS when approved, Rejected when rejected, the approved amount and the remarks);
''' frmCreditRqstApproval sends it on.
''' </summary>
Public Class frmCreditRqstSingleApproval
    Inherits Form
    Private m_Row As DataRow
    Private txtDetails As New TextBox
    Private txtAmount As New TextBox
    Private txtRemarks As New TextBox
    Private WithEvents btnApprove As New Button
    Private WithEvents btnReject As New Button
    Private m_AppCols As New List(Of Short)

    Public Sub New()
        Text = "Credit Request Approval"
        txtDetails.Multiline = True : txtDetails.ReadOnly = True
        txtDetails.SetBounds(8, 8, 360, 150)
        txtAmount.SetBounds(8, 166, 120, 20)
        txtRemarks.SetBounds(136, 166, 232, 20)
        btnApprove.Text = "Approve" : btnApprove.SetBounds(212, 194, 75, 23)
        btnReject.Text = "Reject" : btnReject.SetBounds(293, 194, 75, 23)
        Controls.AddRange(New Control() {txtDetails, txtAmount, txtRemarks, btnApprove, btnReject})
        ClientSize = New Size(376, 225)
    End Sub

    Private Sub ShowRow(ByVal CrRequestRow As DataRow)
        m_Row = CrRequestRow
        Dim sb As New System.Text.StringBuilder
        For Each col As DataColumn In CrRequestRow.Table.Columns
            sb.AppendLine(col.ColumnName & ": " & CrRequestRow(col).ToString)
        Next
        txtDetails.Text = sb.ToString
    End Sub

    ''' <summary>Venue-wise request: the approved amounts stand in the columns pdAppColIndex names.</summary>
    Public Sub FillCrRequestDetails(ByVal CrRequestRow As DataRow, ByVal pdAppColIndex As Dictionary(Of Short, Short), ByVal pdReqColIndex As Dictionary(Of Short, Short), ByVal pdVenue As Object)
        ShowRow(CrRequestRow)
        m_AppCols = New List(Of Short)(pdAppColIndex.Values)
        txtAmount.Enabled = False
    End Sub

    ''' <summary>Product-wise request: one approved amount.</summary>
    Public Sub FillProductCrRequestDetails(ByVal CrRequestRow As DataRow, ByVal Product As Dictionary(Of String, String), ByVal ProductT As Boolean)
        ShowRow(CrRequestRow)
        If CrRequestRow.Table.Columns.Contains("Approved Amount") Then txtAmount.Text = CrRequestRow("Approved Amount").ToString
    End Sub

    Private Sub Decide(ByVal Status As frmCreditRqstApproval.ApprovalStatus)
        m_Row("ApprovalStatus") = Status
        If txtAmount.Enabled AndAlso m_Row.Table.Columns.Contains("Approved Amount") AndAlso IsNumeric(txtAmount.Text) Then m_Row("Approved Amount") = CDec(txtAmount.Text)
        If m_Row.Table.Columns.Contains("AppRemarks") Then m_Row("AppRemarks") = txtRemarks.Text
        If m_Row.Table.Columns.Contains("AppUserCode") Then m_Row("AppUserCode") = HostConfiguration.getInstance().UserCode
        Close()
    End Sub

    Private Sub btnApprove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApprove.Click
        Decide(frmCreditRqstApproval.ApprovalStatus.Waiting_For_OMS)
    End Sub

    Private Sub btnReject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReject.Click
        Decide(frmCreditRqstApproval.ApprovalStatus.Rejected)
    End Sub
End Class
