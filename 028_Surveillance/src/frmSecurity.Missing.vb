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

    ''' <summary>The F&amp;O margin columns of the margin grid.</summary>
    Private ReadOnly FAOColumns() As String = {"faointradayonline", "FAOINTRADAYOFFLINE", "FAOINTRADAYONLINEMGN", "FAOINTRADAYOFFLINEMGN", "FAOBanned"}

    ''' <summary>Shows or hides the derivative columns of the margin grid (strike, expiry, segment, call/put, style).</summary>
    Private Sub ShowColumns(ByVal Show As Boolean)
        GridColumnStatus(Show)
    End Sub

    ''' <summary>Hides (Hide True) or shows the F&amp;O margin columns of the margin grid.</summary>
    Private Sub ShowFAOColumns(ByVal Hide As Boolean)
        For Each name As String In FAOColumns
            cgdBrokerageUpdation.ColumnCollection(name).Visible = Not Hide
        Next
    End Sub

    ''' <summary>
    ''' Margin update: one SECUPD request per ticked row of the margin grid (product, security status,
    ''' the intraday, BTST, margin-funding and F&amp;O flags and margins, percentages sent as
    ''' fractions) to the OMS topic; the outcome goes to the row's Status cell and to the log.
    ''' </summary>
    Private Sub ProcessAndSendAmqMessage()
        Dim flags() As String = {"IntradayONLINE", "IntradayOFFLINE", "BTSTONLINE", "BTSTOFFLINE", "mgnfundingonline", "MGNFUNDINGOFFLINE", "faointradayonline", "FAOINTRADAYOFFLINE", "FAOBanned"}
        Dim margins() As String = {"IntradayMargin", "BTSTONLINEMGN", "BTSTOFFLINEMGN", "MGNFUNDINGONLINEMGN", "MGNFUNDINGOFFLINEMGN", "FAOINTRADAYONLINEMGN", "FAOINTRADAYOFFLINEMGN", "InitialBuyMargin", "InitialSellMargin", "OtherBuyMargin", "OtherSellMargin", "DeliveryMargin"}
        Try
            For r As Integer = 1 To cgdBrokerageUpdation.Rows - 1
                If cgdBrokerageUpdation(r, "Chk") = True Then
                    Dim map As New PluginInterface.General.RequestMap
                    map.SetGetDtoName = "LIVEUPDATION"
                    map.SetGetDtoReply = True
                    map.SetString("MessageType", "SECUPD")
                    map.SetString("TableName", "Security")
                    map.SetString("VenueCode", (cgdBrokerageUpdation(r, "Venue") & "").Trim)
                    map.SetString("VenueScripCode", (cgdBrokerageUpdation(r, "VENUESCRIPCODE") & "").Trim)
                    map.SetString("ProductType", cmbProductType.Text.Trim)
                    map.SetString("EUser", gsUser)
                    map.SetInt("Channel", 4)
                    If (cgdBrokerageUpdation(r, "SecurityStatus") & "").Trim <> "" Then map.SetString("Status", (cgdBrokerageUpdation(r, "SecurityStatus") & "").Trim)
                    For Each col As String In flags
                        If (cgdBrokerageUpdation(r, col) & "").Trim <> "" Then map.SetString(col.ToUpper, (cgdBrokerageUpdation(r, col) & "").Trim)
                    Next
                    For Each col As String In margins
                        If (cgdBrokerageUpdation(r, col) & "").Trim <> "" Then map.SetString(col.ToUpper, Val(cgdBrokerageUpdation(r, col) & "") / 100)
                    Next
                    Dim StringMessage As String = frmAdminModule.GetMessage(map)
                    map.SetOmsTopc = objMySetting.OMSTopic
                    Dim resp As PluginInterface.General.ResponceDto = objHostConfiguration.Host.getReport(map)
                    If resp Is Nothing Then
                        cgdBrokerageUpdation(r, "Status") = "Not Updated : Server Not Responding "
                        InsertLog("SECUPD", StringMessage, "Failed ", cgdBrokerageUpdation(r, "Status"))
                        Exit Sub
                    ElseIf resp.ErrorCode <> 0 Then
                        cgdBrokerageUpdation(r, "Status") = "Not Updated : ErrorCode: " & resp.ErrorCode & "Error : " & resp.Message
                        InsertLog("SECUPD", StringMessage, "Failed ", cgdBrokerageUpdation(r, "Status"))
                    Else
                        cgdBrokerageUpdation(r, "Status") = "Updated"
                        cgdBrokerageUpdation(r, "Chk") = False
                        InsertLog("SECUPD", StringMessage, "Success ", cgdBrokerageUpdation(r, "Status"))
                    End If
                End If
            Next
        Catch ex As Exception
            Message.Message.HandleError(ex)
        End Try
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
