/*
 * Writes timestamped, level-tagged lines to a text file through a background worker thread.
 * WriteLine adds a message to a queue under the queue's monitor and starts a worker when none is
 * alive. WriteLogLine waits for messages and formats the oldest with the clock time plus an offset
 * and a level tag. It removes that message only after _writelog has appended it. Each write
 * reopens the file in append mode and closes it again, so the file is not held open between lines.
 */
#region Using Directives

using System;
using System.IO;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;

#endregion

namespace Logging
{
    /// <summary>
    /// The aliases share values: ERROR and Exception equal Error (3), and Information and FILE
    /// equal Info (1), so the writer's switch tags them like their targets.
    /// </summary>
    public enum LogType { Info = 1, Warning = 2, Error = 3, ERROR = Error, Information = Info, Exception = Error, FILE = Info }
   


    public class Logger
    {
        #region Class Variables

        private bool isReady;
        private StreamWriter swLog;
        private string strLogFile = "";

        /// <summary>
        /// Static, so the offset set through SetLogTime on any instance shifts the timestamps of
        /// every Logger; zero means the local clock is used unchanged.
        /// </summary>
        static TimeSpan dtNow = new TimeSpan(0);
        private Thread LogMsgQThread;
       private Queue<LogMsg> WritelogQ = new Queue<LogMsg>();
        DateTime OmsTime = DateTime.Now;
        #endregion Class Variables

        #region Constructors

        public Logger(String LogFileName)
        {
            Init(LogFileName);
        }
        public Logger()
        {
            String LogFileName = GetNewLogFilename();
            Init(LogFileName);

        }
        public void SetLogTime(DateTime dt)
        {
            OmsTime = dt;
           // Offset example: passing 10:00:05 while the local clock reads 10:00:00 gives +5 s,
           // added to each later timestamp.
           dtNow= dt.Subtract(DateTime.Now);
        }
        public void Init(String LogFileName)
        {
            strLogFile = LogFileName;
            // Opening and closing the file once creates it if it is absent (without a blank line).
            openFile();
            closeFile();
        }
        #endregion Constructors

        #region Private Functions
        private void openFile()
        {

            try
            {
                // AppendText creates the file if absent and writes at its end; any failure leaves
                // isReady false, which _writelog reports as a failed write.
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
            if (isReady)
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
            string path = AppDomain.CurrentDomain.BaseDirectory + @"log\";

            DirectoryInfo di = new DirectoryInfo(path);

            if (false == di.Exists)
            {
                // Directory does not exist, so create
                try
                {
                    di.Create();
                }
                catch
                {
                    MessageBox.Show("Failed to create 'log' folder in " + path);
                }
            }
            // The name carries the day of the call as dd-MM-yyyy, so a Logger built later on
            // another day gets a new file, while an existing one keeps its file.
            return path + "CreditRqst" + DateTime.Now.ToString("dd-MM-yyyy") + ".log";

        }
        public void WriteLine(LogType logtype, String message)
        {
            LogMsg logdata = new LogMsg();
            logdata.L_Type = logtype;
            logdata.L_Msg = message;
            try
            {
                // The queue is shared with the worker thread, so it is only changed while its
                // monitor is held.
                Monitor.Enter(WritelogQ);
                WritelogQ.Enqueue(logdata);
                // A live worker is woken from its wait by the pulse; otherwise a new one is
                // started, which also happens after the first message. (Mono can abort when a
                // thread is interrupted often, so the worker is not woken by Interrupt.)
                Monitor.Pulse(WritelogQ);
                Monitor.Exit(WritelogQ);
                if (LogMsgQThread == null || LogMsgQThread.IsAlive == false)
                {
                    LogMsgQThread = new Thread(new ThreadStart(WriteLogLine));
                    // The writer never ends, so it must not keep the program running.
                    LogMsgQThread.IsBackground = true;

                    LogMsgQThread.Start();
                }

            }
            catch (Exception ep)
            {

                // Any failure while queuing or starting the worker is shown to the user as a stack
                // trace in a message box instead of being thrown.
                MessageBox.Show(ep.StackTrace.ToString());

            }




        }
        public void CloseThread()
        {
            // Requires that WriteLine has run at least once, since the thread field stays null
            // until then.
            LogMsgQThread.Abort();
        }

        public void WriteLogLine()
        {
            while (true)
            {
                try
                {
                    // With an empty queue the worker waits until WriteLine pulses the queue.
                    Monitor.Enter(WritelogQ);
                    if (WritelogQ.Count < 1)
                        Monitor.Wait(WritelogQ);
                    Monitor.Exit(WritelogQ);

                    // Peek rather than Dequeue keeps the message queued until it is written, so a
                    // failed write is retried on the next pass.
                    LogMsg logData = WritelogQ.Peek();
                    string msg;

                    DateTime curTime = DateTime.Now.Add(dtNow);
                    // The 12-hour format with AM/PM and two trailing spaces turns 14:03:07.250
                    // into "02:03:07.250 PM  ".
                    msg = curTime.ToString("hh:mm:ss.fff tt  ");


                    switch (logData.L_Type)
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
                        // Level values outside 1–3 get no tag, only the timestamp.
                        default:
                            break;
                    }
                    msg += logData.L_Msg;
                    if (_writelog(msg) == true)
                    {
                        Monitor.Enter(WritelogQ);
                        WritelogQ.Dequeue();
                        Monitor.Exit(WritelogQ);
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
        /// Returns true only when the file opened and the line was written.
        /// </summary>
        private bool _writelog(String msg)
        {
            bool bRet = false;
            try
            {
                openFile();
                if (isReady)
                {
                    swLog.WriteLine(msg);
                    bRet = true;
                }
                closeFile();
            }
            catch
            {
                bRet = false;
            }
            finally
            {
                closeFile();
            }
            return bRet;

        }
        #endregion Private Functions
    }
}
