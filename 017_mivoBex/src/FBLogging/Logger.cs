/*
 * Builds log entries and appends them to a date-named text file. WriteErrorLog turns an exception
 * into labelled lines, and WriteLog pairs a message with the current timestamp. Both pass their
 * lines to Write, which holds one lock while it creates the folder and writes the lines plus a
 * separator.
 */
using System;
using System.IO;

namespace mivoBex.FBLogging
{
    /// <summary>
    /// Log file of the local cache: one file a day in LogFileFolder, appended to and closed on
    /// every call; a failed write returns false instead of throwing (as 023's Util.Logger).
    /// </summary>
    public static class Logger
    {
        private static string logFileFolder = AppDomain.CurrentDomain.BaseDirectory + "Log";
        private static readonly object sync = new object();

        public static string LogFileFolder
        {
            get { return logFileFolder; }
            set { logFileFolder = value; }
        }

        private static string LogFilePath
        {
            // The name is rebuilt from today's date, as day-month-year, on every write, so writes
            // after midnight go to a new file.
            get { return Path.Combine(logFileFolder, "mivoBex_" + DateTime.Now.Date.ToString("dd-MM-yyyy") + ".txt"); }
        }

        private static bool Write(params string[] lines)
        {
            try
            {
                lock (sync)
                {
                    // CreateDirectory does nothing if the folder exists, so calling it on every
                    // write still works after LogFileFolder changes.
                    Directory.CreateDirectory(logFileFolder);
                    using (StreamWriter sw = new StreamWriter(LogFilePath, true))
                    {
                        foreach (string line in lines) sw.WriteLine(line);
                        sw.WriteLine("^^........................................................^^");
                    }
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static bool WriteErrorLog(Exception objException)
        {
            // If TargetSite is null, as for an exception that was never thrown, the method is
            // logged as empty.
            return WriteErrorLog(objException, objException.TargetSite != null ? objException.TargetSite.Name : "");
        }

        public static bool WriteErrorLog(Exception objException, string method)
        {
            // A null Source or StackTrace becomes an empty string before Trim is called.
            return Write("Source\t\t: " + (objException.Source ?? "").Trim(),
                         "Method\t\t: " + method,
                         "Date\t\t: " + DateTime.Now.ToShortDateString(),
                         "Time\t\t: " + DateTime.Now.ToLongTimeString(),
                         "Error\t\t: " + objException.Message.Trim(),
                         "Stack Trace\t: " + (objException.StackTrace ?? "").Trim());
        }

        public static bool WriteLog(string strlog)
        {
            return Write(strlog, DateTime.Now.ToString());
        }
    }
}
