Imports System.Windows.Forms
Imports Surveillance

Namespace Surveillance028

    ''' <summary>What the 028 screen tests share: the database, controls by name and an answerer of message boxes.</summary>
    Public Module Screens
        Public Const Conn As String = "Server=127.0.0.1;Port=3306;Database=FLIP_SURVEILLANCE;Uid=flip;Pwd=flip;Allow Zero Datetime=true"

        Public Function Sql(ByVal text As String) As Object
            Using c As New MySql.Data.MySqlClient.MySqlConnection(Conn)
                c.Open()
                Return New MySql.Data.MySqlClient.MySqlCommand(text, c).ExecuteScalar()
            End Using
        End Function

        Public Function Ctl(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
            Return CType(frm.Controls.Find(name, True)(0), T)
        End Function

        Private ReadOnly Timers As New List(Of Timer)

        ''' <summary>Runs Tick every 100 ms on the window's thread until disposed, at the latest when the InProgram it runs in ends.</summary>
        Public Function Every(ByVal Tick As Action) As Timer
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub() Tick()
            Timers.Add(t)
            t.Start()
            Return t
        End Function

        ''' <summary>Answers each message box the code opens (Yes where it asks) and keeps its text.</summary>
        Public Function Answerer(ByVal seen As List(Of String)) As Timer
            Return Every(Sub()
                             For Each f As Form In Application.OpenForms
                                 If f.GetType().Name.Contains("MessageBox") Then
                                     Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                                     seen.Add(CStr(f.GetType().GetField("msgbox_text", flags).GetValue(f)))
                                     Dim yes As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                     If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                                     Exit For
                                 End If
                             Next
                         End Sub)
        End Function

        ''' <summary>Runs the message loop until Done holds (10 s at most), then asserts it.</summary>
        Public Sub Wait(ByVal Done As Func(Of Boolean))
            For i As Integer = 0 To 500
                If Done() Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            Xunit.Assert.True(Done())
        End Sub

        ''' <summary>
        ''' The program's window shown as before its login: Load's login dialog left out, the window's handles made, so the
        ''' feed's thread hands its status messages to the window's thread as in the program (Load starts the session).
        ''' </summary>
        Public Function ShownWindow() As MainWindow
            Dim main As New MainWindow
            RemoveHandler main.Load, DirectCast([Delegate].CreateDelegate(GetType(System.EventHandler), main, "MainWindow_Load"), System.EventHandler)
            main.Show()
            Return main
        End Function

        ''' <summary>The program started as User: its window shown, then MainWindow.StartSession as its Load runs it after the login.</summary>
        Public Function StartProgram(ByVal User As String, ByVal Password As String) As MainWindow
            Dim main As MainWindow = ShownWindow()
            Xunit.Assert.True(main.StartSession(User, Password))
            Return main
        End Function

        ''' <summary>
        ''' Runs Act in the program started as User, each message box answered (its text in seen); then stops the
        ''' timers started, ends the program (CloseMain) and runs the SQL After.
        ''' </summary>
        Public Sub InProgram(ByVal Act As Action(Of MainWindow, List(Of String)), Optional ByVal After As String = Nothing, Optional ByVal User As String = "admin", Optional ByVal Password As String = "admin")
            Dim seen As New List(Of String)
            Answerer(seen)
            Dim main As MainWindow = StartProgram(User, Password)
            Try
                Act(main, seen)
            Finally
                Timers.ForEach(Sub(t) t.Dispose())
                Timers.Clear()
                CloseMain(main)
                If After IsNot Nothing Then Sql(After)
            End Try
        End Sub

        ''' <summary>Clicks the main window's menu item at Path, by captions without their "&amp;" ("Master", "User Settings").</summary>
        Public Sub ClickMenu(ByVal main As Form, ByVal ParamArray Path() As String)
            Dim items As ToolStripItemCollection = main.MainMenuStrip.Items
            Dim item As ToolStripMenuItem = Nothing
            For Each caption As String In Path
                item = items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text.Replace("&", "") = caption)
                items = item.DropDownItems
            Next
            item.PerformClick()
        End Sub

        ''' <summary>
        ''' Clicks the program's toolbar button as the mouse does: the toolbar's ItemClicked (which 010
        ''' handles), then the button's Click (Mono's PerformClick raises only the Click).
        ''' </summary>
        Public Sub ClickToolbar(ByVal item As ToolStripItem)
            AuditWritten()
            Xunit.Assert.True(item.Enabled)
            GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(item.Owner, {New ToolStripItemClickedEventArgs(item)})
            item.PerformClick()
        End Sub

        '''
        ''' As a person does before the next action: the audit write that a save of a 010 screen has started
        ''' on its own thread (Handler.SaveAuditTrail, which ends by clearing the Shared DBTran) has ended.
        '''
        Private Sub AuditWritten()
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                For Each h As Reflection.FieldInfo In f.GetType().GetFields(flags).Where(Function(x) x.FieldType Is GetType(FormHandler.Handler))
                    If h.GetValue(f) Is Nothing Then Continue For
                    Dim audit As Threading.Thread = CType(GetType(FormHandler.Handler).GetField("t_AuditTrail", flags).GetValue(h.GetValue(f)), Threading.Thread)
                    If audit IsNot Nothing Then Wait(Function() Not audit.IsAlive)
                Next
            Next
        End Sub

        ''' <summary>The OMS stand-in's log, a line each.</summary>
        Public Function OmsLog() As String()
            Using r As New IO.StreamReader(New IO.FileStream("/tmp/trading-oms-server/oms-server.log", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                Return r.ReadToEnd().Split(ControlChars.Lf)
            End Using
        End Function

        ''' <summary>The admin messages the OMS stand-in has taken, as "queue MessageType TableName" (its log).</summary>
        Public Function OmsAdmin() As List(Of String)
            Return OmsLog().Where(Function(l) l.Contains(" admin ")).Select(Function(l) l.Substring(l.IndexOf(" admin ") + 7).Trim()).ToList()
        End Function

        ''' <summary>Once 026's search window is open, Act on it and its list (row 0 the filter row), from a timer.</summary>
        Public Function InSearch(ByVal Act As Action(Of Form, DataGridView)) As Timer
            Dim t As Timer = Nothing
            t = Every(Sub()
                          Dim f As Form = Application.OpenForms.OfType(Of SEARCH.frmSearch)().FirstOrDefault()
                          If f Is Nothing Then Exit Sub
                          t.Stop()
                          Act(f, f.Controls.OfType(Of DataGridView)().First())
                      End Sub)
            Return t
        End Function

        ''' <summary>Picks the search window's row whose cell Col is Value, with its Select button.</summary>
        Public Sub PickRow(ByVal f As Form, ByVal grid As DataGridView, ByVal Col As Integer, ByVal Value As String)
            grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().Skip(1).First(Function(r) CStr(r.Cells(Col).Value & "") = Value).Cells(0)
            f.Controls.OfType(Of Panel)().First().Controls.OfType(Of Button)().First(Function(b) b.Text = "&Select").PerformClick()
        End Sub

        ''' <summary>Acts on the common dialog (Mono's: SaveFileDialog, ColorDialog...) that the program shows, from a timer.</summary>
        Public Function InDialog(ByVal Act As Action(Of CommonDialog)) As Timer
            Return Every(Sub()
                             Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(d) d.GetType().Name = "DialogForm" AndAlso d.Visible)
                             If f IsNot Nothing Then Act(CType(f.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), CommonDialog))
                         End Sub)
        End Function

        ''' <summary>Answers the program's save-file dialog with FileName.</summary>
        Public Function SaveAs(ByVal FileName As String) As Timer
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Return InDialog(Sub(dlg)
                                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = FileName
                                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
                            End Sub)
        End Function

        ''' <summary>The first sheet of the workbook FileName, each row as its cells joined by tabs.</summary>
        Public Function ReadSheet(ByVal FileName As String) As List(Of String)
            Using fs As New IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
                Dim sheet As NPOI.SS.UserModel.ISheet = NPOI.SS.UserModel.WorkbookFactory.Create(fs).GetSheetAt(0)
                Dim rows = Enumerable.Range(0, sheet.LastRowNum + 1).Select(Function(r) sheet.GetRow(r)).Where(Function(r) r IsNot Nothing)
                Return rows.Select(Function(r) String.Join(vbTab, Enumerable.Range(0, Math.Max(0, CInt(r.LastCellNum))).Select(Function(c) If(r.GetCell(c) Is Nothing, "", r.GetCell(c).ToString())))).ToList()
            End Using
        End Function

        ''' <summary>
        ''' Ends the program's session as closing its main window does (logout, broker connection, desk), once the
        ''' last save's audit is written, then disposes it with the screens it holds: as after the program's exit,
        ''' EventHandler keeps none of them and 010's per-process state is as a new start finds it.
        ''' </summary>
        Public Sub CloseMain(ByVal main As MainWindow)
            AuditWritten()
            GetType(Form).GetMethod("OnFormClosed", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, New Object() {New FormClosedEventArgs(CloseReason.UserClosing)})
            main.Dispose()
            FormHandler.Handler.MainToolStrip = Nothing
            FormHandler.Handler.CacheUserRights = New DataTable      ' 010 caches one user's rights per process
            FormHandler.Handler.EnableAuditTrail = False
            FormHandler.FormAppearance.bSetColor = False            ' and reads the user's colours once
            ' the feed's session outlives the program in this process and the next start's login starts one more poll
            ' timer on it: stopped as the process's end stops it (two make each other reconnect, and a reconnect that
            ' disposes the timer while the other ticks ends the process)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            For Each feed As FEAPI.Session In CType(GetType(FEAPI.SessionManager).GetField("sessionMap", flags).GetValue(FEAPI.SessionManager.getInstance()), IDictionary(Of String, FEAPI.Session)).Values
                Dim handler As Object = GetType(FEAPI.Session).GetField("dataHandle", flags).GetValue(feed)
                CType(handler.GetType().GetField("ConnectionPollTimer", flags).GetValue(handler), Threading.Timer)?.Change(-1, -1)
            Next
            For Each screen As Reflection.FieldInfo In GetType(EventHandler).GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
                If TypeOf screen.GetValue(Nothing) Is Form Then
                    CType(screen.GetValue(Nothing), Form).Dispose()
                    screen.SetValue(Nothing, Nothing)
                End If
            Next
        End Sub
    End Module
End Namespace
