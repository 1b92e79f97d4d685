' Backs the security and margin tabs of the security form. Edits in the cgdSecurity grid are
' trimmed to two decimals, can be copied down a whole column when chkApply is ticked, and keep
' TotalMargin equal to VarMargin plus AddBrokerMgn. The last edited value and its column are held
' in shared fields, which the chkApply handler reuses. On the margin tab, btnSubmit calls GetData,
' which reads the filters from obj and the exchange helper, calls SPSecurityMarginUpdation with
' cash-style (segment 1) or derivative-style (segment 2) parameters, and passes the result to
' Fillgrid, which fills cgdBrokerageUpdation with margins shown as percentages.
Imports Surveillance.Logging
Imports Surveillance.gclass
Imports FormHandler
Imports Message.Message
Imports Excel = Microsoft.Office.Interop.Excel
Imports MySql.Data.MySqlClient

Imports SubscribSymbols.gclass

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdView As System.Windows.Forms.Button
    ''' <summary>
    ''' When ticked, a value edited in cgdSecurity is copied to every data row of the same column.
    ''' </summary>
    Friend WithEvents chkApply As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Filled by Fillgrid with one row per record after the header row; GridColumnStatus shows or
    ''' hides its derivative-only columns.
    ''' </summary>
    Public WithEvents cgdBrokerageUpdation As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmbProductType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMarginStatus As System.Windows.Forms.ComboBox

#Region "Variables"

#Region "Variables Margin"
    ''' <summary>
    ''' Last numeric edit, last Security Status text, last SessionEndTime and the name of the edited
    ''' column, all set in cgdSecurity_AfterEdit so chkApply_CheckedChanged can apply them again
    ''' later.
    ''' </summary>
    Private value As Double
    Private Rvalue As String
    Private dt As DateTime
    Private colName As String
#End Region

#Region "Variables allowance"
    ''' <summary>
    ''' GetData reads the exchange, symbol, series, expiry, option type and strike from obj, and
    ''' resolves exg to a_ExgHelper through CurrentExchanges.
    ''' </summary>
    Private obj As SubscribSymbols.UserCtrlAddInstrument
    Private a_ExgHelper As ExchangeHelper
    Private exg As String
#End Region

#End Region

#Region "Variables Margin"

    ''' <summary>
    ''' Switching to the security tab raises Handler.RaiseCancel, the margin tab resets the product
    ''' filter to ALL, and any other tab moves focus to cmbVenue.
    ''' </summary>
    Private Sub tabSecurity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSecurity.SelectedIndexChanged
        Try
            If tabSecurity.SelectedTab.Name = "tpgSecurity" Then
                Handler.RaiseCancel()
            ElseIf tabSecurity.SelectedTab.Name = "tpgMarginUpdation" Then
                cmbProductType.Text = "ALL"
            Else
                cmbVenue.Focus()
            End If
            ' Delete All is enabled only on the allow/denied trading tab and only while
            ' Handler.cmdAdd is disabled; on every other tab cmdDelete is disabled, but its
            ' visibility is left as it was.
            If tabSecurity.SelectedTab.Name = "tpgAllowdeniedsecuritytrading" And Not Handler.cmdAdd.Enabled Then Handler.cmdDelete.Visible = True : Handler.cmdDelete.Text = "Delete All" : Handler.cmdDelete.Enabled = True Else Handler.cmdDelete.Enabled = False
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub txtMSecCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMSecCode.KeyPress
        ' Enter in the security code box works like clicking View, but only while cmdView is
        ' enabled.
        If Asc(e.KeyChar) = Keys.Enter AndAlso cmdView.Enabled Then Call cmdView_Click(sender, e)
    End Sub

    Private Sub cgdSecurity_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdSecurity.AfterEdit
        Try
            ' Cuts decimals down to two places by taking a substring, so no rounding happens:
            ' "12.3456" becomes "12.34" and "0.999" becomes "0.99". The empty Catch keeps a
            ' failure here from stopping the copy-down logic below.
            Try
                Dim parts() As String
                Dim secvalue As String
                If cgdSecurity.GetData(e.Row, e.Col) IsNot Nothing Then
                    If cgdSecurity.GetData(e.Row, e.Col).ToString.Contains(".") Then
                        parts = cgdSecurity.GetData(e.Row, e.Col).ToString.Split(".")
                        If parts(1).Length > 2 Then
                            secvalue = parts(1).Substring(0, 2)
                            cgdSecurity.SetData(e.Row, e.Col, parts(0) + "." + secvalue)
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Column 0 edits are ignored; the other branches read the cell through RowSel and
            ' ColSel, so they assume the selection is still the edited cell.
            If e.Col = 0 Then
            ElseIf e.Col = cgdSecurity.ColumnCollection.IndexOf("SessionEndTime") Then
                ' A time typed as 14:30:00 is written to every row as "2:30:00 PM". The loop
                ' starts at 1 because row 0 is the header.
                dt = cgdSecurity.Item(cgdSecurity.RowSel, cgdSecurity.ColSel)
                colName = cgdSecurity.ColumnCollection.Item(cgdSecurity.ColSel).Name
                If chkApply.Checked Then
                    Dim i As Integer
                    For i = 1 To cgdSecurity.Rows - 1
                        cgdSecurity.Item(i, colName) = dt.ToString("h:mm:ss tt")
                    Next
                End If
            Else
                ' The text in header row 0 chooses the type: the Security Status column is kept as
                ' a string in Rvalue, and every other column is converted to Double in value. Text
                ' that is not numeric throws here and is reported through HandleError.
                If Not cgdSecurity.GetData(0, cgdSecurity.ColSel).ToString = "Security Status" Then
                    value = cgdSecurity.Item(cgdSecurity.RowSel, cgdSecurity.ColSel)
                    colName = cgdSecurity.ColumnCollection.Item(cgdSecurity.ColSel).Name
                    If chkApply.Checked Then
                        Dim i As Integer
                        ' In this branch the header is not Security Status, so each row receives
                        ' the numeric value.
                        For i = 1 To cgdSecurity.Rows - 1
                            If cgdSecurity.GetData(0, cgdSecurity.ColSel).ToString = "Security Status" Then
                                cgdSecurity.Item(i, colName) = Rvalue
                            Else
                                cgdSecurity.Item(i, colName) = value
                            End If
                        Next
                    End If
                Else
                    Rvalue = cgdSecurity.Item(cgdSecurity.RowSel, cgdSecurity.ColSel)
                    colName = cgdSecurity.ColumnCollection.Item(cgdSecurity.ColSel).Name
                    If chkApply.Checked Then
                        Dim i As Integer
                        For i = 1 To cgdSecurity.Rows - 1
                            If cgdSecurity.GetData(0, cgdSecurity.ColSel).ToString = "Security Status" Then
                                cgdSecurity.Item(i, colName) = Rvalue
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Private Sub chkApply_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApply.CheckedChanged
        Try
            ' Ticking the box again copies the remembered edit down its column, but only for the
            ' SessionEndTime and SecStat columns; numeric columns are not copied again. If no edit
            ' has happened yet, colName is Nothing, Equals throws, and the empty Catch swallows
            ' the error.
            If chkApply.Checked Then
                Dim i As Integer
                For i = 1 To cgdSecurity.Rows - 1
                    If colName.Equals("SessionEndTime") Then
                        cgdSecurity.Item(i, colName) = dt.ToString("h:mm:ss tt")
                    ElseIf colName.Equals("SecStat") Then
                        cgdSecurity.Item(i, colName) = Rvalue
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Total margin"
    ''' <summary>
    ''' Reacts to changes in the VarMargin or AddBrokerMgn columns, including those made by the
    ''' copy-down loops, so every filled row gets a new total. The TotalMargin write fires this
    ''' event again, but that header matches neither name, so there is no further recursion.
    ''' </summary>
    Private Sub cgdSecurity_CellChanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdSecurity.CellChanged
        Try
            If e.Col <> 0 Then
                If cgdSecurity.GetData(0, e.Col).ToString = "VarMargin" Or cgdSecurity.GetData(0, e.Col).ToString = "AddBrokerMgn" Then
                    TotalMarin(e.Row)
                End If
            End If
        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Val reads only the leading number and gives 0 for empty or non-numeric text. For example,
    ''' VarMargin "12.5" and AddBrokerMgn "3" write 15.5. An empty cell makes ToString throw, the
    ''' inner Catch absorbs it, and that operand stays 0.
    ''' </summary>
    Public Sub TotalMarin(ByVal Row As Integer)
        Try
            Dim bm, ot, tt As Double
            ot = 0.0
            Try
                Double.TryParse(Val(cgdSecurity.Item(Row, "VarMargin").ToString), ot)
            Catch ex As Exception
            End Try
            bm = 0.0
            Try
                Double.TryParse(Val(cgdSecurity.Item(Row, "AddBrokerMgn").ToString), bm)
            Catch ex As Exception
            End Try
            tt = bm + ot
            cgdSecurity.Item(Row, "TotalMargin") = tt
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Cell left"
    Private Sub cgdSecurity_LeaveCell(sender As Object, e As System.EventArgs) Handles cgdSecurity.LeaveCell
    End Sub
#End Region

#Region "AllowDeniedSecurityTrading"

    Private Sub txtDefaultMargin_Leave(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Sets the visibility of the five derivative-only columns together.
    ''' </summary>
    Public Function GridColumnStatus(ByVal status As Boolean) As Boolean
        cgdBrokerageUpdation.ColumnCollection("STRIKEPRICE").Visible = status
        cgdBrokerageUpdation.ColumnCollection("EXPIRATIONDATE").Visible = status
        cgdBrokerageUpdation.ColumnCollection("Segment").Visible = status
        cgdBrokerageUpdation.ColumnCollection("CALLPUT").Visible = status
        cgdBrokerageUpdation.ColumnCollection("STYLE").Visible = status
    End Function

#Region "GetData"

    Public Function GetData() As Boolean
        Try
            ' An exchange not found in CurrentExchanges makes the function return False without
            ' querying or touching the grid.
            exg = obj.cmbExchange.SelectedItem.ToString()
            Dim productType As String = cmbProductType.Text.Trim()
            If SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(exg) Then
                a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges(exg)
            Else
                Exit Function
            End If
            ' CM and MF exchanges use the cash-style query: segment 1, series from obj, and empty
            ' derivative parameters. Column visibility is switched before the query runs.
            If a_ExgHelper.SetGetExgType.Equals("CM") OrElse a_ExgHelper.SetGetExgType.Equals("MF") Then
                ShowColumns(False)
                ShowFAOColumns(True)
                Series = ""
                Try
                    ' An unselected series leaves Series empty instead of throwing on
                    ' SelectedItem.
                    If obj.cmbSeries.SelectedIndex < 0 Then
                    Else
                        Series = obj.cmbSeries.SelectedItem.ToString()
                    End If
                Catch ex As Exception
                    Series = ""
                End Try
                Dim DBCmd As New DBTransactionFrameWork.DBCommand
                With DBCmd
                    .SPName = "SPSecurityMarginUpdation"
                    .AddLanguageInSP = False
                    .AddParam("p_Venuecode", exg, DbType.String)
                    .AddParam("p_Securitycode", obj.txtSymbol.Text.Trim, DbType.String)
                    .AddParam("p_Scripcode", obj.txtScripCode.Text.Trim, DbType.String)
                    .AddParam("p_Instrumenttype", "", DbType.String)
                    .AddParam("p_Strikeprice", "", DbType.String)
                    .AddParam("p_ExpirationDate", "", DbType.String)
                    .AddParam("p_Callput", "", DbType.String)
                    .AddParam("p_Style", "", DbType.String)
                    .AddParam("p_Series", Series, DbType.String)
                    .AddParam("p_segment", 1, DbType.Int32)
                    .AddParam("p_ProductType", productType, DbType.String)
                    .AddParam("p_Company", obj.txtCompanyName.Text.Trim, DbType.String)
                    .AddParam("p_STATUS", cmbMarginStatus.Text.Trim, DbType.String)
                    Fillgrid(IDB.GetDT(DBCmd))
                    Exit Function
                End With
            Else
                ShowFAOColumns(False)
                ShowColumns(True)
                Dim EXDate As DateTime
                Dim ExpDate As String = obj.cmbDate.Text.Trim
                ' "ALL" or a blank expiry is sent as an empty string. Any other text is turned
                ' into a DateTime and back into a string by implicit conversion; text that cannot
                ' be parsed throws and reaches HandleError.
                If ExpDate.Equals("ALL") Or ExpDate.Equals("") Then
                    ExpDate = ""
                Else
                    EXDate = ExpDate
                    EXDate.ToString("MM/dd/yyyy")
                    ExpDate = EXDate
                End If
                Dim optType As String = ""
                Dim optCP As String = ""
                Dim optSTYLE As String = ""
                Dim Strike As Integer = 0
                Dim Symbol As String = ""

                If (Not obj.cmbOptType.Text.Trim = "") Then
                    optType = obj.cmbOptType.Text.Trim
                End If
                ' A two-letter option type such as "CE" is split into call/put "C" and style "E".
                ' Anything shorter leaves both parameters empty.
                If optType.Length >= 2 Then
                    optCP = optType.Substring(0, 1)
                    optSTYLE = optType.Substring(1, 1)
                End If
                ' The strike is parsed as an integer, so text like "1050.5" fails TryParse and 0
                ' is sent.
                If (Not obj.cmbStrike.Text.Trim = "") Then
                    Int32.TryParse(obj.cmbStrike.Text.Trim, Strike)
                End If
                If (Not obj.cmbSymbol.Text.Trim = "") Then
                    Symbol = obj.cmbSymbol.Text.Trim
                End If
                Dim DBCmd As New DBTransactionFrameWork.DBCommand
                With DBCmd
                    .SPName = "SPSecurityMarginUpdation"
                    .AddLanguageInSP = False
                    .AddParam("p_Venuecode", exg, DbType.String)
                    .AddParam("p_Securitycode", Symbol, DbType.String)
                    .AddParam("p_Scripcode", obj.txtScripCode.Text.Trim, DbType.String)
                    ' If no instrument type is selected, SelectedItem is Nothing and ToString
                    ' throws, which sends control to HandleError.
                    .AddParam("p_Instrumenttype", obj.cmbInstType.SelectedItem.ToString(), DbType.String)
                    .AddParam("p_Strikeprice", Strike, DbType.Int32)
                    .AddParam("p_ExpirationDate", ExpDate, DbType.String)
                    .AddParam("p_Callput", optCP, DbType.String)
                    .AddParam("p_Style", optSTYLE, DbType.String)
                    .AddParam("p_Series", "", DbType.String)
                    .AddParam("p_segment", 2, DbType.Int32)
                    .AddParam("p_ProductType", productType, DbType.String)
                    .AddParam("p_Company", obj.txtCompanyName.Text.Trim, DbType.String)
                    .AddParam("p_STATUS", cmbMarginStatus.Text.Trim, DbType.String)
                    Fillgrid(IDB.GetDT(DBCmd))
                    Exit Function
                End With
            End If
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Setting Rows to 1 drops the old data and keeps the header, then the grid is resized to the
    ''' record count plus the header; an empty table leaves only the header. cntr starts at 1 to
    ''' match that offset. Appending "" turns DBNull fields into empty text.
    ''' </summary>
    Public Sub Fillgrid(ByVal Dt As DataTable)
        cgdBrokerageUpdation.Rows = 1
        cgdBrokerageUpdation.Rows = Dt.Rows.Count + 1
        Dim ProductType, strTotalSymbol As String
        Dim StrikePrice As Double
        Dim cntr As Integer = 1
        For Each row As DataRow In Dt.Rows
            cgdBrokerageUpdation.Item(cntr, "SlNo") = cntr
            cgdBrokerageUpdation.Item(cntr, "Venue") = row("Venue") & ""
            cgdBrokerageUpdation.Item(cntr, "SECURITYCODE") = row("SECURITYCODE") & ""
            cgdBrokerageUpdation.Item(cntr, "SERIES") = row("SERIES") & ""
            ' The grid's Status column is cleared, and the database status goes to SecurityStatus
            ' instead.
            cgdBrokerageUpdation.Item(cntr, "Status") = ""
            cgdBrokerageUpdation.Item(cntr, "SecurityStatus") = row("Status")
            cgdBrokerageUpdation.Item(cntr, "VENUESCRIPCODE") = row("ScripCode") & ""
            cgdBrokerageUpdation.Item(cntr, "INSTRUMENTTYPE") = row("instType") & ""
            cgdBrokerageUpdation.Item(cntr, "IntradayOnline") = row("Marginonline") & ""
            cgdBrokerageUpdation.Item(cntr, "IntradayOFFLINE") = row("MARGINOFFLINE") & ""
            ' Margin fields are stored as fractions and shown as percentages, so 0.125 appears as
            ' 12.5.
            cgdBrokerageUpdation.Item(cntr, "IntradayMargin") = row("SCRIPMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "BTSTONLINE") = row("BTSTONLINE") & ""
            cgdBrokerageUpdation.Item(cntr, "BTSTOFFLINE") = row("BTSTOFFLINE") & ""
            cgdBrokerageUpdation.Item(cntr, "BTSTONLINEMGN") = row("BTSTONLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "BTSTOFFLINEMGN") = row("BTSTOFFLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "mgnfundingonline") = row("mgnfundingonline") & ""
            cgdBrokerageUpdation.Item(cntr, "MGNFUNDINGOFFLINE") = row("MGNFUNDINGOFFLINE") & ""
            cgdBrokerageUpdation.Item(cntr, "MGNFUNDINGONLINEMGN") = row("MGNFUNDINGONLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "MGNFUNDINGOFFLINEMGN") = row("MGNFUNDINGOFFLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "faointradayonline") = row("faointradayonline") & ""
            cgdBrokerageUpdation.Item(cntr, "FAOINTRADAYOFFLINE") = row("FAOINTRADAYOFFLINE") & ""
            cgdBrokerageUpdation.Item(cntr, "FAOINTRADAYONLINEMGN") = row("FAOINTRADAYONLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "FAOINTRADAYOFFLINEMGN") = row("FAOINTRADAYOFFLINEMGN") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "CALLPUT") = row("CALLPUT") & ""
            cgdBrokerageUpdation.Item(cntr, "STYLE") = row("STYLE") & ""
            cgdBrokerageUpdation.Item(cntr, "FAOBanned") = row("FAOBANNED") & ""
            Dim ExpDate As DateTime
            ' A DBNull or blank expiry shows as empty; any other value is shown in the form
            ' dd/MM/yy h:mm:ss:tt.
            If row("EXPIRATIONDATE") Is DBNull.Value Then
                cgdBrokerageUpdation.Item(cntr, "EXPIRATIONDATE") = ""
            ElseIf Not row("EXPIRATIONDATE").ToString.Trim = "" Then
                ExpDate = row("EXPIRATIONDATE").ToString
                cgdBrokerageUpdation.Item(cntr, "EXPIRATIONDATE") = Format(ExpDate, "dd/MM/yy h:mm:ss:tt")
            Else
                cgdBrokerageUpdation.Item(cntr, "EXPIRATIONDATE") = ""
            End If
            cgdBrokerageUpdation.Item(cntr, "STRIKEPRICE") = row("STRIKEPRICE") & ""

            ' Builds the Ins label from the instrument type, the expiry as ddMMMyyyy, the strike
            ' when above zero, and CALLPUT plus STYLE, each joined by "/". For example, OPTSTK
            ' with strike 250, C and E gives "OPTSTK/<expiry>/250/CE", while a record with no
            ' expiry, a zero strike and empty option fields gives just the instrument type.
            strTotalSymbol = ""
            StrikePrice = 0
            ProductType = ""
            ProductType = row("CALLPUT") & "" & row("STYLE") & ""
            Double.TryParse(row("STRIKEPRICE"), StrikePrice)
            Dim EXDate As DateTime
            If Not row("instType").Equals("") Then strTotalSymbol = strTotalSymbol + row("instType")
            If Not row("EXPIRATIONDATE") Is DBNull.Value Then If Not row("EXPIRATIONDATE").ToString.Trim = "" Then EXDate = row("EXPIRATIONDATE").ToString : strTotalSymbol = strTotalSymbol + "/" + Format(EXDate, "ddMMMyyyy")
            If StrikePrice > 0 Then strTotalSymbol = strTotalSymbol & "/" & StrikePrice & ""
            If Not ProductType = "" Then strTotalSymbol = strTotalSymbol + "/" + ProductType
            cgdBrokerageUpdation.Item(cntr, "Ins") = strTotalSymbol
            ' Initial, special and delivery margins are multiplied by 100 as well, in the same way
            ' as the intraday columns.
            cgdBrokerageUpdation.Item(cntr, "InitialBuyMargin") = row("BuyInitialMargin") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "InitialSellMargin") = row("SellInitialMargin") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "OtherBuyMargin") = row("BuySpecialMargin") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "OtherSellMargin") = row("SellSpecialMargin") * 100 & ""
            cgdBrokerageUpdation.Item(cntr, "DeliveryMargin") = row("DeliveryMargin") * 100 & ""
            cntr = cntr + 1
        Next
    End Sub
#End Region

    Private Sub btnSubmit_Click(sender As System.Object, e As System.EventArgs) Handles btnSubmit.Click
        ' Stops with a message when no exchange is selected, before GetData reads obj.cmbExchange.
        If obj.cmbExchange.SelectedItem = "" Then
            MsgBox("Please select Exchange.", MsgBoxStyle.Information)
            Exit Sub
        Else
            Call GetData()
            ' The handler is called directly because setting Checked to a value it already has
            ' raises no CheckedChanged event; this makes sure chkAll's handler runs after each
            ' load.
            chkAll.Checked = False
            Call chkAll_CheckedChanged(sender, e)
        End If
    End Sub

#End Region

End Class
