Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' Settings -> Application Settings (FlipAppSettings) against MariaDB (db/16_app_settings.sql)
    ''' with the RMS and OMS sides of RMS.UPD.REQ and OMS.CONFIG answered here over ActiveMQ. Message
    ''' boxes are answered from a timer.
    ''' </summary>
    Public Class AppSettingsTests

        ''' <summary>Database, products and messaging as the main window sets them; the RMS and OMS
        ''' answer each request and keep it as "MessageType UpdateSubject/TableName Value".</summary>
        Private Shared Function Connect(ByVal received As List(Of String)) As Apache.NMS.IConnection
            Dim db As New DBTransactionFrameWork.MYSQL()
            db.ConnectionString = Conn
            db.Schema = "FLIP_SURVEILLANCE"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
            DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "admin"
            gCommModule.IDB = db
            gCommModule.gsUser = "admin"
            gCommModule.ProductDT = New DataTable
            Using a As New MySqlDataAdapter("SELECT PRODUCTID, PRODUCTNAME FROM PRODUCTS", Conn)
                a.Fill(gCommModule.ProductDT)
            End Using
            Dim mq As Apache.NMS.IConnection = New Apache.NMS.ActiveMQ.ConnectionFactory(New Uri("tcp://127.0.0.1:61613")).CreateConnection()
            mq.Start()
            gCommModule.session = mq.CreateSession()
            Dim other As Apache.NMS.ISession = mq.CreateSession()
            For Each topic As String In {"RMS.UPD.REQ", "OMS.CONFIG"}
                AddHandler other.CreateConsumer(other.GetTopic(topic)).Listener,
                    Sub(m As Apache.NMS.IMessage)
                        SyncLock received
                            received.Add(m.Properties.GetString("MessageType") & " " & m.Properties.GetString("UpdateSubject") & m.Properties.GetString("TableName") & " " & m.Properties.GetString("Value"))
                        End SyncLock
                        Dim answer As Apache.NMS.IMessage = other.CreateMapMessage()
                        answer.NMSCorrelationID = m.NMSCorrelationID
                        other.CreateProducer(m.NMSReplyTo).Send(answer)
                    End Sub
            Next
            Return mq
        End Function

        ''' <summary>The screen shown, once its RMS pages have loaded in the background.</summary>
        Private Shared Function Open() As FlipAppSettings
            Dim frm As New FlipAppSettings
            frm.Show()
            Dim worker = CType(GetType(FlipAppSettings).GetProperty("BackgroundWorker1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), System.ComponentModel.BackgroundWorker)
            While worker.IsBusy
                Application.DoEvents()
            End While
            Return frm
        End Function

        <Fact>
        Public Sub RmsSettingsAreSavedSentToTheRmsAndReadBack()
            Sql("UPDATE RMSSettings SET KeyValue = '09:15:00' WHERE KeyName = 'AUTOSQUAREOFFSTARTTIME'")
            Dim received As New List(Of String), seen As New List(Of String)
            Dim mq As Apache.NMS.IConnection = Connect(received)
            Dim t As Timer = Answerer(seen)
            Dim frm As FlipAppSettings = Open()
            Try
                Assert.Equal("09:15:00", Ctl(Of TextBox)(frm, "txtRMSStartTime").Text)
                Ctl(Of TabControl)(frm, "TabControlRMS").SelectedTab = Ctl(Of TabPage)(frm, "TabGeneral")
                Ctl(Of TextBox)(frm, "txtRMSStartTime").Text = "09:20:00"
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Contains("Updated Successfully", seen)
                Assert.Contains("SETTINGSUPD AutoSqOffStartTime 09:20:00", received)
                Assert.Equal(9, received.Count)
                frm.Close()
                frm = Open()
                Assert.Equal("09:20:00", Ctl(Of TextBox)(frm, "txtRMSStartTime").Text)
            Finally
                t.Dispose()
                frm.Close()
                gCommModule.session = Nothing
                mq.Close()
            End Try
        End Sub

        <Fact>
        Public Sub OmsGeneralAndSettingsPagesAreSavedAndReadBack()
            Dim received As New List(Of String), seen As New List(Of String)
            Dim mq As Apache.NMS.IConnection = Connect(received)
            Dim t As Timer = Answerer(seen)
            Dim frm As FlipAppSettings = Open()
            Dim tree As TreeView = Ctl(Of TreeView)(frm, "tvitems")
            Try
                Dim interval As Integer = If(Ctl(Of TextBox)(frm, "txtPlottingInterval").Text = "7", 8, 7)
                Dim banned As Boolean = Not Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked
                ' Settings first: it also stores the two MTM keys of the OMS page
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeSettings")
                Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked = banned
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeGeneral")
                Ctl(Of TextBox)(frm, "txtPlottingInterval").Text = interval.ToString()
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeOMS")
                Ctl(Of TabControl)(frm, "TabControlOMS").SelectedTab = Ctl(Of TabPage)(frm, "tpgOMSGeneral")
                Ctl(Of CheckBox)(frm, "chkincludeMTM").Checked = True
                Ctl(Of RadioButton)(frm, "rbRMS").Checked = True
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Equal({"Updated Successfully", "Updated Successfully...", "Updated Successfully..."}, seen.ToArray())
                frm.Close()
                frm = Open()
                Assert.Equal(interval.ToString(), Ctl(Of TextBox)(frm, "txtPlottingInterval").Text)
                Assert.Equal(banned, Ctl(Of CheckBox)(frm, "chkTradinginFAOBanned").Checked)
                Assert.True(Ctl(Of CheckBox)(frm, "chkincludeMTM").Checked)
                Assert.True(Ctl(Of RadioButton)(frm, "rbRMS").Checked)
            Finally
                t.Dispose()
                frm.Close()
                gCommModule.session = Nothing
                mq.Close()
            End Try
        End Sub

        <Fact>
        Public Sub BasketMappingNeedsAMarginTypeIsSavedAndReadBack()
            Sql("DELETE FROM BasketMappings WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")
            Sql("DELETE FROM BasketMappingKeyValues WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")
            Dim received As New List(Of String), seen As New List(Of String)
            Dim mq As Apache.NMS.IConnection = Connect(received)
            Dim t As Timer = Answerer(seen)
            Dim frm As FlipAppSettings = Open()
            Try
                Dim tree As TreeView = Ctl(Of TreeView)(frm, "tvitems")
                tree.SelectedNode = tree.Nodes(0).Nodes("NodeOMS")
                Ctl(Of TabControl)(frm, "TabControlOMS").SelectedTab = Ctl(Of TabPage)(frm, "tab_BasketMapping")
                Ctl(Of ComboBox)(frm, "cmb_clienttype").SelectedItem = "CLI-ONLINE"
                Ctl(Of ComboBox)(frm, "cmb_producttype").SelectedValue = 1
                Ctl(Of Button)(frm, "btnrefresh").PerformClick()
                Ctl(Of ComboBox)(frm, "cmbBaskets").Text = "DEFAULT"
                Ctl(Of Button)(frm, "btn_basketadd").PerformClick()
                frm.cgdkeyvalue(1, "Value") = "2.5"
                ' no SPAN, additional or flat margin ticked: refused, nothing stored
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Contains("At least one among SPAN or Additional or Flat margin should be mapped", seen)
                Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM BasketMappings WHERE ClientType = 'CLI-ONLINE' AND ProductType = '1'")))
                Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked = True
                Ctl(Of Button)(frm, "btnSave").PerformClick()
                Assert.Contains("Basket saved successfully", seen)
                Assert.Equal({"CLRCACHE SecurityCltPdtWise ", "CLRCACHE UserPdtProperties "}, received.ToArray())
                ' read back: the refresh lists the mapped basket and its values
                Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked = False
                Ctl(Of Button)(frm, "btnrefresh").PerformClick()
                Assert.Equal(2, frm.cgd_basketmapping.Rows)
                Assert.Equal("DEFAULT", frm.cgd_basketmapping(1, "BasketName"))
                Assert.Equal("2.5", frm.cgdkeyvalue(1, "Value"))
                Assert.True(Ctl(Of CheckBox)(frm, "chkSelectSpan").Checked)
            Finally
                t.Dispose()
                frm.Close()
                gCommModule.session = Nothing
                mq.Close()
            End Try
        End Sub
    End Class
End Namespace
