' Loads and saves the form's "Ultimate" options through the stored procedure
' SPGETSETULTIMATESETTINGS, which is called with a P_TYPE of "GET" or "SET". getUltimateSettings
' reads the rows that come back by their position and sets checkboxes from the second column of
' each row. setUltimateSettings turns the checkboxes into a pipe-separated KEY:VALUE string and
' sends it as P_DATA. The click handlers make groups of checkboxes act like radio buttons, so the
' save step can read each group as one choice. Both load and save catch exceptions and log them
' through pLogger.
Imports DBTransactionFrameWork
Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

#Region "Ultimate"

    ''' <summary>
    ''' Each row is matched to a control by its index, not by a key, so the order in which the
    ''' procedure returns rows decides which box each value lands on. Each count guard stops an
    ''' out-of-range index: with only 3 rows, only the first three settings change and the rest keep
    ''' their current state.
    ''' </summary>
    Private Sub getUltimateSettings()
        Try
            Dim ultimateData As DataTable = getUltimateData("GET", "")
            Dim count As Integer
            Dim result As String = ""
            count = ultimateData.Rows.Count
            If count > 0 Then
                ' The value is upper-cased before it is compared, so "yes", "Yes" and "YES" all
                ' check the box; any other text unchecks it.
                result = ultimateData.Rows(0).Item(1).ToString.ToUpper
                chkEnableOtp.Checked = result.Equals("YES")
            End If
            If count > 1 Then
                result = ultimateData.Rows(1).Item(1).ToString.ToUpper
                chkEnablePieChart.Checked = result.Equals("YES")
            End If
            If count > 2 Then
                result = ultimateData.Rows(2).Item(1).ToString.ToUpper
                chkConversionwithExixtingPosition.Checked = result.Equals("YES")
            End If
            If count > 3 Then
                result = ultimateData.Rows(3).Item(1).ToString.ToUpper
                chkTradinginFAOBanned.Checked = result.Equals("YES")
            End If
            If count > 4 Then
                result = ultimateData.Rows(4).Item(1).ToString.ToUpper
                chkDPRchek.Checked = result.Equals("YES")
            End If
            If count > 5 Then
                result = ultimateData.Rows(5).Item(1).ToString.ToUpper
                ' A stored value outside "0", "1" and "2" leaves all three chart boxes unchecked.
                ' For example, "5" clears them all, and a later save then writes "2", because the
                ' save reads neither the thick nor the web box as checked.
                chkThickChart.Checked = result.Equals("0")
                chkWebChart.Checked = result.Equals("1")
                chkBothChart.Checked = result.Equals("2")
            End If
            If count > 6 Then
                result = ultimateData.Rows(6).Item(1).ToString.ToUpper
                ' Any value other than "0" or "1" leaves both portfolio boxes unchecked, and a
                ' save then writes "0".
                chkPortfolioTypeOld.Checked = result.Equals("0")
                chkPortfolioTypeNew.Checked = result.Equals("1")
            End If
            If count > 7 Then
                result = ultimateData.Rows(7).Item(1).ToString.ToUpper
                ' The stored flag is compared as "TRUE" or "FALSE" after upper-casing, so a
                ' lower-case "true" saved by setUltimateSettings is read back correctly.
                chkMtmCalculationYes.Checked = result.Equals("TRUE")
                chkMtmCalculationNo.Checked = result.Equals("FALSE")
            End If
            If count > 8 Then
                result = ultimateData.Rows(8).Item(1).ToString.ToUpper
                chkGetMtmFromTrue.Checked = result.Equals("TRUE")
                chkGetMtmFromFalse.Checked = result.Equals("FALSE")
            End If
            If count > 9 Then
                result = ultimateData.Rows(9).Item(1).ToString.ToUpper
                chkConvertedPosition.Checked = result.Equals("YES")
            End If
            If count > 10 Then
                result = ultimateData.Rows(10).Item(1).ToString.ToUpper
                ' If the value matches none of the three options, no box is checked, and the next
                ' save falls through to "FOCHAIN".
                chkWatchDoubleClickMbp.Checked = result.Equals("MBP")
                chkWatchDoubleClickChart.Checked = result.Equals("CHART")
                chkWatchDoubleClickFochain.Checked = result.Equals("FOCHAIN")
            End If
            If count > 11 Then
                result = ultimateData.Rows(11).Item(1).ToString.ToUpper
                chkDPRchekFrontEnd.Checked = result.Equals("TRUE")
            End If
            If count > 12 Then
                result = ultimateData.Rows(12).Item(1).ToString.ToUpper
                chkEnableTopRankingSort.Checked = result.Equals("YES")
            End If


        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, "Error in getUltimateSettings:" & ex.Message & ex.StackTrace.ToString())
        End Try
    End Sub

    Private Sub logTest(ByVal log As String)

    End Sub


    Private Sub setUltimateSettings()
        Try
            Dim data As String = ""
            ' Every entry ends with "|", so the string has a trailing pipe, for example
            ' "ENABLEOTP:YES|ENABLEPIECHART:NO|...". The order of the pairs here is independent of
            ' the row order that getUltimateSettings relies on.
            data = data & "ENABLEOTP:" & IIf(chkEnableOtp.Checked, "YES", "NO") & "|"
            data = data & "ENABLEPIECHART:" & IIf(chkEnablePieChart.Checked, "YES", "NO") & "|"
            data = data & "Allowconversionwithexistingposition:" & IIf(chkConversionwithExixtingPosition.Checked, "YES", "NO") & "|"
            data = data & "AllowTradingInFAOBanned:" & IIf(chkTradinginFAOBanned.Checked, "YES", "NO") & "|"
            ' chkDPRchek feeds two keys in different formats: YES/NO for getDpr and true/false for
            ' checkPriceRange.
            data = data & "appConfig.oms.flair.getDpr:" & IIf(chkDPRchek.Checked, "YES", "NO") & "|"
            data = data & "appConfig.oms.flair.checkPriceRange:" & IIf(chkDPRchek.Checked, "true", "false") & "|"
            ' The nested IIf picks "0" if thick is checked, otherwise "1" if web is checked,
            ' otherwise "2". Because of this, "2" is written even when chkBothChart itself is
            ' unchecked.
            data = data & "SHOWTHIRDPARTYGRAPH:" & IIf(chkThickChart.Checked, "0", IIf(chkWebChart.Checked, "1", "2")) & "|"
            data = data & "CASHPOSITIONGRIDTYPE:" & IIf(chkPortfolioTypeNew.Checked, "1", "0") & "|"
            data = data & "appConfig.oms.needTotalMtmCalc:" & IIf(chkMtmCalculationYes.Checked, "true", "false") & "|"
            data = data & "appConfig.oms.totalMtmCalcFromRMSFlag:" & IIf(chkGetMtmFromTrue.Checked, "true", "false") & "|"
            data = data & "HIGHLIGHTCONVERTEDPOSITION:" & IIf(chkConvertedPosition.Checked, "YES", "NO") & "|"
            ' The same fall-through applies here: MBP wins first, then CHART, and anything else is
            ' saved as FOCHAIN.
            data = data & "WatchDoubleClickOption:" & IIf(chkWatchDoubleClickMbp.Checked, "MBP", IIf(chkWatchDoubleClickChart.Checked, "CHART", "FOCHAIN")) & "|"
            data = data & "DPRCHECKINORDER:" & IIf(chkDPRchekFrontEnd.Checked, "true", "false") & "|"
            data = data & "ENABLETOPRANKINGSORT:" & IIf(chkEnableTopRankingSort.Checked, "YES", "NO") & "|"

            logTest(data)
            Dim getResult As DataTable = getUltimateData("SET", data)
            ' Success means the first cell of the first row equals "1". An empty result counts as
            ' a failure. Exceptions are logged and also reported to the user as a failure.
            If getResult.Rows.Count > 0 Then
                If getResult.Rows(0).Item(0) = "1" Then
                    MsgBox("Updated Successfully", vbInformation, gsTitle)
                Else
                    MsgBox("Updated Failed", vbCritical, "Error")
                End If
            Else
                MsgBox("Updated Failed", vbCritical, "Error")
            End If
        Catch ex As Exception
            pLogger.WriteLine(Logging.LogType.Error, "Error in saveUltimateSettings:" & ex.Message & ex.StackTrace.ToString())
            MsgBox("Updated Failed", vbCritical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Used for both reading and writing: "GET" is sent with an empty data string, and "SET" is
    ''' sent with the built KEY:VALUE string. AddLanguageInSP is turned off before execution, and
    ''' the table from IDB.GetDT is returned as it is, with no handling of its own for exceptions.
    ''' </summary>
    Public Function getUltimateData(ByVal type As String, ByVal data As String) As DataTable
        Dim lDt As New DataTable
        Dim lCmd As New DBCommand
        lCmd.SPName = "SPGETSETULTIMATESETTINGS"
        lCmd.AddParam("P_TYPE", type, DbType.String)
        lCmd.AddParam("P_DATA", data, DbType.String)
        lCmd.AddLanguageInSP = False
        lDt = IDB.GetDT(lCmd)
        Return lDt
    End Function

    ''' <summary>
    ''' Every click handler below forces the clicked box back to checked, even when the user clicked
    ''' to clear it, and then clears its siblings. This keeps exactly one box per group checked once
    ''' the user has clicked in the group.
    ''' </summary>
    Private Sub chkGetMtmFromFalse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGetMtmFromFalse.Click
        chkGetMtmFromFalse.Checked = True
        chkGetMtmFromTrue.Checked = False
    End Sub

    ''' <summary>
    ''' The three chart boxes form one group: clicking any of them checks it and clears the other
    ''' two, which matches the 0/1/2 encoding used on save.
    ''' </summary>
    Private Sub chkWebChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWebChart.Click
        chkWebChart.Checked = True
        chkThickChart.Checked = False
        chkBothChart.Checked = False
    End Sub

    Private Sub chkThickChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkThickChart.Click
        chkThickChart.Checked = True
        chkWebChart.Checked = False
        chkBothChart.Checked = False
    End Sub

    Private Sub chkBothChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBothChart.Click
        chkBothChart.Checked = True
        chkThickChart.Checked = False
        chkWebChart.Checked = False
    End Sub

    ''' <summary>
    ''' The portfolio pair maps to CASHPOSITIONGRIDTYPE; only the New box is read on save, so Old
    ''' checked or neither checked both write "0".
    ''' </summary>
    Private Sub chkPortfolioTypeNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPortfolioTypeNew.Click
        chkPortfolioTypeNew.Checked = True
        chkPortfolioTypeOld.Checked = False
    End Sub

    Private Sub chkPortfolioTypeOld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPortfolioTypeOld.Click
        chkPortfolioTypeOld.Checked = True
        chkPortfolioTypeNew.Checked = False
    End Sub

    ''' <summary>
    ''' The MTM calculation pair is saved from the Yes box alone, as "true" or "false".
    ''' </summary>
    Private Sub chkMtmCalculationYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMtmCalculationYes.Click
        chkMtmCalculationYes.Checked = True
        chkMtmCalculationNo.Checked = False
    End Sub

    Private Sub chkMtmCalculationNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMtmCalculationNo.Click
        chkMtmCalculationNo.Checked = True
        chkMtmCalculationYes.Checked = False
    End Sub

    Private Sub chkGetMtmFromTrue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGetMtmFromTrue.Click
        chkGetMtmFromTrue.Checked = True
        chkGetMtmFromFalse.Checked = False
    End Sub

    ''' <summary>
    ''' The watch double-click group holds three boxes and follows the same pattern as the chart
    ''' group.
    ''' </summary>
    Private Sub chkWatchDoubleClickMbp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWatchDoubleClickMbp.Click
        chkWatchDoubleClickMbp.Checked = True
        chkWatchDoubleClickChart.Checked = False
        chkWatchDoubleClickFochain.Checked = False
    End Sub

    Private Sub chkWatchDoubleClickChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWatchDoubleClickChart.Click
        chkWatchDoubleClickChart.Checked = True
        chkWatchDoubleClickMbp.Checked = False
        chkWatchDoubleClickFochain.Checked = False
    End Sub

    Private Sub chkWatchDoubleClickFochain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWatchDoubleClickFochain.Click
        chkWatchDoubleClickFochain.Checked = True
        chkWatchDoubleClickMbp.Checked = False
        chkWatchDoubleClickChart.Checked = False
    End Sub


#End Region

End Class
