Imports FormHandler
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' 010's framework against MariaDB (db/setup.sh): a host MDI window with sProjectName, the static
''' settings a host hands the Handler, and a data-entry form it attaches to.
''' </summary>
Public Class HandlerTests
    Public Class HostForm
        Inherits Form
        Public sProjectName As String = "FHTEST"
    End Class

    Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=FLIP_SURVEILLANCE;Uid=flip;Pwd=flip;"

    Private Shared Function Sql(ByVal text As String) As Object
        Using c As New MySqlConnection(Conn)
            c.Open()
            Return New MySqlCommand(text, c).ExecuteScalar()
        End Using
    End Function

    Private Shared Function MakeHost() As HostForm
        Sql("INSERT IGNORE INTO Projects (Project) VALUES ('FHTEST')")
        Dim pid As Object = Sql("SELECT ProjectId FROM Projects WHERE Project='FHTEST'")
        For Each acc As String In {"FhOrder", "UnlockModule"}
            Sql("REPLACE INTO UserRights (GroupId,ProjectId,CompanyId,AccessName,MenuName,ModuleId,AddRight,ModifyRight,DeleteRight,PreviewRight,PrintRight) VALUES (7," & pid & ",1,'" & acc & "','" & acc & "',9701,'Y','Y','N','Y','Y')")
        Next
        Sql("REPLACE INTO Modules VALUES (9701,'FH Orders'," & pid & ")")
        Dim db As New DBTransactionFrameWork.MYSQL()
        db.ConnectionString = Conn
        db.Schema = "FLIP_SURVEILLANCE"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.SPName = "spGenerateKey"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.KeyName = "KeyName"
        DBTransactionFrameWork.MYSQL.objDBKeyGenerator.UserCode = "fhuser"
        Handler.IDBOperation = db
        Handler.CompanyId = 1
        Handler.UserCode = "fhuser"
        Handler.GroupId = 7
        Dim h As New HostForm With {.IsMdiContainer = True}
        h.Show()
        Return h
    End Function

    ''' <summary>Closes each message box the code opens and keeps its caption.</summary>
    Private Shared Function BoxCloser(ByVal seen As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       seen.Add(f.Text)
                                       f.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub AttatchReadsRightsLocksAndSaveWritesTheAuditTrail()
        Dim host As HostForm = MakeHost()
        Try
            Handler.EnableAuditTrail = True
            Handler.ExeName = "FhTest.exe"
            Sql("DELETE FROM ModuleLock WHERE ModuleId=9701")
            Dim frm As New Form With {.Text = "FH Order", .AccessibleName = "FhOrder", .Name = "frmFhOrder", .MdiParent = host}
            Dim txt As New TextBox With {.Name = "txtAmount"}
            frm.Controls.Add(txt)
            frm.Show()
            Dim h As New Handler()
            h.Attatch(frm)
            Assert.True(h.AddRight And h.ModifyRight And h.PrintRight)
            Assert.False(h.DeleteRight)
            Assert.Equal(Handler.LockResult.Locked, h.LockModule())
            Assert.Equal(Handler.LockResult.SameUserLocked, h.LockModule())
            Assert.Equal(Handler.UnLockResult.UnLocked, h.UnLockModule())
            Assert.Equal(Handler.UnLockResult.NotUnLocked, h.UnLockModule())

            Dim lastLog As Long = CLng(Sql("SELECT IFNULL(MAX(LogID),0) FROM AuditLog WHERE CompanyId=1"))
            h.RaiseAdd()
            Assert.True(txt.Enabled)
            txt.Text = " 250 "
            h.SetNarration("7", "OrderNo")
            h.cmdSave.PerformClick()
            Assert.Equal("250", txt.Text)
            Assert.False(txt.Enabled)
            Dim logId As Object = Nothing
            For i As Integer = 1 To 100
                logId = Sql("SELECT LogID FROM AuditLog WHERE CompanyId=1 AND LogID>" & lastLog & " AND FormName='FH Order' AND Operation='Add' AND UserName='fhuser' AND Project='FHTEST'")
                If logId IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.NotNull(logId)
            Assert.Equal("250", Sql("SELECT LogData FROM AuditLogDetails WHERE LogID=" & logId & " AND LogField='Amount' AND ControlType='TextBox'"))
            Assert.Equal("7", Sql("SELECT KeyValue FROM AuditKeyInfo WHERE LogID=" & logId & " AND KeyName='OrderNo'"))
        Finally
            Handler.EnableAuditTrail = False
            host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ColourSettingsAreSavedAndReadBack()
        Dim host As HostForm = MakeHost()
        Dim seen As New List(Of String)
        Dim t As Timer = BoxCloser(seen)
        Try
            ColorSettings.Show(host)
            Dim frm As Form = host.MdiChildren(0)
            frm.BackColor = Color.FromArgb(255, 10, 120, 30)
            FormAppearance.Acivate()
            CType(frm.Controls("cmdApply"), Button).PerformClick()
            Assert.Equal(1, seen.Count)
            Assert.True(FormAppearance.bSetColor)
            Assert.Equal(CStr(Color.FromArgb(255, 10, 120, 30).ToArgb()), FormAppearance.iFormBackColor)
        Finally
            FormAppearance.Deactivate()
            FormAppearance.bSetColor = False
            t.Dispose()
            host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnlockScreenListsLockedModulesAndUnlocksTheTickedOne()
        Dim host As HostForm = MakeHost()
        Dim seen As New List(Of String)
        Dim t As Timer = BoxCloser(seen)
        Try
            Sql("REPLACE INTO ModuleLock VALUES (9701,1,'otheruser',42,NOW())")
            UnLock.Show(host)
            Dim frm As Form = host.MdiChildren(0)
            Dim grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = CType(frm.Controls("grdUnlock"), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            CType(frm.Controls("cmdRefresh"), Button).PerformClick()
            Dim row As Integer = -1
            For r As Integer = 1 To grd.Rows - 1
                If CStr(grd(r, "ModuleName") & "") = "FH Orders" Then row = r
            Next
            Assert.NotEqual(-1, row)
            Assert.Equal("otheruser", grd(row, "User"))
            Assert.Equal("FHTEST", grd(row, "Project"))
            grd(row, "Unlock") = True
            CType(frm.Controls("cmdSave"), Button).PerformClick()
            Assert.Equal({"Unlock"}, seen)
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ModuleLock WHERE ModuleId=9701")))
        Finally
            t.Dispose()
            host.Close()
        End Try
    End Sub
End Class
