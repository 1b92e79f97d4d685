' Appends timestamped, severity-tagged lines to a per-day log file from a background writer
' thread. WriteLine queues each message under a lock on WritelogQ, then either wakes the existing
' writer with Interrupt or starts a new one. WriteLogLine loops without end: it peeks the oldest
' message, stamps it with the local clock shifted by the offset from SetLogTime, and removes it
' only after _writelog reports success, so a failed write is retried. Each write opens the file
' for append and closes it again, so no handle stays open between lines.
Namespace Logging
''' <summary>
''' One queued entry holding the severity and text that WriteLine fills in.
''' </summary>
Public Class LogMsg
    Public L_Type As LogType
    Public L_Msg As String
End Class

Public Class Logger
    Private isReady As Boolean = False
    Private swLog As IO.StreamWriter
    Private strLogFile As String = ""
    Private WritelogQ As New Queue(Of LogMsg)
    Private LogMsgQThread As System.Threading.Thread
    Private OmsTime As Date = Date.Now
    ''' <summary>
    ''' Shared offset added to the local clock when lines are stamped; it is zero until SetLogTime
    ''' runs, and it applies to every Logger instance.
    ''' </summary>
    Private Shared dtNow As TimeSpan

    Public Sub New(ByVal LogFileName As String)
        Init(LogFileName)
    End Sub

    Public Sub DeleteLogFiles()
        Dim strArrLogFiles() As String

        Dim dtToday As Date = Date.Today
        ' The cutoff is midnight seven days back. It is turned into a string and converted back to
        ' a Date by Date.Compare under the current culture. Run on the 10th, files last written
        ' before midnight of the 3rd are deleted.
        Dim dtCheck As String = CType(dtToday.AddDays(-7), String)
        strArrLogFiles = IO.Directory.GetFiles(Application.StartupPath & "\Log")

        ' Matching files are collected during the scan and deleted afterwards in a second loop.
        Dim strArrLogDtls As New ArrayList

        For intCtr As Integer = 0 To strArrLogFiles.Length - 1
            If Date.Compare(IO.File.GetLastWriteTime(strArrLogFiles(intCtr)), dtCheck) < 0 Then
                strArrLogDtls.Add(strArrLogFiles(intCtr))
            End If
        Next

        For Each sstrFileName As String In strArrLogDtls
            IO.File.Delete(sstrFileName)
        Next
    End Sub

    Public Sub New()
        Dim LogFilename As String = GetNewLogFilename()
        Init(LogFilename)
        DeleteLogFiles()
    End Sub

    Public Sub SetLogTime(ByVal dt As Date)
        OmsTime = dt
        ' Stores the gap between the given time and the local clock. Passing 10:05 while the local
        ' clock reads 10:00 stamps every later line five minutes ahead.
        dtNow = dt.Subtract(Date.Now)
    End Sub

    Public Sub Init(ByVal LogFileName As String)
        strLogFile = LogFileName
        ' Writing an empty line at once creates the file if it is missing and adds a blank
        ' separator line.
        _writelog("")
    End Sub


    Private Sub openFile()
        Try
            ' AppendText creates the file when needed. On failure isReady stays False, so
            ' _writelog reports the line as not written.
            swLog = IO.File.AppendText(strLogFile)
            isReady = True
        Catch ex As Exception
            isReady = False
        End Try
    End Sub

    Private Sub closeFile()
        If isReady = True Then
            Try
                swLog.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Shared Function GetNewLogFilename() As String

        Dim strLogName, strLogFolder As String

        Dim d As AppDomain = AppDomain.CurrentDomain
        strLogFolder = d.BaseDirectory + "log\"

        Dim dInfo As New System.IO.DirectoryInfo(strLogFolder)

        If Not dInfo.Exists Then
            Try
                dInfo.Create()
            Catch ex As Exception
                MessageBox.Show("Failed to create 'log' folder in " & strLogFolder)
            End Try
        End If
        ' The name follows a day-month-year pattern, so all instances created on the same day
        ' share one file.
        strLogName = strLogFolder & System.DateTime.Now.ToString("dd-MM-yyyy") & ".log"
        Return strLogName

    End Function


    Public Sub WriteLine(ByVal logtype As LogType, ByVal message As String)
        Dim m As New LogMsg
        m.L_Type = logtype
        m.L_Msg = message

        Try

            ' The enqueue and the thread check share one lock. If the writer is alive, Interrupt
            ' wakes it from its sleep. If it is not sleeping yet, the pending interrupt makes its
            ' next Sleep throw at once, so the new message is not stranded.
            SyncLock WritelogQ
                WritelogQ.Enqueue(m)

                If LogMsgQThread IsNot Nothing Then
                    If LogMsgQThread.IsAlive Then
                        LogMsgQThread.Interrupt()
                        Exit Sub
                    End If
                End If

                ' A thread is started only when none exists or the previous one has ended. As a
                ' background thread it does not keep the process alive on exit.
                LogMsgQThread = New Threading.Thread(AddressOf WriteLogLine)
                LogMsgQThread.IsBackground = True
                LogMsgQThread.Start()
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.StackTrace.ToString)
        End Try
    End Sub

    Public Sub WriteLogLine()
        Do
            Try
                Dim isEmpty As Boolean
                SyncLock WritelogQ
                    isEmpty = WritelogQ.Count < 1
                End SyncLock
                If isEmpty Then
                    ' The thread sleeps until WriteLine interrupts it. The
                    ' ThreadInterruptedException is caught below, and the loop checks the queue
                    ' again.
                    Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
                End If
                SyncLock WritelogQ
                    ' Peek is used rather than Dequeue, so the message stays queued until the
                    ' append succeeds and is tried again on the next pass.
                    Dim m As LogMsg = WritelogQ.Peek
                    Dim dt As Date = DateTime.Now.Add(dtNow)
                    ' The stamp is 12-hour time with milliseconds and AM/PM, such as 02:15:07.123
                    ' PM. Error is tagged FATAL, and any other type gets no tag.
                    Dim msg As String = dt.ToString("hh:mm:ss.fff tt ")
                    Select Case m.L_Type
                        Case LogType.Info
                            msg &= "INFO : "
                        Case LogType.Warning
                            msg &= "WARN : "
                        Case LogType.Error
                            msg &= "FATAL:"
                        Case Else
                    End Select
                    msg &= m.L_Msg

                    If _writelog(msg) = True Then
                        WritelogQ.Dequeue()
                    End If
                End SyncLock
            Catch ex As Threading.ThreadInterruptedException

            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Function _writelog(ByVal msg As String) As Boolean
        Dim retVal As Boolean = False

        Try
            openFile()
            If isReady = True Then
                swLog.WriteLine(msg)
                retVal = True
            End If
            closeFile()

        Catch
            retVal = False
        Finally
            ' Finally closes the file again so it is released even if WriteLine throws. closeFile
            ' ignores errors from a second Close.
            closeFile()
        End Try


        Return retVal
    End Function


End Class

End Namespace
