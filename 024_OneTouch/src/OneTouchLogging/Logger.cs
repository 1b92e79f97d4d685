/*
 * Writes timestamped, level-tagged lines to a text log file through a queue and a single
 * background thread. WriteLine adds a message to the queue under the queue's own monitor, pulses
 * it, and starts the worker thread if none is running. The worker peeks at the head message,
 * formats it, and removes it only after _writelog reports a successful append. _writelog reopens
 * and closes the file for every line, so no handle stays open between messages.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Threading;

namespace OneTouchLogging
{
    /// <summary>
    /// Values run Info = 1, Warning = 2, Error = 3; WriteLogLine maps each to its text tag.
    /// </summary>
    public enum LogType
    {
        Info = 1,
        Warning,
        Error
    }
    public class LogMsg
    {
        public LogType L_Type;
        public String L_Msg;
    }

    public class Logger
    {
        private String strLogFile = "";
        /// <summary>
        /// Set only by openFile; it tells _writelog and closeFile whether swLog was opened.
        /// </summary>
        private bool isReady = false;
        private delegate void WriteLogDelegate(LogType logtype, String message);
        private StreamWriter swLog;
        private Thread LogMsgQThread;

        /// <summary>
        /// Shared by callers of WriteLine and the worker thread; the queue object itself is the
        /// lock and the Monitor signal.
        /// </summary>
        private Queue<LogMsg> WritelogQ = new Queue<LogMsg>();

        public Logger(String LogFileName)
        {
            Init(LogFileName);
        }

        public Logger()
        {
            String sNewLogFile = GetNewLogFilename();
            Init(sNewLogFile);
        }

        public void Init(String LogFileName)
        {
            this.strLogFile = LogFileName;
            // Writes an empty line directly, bypassing the queue, so each new Logger appends one
            // blank line to its file.
            _writelog("");
        }

        private void openFile()
        {
            try
            {
                // AppendText creates the file if it does not exist and adds to its end otherwise.
                swLog = File.AppendText(strLogFile);
                isReady = true;
            }
            catch (Exception)
            {
                isReady = false;
            }
        }

        private void closeFile()
        {
            if (isReady == true)
            {
                try
                {

                    swLog.Close();
                }
                catch
                { }
            }
        }

        public static String GetNewLogFilename()
        {
            AppDomain curDomain = AppDomain.CurrentDomain;
            // A log folder under the application's base directory holds all files this method
            // names.
            String sLogName = curDomain.BaseDirectory + "log\\";
            DirectoryInfo dirLogs = new DirectoryInfo(sLogName);

            if (dirLogs.Exists == false)
            {
                try
                {
                    dirLogs.Create();
                }
                catch
                {
                    MessageBox.Show("Failed to create 'log' folder in " + sLogName);
                }
            }

            // The day-month-year stamp gives each calendar day its own file name, but the name is
            // fixed once Init stores it.
            return sLogName + "OneTouch" + DateTime.Now.ToString("dd-MM-yyyy") + ".log";
        }


        public void WriteLine(OneTouchLogging.LogType logtype, String message)
        {

            LogMsg LMesg = new LogMsg();

            LMesg.L_Type = logtype;
            LMesg.L_Msg = message;
            try
            {
                System.Threading.Monitor.Enter(WritelogQ);
                WritelogQ.Enqueue(LMesg);
                // The worker waits when the queue is empty and the pulse wakes it. (Mono can
                // abort when a thread is interrupted often, so it is not woken by Interrupt.)
                System.Threading.Monitor.Pulse(WritelogQ);
                System.Threading.Monitor.Exit(WritelogQ);

                // The worker is started lazily on the first message and started again if it has
                // ended.
                if ((LogMsgQThread == null) || LogMsgQThread.IsAlive == false)
                {
                    LogMsgQThread = new System.Threading.Thread(WriteLogLine);
                    // As a background thread it does not keep the process running, so messages
                    // still queued at exit are not written.
                    LogMsgQThread.IsBackground = true;
                    LogMsgQThread.Start();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.StackTrace.ToString());
            }



        }
        private void WriteLogLine()
        {
            while (true)
            {
                try
                {
                    System.Threading.Monitor.Enter(WritelogQ);
                    if (WritelogQ.Count < 1)
                    {
                        // Sleeps until WriteLine pulses the queue after adding a message.
                        System.Threading.Monitor.Wait(WritelogQ);
                    }
                    System.Threading.Monitor.Exit(WritelogQ);

                    // Peek rather than Dequeue keeps the message queued until it is written.
                    LogMsg LMesg = WritelogQ.Peek();
                    // For example, an Info message "start" becomes "14:05:09 - INFO : start".
                    String Message = DateTime.Now.ToString("HH:mm:ss - ");
                    switch (LMesg.L_Type)
                    {
                        case LogType.Info:
                            Message += "INFO : ";
                            break;
                        case LogType.Warning:
                            Message += "WARN : ";
                            break;
                        case LogType.Error:
                            // Error carries the tag "FATAL:" with no space before the message.
                            Message += "FATAL:";
                            break;
                    }


                    Message += LMesg.L_Msg;

                    // On a failed write the message stays at the head of the queue and the next
                    // loop pass tries it again.
                    if (_writelog(Message) == true)
                    {
                        lock (WritelogQ)
                        {
                            WritelogQ.Dequeue();
                        }
                    }
                }
                catch (ThreadInterruptedException)
                {
                }
                catch
                {
                }

            }
        }
        /// <summary>
        /// Opens the file for append, writes one line, then closes it; returns true only when the
        /// line was written.
        /// </summary>
        private bool _writelog(String msg)
        {
            bool isWritten = false;
            try
            {
                openFile();
                if (isReady == true)
                {
                    swLog.WriteLine(msg);
                    isWritten = true;
                }
                closeFile();
            }
            catch
            {
                isWritten = false;
            }
            finally
            {
                closeFile();
            }
            return isWritten;
        }

    }
}
