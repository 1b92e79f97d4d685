Namespace My
    ''' <summary>The program starts with its main window (MainWindow), which logs the user in.</summary>
    Partial Friend Class MyApplication
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Surveillance.MainWindow
        End Sub

        ''' <summary>
        ''' The main window has closed (and logged out of the OMS): the program ends, with the threads the
        ''' libraries leave running (the logger's writer, the broker and feed connections).
        ''' </summary>
        Protected Overrides Sub OnShutdown()
            MyBase.OnShutdown()
            Environment.Exit(0)
        End Sub
    End Class
End Namespace
