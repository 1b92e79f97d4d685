Imports System.IO
Imports System.Net
Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip
Imports AutoUpdaterLib
Imports Xunit

Public Class LibUpdateTests
    Private Const Xml As String = "<Updates><Updater><ExeName>Trade</ExeName><ExeVersion>{0}</ExeVersion><DllVersion>{1}</DllVersion><ReportVersion>1.0.0</ReportVersion><DBVersion>{1}</DBVersion><ScriptZipName>Sql.zip</ScriptZipName>" &
        "<ExeZipName>Exe.zip</ExeZipName><DllZipName>Dll.zip</DllZipName><ReportZipName>Rpt.zip</ReportZipName></Updater><AutoUpdater><AutoUpdaterVersion>1.0</AutoUpdaterVersion></AutoUpdater></Updates>"

    ''' <summary>
    ''' Serves a folder over HTTP on 127.0.0.1, runs LibUpdate.UploadLoad in a fresh program folder
    ''' holding Update.xml at the local versions, and answers the windows it opens: the update
    ''' offer with the given button, any message box with Close.
    ''' </summary>
    Private Shared Function Run(ByVal serverExe As String, ByVal serverDll As String, ByVal button As String, ByRef exeDir As String, Optional ByVal sqlScript As Boolean = False) As String
        ' Each call makes new Guid-named folders. exeDir is ByRef, so after a second Run in one
        ' test the caller's variable points at the second run's folder.
        Dim web As String = Path.Combine(Path.GetTempPath(), "upd_web_" & Guid.NewGuid.ToString("N"))
        exeDir = Path.Combine(Path.GetTempPath(), "upd_exe_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(web) : Directory.CreateDirectory(exeDir)
        File.WriteAllText(Path.Combine(web, "Update.Xml"), String.Format(Xml, serverExe, serverDll))
        File.WriteAllText(Path.Combine(exeDir, "Update.Xml"), String.Format(Xml, "1.0.0.0", "1.0.0"))
        ' The text "old" lets the tests tell whether Trade.dll was replaced and where the earlier
        ' copy went.
        File.WriteAllText(Path.Combine(exeDir, "Trade.dll"), "old")
        ' Only Exe.zip and Dll.zip are built, each with one entry, Trade.exe or Trade.dll, holding
        ' "new". A request for Sql.zip or Rpt.zip gets the server's 404.
        For Each part As String In {"Exe", "Dll"}
            Using zip As ZipOutputStream = New ZipOutputStream(File.Create(Path.Combine(web, part & ".zip")))
                zip.PutNextEntry(New ZipEntry("Trade." & part.ToLower))
                Dim data As Byte() = Text.Encoding.ASCII.GetBytes("new")
                zip.Write(data, 0, data.Length)
            End Using
        Next
        ' The port is picked at random in 20000 to 39999. If another listener already holds it,
        ' Start throws and the test fails.
        Dim port As Integer = 20000 + New Random().Next(20000)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        ' The thread serves one request at a time until listener.Stop in the Finally makes
        ' GetContext throw. The empty Catch ends the loop quietly, and IsBackground keeps the
        ' thread from holding the process open.
        Dim server As New Thread(Sub()
                                     Try
                                         While True
                                             Dim c As HttpListenerContext = listener.GetContext()
                                             ' Example: a request for /Dll.zip has the
                                             ' AbsolutePath "/Dll.zip", which is trimmed to
                                             ' "Dll.zip" and resolved under web.
                                             Dim f As String = Path.Combine(web, c.Request.Url.AbsolutePath.TrimStart("/"c))
                                             If File.Exists(f) Then
                                                 Dim b As Byte() = File.ReadAllBytes(f)
                                                 c.Response.OutputStream.Write(b, 0, b.Length)
                                             Else
                                                 c.Response.StatusCode = 404
                                             End If
                                             c.Response.Close()
                                         End While
                                     Catch ex As Exception
                                     End Try
                                 End Sub) With {.IsBackground = True}
        server.Start()
        ' A Windows.Forms.Timer ticks on the UI thread, so it fires only while UploadLoad's
        ' windows pump messages. Each tick acts on the first open form only, because of the Exit
        ' For.
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is UpdaterForm Then
                                       ' The button is looked up by control name among the form's
                                       ' direct children.
                                       CType(f.Controls(button), Button).PerformClick()
                                   Else
                                       f.Close()
                                   End If
                                   Exit For
                               Next
                           End Sub
        ' UploadLoad runs with exeDir as the current directory. The Finally puts the old one back
        ' so that later tests see the usual folder.
        Dim cwd As String = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = exeDir
            t.Start()
            Dim upd As New LibUpdate("http://127.0.0.1:" & port & "/", "Trade", exeDir, "1.0.0.0", "Update", sqlScript, "")
            upd.ShowSlashStatus = True ' the splash ends every other process of the same name: under Mono, all of mono
            ' The tests expect "Success", "Later" or "False" as the result.
            Return upd.UploadLoad()
        Finally
            ' Stopping the listener here also ends the server thread, as described above.
            t.Dispose()
            Environment.CurrentDirectory = cwd
            listener.Stop()
        End Try
    End Function

    <Fact>
    Public Sub UpdateNowDownloadsUnpacksAndRecordsTheNewVersion()
        Dim exeDir As String = Nothing
        Assert.Equal("Success", Run("1.0.1.0", "1.0.1", "BtnUpdateNow", exeDir))
        Assert.Equal("new", File.ReadAllText(Path.Combine(exeDir, "Trade.exe")))
        Assert.Equal("new", File.ReadAllText(Path.Combine(exeDir, "Trade.dll")))
        Assert.Equal("old", File.ReadAllText(Path.Combine(exeDir, "Zip_Old", "Trade.dll")))
        Dim ds As New DataSet()
        ds.ReadXml(Path.Combine(exeDir, "Update.Xml"))
        Assert.Equal("1.0.1.0", ds.Tables("Updater").Rows(0)("ExeVersion"))
        Assert.Equal("1.0.1", ds.Tables("Updater").Rows(0)("DllVersion"))
    End Sub

    <Fact>
    Public Sub UpdateLaterAndNoNewerVersionLeaveTheProgramAsItIs()
        Dim exeDir As String = Nothing
        Assert.Equal("Later", Run("1.0.1.0", "1.0.1", "BtnUpdateLater", exeDir))
        Assert.Equal("old", File.ReadAllText(Path.Combine(exeDir, "Trade.dll")))
        ' Equal versions mean nothing is offered. Lines below check this second run's new folder,
        ' where Dll.zip was never downloaded.
        Assert.Equal("False", Run("1.0.0.0", "1.0.0", "BtnUpdateNow", exeDir))
        Assert.Equal("old", File.ReadAllText(Path.Combine(exeDir, "Trade.dll")))
        Assert.False(File.Exists(Path.Combine(exeDir, "Dll.zip")))
    End Sub

    <Fact>
    Public Sub UpdateWithTheScriptOptionUpdatesTheExeAndLeavesAnOlderScriptAlone()
        Dim exeDir As String = Nothing
        ' Compared as versions, 0.9.10 is below 1.0.0, so DBVersion must stay at 1.0.0 while the
        ' exe is updated.
        Assert.Equal("Success", Run("1.0.1.0", "0.9.10", "BtnUpdateNow", exeDir, True))
        Dim ds As New DataSet()
        ds.ReadXml(Path.Combine(exeDir, "Update.Xml"))
        Assert.Equal("1.0.0", ds.Tables("Updater").Rows(0)("DBVersion"))
    End Sub
End Class
