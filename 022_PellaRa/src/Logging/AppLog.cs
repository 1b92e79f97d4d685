using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace Logging
{
    public class LogMsg
    {
        public LogType L_Type;
        public String L_Msg;
    }

    /// <summary>
    /// Tool with which users can create logfiles
    /// </summary>
    public class Logger
    {
        private bool isReady;
        private String strLogFile = "";
        private StreamWriter swLog;

        private Queue<LogMsg> WritelogQ = new Queue<LogMsg>();

        private Thread LogMsgQThread;
        private DateTime OmsTime = DateTime.Now;
        private static TimeSpan dtNow = new TimeSpan(0);

        public Logger(String LogFileName)
        {
            Init(LogFileName);
        }

        public Logger()
        {
            String logFile = GetNewLogFilename();
            Init(logFile);
        }

        public void SetLogTime(DateTime dt)
        {
            OmsTime = dt;
            // Offset between the given clock and the local clock, kept static so every Logger
            // stamps lines with it. A dt five seconds ahead gives +00:00:05.
            dtNow = dt.Subtract(DateTime.Now);
        }

        /// <summary>
        /// Initialise the log-file.
        /// </summary>
        public void Init(String LogFileName)
        {
            // The empty write right after storing the path appends a blank line, creating the file
            // or showing early that it cannot be opened.
            strLogFile = LogFileName;
            _writelog("");
        }

        /// <summary>
        /// Open the log-file.
        /// </summary>
        private void openFile()
        {
            try
            {
                swLog = File.AppendText(strLogFile);
                isReady = true;
            }
            catch (Exception)
            {
                isReady = false;
            }
        }

        /// <summary>
        /// Close the log-file.
        /// </summary>
        private void closeFile()
        {
            if (isReady == true)
            {
                try
                {
                    swLog.Close();
                }
                catch { }
            }
        }

        public static String GetNewLogFilename()
        {
            // LogPath ends in "ChatLog.txt" with no trailing separator, so this directory is
            // created under that name and the file name below is placed inside it.
            String LogPath = PellaRa.PellaRa.LogPath + "\\ChatLog.txt";

            DirectoryInfo TheDir = new DirectoryInfo(LogPath);
            if (TheDir.Exists == false)
            {
                //create the dir
                try
                {
                    TheDir.Create();
                }
                catch 
                {
                    MessageBox.Show("Failed to create 'log' folder in " + LogPath, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            // One file per calendar day, named with "dd-MM-yyyy".
            String NewFileName = Path.Combine(LogPath, "CHAT " + DateTime.Now.ToString("dd-MM-yyyy") + ".log");
            return NewFileName;
        }

        /// <summary>
        /// Write a message to the log-file.
        /// </summary>
        /// <param name="message">The message that you want to place in the log-file.</param>
        public void WriteLine(LogType logtype, String message)
        {
            LogMsg l = new LogMsg();

            l.L_Type = logtype;
            l.L_Msg = message;
            try
            {
                // The queue is shared with the writer thread, so enqueue and dequeue both lock it.
                Monitor.Enter(WritelogQ);
                WritelogQ.Enqueue(l);
                // A live writer waits while the queue is empty, so it is woken by the pulse;
                // otherwise a new writer is started. (Mono can abort when a thread is
                // interrupted often, so the writer is not woken by Interrupt.)
                Monitor.Pulse(WritelogQ);
                Monitor.Exit(WritelogQ);
                if ((LogMsgQThread == null) || (LogMsgQThread.IsAlive == false))
                {
                    LogMsgQThread = new Thread(WriteLogLine);
                    LogMsgQThread.Start();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.StackTrace.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        public void CloseThread()
        {
            // Throws if no message has been written yet, since the thread is created only by
            // WriteLine.
            LogMsgQThread.Abort();
        }

        public void WriteLogLine()
        {
            while (true)
            {
                try
                {
                    // Waits until WriteLine pulses the queue.
                    Monitor.Enter(WritelogQ);
                    if (WritelogQ.Count < 1)
                        Monitor.Wait(WritelogQ);
                    Monitor.Exit(WritelogQ);

                    //peek the queue and check by writing
                    //if no error dequeue.
                    LogMsg logmsg = WritelogQ.Peek();
                    DateTime dtNow = DateTime.Now.Add(Logger.dtNow);
                    // Uses a 12-hour clock with hundredths of a second, as in "03:04:05.06 PM  ".
                    String msg = dtNow.ToString("hh:mm:ss.ff tt  ");
                    switch (logmsg.L_Type)
                    {
                        case LogType.Info:
                            msg += "INFO : ";
                            break;
                        case LogType.Warning:
                            msg += "WARN : ";
                            break;
                        case LogType.Error:
                            msg += "FATAL:";
                            break;
                    }
                    msg += logmsg.L_Msg;
                    // The file is opened and closed for each line, so nothing stays buffered
                    // between writes.
                    if (_writelog(msg))
                    {
                        Monitor.Enter(WritelogQ);
                        WritelogQ.Dequeue();
                        Monitor.Exit(WritelogQ);
                    }
                }
                catch (ThreadInterruptedException) { }
                catch { }
            }
        }
        private bool _writelog(String msg)
        {
            bool success = false;
            try
            {
                this.openFile();
                if (isReady == true)
                {
                    this.swLog.WriteLine(msg);
                    success = true;
                }
                this.closeFile();
            }
            catch
            {
                success = false;
            }
            finally
            {
                this.closeFile();
            }
            return success;
        }
    }
}
