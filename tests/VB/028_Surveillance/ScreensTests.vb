Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports PluginInterface
Imports PluginInterface.General
Imports Surveillance
Imports Xunit

Namespace Surveillance028

    ''' <summary>
    ''' The security master screen (frmSecurity) against MariaDB (db/13_surveillance_screens.sql),
    ''' opened with a database and a host as the Surveillance program sets them up; message boxes are
    ''' answered from a timer.
    ''' </summary>
    Public Class ScreensTests
        Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=FLIP_SURVEILLANCE;Uid=flip;Pwd=flip;Allow Zero Datetime=true"


        Private Shared Function Sql(ByVal text As String) As Object
            Using c As New MySqlConnection(Conn)
                c.Open()
                Return New MySqlCommand(text, c).ExecuteScalar()
            End Using
        End Function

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

        Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
            Return CType(frm.Controls.Find(name, True)(0), T)
        End Function

        ''' <summary>The screen's form handler into modify mode, as its Modify button does.</summary>
        Private Shared Sub Modify(ByVal frm As Form)
            Dim h As FormHandler.Handler = CType(frm.GetType().GetField("_Handler", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), FormHandler.Handler)
            h.RaiseModify()
        End Sub

        ''' <summary>Answers each message box the code opens (Yes where it asks) and keeps its text.</summary>
        Private Shared Function Answerer(ByVal seen As List(Of String)) As Timer
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                                           seen.Add(CStr(f.GetType().GetField("msgbox_text", flags).GetValue(f)))
                                           Dim yes As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                           If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
            Return t
        End Function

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
    End Class
End Namespace
