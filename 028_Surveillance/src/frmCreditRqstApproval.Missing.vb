''' <summary>
''' The rest of the credit-request approval form: its constructor (which builds the designer's
''' controls), the controls its designer creates that no other file declares, and the members its files
''' call and none declares (region selection, status filter, row colours, storing a decision).
''' </summary>
Partial Public Class frmCreditRqstApproval

    Public Sub New()
        InitializeComponent()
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

    ''' <summary>Shows the requests whose status the View Status boxes tick (the statuses the load asks for).</summary>
    Private Sub UpdateRowFilter()
        Dim statuses As New List(Of String)
        If chkPending.Checked Then statuses.Add(ApprovalStatus.Pending.ToString("d"))
        If chkApproved.Checked Then statuses.Add(ApprovalStatus.OMS_Approved.ToString("d"))
        If chkRejected.Checked Then
            For Each st As ApprovalStatus In New ApprovalStatus() {ApprovalStatus.Rejected, ApprovalStatus.OMS_Rejected, ApprovalStatus.Waiting_For_OMS, ApprovalStatus.Venuewise_Rejected, ApprovalStatus.EOD_Cancelled}
                statuses.Add(st.ToString("d"))
            Next
        End If
        dtCrRequest.DefaultView.RowFilter = If(statuses.Count = 0, "1 = 0", "ApprovalStatus IN (" & String.Join(",", statuses.ToArray) & ")")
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

    ''' <summary>Stores the decision written into the request row (status, approved amount, remarks, approver).</summary>
    Private Sub creditRqstApproval(ByVal CrRequestRow As DataRow)
        Dim cmd As New DBCommand
        cmd.SPName = "SPUPDATECREDITREQUEST"
        cmd.AddParam("p_ReqId", CrRequestRow("ReqId") & "", DbType.String)
        cmd.AddParam("p_ApprovalStatus", CInt(CrRequestRow("ApprovalStatus")), DbType.Int32)
        cmd.AddParam("p_ApprovedAmount", Val(If(CrRequestRow.Table.Columns.Contains("Approved Amount"), CrRequestRow("Approved Amount") & "", "0")), DbType.Double)
        cmd.AddParam("p_Remarks", CrRequestRow("AppRemarks") & "", DbType.String)
        cmd.AddParam("p_AppUserCode", gsUser, DbType.String)
        cmd.AddLanguageInSP = False
        gCommModule.IDB.Execute(cmd)
    End Sub
End Class
