' Example host of 008_AutoUpdaterLib: does what a program does at start to update itself.
' Arguments: the download URL (a folder served over HTTP holding Update.Xml and the zips) and the
' program folder (holding its own Update.Xml). Run through run.sh.
Module Program
    Sub Main(ByVal args() As String)
        Dim objUpdate As New AutoUpdaterLib.LibUpdate(args(0), "Trade", args(1), "1.0.0.0", "Trade Update", False, args(0) & "ReleaseNote.htm")
        ' The splash screen first ends every other process of this process's name; under Mono that
        ' name is mono for every program, so the example does without the splash.
        objUpdate.ShowSlashStatus = True
        Console.WriteLine("UploadLoad: " & objUpdate.UploadLoad())
    End Sub
End Module
