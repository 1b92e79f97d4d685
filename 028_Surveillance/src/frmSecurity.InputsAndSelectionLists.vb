' Lets the user pick securities and the users they apply to, and builds a grid of tradable
' securities from those picks; it also checks strike-price typing on the multi-security tab.
' Changing the venue fills lstSecurity and dicsymbolinfo together from one query, using the same
' slash-joined text as both the list item and the dictionary key. The Add handlers rely on that
' match when they copy entries into cgdTradableExchanges. The Client, Location and Region radio
' buttons decide what fills ListBox1. Items moved into ListBox2 are the chosen targets, and
' selecting one reloads the grid from the database for the current venue.
Imports System.Windows.Forms
Imports DBTransactionFrameWork
Imports FormHandler
Imports System.Data.OracleClient
Imports MySql.Data.MySqlClient
Imports Surveillance.Logging
Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilt on each venue change and read by btnAdd_Click and AddAll_Click. Its keys must stay
    ''' identical to the strings in lstSecurity, because a list item with no matching key throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private dicsymbolinfo As New Dictionary(Of String, SymbolInfo)

    Friend WithEvents txtUsercode As System.Windows.Forms.TextBox
    Friend WithEvents cmbVenue1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExpDate1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbStyle1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCallPut1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbInstrument1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSecurity1 As System.Windows.Forms.ComboBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents radLocation As System.Windows.Forms.RadioButton
    Friend WithEvents radRegion As System.Windows.Forms.RadioButton
    Friend WithEvents radClient As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lstSecurity As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Row 0 is the header and data starts at row 1, so setting Rows = 1 clears every data row.
    ''' Handlers treat a row as a duplicate when both Venuescripcode and Venuecode match.
    ''' </summary>
    Friend WithEvents cgdTradableExchanges As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' Any tab other than the multi-security one exports the brokerage grid.
    ''' </summary>
    Private Sub mnuCopyToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyToExcel.Click
        If tabSecurity.SelectedTab.Name = "tpgMultiSecurityUpdation" Then
            Call CopyToExcel(cgdSecurity)
        Else
            Call CopyToExcel(cgdBrokerageUpdation)
        End If

    End Sub
    ''' <summary>
    ''' Only digits, control keys and '.' get through the first check. The checks below read Text
    ''' before the pressed key is added, and they can block a key but never re-allow one.
    ''' </summary>
    Private Sub txtmStrikePrice_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtmStrikePrice.KeyPress
        If Char.IsDigit(e.KeyChar) = False AndAlso Char.IsControl(e.KeyChar) = False Then
            If e.KeyChar.Equals("."c) = False Then
                e.Handled = True
            End If
        End If
        Dim txtstrikeprice As TextBox = CType(sender, TextBox)

        ' A second '.' is refused. Without a dot, once the text is already over 8 characters, only
        ' '.' or control keys are accepted. For example, with 9 digits typed, '5' is blocked but
        ' '.' is allowed.
        If txtstrikeprice.Text.Contains(".") Then
            If Char.IsControl(e.KeyChar) = False Then
                If e.KeyChar.Equals("."c) Then
                    e.Handled = True
                End If
            End If
        ElseIf txtstrikeprice.Text.Length > 8 Then
            If Char.IsControl(e.KeyChar) = False Then
                If e.KeyChar.Equals("."c) = False Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both branches clear the strike and reset call/put to its first item, so option values never
    ''' carry over to a non-option type. cmbmCallPut must therefore hold at least one item. Only
    ''' instrument texts containing "OPT" enable the option fields.
    ''' </summary>
    Private Sub cmbInstType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInstType.SelectedIndexChanged
        If cmbInstType.Text.Contains("OPT") Then
            txtmStrikePrice.Text = ""
            cmbmCallPut.SelectedIndex = 0
            cmbMStyle.Enabled = True
            cmbmCallPut.Enabled = True
            txtmStrikePrice.Enabled = True
        Else
            txtmStrikePrice.Text = ""
            cmbmCallPut.SelectedIndex = 0
            cmbMStyle.Enabled = False
            cmbmCallPut.Enabled = False
            txtmStrikePrice.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Runs after the key has landed and trims what KeyPress let through. Without a dot, the
    ''' integer part is capped at 5 digits by dropping the last character, so "123456" becomes
    ''' "12345". With a dot, the fraction is cut to 2 digits, so "12.345" becomes "12.34". The caret
    ''' then goes back to the end.
    ''' </summary>
    Private Sub txtmStrikePrice_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtmStrikePrice.KeyUp
        Dim txtsprice As TextBox = CType(sender, TextBox)
        Dim num As String()
        num = txtsprice.Text.Split(".")
        If txtsprice.Text.Contains(".") = False Then
            If num(0).Length > 5 Then
                txtsprice.Text = num(0).Remove(num(0).Length - 1)
                txtsprice.SelectionStart = txtsprice.Text.Length
            End If
        Else : If txtsprice.Text.Contains(".") Then
                If num(1).Length > 2 Then
                    txtsprice.Text = num(0) & "." & num(1).Remove(2)
                    txtsprice.SelectionStart = txtsprice.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Round-trips the text through Decimal to normalise it, so "012.50" becomes "12.50" and "5."
    ''' becomes "5". Blank text is left alone.
    ''' </summary>
    Private Sub txtmStrikePrice_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmStrikePrice.Leave
        If txtmStrikePrice.Text.Trim <> "" Then
            txtmStrikePrice.Text = Convert.ToDecimal(txtmStrikePrice.Text.Trim)
        End If
    End Sub


    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub cgdSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cgdSecurity.Click

    End Sub

    Private Sub Label30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label30.Click

    End Sub

    Private Sub txtMSecCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMSecCode.TextChanged

    End Sub

    ''' <summary>
    ''' Reloads the selectable securities for the chosen venue. Only status 'SO' is kept, and
    ''' instrument types COMDTY and CO are excluded. Single quotes in the venue text are doubled
    ''' because the text is joined straight into the WHERE clause.
    ''' </summary>
    Private Sub cmbVenue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVenue1.SelectedIndexChanged
        Try
            lstSecurity.Items.Clear()
            ' Grid rows picked under the previous venue are dropped along with the list.
            cgdTradableExchanges.Rows = 1
            Dim objdbcmd As New DBCommand
            objdbcmd.SPName = "spSearch"
            objdbcmd.AddParam("SearchType", "SECURITY", DbType.String)
            objdbcmd.AddParam("WHERECLAUSE", "Venuecode='" & cmbVenue1.Text.Replace("'", "''") & "' and status='SO' and INSTRUMENTTYPE<>'COMDTY' and  INSTRUMENTTYPE<>'CO'", DbType.String)
            objdbcmd.AddParam("DB", "", DbType.String)
            objdbcmd.AddParam("INITIALSEARCH", "", DbType.String)
            IDB.LangId = 1
            ' The dictionary is cleared before the query, so a failing query leaves the list and
            ' dictionary both empty and consistent.
            dicsymbolinfo.Clear()
            objdbcmd.AddLanguageInSP = True
            Dim dt As DataTable = IDB.GetDT(objdbcmd)
            For Each dr As DataRow In dt.Rows
                Dim symInfo As New SymbolInfo
                symInfo.Venuecode = dr("S.VenueCode")
                symInfo.Venuescripcode = dr("S.VenueScripCode")
                symInfo.Securitycode = dr("S.SecurityCode")
                symInfo.Series = dr("S.Series")
                symInfo.Instrument = dr("S.INSTRUMENTTYPE")
                ' The expiry text is split on '-' and read as day, month and year (parts 0, 1 and
                ' 2). It is then re-rendered as ddMMMyy: two-digit day, short month name,
                ' two-digit year.
                If dr("S.ExpirationDate") IsNot DBNull.Value Then
                    Dim springexpiry = dr("S.ExpirationDate").ToString
                    Dim str As String() = springexpiry.Split("-")
                    Dim ExpDate As New Date(Convert.ToInt32(str(2)), Convert.ToInt32(str(1)), Convert.ToInt32(str(0)))
                    symInfo.ExpDate = ExpDate.ToString("ddMMMyy")
                End If
                ' Initialising to Nothing gives 0. If the strike is null, TryParse fails on the
                ' empty string and the strike shows as "0.00". For example, "1250.5" becomes
                ' "1250.50".
                Dim springprice As Decimal = Nothing
                Decimal.TryParse(dr("S.StrikePrice") & "", springprice)
                symInfo.Strikeprice = springprice.ToString("0.00")
                ' Nulls become empty strings through & "", so a missing call/put or style just
                ' drops out of the joined code.
                symInfo.CallPut = dr("S.CallPut") & "" + dr("S.Style") & ""
                ' The key is Securitycode/Instrument/Series/ExpDate, plus /Strikeprice/CallPut
                ' only for instruments starting with "OPT". The Replace calls collapse one empty
                ' or blank segment. For example, "ABC/OPTSTK/EQ//100.00/CE" becomes
                ' "ABC/OPTSTK/EQ/100.00/CE". The first row that produces a key wins, and later
                ' rows with the same key are skipped in both the dictionary and the list.
                If Not dicsymbolinfo.ContainsKey((symInfo.Securitycode + "/" + symInfo.Instrument + "/" + symInfo.Series + "/" + symInfo.ExpDate + (IIf(symInfo.Instrument.StartsWith("OPT"), "/" + symInfo.Strikeprice + "/" + symInfo.CallPut, ""))).Replace("//", "/").Replace("/ /", "/")) Then
                    dicsymbolinfo.Add((symInfo.Securitycode + "/" + symInfo.Instrument + "/" + symInfo.Series + "/" + symInfo.ExpDate + (IIf(symInfo.Instrument.StartsWith("OPT"), "/" + symInfo.Strikeprice + "/" + symInfo.CallPut, ""))).Replace("//", "/").Replace("/ /", "/"), symInfo)
                    ' This must be the same expression as the dictionary key, or the Add handlers
                    ' cannot find the entry.
                    lstSecurity.Items.Add((symInfo.Securitycode + "/" + symInfo.Instrument + "/" + symInfo.Series + "/" + symInfo.ExpDate + (IIf(symInfo.Instrument.StartsWith("OPT"), "/" + symInfo.Strikeprice + "/" + symInfo.CallPut, ""))).Replace("//", "/").Replace("/ /", "/"))
                End If
            Next
            cmbInstrument1.Text = ""
            cmbSecurity1.Text = ""
            cmbExpDate1.Value = Date.Now
            cmbCallPut1.Text = ""
            cmbStyle1.Text = ""
            ' NSE, BSE and TADAWUL disable all four filters. Other venues re-enable only
            ' instrument and expiry, so call/put and style keep whatever enabled state they had
            ' before.
            If cmbVenue1.Text <> "NSE" And cmbVenue1.Text <> "BSE" And cmbVenue1.Text <> "TADAWUL" Then
                cmbInstrument1.Enabled = True
                cmbExpDate1.Enabled = True
            Else
                cmbInstrument1.Enabled = False
                cmbExpDate1.Enabled = False
                cmbCallPut1.Enabled = False
                cmbStyle1.Enabled = False
            End If

        Catch ex As Exception
            ' Failures are only logged, and the list keeps whatever was added before the
            ' exception.
            pLogger.WriteLine(LogType.Error, "Error in frmAllowTrading in cmbVenue_SelectedIndexChanged():" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each selected security into the grid with status "T". Entries whose SymbolInfo.flag
    ''' is True are skipped, as are entries already in the grid.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            If lstSecurity.SelectedItems.Count > 0 Then
                For Each sc As String In lstSecurity.SelectedItems
                    Dim exists As Boolean = False
                    Dim symInfo As SymbolInfo = dicsymbolinfo(sc)
                    If symInfo.flag = False Then
                        ' This is a linear scan over the data rows, matching on scrip code plus
                        ' venue code rather than the composite key. Two list entries that share
                        ' both codes therefore add only one row.
                        For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                            If cgdTradableExchanges.GetData(i, "Venuescripcode") = symInfo.Venuescripcode And cgdTradableExchanges.GetData(i, "Venuecode") = symInfo.Venuecode Then
                                exists = True
                                Exit For
                            End If
                        Next
                        If exists = False Then
                            Dim r As C1.Win.C1FlexGrid.Row
                            r = cgdTradableExchanges.AddItem("")

                            r("Venuescripcode") = symInfo.Venuescripcode
                            r("Venuecode") = symInfo.Venuecode
                            r("Securitycode") = symInfo.Securitycode
                            r("Series") = symInfo.Series
                            r("Exp.Date") = symInfo.ExpDate
                            r("Strikeprice") = symInfo.Strikeprice
                            r("CallPut") = symInfo.CallPut
                            r("Instrument") = symInfo.Instrument
                            r("Status") = "T"
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in frmAllowTrading in btnAdd_Click():" + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only row RowSel is removed. Checking RowSel &gt; 0 keeps the header row from being deleted.
    ''' </summary>
    Private Sub cgdTradableExchanges_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cgdTradableExchanges.KeyDown
        If e.KeyCode = Keys.Delete AndAlso (cgdTradableExchanges.Rows > 0 And cgdTradableExchanges.RowSel > 0) Then
            cgdTradableExchanges.RemoveItem(cgdTradableExchanges.RowSel)
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged is raised on both check and uncheck, and this handler does not test Checked.
    ''' Unlike the Location and Region handlers, it loads nothing into ListBox1 and does not clear
    ''' txtUsercode.
    ''' </summary>
    Private Sub radClient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radClient.CheckedChanged
        ListBox2.Items.Clear()
        ListBox1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Fills ListBox1 with the distinct locations returned by spSearch. Any earlier choices in
    ''' ListBox2 are discarded.
    ''' </summary>
    Private Sub radLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLocation.CheckedChanged
        Try
            ListBox1.Items.Clear()
            ListBox2.Items.Clear()
            txtUsercode.Text = ""
            Dim cmdload As New DBCommand
            cmdload.SPName = "spSearch"
            cmdload.AddParam("SearchType", "LOCATION", DbType.String)
            cmdload.AddParam("WHERECLAUSE", "", DbType.String)
            cmdload.AddParam("DB", "", DbType.String)
            cmdload.AddParam("INITIALSEARCH", "", DbType.String)
            IDB.LangId = 1
            cmdload.AddLanguageInSP = True
            Dim dt As DataTable = IDB.GetDT(cmdload)
            For Each dr As DataRow In dt.Rows
                ' Boxed strings compare by value in Contains, so repeated locations are listed
                ' once.
                If Not ListBox1.Items.Contains(dr("L.LOCATION")) Then ListBox1.Items.Add(dr("L.LOCATION"))
            Next
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in frmAllowTrading in radLocation_CheckedChanged():" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears both lists and the user code, then hands the loading to FillRegion.
    ''' </summary>
    Private Sub radRegion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radRegion.CheckedChanged
        txtUsercode.Text = ""
        ListBox2.Items.Clear()
        ListBox1.Items.Clear()
        FillRegion()
    End Sub

    ''' <summary>
    ''' Copies the highlighted source items into ListBox2, skipping items already there. Each item
    ''' is cast to String.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If ListBox1.SelectedItems.Count > 0 Then
            For Each str As String In ListBox1.SelectedItems
                If Not ListBox2.Items.Contains(str) Then
                    ListBox2.Items.Add(str)
                End If
            Next
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ListBox2.Items.Remove(ListBox2.SelectedItem)
    End Sub

    ''' <summary>
    ''' Removes the single row at RowSel, and never the header row.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If cgdTradableExchanges.RowSel > 0 Then
            cgdTradableExchanges.RemoveItem(cgdTradableExchanges.RowSel)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as btnAdd_Click (flag skip, duplicate scan, status "T"), but applied to every
    ''' item in lstSecurity.
    ''' </summary>
    Private Sub AddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAll.Click
        Try
            If lstSecurity.Items.Count > 0 Then
                For Each sc As String In lstSecurity.Items
                    Dim exists As Boolean = False
                    Dim symInfo As SymbolInfo = dicsymbolinfo(sc)
                    If symInfo.flag = False Then
                        For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                            If cgdTradableExchanges.GetData(i, "Venuescripcode") = symInfo.Venuescripcode And cgdTradableExchanges.GetData(i, "Venuecode") = symInfo.Venuecode Then
                                exists = True
                                Exit For
                            End If
                        Next
                        If exists = False Then
                            Dim r As C1.Win.C1FlexGrid.Row
                            r = cgdTradableExchanges.AddItem("")

                            r("Venuescripcode") = symInfo.Venuescripcode
                            r("Venuecode") = symInfo.Venuecode
                            r("Securitycode") = symInfo.Securitycode
                            r("Series") = symInfo.Series
                            r("Exp.Date") = symInfo.ExpDate
                            r("Strikeprice") = symInfo.Strikeprice
                            r("CallPut") = symInfo.CallPut
                            r("Instrument") = symInfo.Instrument
                            r("Status") = "T"
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in frmAllowTrading in AddAll_Click():" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every source item into ListBox2 without duplicates.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ListBox1.Items.Count > 0 Then
            For Each str As String In ListBox1.Items
                If Not ListBox2.Items.Contains(str) Then
                    ListBox2.Items.Add(str)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Empties only the chosen list; the grid is left as it is.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ListBox2.Items.Clear()
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        cgdTradableExchanges.Rows = 1
    End Sub

    ''' <summary>
    ''' Loads the distinct regions for Handler.CompanyId into ListBox1. The list is cleared only
    ''' after the query returns, so if the query fails the list keeps its current items.
    ''' </summary>
    Public Sub FillRegion()
        Try
            Dim str As Integer = 0
            Dim objdbcmd As New DBCommand
            objdbcmd.SPName = "SpRegionSelect"
            objdbcmd.AddParam("p_CompanyID", Handler.CompanyId, DbType.Int32)
            objdbcmd.AddLanguageInSP = False
            Dim dt As DataTable = IDB.GetDT(objdbcmd)
            ListBox1.Items.Clear()
            For Each dr As DataRow In dt.Rows
                If Not ListBox1.Items.Contains((dr("Region"))) Then
                    ListBox1.Items.Add((dr("Region")))
                End If
            Next
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in frmAllowTrading in ListBox2_SelectedIndexChanged():" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid with the stored assignments of the chosen client, location or region. If
    ''' the grid has data rows the user is asked first, and answering No keeps the grid even though
    ''' the ListBox2 selection has already changed.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Try
            If cgdTradableExchanges.Rows > 1 Then
                If MessageBox.Show("Do you want to clear selected security?", "Info", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            cgdTradableExchanges.Rows = 1
            Dim objdbcmd As New DBCommand
            Dim type As String = ""
            ' The type code is C, L or R depending on the checked radio button, and stays empty if
            ' none is checked.
            If radClient.Checked Then
                type = "C"
            ElseIf radLocation.Checked Then
                type = "L"
            ElseIf radRegion.Checked Then
                type = "R"
            End If
            objdbcmd.SPName = "GETUSERSECURITYINFO"
            objdbcmd.AddParam("P_VENUECODE", cmbVenue1.Text, DbType.String)
            objdbcmd.AddParam("P_TYPE", type, DbType.String)
            ' The selected item is passed as is. When nothing is selected it is Nothing.
            objdbcmd.AddParam("P_VAL", ListBox2.SelectedItem, DbType.String)
            objdbcmd.AddParam("P_MISC1", "", DbType.String)
            objdbcmd.AddParam("P_MISC2", "", DbType.String)
            objdbcmd.AddParam("P_MISC3", "", DbType.String)
            objdbcmd.AddParam("P_MISC4", "", DbType.String)
            objdbcmd.AddLanguageInSP = False
            Dim dt As DataTable = IDB.GetDT(objdbcmd)
            For Each dr As DataRow In dt.Rows
                Dim flag As Boolean = False
                For i As Integer = 1 To cgdTradableExchanges.Rows - 1
                    ' Duplicates are matched on scrip code plus venue code, the same rule the Add
                    ' handlers use.
                    If cgdTradableExchanges.GetData(i, "Venuescripcode") = dr("SCRIPCODE") And cgdTradableExchanges.GetData(i, "Venuecode") = dr("VENUECODE") Then
                        flag = True
                        Exit For
                    End If
                Next
                If Not flag Then
                    Dim R As C1.Win.C1FlexGrid.Row
                    R = cgdTradableExchanges.AddItem("")
                    R("Venuescripcode") = dr("SCRIPCODE")
                    R("Venuecode") = dr("VENUECODE")
                    R("Securitycode") = dr("SECURITYCODE")
                    R("Series") = dr("SERIES")
                    R("Instrument") = dr("INSTRUMENTTYPE")
                    ' Unlike the venue list, these values are stored exactly as the database
                    ' returns them. Expiry is not reformatted to ddMMMyy, the CallPut column gets
                    ' STYLE alone, and the status comes from the row instead of "T".
                    If dr("EXPIRYDATE") IsNot DBNull.Value Then R("Exp.Date") = dr("EXPIRYDATE") & ""
                    R("Strikeprice") = dr("STRIKEPRICE") & ""
                    R("CallPut") = dr("STYLE") & ""
                    R("Status") = dr("STATUS") & ""
                End If
            Next
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in frmallowtrading in ListBox2_SelectedIndexChanged():" + ex.Message)
        End Try
    End Sub


End Class
