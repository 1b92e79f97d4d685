/*
 * Refreshes the symbol list of each exchange. It reads the version written in each local CSV and
 * compares it with a version map from the server. For each exchange that is behind, it downloads a
 * .rar archive and decompresses it over the CSV in AppPath/Config. downloadSymbolList runs the
 * steps in order: a connection probe, then ReadCurrentSymbolVersion, which writes major and minor
 * versions onto each MdiTrading.CurrentExchanges entry, then CreateDowloadFileList, which reads
 * those versions back, and finally a download pass and an extraction pass over LstExg. LstExg is
 * the shared work list; MoveFilesFromPrevFolder also appends to it, and nothing here clears it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Net;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Threading;
using System.Diagnostics;
using SevenZip;


namespace SubscribSymbols.gclass
{
    class SymbolsDownload
    {
        /// <summary>
        /// Exchange names queued for download and extraction. CreateDowloadFileList and
        /// MoveFilesFromPrevFolder append to it; downloadSymbolList lowercases each name to build
        /// file names.
        /// </summary>
        List<String> LstExg = new List<String>();

        String path;
        FileStream infile;
        public SortedList<String, String> m_SymbolNewVerList;
        public Dictionary<string, string> m_SymbolCurrentVer;

        /// <summary>
        /// Sets the major and minor version on every current exchange from the first '#' line of
        /// its local CSV whose second '|' field is non-empty. For example, "#|4.2" gives "4" and
        /// "2". A missing file, or a file with no such line, gives "0" and "0".
        /// CreateDowloadFileList treats "0" as a reason to consider the exchange even when the
        /// block flag is set.
        /// </summary>
        public void ReadCurrentSymbolVersion()
        {
            // Recreated empty on each call; this method adds nothing to it.
            m_SymbolCurrentVer = new Dictionary<string, string>();
            // create reader & open file
                string TmpString;
                string[] strExgWise;
                String strLineReadExg;
                bool m_bVersion;
                foreach (String strExg in MdiTrading.CurrentExchanges.Keys)
                {
                     strLineReadExg = strExg.ToLower();
                    m_bVersion = false;
                    
                    try
                    {
                        // This is the same path that downloadSymbolList later extracts the new
                        // list into.
                        string  TmpExg = MdiTrading.AppPath + "/Config" + "/symbol_list_" + strLineReadExg + MdiTrading.csvname;
                        
                        if (File.Exists(TmpExg) == true)
                        {
                            StreamReader m_Reader = new StreamReader(TmpExg);

                            while (!m_Reader.EndOfStream)
                            {
                                TmpString = m_Reader.ReadLine();
                                if (TmpString.Length > 0 && TmpString[0].Equals('#'))
                                {
                                    strExgWise = TmpString.Split('|');
                                    if (strExgWise[1] != null && !strExgWise[1].Equals(""))
                                    {
                                        var values = strExgWise[1].Split('.');
                                        MdiTrading.CurrentExchanges[strExg].SetGetSymbolMajorVersion = values[0];
                                        MdiTrading.CurrentExchanges[strExg].SetGetSymbolMinorVersion = values[1];

                                        m_bVersion = true;
                                        // Stops at the first usable header, so a later '#' line
                                        // cannot overwrite the version.
                                        break;
                                    }
                                }
                            }
                            if (m_bVersion == false)
                            {
                                MdiTrading.CurrentExchanges[strExg].SetGetSymbolMajorVersion ="0";
                                MdiTrading.CurrentExchanges[strExg].SetGetSymbolMinorVersion ="0";
                            }
                            m_Reader.Close();
                        }
                        else
                        {
                            MdiTrading.CurrentExchanges[strExg].SetGetSymbolMajorVersion = "0";
                            MdiTrading.CurrentExchanges[strExg].SetGetSymbolMinorVersion = "0";
                        }
                    }

                    catch (System.IO.FileNotFoundException e)
                    {
                        MdiTrading.CurrentExchanges[strExg].SetGetSymbolMajorVersion = "0";
                        MdiTrading.CurrentExchanges[strExg].SetGetSymbolMinorVersion = "0";
                    }
                }
        }

        /// <summary>
        /// Appends to LstExg each exchange whose local version is older than its entry in
        /// a_strExgVer. The map is keyed by exchange prefix, and each list holds the major version,
        /// the minor version and an optional block flag. An exchange with a null major version is
        /// queued without any check. Versions are compared as numbers via TryParse, so text that
        /// does not parse counts as 0. Example: local 2.3 against ["2","5"] has equal majors, then
        /// 3 &lt; 5 queues it; local 2.3 against ["3","0"] is queued on 2 &lt; 3.
        /// </summary>
        public void CreateDowloadFileList(Dictionary<string, List<string>> a_strExgVer)
        {
            string exchangePrefix;
            string exchangeName ;
            int currentVersion;
            int mVersion;
            int currentminorVersion;
            int mMinorVersion;
            string strMajorVersion;
            string strMinorVersion;
            foreach (ExchangeHelper Exg in MdiTrading.CurrentExchanges.Values)
            {
                // Builds the map key by replacing dots with spaces and trimming, e.g. "ABC."
                // becomes "ABC"; an inner dot becomes a space, not removed.
                exchangePrefix = (Exg.SetGetExgPrefix).Replace('.', ' ').Trim();
                exchangeName = Exg.SetGetExgName;
                if (Exg.SetGetSymbolMajorVersion == null)
                {
                    LstExg.Add(exchangeName);
                    continue;
                }
                strMajorVersion = Exg.SetGetSymbolMajorVersion;
                strMinorVersion = Exg.SetGetSymbolMinorVersion;

                // A local major version of "0" overrides the block flag. Either way, nothing is
                // queued unless the server map contains this prefix.
                if (BlockDownload_PeekTime(exchangePrefix, a_strExgVer) || strMajorVersion.Equals("0"))
                {
                    if (a_strExgVer.ContainsKey(exchangePrefix))
                    {
                        int.TryParse(strMajorVersion, out currentVersion);
                        int.TryParse(a_strExgVer[exchangePrefix][0], out mVersion);
                        if (currentVersion < mVersion)
                        {
                            LstExg.Add(exchangeName);
                            continue;
                        }
                        int.TryParse(strMinorVersion, out currentminorVersion);
                        int.TryParse(a_strExgVer[exchangePrefix][1], out mMinorVersion);
                        if (currentminorVersion < mMinorVersion)
                        {
                            LstExg.Add(exchangeName);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Function to check whether the symbol list of an exchange may be downloaded
        /// </summary>
        /// <param name="strExgPrefix"></param>
        /// <returns></returns>
        /// <value>returns ture/flase</value>

        private bool BlockDownload_PeekTime(string strExgPrefix, Dictionary<string, List<string>> a_strExgVer)
        {
            // Returns false only when the prefix is present with at least three entries and the
            // third is exactly "0". A missing prefix or a two-entry list allows the download.
            bool bDownload = true;

            if (a_strExgVer.ContainsKey(strExgPrefix))
            {
                if (a_strExgVer[strExgPrefix].Count > 2)
                {
                    if (a_strExgVer[strExgPrefix][2].Equals("0"))
                    {
                        bDownload = false;
                    }
                }
            }
            return bDownload;

        }

        /// <summary>
        /// An empty MdiTrading.symbolDownloadPath falls back to a built-in HTTP location. If the
        /// probe fails, the method returns before reading versions, so LstExg keeps its current
        /// contents.
        /// </summary>
        public void downloadSymbolList(Dictionary<string, List<string>> a_strExgVer)
        {
            string localDownloadpath;
            if (MdiTrading.symbolDownloadPath == "")
                localDownloadpath = "http://www.symbols-download.example/Downloads/";
            else
                localDownloadpath = MdiTrading.symbolDownloadPath;
            if (IsConnectionAvailable(localDownloadpath) == false)
                return;
            ReadCurrentSymbolVersion();

            CreateDowloadFileList(a_strExgVer);

            string TmpExgl;
            string sExgl;
            string localZipFilename;
            string remoteFilename;

            // Downloads every queued archive to Config/symbol_list_<lowercase name>_1.rar. A base
            // path starting with "ftp" uses FtpWebRequest; anything else uses WebRequest. Both
            // methods only log failures, so the loop continues.
            foreach (string strExg in LstExg)
            {
                TmpExgl = strExg.ToLower();
                sExgl = "symbol_list_" + TmpExgl + "_1.rar";
                localZipFilename = MdiTrading.AppPath + "/Config" + "/" + sExgl;
                remoteFilename = localDownloadpath + "/" + sExgl;
              
                if (localDownloadpath.StartsWith("ftp"))
                    DownloadFTPFile(remoteFilename, localZipFilename);
                else
                    DownloadFile(remoteFilename, localZipFilename);

            }
            string TmpExgl1;
            string sExgl1;
            string localZipFilename1;
            string NewsymbolList;
            // Runs only after all downloads have finished and decompresses each archive over the
            // exchange's CSV. An archive whose download failed is still attempted, and
            // ExtractSymbolZip logs the error.
            foreach (string strExg in LstExg)
            {
                TmpExgl1 = strExg.ToLower();
                sExgl1 = "symbol_list_" + TmpExgl1 + "_1.rar";
                localZipFilename1 = MdiTrading.AppPath + "/Config" + "/" + sExgl1;
                NewsymbolList = MdiTrading.AppPath + "/Config" + "/symbol_list_" + TmpExgl1 + MdiTrading.csvname;
                 ExtractSymbolZip(localZipFilename1, NewsymbolList);
            }
        }

        /// <summary>
        /// Copies Config/symbol_list_&lt;lowercase&gt;_1.rar into Config/PrevSymbols, creating that
        /// folder if it is missing and overwriting any earlier copy. The file is found by scanning
        /// the Config listing, so a missing archive copies nothing. Exceptions are logged, not
        /// rethrown.
        /// </summary>
        public void MoveFilesToPrevFolder(string Exange)
        {
            try
            {
                DirectoryInfo oldDir = new DirectoryInfo(MdiTrading.AppPath + "/Config" + "/PrevSymbols");

                if (!oldDir.Exists)
                {
                    oldDir = Directory.CreateDirectory(MdiTrading.AppPath + "/Config" + "/PrevSymbols");
                }

                string _exgName = Exange.ToLower();

                string _strFileName = "symbol_list_" + _exgName + "_1.rar";
                DirectoryInfo diMove = new DirectoryInfo(MdiTrading.AppPath + "/Config");
                foreach (string file in Directory.GetFiles(diMove.FullName))
                {
                    FileInfo fi = new FileInfo(file);
                    if (fi.Exists && fi.Name.Equals(_strFileName))
                    {
                        File.Copy(@file, @oldDir.FullName + "/" + _strFileName, true);
                    }
                }

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "MoveFilesToPrevFolder- There is no symbol list file for the exchange " + Exange + " to PrevFolder");

            }
        }

        /// <summary>
        /// Copies the saved archive from PrevSymbols back into Config, overwriting, and appends the
        /// exchange to LstExg once per match. The copy in PrevSymbols is kept.
        /// </summary>
        public void MoveFilesFromPrevFolder(string Exange)
        {
            
            try
            {
                DirectoryInfo oldDir = new DirectoryInfo(MdiTrading.AppPath + "/Config" + "/PrevSymbols");

                if (!oldDir.Exists)
                {
                    oldDir = Directory.CreateDirectory(MdiTrading.AppPath + "/Config" + "/PrevSymbols");
                }

                string _exgName = Exange.ToLower();

                string _strFileName = "symbol_list_" + _exgName + "_1.rar";
                foreach (string file in Directory.GetFiles(oldDir.FullName))
                {
                    FileInfo fi = new FileInfo(file);
                    if (fi.Exists && fi.Name.Equals(_strFileName))
                    {
                        File.Copy(@file, @MdiTrading.AppPath + "/Config/"+ _strFileName, true);
                        LstExg.Add(Exange);
                    }
                }

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "MoveFilesFromPrevFolder- There is no symbol list file for the exchange " + Exange + " in PrevFolder to Move");

            }
        }

        public bool IsConnectionAvailable(string strUrl)
        {
            // A malformed URL throws here, outside the try block, and the exception reaches the
            // caller.
            Uri url = new Uri(strUrl);
            WebRequest webReq = WebRequest.Create(url);

            Uri urlNonFTP = new Uri("http://" + webReq.RequestUri.DnsSafeHost.ToString());
            webReq = WebRequest.Create(urlNonFTP);
            webReq.Timeout = 20000;
            try
            {
                WebResponse response = webReq.GetResponse();
                response.Close();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
        
        /// <summary>
        /// Downloads a binary-mode FTP transfer into localZipFilename in 2 KB chunks until Read
        /// returns 0. The local file is created or truncated before the request, so a failed
        /// transfer leaves an empty or partial file. Errors are logged, and finally closes whatever
        /// was opened.
        /// </summary>
        private void DownloadFTPFile(string remoteFilename, string localZipFilename)
        {
            System.IO.Stream ftpStream = null;
            FileStream fs = null;
            System.Net.FtpWebResponse response = null;
            try
            {
                fs = new System.IO.FileStream(localZipFilename, System.IO.FileMode.Create);

                System.Net.FtpWebRequest ftpRequest;
                
                
               ftpRequest = (System.Net.FtpWebRequest)System.Net.FtpWebRequest.Create(new Uri(remoteFilename));
                   
                ftpRequest.Method = System.Net.WebRequestMethods.Ftp.DownloadFile;
                ftpRequest.UseBinary = true;
                response = (System.Net.FtpWebResponse)ftpRequest.GetResponse();
                ftpStream = response.GetResponseStream();
                long cl = response.ContentLength;
                int bufferSize = 2048;
                int readCount;
                byte[] buffer = new byte[2048];

                readCount = ftpStream.Read(buffer, 0, bufferSize);
                while (readCount > 0)
                {
                    fs.Write(buffer, 0, readCount);
                    readCount = ftpStream.Read(buffer, 0, bufferSize);

                }
                ftpStream.Close();
                fs.Close();
                response.Close();
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Unable to download Symbols   -- " + remoteFilename + " -- " + ex.StackTrace + "   " + ex.InnerException);
            }
            finally
            {
                if (response != null)
                    response.Close();
                if (ftpStream != null)
                    ftpStream.Close();
                if (fs != null)
                    fs.Close();
            }
        }

        /// <summary>
        /// Downloads through WebRequest with a no-cache header, copying in 4 KB chunks, and returns
        /// the number of bytes written. It returns 0 when the request fails before any data
        /// arrives, and the local file is created only once a response exists. Errors are logged,
        /// not rethrown.
        /// </summary>
        public int DownloadFile(string remoteFilename, string localZipFilename)
        {
            int bytesProcessed = 0;
            Stream remoteStream = null;
            Stream localStream = null;
            WebResponse response = null;
            try
            {
                System.Net.WebRequest request = System.Net.WebRequest.Create(remoteFilename);
                if (request != null)
                {
                    request.Headers.Add("Cache-Control", "no-cache");
                    response = request.GetResponse();
                    if (response != null)
                    {
                        remoteStream = response.GetResponseStream();

                        localStream = System.IO.File.Create(localZipFilename);

                        byte[] buffer = new byte[4096];
                        int bytesRead;

                        // The last pass reads 0 bytes and writes nothing before the loop ends.
                        do
                        {
                            bytesRead = remoteStream.Read(buffer, 0, buffer.Length);

                            localStream.Write(buffer, 0, bytesRead);

                            bytesProcessed += bytesRead;
                        } while (bytesRead > 0);
                    }
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Unable to download Symbols   --  " + remoteFilename + " -- " + ex.StackTrace + "   " + ex.InnerException);
            }
            finally
            {
                if (response != null)
                    response.Close();
                if (remoteStream != null)
                    remoteStream.Close();
                if (localStream != null)
                    localStream.Close();
            }
            return bytesProcessed;
        }


        /// <summary>
        /// Decompresses the archive with Compress.DecompressFile into NewsymbolList. Any exception
        /// is logged with its stack trace, inner exception and source, and the method returns
        /// normally.
        /// </summary>
        private void ExtractSymbolZip(string zipFileName, string NewsymbolList)
        {
            try
            {
                try
                {
                    Compress Archiver = new Compress();
                    Archiver.DecompressFile(zipFileName, NewsymbolList);
                }
                catch (Exception ex)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Unable to unzip Symbols -- " + zipFileName + "  -- Stack Trace " + ex.StackTrace + " InnerException  " + ex.InnerException + " Source " + ex.Source);
                }
            }
            catch (Exception ec)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Unable to unzip Symbols -- " + zipFileName + "  -- Stack Trace " + ec.StackTrace + " InnerException  " + ec.InnerException + " Source " + ec.Source);
            }
        }
        /// <summary>
        /// Fetches Index_File.rar from the Symbols folder of the built-in location and extracts it
        /// to Config/Index_File.txt. It ignores MdiTrading.symbolDownloadPath and skips the
        /// connection probe. Extraction runs even if the download failed, and both failures are
        /// only logged.
        /// </summary>
        public void DownloadIndex_File()
        {
            string localZipFilename = MdiTrading.AppPath + "/Config" + "/Index_File.rar";
            String localDownloadpath = "http://www.symbols-download.example/Downloads";
            string remoteFilename = localDownloadpath + "/Symbols/Index_File.rar";
            
            DownloadFile(remoteFilename, localZipFilename);

            string zipFileName = MdiTrading.AppPath + "/Config" + "/Index_File.rar";
            string NewsymbolList = MdiTrading.AppPath + "/Config" + "/Index_File.txt";
            ExtractSymbolZip(zipFileName, NewsymbolList);           
            
        }
    }
}
