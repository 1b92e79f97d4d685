Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' Transactions -> Security (frmSecurity) in the program started as admin, with the program's
    ''' toolbar, against MariaDB (db/13, db/14) and the OMS stand-in, which takes the SECUPD and
    ''' CLRCACHE requests (its log) and answers them (SettingsLog holds the outcome).
    ''' </summary>
    Public Class ScreensTests

        ''' <summary>
        ''' Drives the program's Security screen (frmSecurity) through its menus and toolbar and
        ''' checks each outcome in the database, in the messages collected in seen, and in the
        ''' requests OmsAdmin() lists. Each test first writes its own rows with REPLACE or DELETE,
        ''' so a rerun starts from the same data without duplicate-key failures. A save is checked
        ''' by taking OmsAdmin().Count beforehand and then skipping that many entries, which leaves
        ''' only the requests that save sent. The column-width test works on SaveAndRestore3
        ''' directly, without opening the program.
        ''' </summary>
        Private Shared Function Grid(ByVal frm As Form, ByVal name As String) As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Return Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, name)
        End Function

        Private Shared Function RowOf(ByVal g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal col As String, ByVal value As String) As Integer
            ' Rows 1 to Rows - 1 are searched, so the fixed header row 0 is skipped; for Rows = 4
            ' that is rows 1, 2 and 3. The cell text must match exactly, and First throws when
            ' nothing matches, which fails the calling test.
            Return Enumerable.Range(1, g.Rows - 1).First(Function(r) CStr(g(r, col)) = value)
        End Function

        Private Shared Function LastLog(ByVal MsgType As String) As String
            ' The newest SettingsLog entry of that type wins (LogId DESC, LIMIT 1), with Status
            ' and Message joined by one space, so callers can check the outcome with StartsWith
            ' and the request text with Contains.
            Return CStr(Sql("SELECT CONCAT(Status, ' ', Message) FROM SettingsLog WHERE MsgType = '" & MsgType & "' ORDER BY LogId DESC LIMIT 1"))
        End Function

        ''' <summary>The screen from its menu; with Tab, in modify mode (the toolbar's Modify) on that tab.</summary>
        Private Shared Function Open(ByVal main As MainWindow, Optional ByVal Tab As String = Nothing) As frmSecurity
            ClickMenu(main, "Transactions", "Security")
            ' The form is read from the shared EventHandler.objfrmSecurity, which is only looked
            ' up after the menu click above has run.
            Dim frm As frmSecurity = EventHandler.objfrmSecurity
            If Tab IsNot Nothing Then
                ' Modify is clicked before the tab is chosen, so every tab test edits in modify
                ' mode.
                ClickToolbar(main.objEventHandler.tsBtnModify)
                Ctl(Of TabControl)(frm, "tabSecurity").SelectedTab = Ctl(Of TabPage)(frm, Tab)
            End If
            Return frm
        End Function

        <Fact>
        Public Sub FoundSecurityLoadsWithItsSectorsAndIsSaved()
            ' Sector 25 and subsector 250 are the codes the Security rows below point to, so the
            ' screen can show their names.
            Sql("REPLACE INTO SecuritySector VALUES (25, 'T25 SECTOR')")
            Sql("REPLACE INTO SecuritySubSector VALUES (250, 'T25 SUBSECTOR', 25)")
            ' Both codes start with T25, but only T25SEC matches the filter "T25S" typed below;
            ' T25OTHER is then used to show that a later search does not reuse that filter.
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, SecurityName, Series, InstrumentType, SectorCode, SubSectorCode) VALUES ('NSE', '92501', 'T25SEC', 'Old name', 'EQ', 'EQ', 25, 250), ('NSE', '92502', 'T25OTHER', 'Other', 'EQ', 'EQ', 25, 250)")
            Dim listed As List(Of String) = Nothing                  ' the security codes the last search window listed
            ' Row 0 of the search grid is the filter row, so Skip(1) leaves only the listed
            ' results; cell 2 holds the security code.
            Dim Codes As Func(Of DataGridView, List(Of String)) = Function(g) g.Rows.Cast(Of DataGridViewRow).Skip(1).Select(Function(r) CStr(r.Cells(2).Value)).ToList()
            InProgram(Sub(main, seen)
                Dim bar As EventHandler = main.objEventHandler
                ' Find: the security code typed into the filter row (Enter), then the security's row and Select
                InSearch(Sub(f, g)
                             g.Rows(0).Cells(2).Value = "T25S"
                             g.CurrentCell = g.Rows(0).Cells(2)
                             ' OnKeyDown is protected, so Enter in the filter cell is raised
                             ' through reflection.
                             GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, {New KeyEventArgs(Keys.Enter)})
                             listed = Codes(g)
                             PickRow(f, g, 1, "92501")
                         End Sub)
                Dim frm As frmSecurity = Open(main)
                ClickToolbar(bar.tsBtnFind)
                Assert.Equal({"T25SEC"}, listed)
                Assert.Equal("Old name", Ctl(Of TextBox)(frm, "txtDescription").Text)
                Assert.Equal("T25 SECTOR", Ctl(Of TextBox)(frm, "txtSector").Text)
                Assert.Equal("T25 SUBSECTOR", Ctl(Of TextBox)(frm, "txtSubSector").Text)
                ClickToolbar(bar.tsBtnModify)
                Ctl(Of TextBox)(frm, "txtDescription").Text = "New name"
                Ctl(Of TextBox)(frm, "txtCollatteralPercentage").Text = "12.5"
                ClickToolbar(bar.tsBtnSave)
                ' 12.5 typed as a percentage is stored as the fraction 0.125, and SubSectorCode
                ' keeps 250, so the save carries over the sector values that were loaded.
                Assert.Equal("New name|0.125000|250", CStr(Sql("SELECT CONCAT(SecurityName, '|', HaircutPercentage, '|', SubSectorCode) FROM Security WHERE VenueCode='NSE' AND VenueScripCode='92501'")))
                Assert.Equal({"Data updated successfully"}, seen.ToArray())

                ' the Multi Security tab's lookup and the next Find list by their own filter, not the first Find's
                frm = Open(main, "tpgMultiSecurityUpdation")
                Ctl(Of ComboBox)(frm, "cmbVenue").SelectedItem = "NSE"
                ' Both the tab's security button and the toolbar's Find open a search window,
                ' which the handler reads and then closes; T25OTHER would be missing if the first
                ' Find's "T25S" filter were still applied.
                For Each search As Action In {Sub() Ctl(Of Button)(frm, "cmdSecurity").PerformClick(), Sub() ClickToolbar(bar.tsBtnFind)}
                    InSearch(Sub(f, g)
                                 listed = Codes(g)
                                 f.Close()
                             End Sub)
                    search()
                    Assert.Contains("T25OTHER", listed)
                Next
                ' seen still holds only the save message from earlier, so neither search produced
                ' a message box.
                Assert.Single(seen)                                  ' no box (the SQL error of a left-over filter)
            End Sub)
        End Sub

        <Fact>
        Public Sub TickedSecuritiesAreSentToTheOmsAndTheGridCopiedToExcel()
            ' Margins are stored as fractions; T25B has no VarMgn or AddBrokerMgn and is the row
            ' left unticked below.
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType, ScripMgn, VarMgn, AddBrokerMgn) VALUES ('NSE', '92511', 'T25A', 'EQ', 'EQ', 0.1, 0.2, 0.05), ('NSE', '92512', 'T25B', 'EQ', 'EQ', 0.12, 0, 0), ('NSE', '92513', 'T25C', 'EQ', 'EQ', 0.14, 0.305, 0)")
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "t25-security.xls")
            IO.File.Delete(file)
            InProgram(Sub(main, seen)
                ' The copy target is set before any screen opens; ReadSheet reads this same file
                ' at the end.
                SaveAs(file)
                Dim frm As frmSecurity = Open(main, "tpgMultiSecurityUpdation")
                Ctl(Of ComboBox)(frm, "cmbVenue").SelectedItem = "NSE"
                Ctl(Of Button)(frm, "cmdView").PerformClick()
                Dim g = Grid(frm, "cgdSecurity")
                Dim a As Integer = RowOf(g, "venuescripcode", "92511"), c As Integer = RowOf(g, "venuescripcode", "92513")
                ' margins in per cent, the total as VarMargin + AddBrokerMgn
                Assert.Equal(25D, CDec(g(a, "TotalMargin")))
                ' For 92511 the total is 0.2 + 0.05 = 0.25, shown as 25, and the scrip margin 0.1
                ' is shown as 10.
                Assert.Equal(10D, CDec(g(a, "ScripMargin")))
                g(a, "Chk") = True
                g(c, "Chk") = True
                Dim before As Integer = OmsAdmin().Count
                ClickToolbar(main.objEventHandler.tsBtnSave)
                ' One SECUPD request per ticked row, for 92511 and 92513; the unticked 92512 sends
                ' nothing.
                Assert.Equal({"OMS.CONFIG SECUPD Security", "OMS.CONFIG SECUPD Security"}, OmsAdmin().Skip(before).ToArray())
                ' The unticked row's status is empty, and appending "" turns a Nothing cell into
                ' "" so the arrays compare.
                Assert.Equal({"Updated", "Updated", ""}, {g(a, "stat"), g(c, "stat"), g(RowOf(g, "venuescripcode", "92512"), "stat") & ""})
                Assert.StartsWith("Success", LastLog("SECUPD"))
                ' The newest SECUPD log entry is the one for 92513, where TotalMGN 0.305 is VarMgn
                ' 0.305 plus AddBrokerMgn 0; the quotes appear doubled in the logged text.
                Assert.Contains("VenueScripCode=''92513'' EUser=''admin'' ScripMGN=''0.14'' TotalMGN=''0.305''", LastLog("SECUPD"))

                ' Copy To Excel (the grid's menu) to a new workbook, read back
                g.ContextMenuStrip.Items("mnuCopyToExcel").PerformClick()
                Dim rows As List(Of String) = ReadSheet(file)
                ' The unticked T25B row appears in the sheet, so the copy takes the whole grid and
                ' not only the ticked rows.
                Assert.Contains(rows, Function(r) r.Contains("NSE" & vbTab & "T25B" & vbTab & "92512"))
            End Sub)
        End Sub

        <Fact>
        Public Sub MarginSaveNeedsATickedRowThenSendsTheEditedMargin()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType, ScripMgn) VALUES ('NSE', '92521', 'T25MGN', 'EQ', 'EQ', 0.2)")
            InProgram(Sub(main, seen)
                Dim frm As frmSecurity = Open(main, "tpgMarginUpdation")
                Dim instrument = Ctl(Of Panel)(frm, "pnltop").Controls.OfType(Of SubscribSymbols.UserCtrlAddInstrument)().First()
                instrument.cmbExchange.SelectedItem = "NSE"
                instrument.txtSymbol.Text = "T25MGN"
                Ctl(Of Button)(frm, "btnSubmit").PerformClick()
                Dim g = Grid(frm, "cgdBrokerageUpdation")
                ' Two rows: the header and the single security the symbol search found; ScripMgn
                ' 0.2 is shown as 20.
                Assert.Equal(2, g.Rows)
                Assert.Equal(20D, CDec(g(1, "IntradayMargin")))
                ' nothing ticked: refused
                ClickToolbar(main.objEventHandler.tsBtnSave)
                ' With no row ticked, the save only shows this message.
                Assert.Equal({"Please Tick Atleast One Checkbox"}, seen.ToArray())
                g(1, "Chk") = True
                g(1, "IntradayMargin") = "30"
                Dim before As Integer = OmsAdmin().Count
                ClickToolbar(main.objEventHandler.tsBtnSave)
                Assert.Equal({"OMS.CONFIG SECUPD Security"}, OmsAdmin().Skip(before).ToArray())
                Assert.Equal("Updated", g(1, "Status"))
                Assert.Contains("VenueScripCode=''92521''", LastLog("SECUPD"))
                ' The edited 30 goes out as the fraction 0.3.
                Assert.Contains("INTRADAYMARGIN=''0.3''", LastLog("SECUPD"))
            End Sub)
        End Sub

        <Fact>
        Public Sub AllowedDeniedSecurityIsStoredForTheLocationAndReadBack()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType) VALUES ('NSE', '92531', 'T25DEN', 'EQ', 'EQ')")
            ' Clearing MUMBAI's entries first means the status read below can only come from this
            ' save.
            Sql("DELETE FROM WithdrawnSecurity WHERE VenueCode = 'NSE' AND DataValue = 'MUMBAI'")
            InProgram(Sub(main, seen)
                Dim frm As frmSecurity = Open(main, "tpgAllowdeniedsecuritytrading")
                Ctl(Of ComboBox)(frm, "cmbVenue1").SelectedItem = "NSE"
                Ctl(Of RadioButton)(frm, "radLocation").Checked = True
                Ctl(Of ListBox)(frm, "ListBox1").SelectedItem = "MUMBAI"
                Ctl(Of Button)(frm, "Button4").PerformClick()
                ' lstSecurity entries join security code, series and instrument type with slashes.
                Ctl(Of ListBox)(frm, "lstSecurity").SelectedItem = "T25DEN/EQ/EQ/"
                Ctl(Of Button)(frm, "btnAdd").PerformClick()
                Dim before As Integer = OmsAdmin().Count
                ClickToolbar(main.objEventHandler.tsBtnSave)
                Assert.Contains("Data saved sucessfully", seen)
                ' DataType 'L' is the location kind chosen with radLocation, and the saved status
                ' is T.
                Assert.Equal("T", Sql("SELECT Status FROM WithdrawnSecurity WHERE DataType = 'L' AND DataValue = 'MUMBAI' AND ScripCode = '92531'"))
                ' This save clears the OMS cache for user venue membership and sends no SECUPD.
                Assert.Equal({"OMS.CONFIG CLRCACHE USERVENUEMEMBERSHIP"}, OmsAdmin().Skip(before).ToArray())
                ' read back: picking the location lists what was saved for it
                Dim g = Grid(frm, "cgdTradableExchanges")
                ' The grid is cut back to its header row, so any row found afterwards was loaded
                ' by picking the location.
                g.Rows = 1
                Ctl(Of ListBox)(frm, "ListBox2").SelectedItem = "MUMBAI"
                Assert.Equal("T25DEN", g(RowOf(g, "Venuescripcode", "92531"), "Securitycode"))
                ' a status too long for the table fails the save, and the location keeps what it had
                g(RowOf(g, "Venuescripcode", "92531"), "Status") = "DENIED"
                ClickToolbar(main.objEventHandler.tsBtnSave)
                Assert.Contains("Updation failed", seen)
                ' The failed save leaves the stored status at T.
                Assert.Equal("T", Sql("SELECT Status FROM WithdrawnSecurity WHERE DataType = 'L' AND DataValue = 'MUMBAI' AND ScripCode = '92531'"))
            End Sub)
        End Sub

        <Fact>
        Public Sub ColumnWidthsSavedAgainAreReadBackOnceWithTheirNewValues()
            Dim store As New SaveAndRestore3
            Dim Grid As Func(Of String, Integer, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) =
                Function(name, width)
                    ' Column 1 is always one wider than column 0, so each grid's pair of widths
                    ' can be told apart in the saved list.
                    Dim g As New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = name, .Cols = 2}
                    g.ColumnCollection(0).Width = width
                    g.ColumnCollection(1).Width = width + 1
                    Return g
                End Function
            Dim Saved As Func(Of String, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Integer()) =
                Function(form, g)
                    Dim widths As New List(Of Integer), mbp As String = Nothing
                    ' LoadColumnDtls fills widths with the stored column widths of the form's
                    ' grids, in order.
                    store.LoadColumnDtls(form, g, Nothing, widths, mbp, New List(Of Integer))
                    Return widths.ToArray()
                End Function
            Try
                ' a form with one grid (the second grid Nothing) saved again: its new widths
                Dim one As New Form With {.Name = "T25One"}
                ' The same form and grid are saved twice; only the second set of widths may be
                ' read back.
                store.setColumnDetails(Grid("grdOne", 50), Nothing, one, False)
                Dim g1 = Grid("grdOne", 70)
                store.setColumnDetails(g1, Nothing, one, False)
                ' 70 and 71 with no 50 or 51: saving again replaces the earlier widths instead of
                ' adding to them.
                Assert.Equal({70, 71}, Saved("T25One", g1))
                ' a new form with two grids, saved again: each grid's new widths once
                Dim two As New Form With {.Name = "T25Two"}
                store.setColumnDetails(Grid("grdA", 40), Grid("grdB", 30), two, False)
                Dim a = Grid("grdA", 80)
                store.setColumnDetails(a, Grid("grdB", 90), two, False)
                ' Grid A's widths come first, then grid B's, each pair once: 80, 81, 90, 91.
                Assert.Equal({80, 81, 90, 91}, Saved("T25Two", a))
            Finally
                ' The store's file is deleted even when an assertion fails, so a later run does
                ' not read these widths.
                IO.File.Delete(store.m_FileName)
            End Try
        End Sub

        <Fact>
        Public Sub CurrencyOpenPositionStoresTheMaximumExposureAndClearsTheOmsCache()
            ' 1000 of maximum exposure with 100 already used; raising the maximum to 2500 should
            ' leave 2500 - 100 = 2400 remaining.
            Sql("REPLACE INTO UnderScripMaxExposure (VenueCode, Symbol, MaxExposure, ExposureUsed) VALUES ('NSE', 'T25CUR', 1000, 100)")
            InProgram(Sub(main, seen)
                Dim frm As frmSecurity = Open(main, "tpgcurrencyopenposition")
                Ctl(Of TextBox)(frm, "txtVenueCode").Text = "NSE"
                Ctl(Of TextBox)(frm, "txtSecuritycode").Text = "T25CUR"
                Ctl(Of Button)(frm, "btnGetData").PerformClick()
                Dim g = Grid(frm, "cgdcurrencyopenposition")
                g(1, "Chk") = True
                g(1, "MAXExposure") = "2500"
                Dim before As Integer = OmsAdmin().Count
                ClickToolbar(main.objEventHandler.tsBtnSave)
                Assert.Equal("Updated", g(1, "stat"))
                Assert.Contains("Data Updated Successfully", seen)
                Assert.Equal(2500D, CDec(Sql("SELECT MaxExposure FROM UnderScripMaxExposure WHERE Symbol = 'T25CUR'")))
                ' CLRCACHE ALL to the OMS and, once answered, to the RMS
                Wait(Function() OmsAdmin().Count >= before + 2)
                Assert.Equal({"OMS.CONFIG CLRCACHE ALL", "RMS.UPD.REQ CLRCACHE ALL"}, OmsAdmin().Skip(before).ToArray())
                Assert.Equal("Success Currency open position", LastLog("CLRCACHE"))
                ' Fetching again reloads the row from the database, so the remaining exposure is
                ' computed from the stored 2500.
                Ctl(Of Button)(frm, "btnGetData").PerformClick()
                Assert.Equal(2400D, CDec(g(1, "RemainingExp")))
            End Sub)
        End Sub
    End Class
End Namespace
