/*
 * Appends text entries and exception details to a dated log file whose path is shared static
 * state. The path starts under a log folder beside the executing assembly and can be replaced
 * through LogFilePath or rebuilt from a folder through LogFileFolder. Each write opens the file in
 * append mode, writes one block, closes it and reports success as a bool instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace OMSMessagingAPI.Util
{
    class Logger
    {
        /// <summary>
        /// Built once when the class is first used: the executing assembly's folder plus
        /// log\OMSFEAPI_ and the date as dd-MM-yyyy. The date is not refreshed, so a process
        /// running past midnight keeps the first day's file name unless the path is set again.
        /// </summary>
        protected static String strLogFilePath = Path.GetDirectoryName(new Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath) +
                                                                  "\\log\\" + "OMSFEAPI_" +
                                                                  DateTime.Now.Date.ToString("dd-MM-yyyy") + ".txt";

        private static StreamWriter sw = null;
        public static Logger objLogger;
        private Logger()
        {

        }

        /// <summary>
        /// Creates objLogger on the first call and returns that same object afterwards.
        /// </summary>
        public Logger getInstance()
        {
            if (objLogger == null)
            {
                objLogger = new Logger();
            }
            return objLogger;
        }
        public static string LogFilePath
        {
            get
            {
                return strLogFilePath;
            }
            set
            {
                strLogFilePath = value;
            }
        }
        

        /// <summary>
        /// Setting this takes a folder and builds the dated file name under it from today's date;
        /// reading it returns the full file path, the same value as LogFilePath.
        /// </summary>
        public static string LogFileFolder
        {
            set
            {
                strLogFilePath = value + "\\" + "OMSFEAPI_" + DateTime.Now.Date.ToString("dd-MM-yyyy") + ".txt";
            }
            get
            {
                return strLogFilePath;
            }

        }
        public static bool WriteErrorLog(Exception objException)
        {
            bool blnReturn = false;
            try
            {
                // Append mode creates the file if it is missing, but a missing log folder makes
                // the StreamWriter constructor throw, and the method then returns false.
                sw = new StreamWriter(strLogFilePath, true);
                // An exception object that was never thrown has no TargetSite or StackTrace, so
                // these lines throw for it and the method returns false.
                sw.WriteLine("Source\t\t: " + objException.Source.ToString().Trim());

                sw.WriteLine("Method\t\t: " + objException.TargetSite.Name.ToString());
                sw.WriteLine("Date\t\t: " + DateTime.Now.ToShortDateString());
                sw.WriteLine("Time\t\t: " + DateTime.Now.ToLongTimeString());
                sw.WriteLine("Error\t\t: " + objException.Message.ToString().Trim());
                sw.WriteLine("Stack Trace\t: " + objException.StackTrace.ToString().Trim());
                sw.WriteLine("^^........................................................^^");

                sw.Flush();
                sw.Close();
                blnReturn = true;
            }
            catch (Exception)
            {
                // Any failure is swallowed and reported only through the false return.
                blnReturn = false;
            }
            return blnReturn;
        }
        public static bool WriteLog(String strlog)
        {
            bool blnReturn = false;
            try
            {
                // Each entry is the given text, then the current local date and time, then a
                // separator line.
                sw = new StreamWriter(strLogFilePath, true);
                sw.WriteLine(strlog);
                sw.WriteLine(DateTime.Now.ToString());
                sw.WriteLine("^^.............................................................^^");
                sw.Flush();
                sw.Close();
                blnReturn = true;
            }
            catch
            {
                blnReturn = false;
            }
            return blnReturn;
        }
       
    }
}
