' Shows credit requests in a grid and switches between viewing them by status and marking them for
' bulk approval. On load it sets a one-day date range, optionally fills a product-type filter,
' records each column's width, then reapplies saved column visibility, order and widths before
' hiding the BulkUpdate and SlNo columns. The radBulk handler drives the mode switch: it toggles
' the status and bulk groups, the update button and the BulkUpdate column, and it reruns
' UpdateRowFilter each time. The region selection held in lstRegion.Tag is written back to
' settings when the form closes.
Partial Public Class frmCreditRqstApproval
    Inherits System.Windows.Forms.Form

    Friend WithEvents cgdCreditRequest As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents radBulk As System.Windows.Forms.RadioButton
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents lstRegion As System.Windows.Forms.CheckedListBox
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpViewStatus As System.Windows.Forms.GroupBox
    Friend WithEvents chkApproved As System.Windows.Forms.CheckBox
    Friend WithEvents chkRejected As System.Windows.Forms.CheckBox
    Friend WithEvents chkPending As System.Windows.Forms.CheckBox
    Friend WithEvents grbBulk As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBulkApprove As System.Windows.Forms.RadioButton
    Friend WithEvents mnuFieldChooser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colorFontSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UnCheckAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopytoExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lblproducttype As System.Windows.Forms.Label
    Friend WithEvents cmbProductType As PresentationControls.CheckBoxComboBox
    Friend WithEvents DataColumn16 As System.Data.DataColumn
    Friend WithEvents CheckBounce As System.Data.DataColumn
    Friend WithEvents chk_multiple As System.Windows.Forms.CheckBox
    Friend WithEvents PendingCheque As System.Data.DataColumn

    Private m_Product As Dictionary(Of String, String)
    Private ProductT As Boolean

    Dim objfrmMessageHandler As frmMessageHandler
    Dim objMySetting As MySetting
    Dim saveandrestre As SaveAndRestore3
    Private m_WidthDict As Dictionary(Of String, Integer)
    Private colDetails As Dictionary(Of String, Boolean)

    Private Sub frmCreditRqstApproval_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With no Tag there is nothing to save, so the stored region setting is kept as it is.
        If lstRegion.Tag Is Nothing Then Exit Sub
        objMySetting.CreditRqstRegions = CStr(lstRegion.Tag)
    End Sub

    Private Sub frmCreditRqstApproval_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim lstCol As New List(Of Integer)
            Dim gridd As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            saveandrestre = New SaveAndRestore3
            colDetails = New Dictionary(Of String, Boolean)
            objfrmMessageHandler = New frmMessageHandler
            Me.cmdUpdate.Enabled = False
            Me.dtpFromDate.Value = Now.Date
            ' The default window runs from today's midnight to tomorrow's midnight, which is one
            ' calendar day. UpdateRowFilter is called after both dates are set, so it sees the new
            ' range.
            Me.dtpToDate.Value = Now.Date.AddDays(1)
            UpdateRowFilter()

            If ProductT = True Then
                ' Products are merged in without duplicates, and a key already in m_Product keeps
                ' its existing value.
                For Each de In gsProduts
                    If Not m_Product.ContainsKey(de.Key) Then
                        m_Product.Add(de.Key, de.Value)
                    End If
                Next
            End If
            For Each Col As C1.Win.C1FlexGrid.Column In Me.cgdCreditRequest.ColumnCollection
                ' A width of -1 is stored as 90, so every column gets a concrete width. Each
                ' column name must be new to the dictionary, because Add rejects duplicate keys.
                If Col.Width = -1 Then m_WidthDict.Add(Col.Name, 90) Else m_WidthDict.Add(Col.Name, Col.Width)
            Next
            saveandrestre.LoadCols(Name, cgdCreditRequest, gridd, colDetails, lstCol)
            Dim ColPos As Integer = 0
            Try
                ' The loop reads colDetails as column name to visible flag, and lstCol as widths
                ' by display position.
                For Each klay As String In colDetails.Keys
                    Dim Visib As Boolean = colDetails.Item(klay)
                    Dim indI As Integer = cgdCreditRequest.ColIndex(klay)
                    cgdCreditRequest.ColHidden(indI) = Not Visib
                    If Visib = True Then
                        ' Visible columns are packed to the front in colDetails key order, and
                        ' hidden ones are not moved. ColPos counts the columns already placed, so
                        ' the third visible column lands at index 2 and takes lstCol(2).
                        cgdCreditRequest.ColumnCollection.Move(indI, ColPos)
                        cgdCreditRequest.ColWidth(ColPos) = lstCol(ColPos)
                        ColPos += 1
                    End If
                Next

                Me.cgdCreditRequest.ColumnCollection("BulkUpdate").Visible = False
                Me.cgdCreditRequest.ColumnCollection("SlNo").Visible = False
                Me.cgdCreditRequest.ColumnCollection("SlNo").Caption = ""
            Catch ex As Exception
                ' Any failure ends the restore part way, for example when lstCol has fewer widths
                ' than there are visible columns. The fallback still hides BulkUpdate and moves it
                ' to the first position.
                gCommModule.pLogger.WriteLine(Logging.LogType.Error, ex.Message)
                Me.cgdCreditRequest.ColumnCollection("BulkUpdate").Visible = False
                Me.cgdCreditRequest.ColumnCollection("BulkUpdate").Move(0)
            End Try

            ' The product combo and its label appear only when ProductT is set.
            If ProductT = True Then
                cmbProductType.Visible = True
                cmbProductType.Enabled = True
                Lblproducttype.Visible = True
                FillProductType()
            Else
                cmbProductType.Visible = False
                cmbProductType.Enabled = False
                Lblproducttype.Visible = False
            End If
            ' The screen opens in Single mode: the View group is shown, the Bulk group that lies over it hidden.
            radBulk_CheckedChanged(radBulk, EventArgs.Empty)

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString & " :: " & ex.Source & " ::" & "Sub frmCreditRqstApproval_Load... ", gCommModule.gsTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
        End Try
    End Sub

    Private Sub FillProductType()
        Dim obj As String
        ' With no products the combo keeps its current items and selection. Otherwise it lists the
        ' keys in dictionary order and selects the first one.
        If m_Product.Count > 0 Then
            cmbProductType.Items.Clear()
            For Each obj In m_Product.Keys
                cmbProductType.Items.Add(obj)
            Next
            Me.cmbProductType.SelectedIndex = 0
        End If
    End Sub

    Private Sub radBulk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBulk.CheckedChanged
        Try
            ' Bulk mode sets the status checkboxes to Pending only, hides the status group, and
            ' defaults the bulk action to approve.
            If Me.radBulk.Checked Then
                Me.chkPending.Checked = True
                Me.chkRejected.Checked = False
                Me.chkApproved.Checked = False
                Me.grpViewStatus.Enabled = False
                Me.grpViewStatus.Visible = False
                Me.grbBulk.Visible = True
                Me.grbBulk.Enabled = True
                Me.cmdUpdate.Enabled = True
                Me.rdbBulkApprove.Checked = True
                Me.cgdCreditRequest.ColumnCollection("BulkUpdate").Visible = True

            Else
                ' Leaving bulk mode does not restore the earlier status checkboxes, so they stay
                ' Pending only until the user changes them.
                Me.grpViewStatus.Enabled = True
                Me.grpViewStatus.Visible = True
                Me.grbBulk.Visible = False
                Me.cgdCreditRequest.ColumnCollection("BulkUpdate").Visible = False
                Me.cmdUpdate.Enabled = False


            End If
            ' SlNo is hidden and its caption cleared in both modes. UpdateRowFilter then runs
            ' after the status checkboxes have been changed, so the grid matches the new mode.
            Me.cgdCreditRequest.ColumnCollection("SlNo").Visible = False
            Me.cgdCreditRequest.ColumnCollection("SlNo").Caption = ""
            UpdateRowFilter()
        Catch ex As Exception

        End Try
    End Sub

End Class
