Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The security master screen (frmSecurity) against MariaDB (db/13_surveillance_screens.sql, db/14_security.sql),
    ''' opened with a database and a host as the Surveillance program sets them up; message boxes are
    ''' answered from a timer.
    ''' </summary>
    Public Class ScreensTests

        ''' <summary>Database, user and host as the main window sets them, then the screen shown.</summary>
        Private Shared Function OpenSecurity(ByVal host As TestHost) As Form
            Dim db As New DBTransactionFrameWork.MYSQL()
            db.ConnectionString = Conn
            db.Schema = "FLIP_SURVEILLANCE"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "admin"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.CompanyID = 1
            gCommModule.IDB = db
            gCommModule.gsUser = "admin"
            gCommModule.gsAccessRights = "ADDMODIFYDELETEVIEWFILEUPLOAD"
            FormHandler.Handler.IDBOperation = db
            FormHandler.Handler.CompanyId = 1
            FormHandler.Handler.UserCode = "admin"
            FormHandler.Handler.IncludeUserRights = False
            HostConfiguration.getInstance().Host = host
            Sql("INSERT IGNORE INTO Venue (VenueCode, VenueName) VALUES ('T13V', 'Test venue')")
            Dim frm As New frmSecurity
            frm.Show()
            Return frm
        End Function

        ''' <summary>The screen's form handler into modify mode, as its Modify button does.</summary>
        Private Shared Sub Modify(ByVal frm As Form)
            Dim h As FormHandler.Handler = CType(frm.GetType().GetField("_Handler", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), FormHandler.Handler)
            h.RaiseModify()
        End Sub

        <Fact>
        Public Sub SingleSecuritySaveUpdatesTheSecurity()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, SecurityName, Series, InstrumentType, VarMgn, AddBrokerMgn) VALUES ('T13V', '9001', 'T13SEC', 'Old name', 'EQ', 'EQ', 20, 5)")
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = OpenSecurity(New TestHost With {.Reply = New ResponceDto()})
            Try
                Modify(frm)
                Ctl(Of TextBox)(frm, "txtVenue").Text = "T13V"
                Ctl(Of TextBox)(frm, "txtVenueScripCode").Text = "9001"
                Ctl(Of TextBox)(frm, "txtSecCode").Text = "T13SEC"
                Ctl(Of TextBox)(frm, "txtDescription").Text = "New name"
                Ctl(Of TextBox)(frm, "txtSeries").Text = "EQ"
                Ctl(Of TextBox)(frm, "txtCollatteralPercentage").Text = "12.5"
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Assert.Equal("New name", Sql("SELECT SecurityName FROM Security WHERE VenueCode='T13V' AND VenueScripCode='9001'"))
                Assert.Equal(0.125D, CDec(Sql("SELECT HaircutPercentage FROM Security WHERE VenueCode='T13V' AND VenueScripCode='9001'")))

            Finally
                t.Dispose()
                frm.Close()
                FormHandler.Handler.IncludeUserRights = True
                gCommModule.gsAccessRights = ""
            End Try
        End Sub

        <Fact>
        Public Sub FoundSecurityLoadsWithItsSectorNames()
            Sql("REPLACE INTO SecuritySector VALUES (25, 'T25 SECTOR')")
            Sql("REPLACE INTO SecuritySubSector VALUES (250, 'T25 SUBSECTOR', 25)")
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, SecurityName, Series, InstrumentType, SectorCode, SubSectorCode) VALUES ('T13V', '9025', 'T25SEC', 'Sector test', 'EQ', 'EQ', 25, 250)")
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            ' the search window: the security's row, then Select
            Dim pick As New Timer With {.Interval = 100}
            AddHandler pick.Tick, Sub()
                                      Dim f As Form = Application.OpenForms.OfType(Of SEARCH.frmSearch)().FirstOrDefault()
                                      If f Is Nothing Then Exit Sub
                                      pick.Stop()
                                      Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                                      Dim rows As DataGridView = CType(GetType(SEARCH.frmSearch).GetField("dgvSearch", flags).GetValue(f), DataGridView)
                                      rows.CurrentCell = rows.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Index > 0 AndAlso r.Cells.Cast(Of DataGridViewCell).Any(Function(c) Convert.ToString(c.Value) = "9025")).Cells(0)
                                      CType(GetType(SEARCH.frmSearch).GetField("btnSelect", flags).GetValue(f), Button).PerformClick()
                                  End Sub
            pick.Start()
            Dim frm As Form = OpenSecurity(New TestHost With {.Reply = New ResponceDto()})
            Try
                CType(frm.GetType().GetField("_Handler", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), FormHandler.Handler).RaiseFind()
                Assert.Equal("Sector test", Ctl(Of TextBox)(frm, "txtDescription").Text)
                Assert.Equal("T25 SECTOR", Ctl(Of TextBox)(frm, "txtSector").Text)
                Assert.Equal("T25 SUBSECTOR", Ctl(Of TextBox)(frm, "txtSubSector").Text)
                Assert.Empty(seen)
            Finally
                pick.Dispose()
                t.Dispose()
                frm.Close()
                FormHandler.Handler.IncludeUserRights = True
                gCommModule.gsAccessRights = ""
            End Try
        End Sub

        <Fact>
        Public Sub MarginSaveWithNoTickedRowIsRefused()
            Dim host As New TestHost With {.Reply = New ResponceDto()}
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = OpenSecurity(host)
            Try
                Modify(frm)
                Ctl(Of TabControl)(frm, "tabSecurity").SelectedTab = Ctl(Of TabPage)(frm, "tpgMarginUpdation")
                ' a save with no row ticked is refused and sends nothing
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Assert.Contains("Please Tick Atleast One Checkbox", seen)
                Assert.Empty(host.Requests)
            Finally
                t.Dispose()
                frm.Close()
                FormHandler.Handler.IncludeUserRights = True
                gCommModule.gsAccessRights = ""
            End Try
        End Sub

        ''' <summary>The screen opened, in modify mode, on one tab.</summary>
        Private Shared Function OpenTab(ByVal host As TestHost, ByVal tab As String) As Form
            Dim frm As Form = OpenSecurity(host)
            Modify(frm)
            Ctl(Of TabControl)(frm, "tabSecurity").SelectedTab = Ctl(Of TabPage)(frm, tab)
            Return frm
        End Function

        Private Shared Sub Done(ByVal frm As Form, ByVal t As Timer)
            t.Dispose()
            frm.Close()
            FormHandler.Handler.IncludeUserRights = True
            gCommModule.gsAccessRights = ""
        End Sub

        <Fact>
        Public Sub MarginUpdateShowsTheStoredMarginAndSendsTheEditedOne()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType, Status, ScripMgn) VALUES ('T13V', '9002', 'T13MGN', 'EQ', 'EQ', 'SO', 0.2)")
            SubscribSymbols.gclass.MdiTrading.CurrentExchanges("T13V") = New SubscribSymbols.gclass.ExchangeHelper With {.SetGetExgType = "CM"}
            Dim host As New TestHost With {.Reply = New ResponceDto With {.ErrorCode = 0}}
            Dim t As Timer = Answerer(New List(Of String))
            Dim frm As Form = OpenTab(host, "tpgMarginUpdation")
            Try
                ' Modify opens the tabs the screen starts with disabled
                Assert.True(Ctl(Of TabControl)(frm, "tabSecurity").Enabled)
                Dim instrument = Ctl(Of Panel)(frm, "pnltop").Controls.OfType(Of SubscribSymbols.UserCtrlAddInstrument)().First()
                instrument.cmbExchange.SelectedItem = "T13V"
                instrument.txtSymbol.Text = "T13MGN"
                Ctl(Of Button)(frm, "btnSubmit").PerformClick()
                Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdBrokerageUpdation")
                Assert.Equal(2, grid.Rows)
                Assert.Equal(20D, CDec(grid(1, "IntradayMargin")))
                grid(1, "Chk") = True
                grid(1, "IntradayMargin") = "30"
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Dim sent As RequestMap = host.Requests.Single()
                Assert.Equal(MySetting.getInstance().OMSTopic, sent.SetOmsTopc)
                Assert.Equal("SECUPD", sent.stringMap("MessageType"))
                Assert.Equal("9002", sent.stringMap("VenueScripCode"))
                Assert.Equal(0.3, CDbl(sent.stringMap("INTRADAYMARGIN")))
                Assert.Equal("Updated", grid(1, "Status"))
            Finally
                SubscribSymbols.gclass.MdiTrading.CurrentExchanges.Remove("T13V")
                Done(frm, t)
            End Try
        End Sub

        <Fact>
        Public Sub MultiSecurityUpdateSendsOneSecupdPerTickedRow()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType, Status, ScripMgn, VarMgn, AddBrokerMgn) VALUES ('T13M', '8001', 'T13A', 'EQ', 'EQ', 'SO', 0.1, 0.2, 0.05), ('T13M', '8002', 'T13B', 'EQ', 'EQ', 'SO', 0.12, 0, 0), ('T13M', '8003', 'T13C', 'EQ', 'EQ', 'SO', 0.14, 0, 0)")
            Sql("INSERT IGNORE INTO Venue (VenueCode, VenueName) VALUES ('T13M', 'Test venue 2')")
            Dim host As New TestHost With {.Reply = New ResponceDto With {.ErrorCode = 0}}
            Dim t As Timer = Answerer(New List(Of String))
            Dim frm As Form = OpenTab(host, "tpgMultiSecurityUpdation")
            Try
                Ctl(Of ComboBox)(frm, "cmbVenue").SelectedItem = "T13M"
                Ctl(Of Button)(frm, "cmdView").PerformClick()
                Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdSecurity")
                Assert.Equal(4, grid.Rows)
                ' total margin is shown as VarMargin + AddBrokerMgn
                Assert.Equal(25D, CDec(grid(1, "TotalMargin")))
                grid(1, "Chk") = True
                grid(3, "Chk") = True
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Assert.Equal({"8001", "8003"}, host.Requests.Select(Function(r) r.stringMap("VenueScripCode")).ToArray())
                Assert.All(host.Requests, Sub(r) Assert.Equal("SECUPD", r.stringMap("MessageType")))
                Assert.All(host.Requests, Sub(r) Assert.Equal(MySetting.getInstance().OMSTopic, r.SetOmsTopc))
                Assert.Equal(0.25, CDbl(host.Requests(0).stringMap("TotalMGN")))
                Assert.Equal("Updated", grid(3, "stat"))
                Assert.Equal("", grid(2, "stat") & "")
            Finally
                Done(frm, t)
            End Try
        End Sub

        <Fact>
        Public Sub AllowDeniedTradingSavesTheLocationsSecuritiesAndClearsTheOmsCache()
            Sql("REPLACE INTO Security (VenueCode, VenueScripCode, SecurityCode, Series, InstrumentType, Status) VALUES ('T13V', '9005', 'T13DEN', 'EQ', 'EQ', 'SO')")
            Sql("DELETE FROM WithdrawnSecurity WHERE VenueCode = 'T13V'")
            Dim conn As Apache.NMS.IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri("tcp://127.0.0.1:61613")).CreateConnection()
            conn.Start()
            Dim before As Apache.NMS.ISession = gCommModule.session
            gCommModule.session = conn.CreateSession()
            ' the OMS side of OMS.CONFIG: keeps each request and answers it
            Dim oms As Apache.NMS.ISession = conn.CreateSession()
            Dim received As New List(Of String)
            AddHandler oms.CreateConsumer(oms.GetTopic("OMS.CONFIG")).Listener,
                Sub(m As Apache.NMS.IMessage)
                    received.Add(m.Properties.GetString("MessageType") & " " & m.Properties.GetString("TableName"))
                    Dim answer As Apache.NMS.IMessage = oms.CreateMapMessage()
                    answer.NMSCorrelationID = m.NMSCorrelationID
                    oms.CreateProducer(m.NMSReplyTo).Send(answer)
                End Sub
            Dim seen As New List(Of String)
            Dim t As Timer = Answerer(seen)
            Dim frm As Form = OpenTab(New TestHost, "tpgAllowdeniedsecuritytrading")
            Try
                Ctl(Of ComboBox)(frm, "cmbVenue1").SelectedItem = "T13V"
                Ctl(Of RadioButton)(frm, "radLocation").Checked = True
                Ctl(Of ListBox)(frm, "ListBox1").SelectedItem = "MUMBAI"
                Ctl(Of Button)(frm, "Button4").PerformClick()
                Ctl(Of ListBox)(frm, "lstSecurity").SelectedItem = "T13DEN/EQ/EQ/"
                Ctl(Of Button)(frm, "btnAdd").PerformClick()
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Assert.Contains("Data saved sucessfully", seen)
                Threading.SpinWait.SpinUntil(Function() received.Count > 0, 5000)
                Assert.Equal({"CLRCACHE USERVENUEMEMBERSHIP"}, received.ToArray())
                ' read back: picking the location lists what was saved for it
                Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdTradableExchanges")
                grid.Rows = 1
                Ctl(Of ListBox)(frm, "ListBox2").SelectedItem = "MUMBAI"
                Assert.Equal(2, grid.Rows)
                Assert.Equal("T13DEN", grid(1, "Securitycode"))
                Assert.Equal("T", grid(1, "Status"))
            Finally
                Done(frm, t)
                gCommModule.session = before
                conn.Close()
            End Try
        End Sub

        <Fact>
        Public Sub CurrencyOpenPositionSavesTheMaximumExposureAndClearsTheCache()
            Sql("REPLACE INTO UnderScripMaxExposure (VenueCode, Symbol, MaxExposure, ExposureUsed) VALUES ('T13V', 'T13CUR', 1000, 100)")
            Dim host As New TestHost With {.Reply = New ResponceDto With {.ErrorCode = 0}}
            Dim t As Timer = Answerer(New List(Of String))
            Dim frm As Form = OpenTab(host, "tpgcurrencyopenposition")
            Try
                Ctl(Of TextBox)(frm, "txtVenueCode").Text = "T13V"
                Ctl(Of TextBox)(frm, "txtSecuritycode").Text = "T13CUR"
                Ctl(Of Button)(frm, "btnGetData").PerformClick()
                Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)(frm, "cgdcurrencyopenposition")
                grid(1, "Chk") = True
                grid(1, "MAXExposure") = "2500"
                Ctl(Of Button)(frm, "cmdSave").PerformClick()
                Assert.Equal("Updated", grid(1, "stat"))
                ' CLRCACHE ALL to OMS.CONFIG and, once answered, the same map to the RMS topic
                Assert.Equal(2, host.Requests.Count)
                Assert.Equal("CLRCACHE ALL", host.Requests(0).stringMap("MessageType") & " " & host.Requests(0).stringMap("TableName"))
                Ctl(Of Button)(frm, "btnGetData").PerformClick()
                Assert.Equal(2500D, CDec(grid(1, "MAXExposure")))
                Assert.Equal(2400D, CDec(grid(1, "RemainingExp")))
            Finally
                Done(frm, t)
            End Try
        End Sub
    End Class
End Namespace
