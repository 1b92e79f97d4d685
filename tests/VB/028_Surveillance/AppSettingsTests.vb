Imports System.Windows.Forms
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' Settings -> Flip Application Settings (FlipAppSettings) in the program started as admin, against
    ''' MariaDB (db/16_app_settings.sql); the OMS stand-in takes (its log) and answers the RMS.UPD.REQ
    ''' and OMS.CONFIG requests.
    ''' </summary>
    Public Class AppSettingsTests

        ''' <summary>The screen from its menu, once its RMS pages have loaded in the background.</summary>
        Private Shared Function Open(ByVal main As MainWindow) As FlipAppSettings
            ' The menu click creates the screen and stores it in EventHandler.ObjFlipAppSettings,
            ' which the next line reads.
            ClickMenu(main, "Settings", "Flip Application Settings")
            Dim frm As FlipAppSettings = EventHandler.ObjFlipAppSettings
            ' BackgroundWorker1 is a non-public property, so it is reached by reflection. Waiting
            ' until it is no longer busy means the RMS pages hold their loaded values before
            ' anything is read or typed.
            Dim worker = CType(GetType(FlipAppSettings).GetProperty("BackgroundWorker1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), System.ComponentModel.BackgroundWorker)
            Wait(Function() Not worker.IsBusy)
            Return frm
        End Function

        <Fact>
        Public Sub RmsOmsGeneralAndSettingsPagesAreSavedAndReadBack()
            ' Forcing a known start time makes the first page's assertion independent of earlier
            ' runs.
            Sql("UPDATE RMSSettings SET KeyValue = '09:15:00' WHERE KeyName = 'AUTOSQUAREOFFSTARTTIME'")
            InProgram(Sub(main, seen)
                Dim frm As FlipAppSettings = Open(main)
                Dim tree As TreeView = Ctl(Of TreeView)(frm, "tvitems")
                ' The interval is set to a value different from the loaded one (7 becomes 8,
                ' anything else becomes 7), so the read-back proves that the save changed it.
                Dim interval As Integer = If(Ctl(Of TextBox)(frm, "txtPlottingInterval").Text = "7", 8, 7)
                ' The flag is flipped in the same way, so the stored value must be the opposite of
                ' the one loaded.
                Dim banned As Boolean = Not Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked
                ' RMS (the page shown first): the timings go to the table and, one message each, to the RMS
                Assert.Equal("09:15:00", Ctl(Of TextBox)(frm, "txtRMSStartTime").Text)
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "TabGeneral")
                Ctl(Of TextBox)(frm, "txtRMSStartTime").Text = "09:20:00"
                ' The count of the OMS log before the save; only the entries after it are
                ' inspected.
                Dim before As Integer = OmsAdmin().Count
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                ' The test waits for nine new entries and then requires every new entry to be the
                ' settings-update request.
                Wait(Function() OmsAdmin().Count >= before + 9)
                Assert.All(OmsAdmin().Skip(before), Sub(m) Assert.Equal("RMS.UPD.REQ SETTINGSUPD", m))
                ' the auto square-off page saved before its Fill (no rows) leaves the saves below their schema
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "TabPageAutosquareoff")
                ' The auto square-off tab is saved without edits; its question about EOD or a
                ' restart is the second entry in the message list below.
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                ' Settings first: it also stores the two MTM keys of the OMS page
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeSettings")
                Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked = banned
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeGeneral")
                Ctl(Of TextBox)(frm, "txtPlottingInterval").Text = interval.ToString()
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeOMS")
                ' The MTM options sit on the OMS page's general tab, so that tab is selected
                ' before they are set.
                Ctl(Of TabControl)(frm, "TabControlOMS").SelectedTab = Ctl(Of TabPage)(frm, "tpgOMSGeneral")
                Ctl(Of CheckBox)(frm, "chkincludeMTM").Checked = True
                Ctl(Of RadioButton)(frm, "rbRMS").Checked = True
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                ' Every box raised by the five saves appears here, in the order shown, so any
                ' extra error or question fails the test.
                Assert.Equal({"Updated Successfully", "Changes will effect only either after the EOD/Restarting the RMS. Are You Sure To Continue?", "Updated Successfully",
                              "Updated Successfully", "Updated Successfully...", "Updated Successfully..."}, seen.ToArray())

                ' Closing and reopening reloads every page from the database, so the assertions
                ' below check what was stored, not what was typed.
                frm.Close()
                frm = Open(main)
                Assert.Equal("09:20:00", Ctl(Of TextBox)(frm, "txtRMSStartTime").Text)
                Assert.Equal(interval.ToString(), Ctl(Of TextBox)(frm, "txtPlottingInterval").Text)
                Assert.Equal(banned, Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked)
                Assert.True(Ctl(Of CheckBox)(frm, "chkincludeMTM").Checked)
                Assert.True(Ctl(Of RadioButton)(frm, "rbRMS").Checked)
            End Sub)
        End Sub

        <Fact>
        Public Sub RmsTimeWithAStrayCharacterIsRefusedWithTheFormatMessage()
            InProgram(Sub(main, seen)
                Dim frm As FlipAppSettings = Open(main)
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "TabGeneral")
                Ctl(Of TextBox)(frm, "txtRMSStartTime").Text = "09:15:00x"
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                ' A single trailing character is enough to fail the HH:mm:ss check, and seen
                ' holding exactly this one message shows that nothing else was raised.
                Assert.Equal({"The value should be in the format HH:mm:ss (24 Hrs)"}, seen.ToArray())
            End Sub)
        End Sub

        <Fact>
        Public Sub AddWithNoCommodityGroupToPickAsksForOne()
            ' With the group table emptied and the setting naming AGRI, there is no group left to
            ' pick. The cleanup puts the four groups back and clears the setting.
            Sql("DELETE FROM RMSCommodityGroups")
            Sql("UPDATE RMSServerSettings SET KeyValue = 'AGRI' WHERE KeyName = 'AGRICOMMODITYGROUPS'")
            InProgram(Sub(main, seen)
                Dim frm As FlipAppSettings = Open(main)
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "tpgcommoditygroups")
                Ctl(Of Button)(frm, "btnadd").PerformClick()
                Assert.Equal({"Please select any group for add"}, seen.ToArray())
            End Sub, "INSERT IGNORE INTO RMSCommodityGroups VALUES ('AGRI'), ('BULLION'), ('ENERGY'), ('METAL'); UPDATE RMSServerSettings SET KeyValue = '' WHERE KeyName = 'AGRICOMMODITYGROUPS'")
        End Sub

        <Fact>
        Public Sub BasketMappingNeedsAMarginTypeIsSavedAndReadBack()
            ' Earlier mappings for this client type and product are removed, so the count check
            ' and the read-back start from none.
            Sql("DELETE FROM BasketMappings WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")
            Sql("DELETE FROM BasketMappingKeyValues WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")
            InProgram(Sub(main, seen)
                Dim frm As FlipAppSettings = Open(main)
                Dim tree As TreeView = Ctl(Of TreeView)(frm, "tvitems")
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeOMS")
                Ctl(Of TabControl)(frm, "TabControlOMS").SelectedTab = Ctl(Of TabPage)(frm, "tab_BasketMapping")
                Ctl(Of ComboBox)(frm, "cmb_clienttype").SelectedItem = "CLI-ONLINE"
                ' Product type 1 here matches ProductType '1' in the SQL checks.
                Ctl(Of ComboBox)(frm, "cmb_producttype").SelectedValue = 1
                Ctl(Of Button)(frm, "btnrefresh").PerformClick()
                Ctl(Of ComboBox)(frm, "cmbBaskets").Text = "DEFAULT"
                Ctl(Of Button)(frm, "btn_basketadd").PerformClick()
                ' Row 1 is the first row under the key-value grid's header; the value is written
                ' and later read back as text.
                frm.cgdkeyvalue(1, "Value") = "2.5"
                ' no SPAN, additional or flat margin ticked: refused, nothing stored
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Equal({"At least one among SPAN or Additional or Flat margin should be mapped"}, seen.ToArray())
                ' The refused save must leave no mapping row behind.
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM BasketMappings WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")))
                Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked = True
                Dim before As Integer = OmsAdmin().Count
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Contains("Basket saved successfully", seen)
                ' A successful save sends exactly these two cache-clearing requests, in this
                ' order, and nothing else.
                Assert.Equal({"OMS.CONFIG CLRCACHE SecurityCltPdtWise", "OMS.CONFIG CLRCACHE UserPdtProperties"}, OmsAdmin().Skip(before).ToArray())
                ' read back: the refresh lists the mapped basket and its values
                Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked = False
                Ctl(Of Button)(frm, "btnrefresh").PerformClick()
                ' Two rows means the header row plus the single mapped basket.
                Assert.Equal(2, frm.cgd_basketmapping.Rows)
                Assert.Equal("DEFAULT", frm.cgd_basketmapping(1, "BasketName"))
                Assert.Equal("2.5", frm.cgdkeyvalue(1, "Value"))
                Assert.True(Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked)
            End Sub)
        End Sub

        <Fact>
        Public Sub ClientBlockedForTheDayIsSentToTheRmsAndListedUntilUnblocked()
            InProgram(Sub(main, seen)
                Dim frm As FlipAppSettings = Open(main)
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "TabPageBlockingandUnBlocking")
                Dim before As Integer = OmsAdmin().Count
                ' The code is typed in lowercase and the list items are upper-cased before
                ' comparing, so the check holds whatever case the screen stores.
                Ctl(Of TextBox)(frm, "txtusercode").Text = "t60blk"
                Ctl(Of Button)(frm, "btnInsertclient").PerformClick()
                Assert.Equal({"Updated Successfully..."}, seen.ToArray())
                ' Blocking sends exactly one request to the RMS.
                Assert.Equal({"RMS.UPD.REQ BlockSqroffOrder"}, OmsAdmin().Skip(before).ToArray())
                Assert.Contains("T60BLK", Ctl(Of ListBox)(frm, "lstboxusers").Items.Cast(Of Object)().Select(Function(o) o.ToString().ToUpper()))
                Ctl(Of TextBox)(frm, "txtusercode").Text = "t60blk"
                ' Unblocking is checked through the list only: the code must no longer be listed.
                Ctl(Of Button)(frm, "btnDeleteClient").PerformClick()
                Assert.DoesNotContain("T60BLK", Ctl(Of ListBox)(frm, "lstboxusers").Items.Cast(Of Object)().Select(Function(o) o.ToString().ToUpper()))
            End Sub)
        End Sub
    End Class
End Namespace
