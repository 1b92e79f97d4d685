/*
 * Writes timestamped, level-tagged log lines from one shared instance to the console, a
 * size-capped file, or both. getInstance creates that instance on first use under SyncRoot, and
 * initialize then sets the outputs, the level and the rollover limits. Every Debug, Info or Error
 * call goes through Write, which filters by level, formats the text and writes under the same
 * lock. When the file has reached its size limit, Write rolls it over before appending.
 */
using System;
using System.IO;

namespace FEAPI
{
    /// <summary>
    /// Process-wide API log: lines at or above CurrrentLogLevel go to the log file (rolled over
    /// at MaxLogFileSize into at most MaxLogFileCount files) and, when asked, to the console.
    /// </summary>
    public class FileLogger
    {
        private static FileLogger _logger;
        private static readonly object SyncRoot = new object();
        private bool _logToConsole;
        private LogLevel _logLevel = LogLevel.INFO;
        private string _logFile;
        /// <summary>
        /// Size limit in bytes; a value of 0 or less turns rollover off.
        /// </summary>
        private int _maxLogFileSize = 1024000;
        private int _maxLogFileCount = 10;

        private FileLogger()
        {
        }

        public static FileLogger getInstance()
        {
            lock (SyncRoot)
            {
                if (_logger == null)
                {
                    _logger = new FileLogger();
                }
                return _logger;
            }
        }

        public LogLevel CurrrentLogLevel
        {
            get { return _logLevel; }
            set { _logLevel = value; }
        }

        /// <summary>
        /// Sets only the console flag; no file is written until the five-argument overload supplies
        /// a path.
        /// </summary>
        public void initialize(bool logToConsole)
        {
            _logToConsole = logToConsole;
        }

        public void initialize(bool logToConsole, LogLevel logLevel, string logFile, int maxLogFileSize, int maxLogFileCount)
        {
            lock (SyncRoot)
            {
                _logToConsole = logToConsole;
                _logLevel = logLevel;
                _logFile = logFile;
                _maxLogFileSize = maxLogFileSize;
                _maxLogFileCount = maxLogFileCount;
            }
        }

        public void Debug(string message, params object[] args)
        {
            Write(LogLevel.DEBUG, message, args);
        }

        public void Info(string message, params object[] args)
        {
            Write(LogLevel.INFO, message, args);
        }

        public void Error(string message, params object[] args)
        {
            Write(LogLevel.ERROR, message, args);
        }

        private void Write(LogLevel level, string message, object[] args)
        {
            // Levels compare by their enum values, so a message whose level is below the current
            // level is dropped before any formatting.
            if (level < _logLevel)
            {
                return;
            }
            string text = message;
            if (args != null && args.Length > 0)
            {
                try
                {
                    text = string.Format(message, args);
                }
                catch (FormatException)
                {
                    // When the format string does not match its arguments, the raw message is kept
                    // and the arguments are appended with spaces; for example, "a {x}" with 5
                    // gives "a {x} 5".
                    text = message + " " + string.Join(" ", args);
                }
            }
            string line = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " [" + level + "] " + text;
            // The lock keeps lines from different threads whole and stops two rollovers from
            // running at once.
            lock (SyncRoot)
            {
                if (_logToConsole)
                {
                    Console.WriteLine(line);
                }
                if (string.IsNullOrEmpty(_logFile))
                {
                    return;
                }
                try
                {
                    FileInfo info = new FileInfo(_logFile);
                    // The size check runs before the append, so a file can end one line past the
                    // limit before it rolls.
                    if (info.Exists && _maxLogFileSize > 0 && info.Length >= _maxLogFileSize)
                    {
                        RollOver();
                    }
                    File.AppendAllText(_logFile, line + System.Environment.NewLine);
                }
                catch (IOException)
                {
                }
            }
        }

        /// <summary>
        /// Shifts file.1 to file.2 and so on, dropping the oldest, then moves the current file to
        /// file.1, so at most MaxLogFileCount files are kept.
        /// </summary>
        private void RollOver()
        {
            // With a count of 3, file.2 is deleted, file.1 becomes file.2 and then the current
            // file becomes file.1, so three files remain.
            for (int i = _maxLogFileCount - 1; i >= 1; i--)
            {
                string older = _logFile + "." + i;
                if (!File.Exists(older))
                {
                    continue;
                }
                if (i == _maxLogFileCount - 1)
                {
                    File.Delete(older);
                }
                else
                {
                    File.Move(older, _logFile + "." + (i + 1));
                }
            }
            if (_maxLogFileCount > 1)
            {
                File.Move(_logFile, _logFile + ".1");
            }
            else
            {
                // With a count of 1 or less no backups are kept, and the current file is deleted
                // to start over.
                File.Delete(_logFile);
            }
        }
    }
}
