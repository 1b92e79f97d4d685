/*
 * Creates a FlipCharts folder tree under a given root and reads and writes chart, template,
 * end-of-day and intraday-history files inside it. Init must run first: it creates the Charts,
 * Templates, data and data\history folders and records each one only if it exists afterwards.
 * Until then every path field is null. Most file operations swallow exceptions and return null, an
 * empty array or zero instead, so a caller cannot tell a missing file from a failed read. All
 * paths are joined with backslashes.
 */
using System;
using System.IO;
using System.Xml;

namespace Charts
{
    public class ChartDirectories
    {
        /// <summary>
        /// Stays null until Init confirms the folder. GetSavedFileNames, getFileNames and the EOD
        /// and history methods test for null; the template and chart load, save and check methods
        /// concatenate the field directly.
        /// </summary>
        static string chartDir = null;
        static string tempDir = null;
        static string dataDir = null;
        static string histDir = null;

        /// <summary>
        /// For a root "D", the chart folder becomes "D\FlipCharts\Charts". The parent folder is
        /// created before its children.
        /// </summary>
        public static void Init(string dir) {
            string fdir = dir + @"\FlipCharts";
            checkDir(fdir);

            string cdir = fdir + @"\Charts";
            checkDir(cdir);
            // The field is set only when the folder exists after the create attempt.
            if (Directory.Exists(cdir))
                chartDir = cdir;

            string tdir = fdir + @"\Templates";
            checkDir(tdir);
            if (Directory.Exists(tdir))
                tempDir = tdir;

            string ddir = fdir + @"\data";
            checkDir(ddir);
            if (Directory.Exists(ddir))
                dataDir = ddir;

            string hdir = fdir + @"\data\history";
            checkDir(hdir);
            if (Directory.Exists(hdir))
                histDir = hdir;
        }

        /// <summary>
        /// Exceptions from CreateDirectory are not caught here, so they propagate out of Init and
        /// out of SaveIntradayHistory.
        /// </summary>
        static void checkDir(string name) {
            if (Directory.Exists(name))
                return;

            Directory.CreateDirectory(name);
        }

        public static string[] GetTemplateFileNames() {
            return getFileNames(tempDir);
        }

        /// <summary>
        /// Saved charts live in one subfolder per id under Charts. The result is empty until Init
        /// has set chartDir or when that subfolder does not exist.
        /// </summary>
        public static string[] GetSavedFileNames(string id) {
            if (chartDir == null)
                return new string[0];

            return getFileNames(chartDir + @"\" + id);
        }

        public static bool TemplateFileCheck(string name) {
            string filename = tempDir + @"\" + name;
            return File.Exists(filename);
        }

        public static bool ChartFileCheck(string id, string name) {
            string filename = chartDir + @"\" + id + @"\" + name;
            return File.Exists(filename);
        }

        /// <summary>
        /// Write failures are ignored, and the caller gets no signal.
        /// </summary>
        public static void SaveTemplate(string name, XmlDocument doc) {
            string filename = tempDir + @"\" + name;
            try {
	            doc.Save(filename);
            } catch {}
        }

        public static void SaveChart(string id, string name, XmlDocument doc) {
            string sdir = chartDir + @"\" + id;
            // The per-id folder is created on demand outside the try block, so an error creating
            // it propagates while an error saving the file does not.
            if (!Directory.Exists(sdir))
                Directory.CreateDirectory(sdir);

            string filename = sdir + @"\" + name;
            try {
                doc.Save(filename);
            } catch {}
        }

        /// <summary>
        /// Returns null for a missing, unreadable or malformed file alike.
        /// </summary>
        public static XmlDocument LoadTemplate(string name) {
            string filename = tempDir + @"\" + name;
            try {
                XmlDocument doc = new XmlDocument();
                doc.Load(filename);
                return doc;
            } catch {}
            return null;
        }

        public static XmlDocument LoadChart(string id, string name) {
            string filename = chartDir + @"\" + id + @"\" + name;
            try {
                XmlDocument doc = new XmlDocument();
                doc.Load(filename);
                return doc;
            } catch {}
            return null;
        }
 
        /// <summary>
        /// Returns bare file names rather than full paths. Everything up to the last backslash or
        /// platform separator is dropped, so "D\FlipCharts\Templates\a.xml" becomes "a.xml".
        /// </summary>
        static string[] getFileNames(string dir) {
            if ((dir == null) || !Directory.Exists(dir))
                return new string[0];

            string[] names = Directory.GetFiles(dir);
            int n = names.Length;
            string[] nm2 = new string[n];
            for (int i = 0; i < n; i++) {
                int index = names[i].LastIndexOfAny(new char[] { '\\', Path.DirectorySeparatorChar });
                if (index >= 0)
                    nm2[i] = names[i].Substring(index + 1);
                else
                    nm2[i] = names[i];
            } 
            return nm2;
        }

        /// <summary>
        /// Appends rather than overwrites, so repeated saves under the same name accumulate in one
        /// file.
        /// </summary>
        public static void SaveEODData(string name, string s) {
            if (dataDir == null)
                return;

            string filename = dataDir + @"\" + name;
            try {
                File.AppendAllText(filename, s);
            } catch {}
        }

        /// <summary>
        /// Returns one element per line, or an empty array if the file is missing or unreadable.
        /// </summary>
        public static string[] LoadEODData(string name) {
            if (dataDir == null)
                return new string[0];

            string filename = dataDir + @"\" + name;
            try {
                return File.ReadAllLines(filename);
            } catch {}
            return new string[0];
        }

        /// <summary>
        /// History is grouped into one folder per integer date, so date 7 and name "x" give
        /// "history\7\x". The first n bytes of b replace any existing file.
        /// </summary>
        public static void SaveIntradayHistory(int date, string name, byte[] b, int n) {
            if (histDir == null)
                return;
            string sdir = histDir + "\\" + date;
            checkDir(sdir);
            if (!Directory.Exists(sdir))
                return;

            string filename = sdir + "\\" + name;
            try {
                FileStream fs = File.Create(filename);
                fs.Write(b, 0, n);
                fs.Close();
            } catch {}
        }

        /// <summary>
        /// Reads at most b.Length bytes in one Read call and returns the count. A result of 0
        /// covers a missing folder, a missing file, a read error and an empty file alike.
        /// </summary>
        public static int LoadIntradayHistory(int date, string name, byte[] b) {
            if (histDir == null)
                return 0;
            string sdir = histDir + "\\" + date;
            if (!Directory.Exists(sdir))
                return 0;

            string filename = sdir + "\\" + name;
            try {
                FileStream fs = File.OpenRead(filename);
                int n = fs.Read(b, 0, b.Length);
                fs.Close();
                return n;
            } catch {}

            return 0;
        }
    }
}
