' Buffers log messages in a queue and writes them to a dated file on one background thread, while
' shared helpers append blocks of text to a file path held in a shared field. WriteLine enqueues
' under a lock and then either wakes the writer thread or starts one. WriteLogLine formats the
' oldest message and passes it to _writelog, which opens, appends and closes the file for each
' line. SetLogTime shifts every timestamp by a shared offset, so the offset applies to all
' instances.
Imports System.IO
Imports System.Threading

Namespace Logging


Public Class SurvLogMsg
    Public L_Type As SurvLogType
    Public L_Msg As String
End Class


Public Class SurvLogger
    Private isReady As Boolean = False

    Private swLog As StreamWriter
    Private strLogFile As String = ""

    Private WritelogQ As New Queue(Of SurvLogMsg)
    Private LogMsgQThread As Thread


    Private OmsTime As DateTime = DateTime.Now

    ''' <summary>
    ''' Gap between the clock passed to SetLogTime and the local clock; it is added to DateTime.Now
    ''' when each line is stamped, and it stays zero until SetLogTime is called.
    ''' </summary>
    Private Shared dtNow As System.TimeSpan


    ''' <summary>
    ''' If dt is five minutes ahead of the local clock, dtNow becomes +5 min and every later line is
    ''' stamped five minutes ahead.
    ''' </summary>
    Public Sub SetLogTime(ByVal dt As DateTime)
        OmsTime = dt
        dtNow = dt.Subtract(DateTime.Now)
    End Sub

    Public Sub New(ByVal LogFileName As String)
        Dim dirManager As DirectoryInfo
        With System.AppDomain.CurrentDomain
            Dim strLogFileFolder As String = .BaseDirectory & "log\"

            dirManager = New DirectoryInfo(strLogFileFolder)
            If Not dirManager.Exists Then
                Try
                    dirManager.Create()
                Catch
                    MessageBox.Show("Failed to create 'log' folder in " & strLogFileFolder)
                End Try
            End If
        End With

        ' This assigns the shared path, so GetLogFile on any instance and the shared WriteLog now
        ' use this SquareOff file until LogFileFolder is set again.
        strLogFilePath = System.AppDomain.CurrentDomain.BaseDirectory + "log\" + "SquareOff_" + DateTime.Now.Date.ToString("dd-MM-yyyy") + ".log"
        Init(strLogFilePath)
    End Sub

    Public Sub Init(ByVal LogFileName As String)
        strLogFile = LogFileName
        ' Writing an empty line right away creates the file, or confirms it can be opened, before
        ' any message arrives.
        _writelog("")
    End Sub
    Private Sub openFile()
        Try
            swLog = File.AppendText(strLogFile)
            isReady = True
        Catch ex As Exception
            isReady = False
        End Try
    End Sub
    Private Sub closeFile()
        If isReady = True Then
            Try
                swLog.Close()

            Catch

            End Try
        End If
    End Sub

    Public Function GetLogFile() As String
        Return strLogFilePath
    End Function

    Public Shared Function GetNewLogFilename() As String
        Dim dirManager As DirectoryInfo
        With System.AppDomain.CurrentDomain
            Dim strLogFileFolder As String = .BaseDirectory & "Log\"

            dirManager = New DirectoryInfo(strLogFileFolder)
            If Not dirManager.Exists Then
                Try
                    dirManager.Create()
                Catch
                    MessageBox.Show("Failed to create 'log' folder in " & strLogFileFolder)
                End Try
            End If

            ' Only builds a name such as "Log\05-03-2024.log" under the base folder; no field is
            ' changed.
            Return strLogFileFolder & DateTime.Now.ToString("dd-MM-yyyy") & ".log"
        End With
    End Function

    Public Sub WriteLine(ByVal logtype As SurvLogType, ByVal message As String)
        Dim log As New SurvLogMsg With {.L_Type = logtype, .L_Msg = message}

        Try
            SyncLock WritelogQ
                WritelogQ.Enqueue(log)

                If LogMsgQThread IsNot Nothing AndAlso LogMsgQThread.IsAlive Then
                    ' The writer sleeps indefinitely while the queue is empty, so interrupting it
                    ' wakes it to write the new entry. If it is busy instead, the interrupt
                    ' surfaces at its next sleep and is caught, and the loop continues.
                    LogMsgQThread.Interrupt()
                Else
                    LogMsgQThread = New Thread(AddressOf Me.WriteLogLine)
                    LogMsgQThread.IsBackground = True
                    LogMsgQThread.Start()
                End If
            End SyncLock

        Catch ex As Exception
            MessageBox.Show(ex.StackTrace.ToString())
        End Try
    End Sub

    Public Sub WriteLogLine()
        While (True)
            Try
                Dim isEmpty As Boolean
                SyncLock WritelogQ
                    isEmpty = WritelogQ.Count < 1
                End SyncLock
                If isEmpty Then
                    ' Only an interrupt from WriteLine ends this sleep, by throwing
                    ' ThreadInterruptedException.
                    Thread.Sleep(Timeout.Infinite)
                End If

                SyncLock WritelogQ
                    ' Peek rather than Dequeue means a line whose write fails stays at the head
                    ' and is tried again on the next pass, which keeps the order of lines.
                    Dim log As SurvLogMsg = WritelogQ.Peek()

                    ' The hh and tt formats give a 12-hour time with AM/PM, offset by dtNow.
                    Dim strTime As String = DateTime.Now.Add(dtNow).ToString("hh:mm:ss.fff tt ")

                    Select Case log.L_Type
                        Case SurvLogType.Info
                            strTime += "INFO : "
                            Exit Select
                        Case SurvLogType.Warning
                            strTime += "WARN : "
                            Exit Select
                        Case SurvLogType.Error
                            strTime += "FATAL:"
                            Exit Select
                    End Select

                    strTime += log.L_Msg

                    If _writelog(strTime) = True Then
                        WritelogQ.Dequeue()
                    End If
                End SyncLock
            Catch ex As ThreadInterruptedException
            Catch ex As Exception
            End Try
        End While
    End Sub
    ''' <summary>
    ''' The file is opened and closed around each line, so nothing stays buffered between messages;
    ''' False means opening or writing failed.
    ''' </summary>
    Private Function _writelog(ByVal msg As String) As Boolean
        Dim isSuccess As Boolean = False

        Try
            openFile()
            If isReady Then
                swLog.WriteLine(msg)
                isSuccess = True
            End If
            closeFile()
        Catch
            isSuccess = False
        Finally
            closeFile()
        End Try

        Return isSuccess
    End Function


#Region "From GCD"
    Protected Shared strLogFilePath As String
    Public Shared Property LogFileFolder() As String
        Get
            Return strLogFilePath
        End Get
        Set(ByVal value As String)
            ' A folder "C:\Logs" gives "C:\Logs\LogMesage_<dd-MM-yyyy>.txt", replacing the path
            ' the constructor set.
            strLogFilePath = value + "\LogMesage_" + DateTime.Now.Date.ToString("dd-MM-yyyy") + ".txt"
        End Set
    End Property

    Private Shared sw As StreamWriter
    ''' <summary>
    ''' Each call appends the text, then the current time, then a separator line, and returns False
    ''' if any of it throws.
    ''' </summary>
    Public Shared Function WriteLog(ByVal strlog As String) As Boolean
        Try
            sw = New StreamWriter(strLogFilePath, True)
            sw.WriteLine(strlog)
            sw.WriteLine(DateTime.Now.ToString())
            sw.WriteLine("^^-------------------------------------------------------------------^^")
            sw.Flush()
            sw.Close()
        Catch
            Return False
        Finally
            If sw IsNot Nothing Then
                Try
                    sw.Close()
                Catch
                End Try
            End If
        End Try
        Return True
    End Function

#End Region

End Class
End Namespace
