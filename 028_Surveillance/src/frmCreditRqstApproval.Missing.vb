''' <summary>
''' The rest of the credit-request approval form: its constructor (which builds the designer's
''' controls), the controls its designer creates that no other file declares, and the members its files
''' call and none declares (region selection, status filter, row colours, storing a decision), and
''' the handlers of its menus and buttons.
''' </summary>
Partial Public Class frmCreditRqstApproval

    Public Sub New()
        InitializeComponent()
        m_Product = New Dictionary(Of String, String)
        m_WidthDict = New Dictionary(Of String, Integer)
        pdVenue = New Dictionary(Of Short, String)
        pdReqColIndex = New Dictionary(Of Short, Short)
        pdAppColIndex = New Dictionary(Of Short, Short)
        objMySetting = MySetting.getInstance()
        objHostConfiguration = HostConfiguration.getInstance()
        ' Requests are by product where the company has products (gsProduts), else by venue.
        ProductT = gsProduts.Count > 0
        cgdCreditRequest.ContextMenuStrip = mnuPopup
        lstRegion.ContextMenuStrip = mnuListPopup
    End Sub

    ''' <summary>
    ''' Lays out the request table (product or venue columns) and binds the grid before the Load
    ''' handler restores the saved layout; then fills the regions, which sets the region filter.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            If ProductT Then FillProduct() Else FillVenues()
            cgdCreditRequest.DataSource = dtCrRequest
            AlignC1Grid()
        Catch ex As Exception
            MessageBox.Show(ex.Message, gCommModule.gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        MyBase.OnLoad(e)
        Try
            FillRegion()
        Catch ex As Exception
            MessageBox.Show(ex.Message, gCommModule.gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>Status of a credit request as the database stores it (the values of 006 GridFillHelper's ApprovalStatus).</summary>
    Public Enum ApprovalStatus
        Pending = 0
        Waiting_For_OMS = 1
        Rejected = 2
        OMS_Approved = 3
        OMS_Rejected = 4
        Venuewise_Rejected = 5
        EOD_Cancelled = 6
    End Enum

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ApproveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn10 As System.Data.DataColumn
    Friend WithEvents DataColumn11 As System.Data.DataColumn
    Friend WithEvents DataColumn12 As System.Data.DataColumn
    Friend WithEvents DataColumn13 As System.Data.DataColumn
    Friend WithEvents DataColumn14 As System.Data.DataColumn
    Friend WithEvents DataColumn15 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataColumn9 As System.Data.DataColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RejectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripChkAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents dsCreditRequest As System.Data.DataSet
    Friend WithEvents grpApprovalMode As System.Windows.Forms.GroupBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblOrderingUserCode As System.Windows.Forms.Label
    Friend WithEvents mnuExportExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuListPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents radSingle As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBulkReject As System.Windows.Forms.RadioButton
    Friend WithEvents txtEnteringUserCode As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderingUserCode As System.Windows.Forms.TextBox

    ''' <summary>Keeps the ticked regions in the list's Tag as 'R1','R2' (what the load and the messages read).</summary>
    Private Sub lstRegion_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRegion.SelectedValueChanged
        Dim regions As New List(Of String)
        For Each item As Object In lstRegion.CheckedItems
            regions.Add("'" & item.ToString & "'")
        Next
        lstRegion.Tag = String.Join(",", regions.ToArray)
    End Sub

    ''' <summary>The products last applied from cmbProductType ("'CNC','MIS'"); empty shows all.</summary>
    Private m_ProductFilter As String = ""

    ''' <summary>Shows the requests whose status the View Status boxes tick (the statuses the load asks for)
    ''' and, by product, of the products applied from cmbProductType.</summary>
    Private Sub UpdateRowFilter()
        Dim statuses As New List(Of String)
        If chkPending.Checked Then statuses.Add(ApprovalStatus.Pending.ToString("d"))
        If chkApproved.Checked Then statuses.Add(ApprovalStatus.OMS_Approved.ToString("d"))
        If chkRejected.Checked Then
            For Each st As ApprovalStatus In New ApprovalStatus() {ApprovalStatus.Rejected, ApprovalStatus.OMS_Rejected, ApprovalStatus.Waiting_For_OMS, ApprovalStatus.Venuewise_Rejected, ApprovalStatus.EOD_Cancelled}
                statuses.Add(st.ToString("d"))
            Next
        End If
        Dim filter As String = If(statuses.Count = 0, "1 = 0", "ApprovalStatus IN (" & String.Join(",", statuses.ToArray) & ")")
        If m_ProductFilter <> "" Then filter &= " AND ProductType IN (" & m_ProductFilter & ")"
        dtCrRequest.DefaultView.RowFilter = filter
    End Sub

    ''' <summary>Colours the rows by status (approved green, rejected red, waiting for the OMS yellow); SelectedOnly colours the current row.</summary>
    Private Sub ChangeRowColor(ByVal SelectedOnly As Boolean)
        Dim col As Integer = cgdCreditRequest.ColumnCollection.IndexOf("ApprovalStatus")
        If col < 0 Then Exit Sub
        Dim first As Integer = If(SelectedOnly, cgdCreditRequest.Row, cgdCreditRequest.FixedRows)
        Dim last As Integer = If(SelectedOnly, cgdCreditRequest.Row, cgdCreditRequest.Rows - 1)
        For r As Integer = Math.Max(first, cgdCreditRequest.FixedRows) To last
            Dim color As Color = Drawing.Color.White
            Select Case CInt(Val(cgdCreditRequest.GetData(r, col) & ""))
                Case ApprovalStatus.OMS_Approved : color = Drawing.Color.LightGreen
                Case ApprovalStatus.Rejected, ApprovalStatus.OMS_Rejected, ApprovalStatus.Venuewise_Rejected, ApprovalStatus.EOD_Cancelled : color = Drawing.Color.LightPink
                Case ApprovalStatus.Waiting_For_OMS : color = Drawing.Color.LightYellow
            End Select
            Dim st As C1.Win.C1FlexGrid.CellStyle = cgdCreditRequest.Styles.Add("CrStatus" & color.Name)
            st.BackColor = color
            cgdCreditRequest.GetCellRange(r, 0, r, cgdCreditRequest.Cols - 1).Style = st
        Next
    End Sub

    ''' <summary>Stores the decision written into the request row (status, approved amount, remarks,
    ''' approver): by product for the row's product, by venue for each venue's approved column.</summary>
    Private Sub creditRqstApproval(ByVal CrRequestRow As DataRow)
        Dim amounts As New Dictionary(Of Short, Double)
        If ProductT Then
            Dim productId As String = Nothing
            If m_Product.TryGetValue(CrRequestRow("ProductType") & "", productId) Then amounts(CShort(Val(productId))) = Val(CrRequestRow("Approved Amount") & "")
        Else
            For Each venue As KeyValuePair(Of Short, Short) In pdAppColIndex
                amounts(venue.Key) = Val(CrRequestRow(venue.Value) & "")
            Next
        End If
        For Each amount As KeyValuePair(Of Short, Double) In amounts
            Dim cmd As New DBCommand
            cmd.SPName = "SPUPDATECREDITREQUEST"
            cmd.AddParam("p_ReqId", CLng(CrRequestRow("ReqId")), DbType.Int64)
            cmd.AddParam("p_VenueId", amount.Key, DbType.Int16)
            cmd.AddParam("p_ApprovalStatus", CInt(CrRequestRow("ApprovalStatus")), DbType.Int32)
            cmd.AddParam("p_ApprovedAmount", amount.Value, DbType.Double)
            cmd.AddParam("p_Remarks", CrRequestRow("AppRemarks") & "", DbType.String)
            cmd.AddParam("p_AppUserCode", gsUser, DbType.String)
            cmd.AddLanguageInSP = False
            gCommModule.IDB.Execute(cmd)
        Next
    End Sub

    ''' <summary>Approves or rejects the grid's current request with the amount and remarks it shows,
    ''' then reloads the grid as cmdUpdate does.</summary>
    Private Sub DecideCurrentRequest(ByVal Status As ApprovalStatus)
        Try
            Dim CrRequestRow As DataRow = CType(CType(cgdCreditRequest, C1.Win.C1FlexGrid.C1FlexGridBase).Rows(cgdCreditRequest.Row).DataSource, DataRowView).Row
            ' Only pending requests change, as in cmdUpdate.
            If CrRequestRow("ApprovalStatus") <> ApprovalStatus.Pending Then Exit Sub
            CrRequestRow("ApprovalStatus") = Status
            creditRqstApproval(CrRequestRow)
            cmdRefresh_Click(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ApproveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApproveToolStripMenuItem.Click
        DecideCurrentRequest(ApprovalStatus.Waiting_For_OMS)
    End Sub

    Private Sub RejectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RejectToolStripMenuItem.Click
        DecideCurrentRequest(ApprovalStatus.Rejected)
    End Sub

    ''' <summary>In single mode a double click opens the request in the single approval dialog.</summary>
    Private Sub cgdCreditRequest_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cgdCreditRequest.DoubleClick
        If radSingle.Checked AndAlso cgdCreditRequest.Row >= cgdCreditRequest.FixedRows Then
            ShowSingleApprovalForm(CType(CType(cgdCreditRequest, C1.Win.C1FlexGrid.C1FlexGridBase).Rows(cgdCreditRequest.Row).DataSource, DataRowView).Row)
            ChangeRowColor(False)
        End If
    End Sub

    Private Sub SetAllRegions(ByVal Checked As Boolean)
        For i As Integer = 0 To lstRegion.Items.Count - 1
            lstRegion.SetItemChecked(i, Checked)
        Next
        lstRegion_SelectedValueChanged(lstRegion, System.EventArgs.Empty)
    End Sub

    Private Sub ToolStripChkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripChkAll.Click
        SetAllRegions(True)
    End Sub

    Private Sub UnCheckAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnCheckAllToolStripMenuItem.Click
        SetAllRegions(False)
    End Sub

    ''' <summary>The view follows the View Status boxes (once the grid is laid out).</summary>
    Private Sub chkStatus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPending.CheckedChanged, chkApproved.CheckedChanged, chkRejected.CheckedChanged
        If cgdCreditRequest.DataSource Is Nothing Then Exit Sub
        UpdateRowFilter()
        ChangeRowColor(False)
    End Sub

    ''' <summary>Applies the ticked products (the box's text lists them: "CNC, MIS").</summary>
    Private Sub cmbProductType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProductType.Leave
        Dim products As New List(Of String)
        For Each p As String In cmbProductType.Text.Split(","c)
            If p.Trim <> "" Then products.Add("'" & p.Trim.Replace("'", "''") & "'")
        Next
        m_ProductFilter = String.Join(",", products.ToArray)
        UpdateRowFilter()
        ChangeRowColor(False)
    End Sub

    ''' <summary>Save Column Settings: the grid layout that the next load reads back (LoadCols).</summary>
    Private Sub colorFontSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colorFontSettingsToolStripMenuItem.Click
        saveandrestre.Save(Me, cgdCreditRequest, Nothing, False)
        saveandrestre.CloseFile()
    End Sub

    Private Sub mnuCopytoExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopytoExcel.Click, mnuExportExcel.Click
        CopyToExcel(cgdCreditRequest)
    End Sub

    Private Sub mnuFieldChooser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFieldChooser.Click
        Dim chooser As New SubscribSymbols.MarketWatch.AddRemoveCols
        chooser.AddColumnToList(Me, cgdCreditRequest, m_WidthDict, New SubscribSymbols.SaveRestore.SaveAndRestore3)
        ' The chooser's saver (027) keeps its file under another key than this form's: the layout is
        ' stored again with the saver the next opening reads (as Save Column Settings does).
        colorFontSettingsToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>Cancel drops the edits not yet stored.</summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        dtCrRequest.RejectChanges()
        ChangeRowColor(False)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
