''' <summary>
''' Members of the security master screen that its files use and none declares: its layout state,
''' the controls its code reads that no designer declares, and the helpers that show the cash or
''' F&amp;O columns and fill the column filter.
''' </summary>
Partial Class frmSecurity

#Region "Controls"
    Friend WithEvents pnltop As System.Windows.Forms.Panel
    Friend WithEvents cgdSelectFiler As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmbSecurityStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSecurityIntradayStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFaoStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblInstumentType As System.Windows.Forms.Label
#End Region

#Region "Layout state"
    Private IstabSecurity As Boolean
    Private intcgdSecurityHeight As Integer
    Private cgdSecurityYLocation As Integer
    Private chkAllYLocation As Integer
    Private CustomHeaderstate As List(Of Integer)
    Private widthrestore As List(Of Integer)
    Private flexGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Private saveandrestre As SaveAndRestore3
    Private colDetails As Dictionary(Of String, Boolean)
    Private MargincolDetails As Dictionary(Of String, Boolean)
    Private m_WidthDict As New Dictionary(Of String, Integer)
    ''' <summary>Columns the user has hidden through the filter grid.</summary>
    Private listHideFilter As New List(Of String)
    Private liCompanyId As Long
#End Region

    ''' <summary>The F&amp;O columns of the security grid (expiry, strike, instrument type, F&amp;O intraday margin).</summary>
    Private ReadOnly FAOColumns() As String = {"expirationdate", "StrikePrice", "INSTRUMENTTYPE", "faointramgn"}

    ''' <summary>Shows or hides the F&amp;O filter fields (instrument type, expiry, strike, call/put, style).</summary>
    Private Sub ShowColumns(ByVal Show As Boolean)
        For Each ctl As Control In New Control() {lblInstumentType, cmbInstType, Label31, dtpMExpirationDate, Label32, txtmStrikePrice, Label33, cmbmCallPut, cmbMStyle}
            If ctl IsNot Nothing Then ctl.Visible = Show
        Next
    End Sub

    ''' <summary>Hides (Hide True) or shows the F&amp;O columns of the security grid.</summary>
    Private Sub ShowFAOColumns(ByVal Hide As Boolean)
        For Each name As String In FAOColumns
            Dim li As Integer = cgdSecurity.ColIndex(name)
            If li >= 0 Then cgdSecurity.ColHidden(li) = Hide
        Next
    End Sub

    ''' <summary>One filter row per column of the security grid (the Chk column aside).</summary>
    Private Sub FillFilter()
        cgdSelectFiler.Rows = 1
        For Each col As C1.Win.C1FlexGrid.Column In cgdSecurity.ColumnCollection
            If col.Name <> "Chk" AndAlso col.Name <> "" Then
                cgdSelectFiler.AddItem("")
                cgdSelectFiler.SetData(cgdSelectFiler.Rows - 1, "FilterName", col.Name)
            End If
        Next
    End Sub

    ''' <summary>The columns the saved layout hides become the hidden filters.</summary>
    Private Sub LoadChanges()
        listHideFilter.Clear()
        If colDetails Is Nothing Then Exit Sub
        For Each pair As KeyValuePair(Of String, Boolean) In colDetails
            If Not pair.Value Then listHideFilter.Add(pair.Key)
        Next
    End Sub
End Class
