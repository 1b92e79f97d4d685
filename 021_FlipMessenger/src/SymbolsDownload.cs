/*
 * Brings each exchange's local symbol list up to date with a table of reference versions, then
 * checks each list and passes it to the exchange via SetSymbolList. downloadSymbolList drives the
 * work: it reads local versions, picks the exchanges to fetch, and then runs a downloader and a
 * processor on the thread pool. The downloader puts each fetched exchange on a shared queue, and
 * the processor takes it off, unpacks it and checks it. The queue, the DownloadFinished flag and
 * the events tie the two threads together, and the caller blocks until the processor signals it is
 * done. Exchanges that were not fetched are then processed on the calling thread from files
 * already on disk, and any exchange without a usable list is removed from
 * MdiMain.CurrentExchanges.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Collections;
using System.Net;
using System.IO;
using Logging;
using SevenZip;
using SubscribSymbols.gclass; using LogType = Logging.LogType;

namespace FlipMessenger
{
    class SymbolsDownload
    {
        /// <summary>
        /// Names of exchanges whose archive must be downloaded, filled by CreateDowloadFileList and
        /// read by the downloader thread.
        /// </summary>
        private List<string> LstExg = new List<string>();
        string LastDownloadExg = "";
        string path;
        /// <summary>
        /// Exchange names ready for extraction; the downloader enqueues and the processor dequeues,
        /// each under Monitor on the queue itself.
        /// </summary>
        Queue DownloadSymbolNameQueue = new Queue();
        FileStream infile;
        /// <summary>
        /// Once true, the processor exits as soon as it finds the queue empty instead of waiting
        /// for more items.
        /// </summary>
        bool DownloadFinished = false;
        public SortedList<string, string> m_SymbolNewVerList;
        public Dictionary<string, String> m_SymbolCurrentVer;
        /// <summary>
        /// Set after each enqueue and at the end of downloading to wake a processor blocked on an
        /// empty queue; the processor resets it at the top of each pass.
        /// </summary>
        ManualResetEvent manualEvent;
        /// <summary>
        /// Slot 0 is set when the downloader ends; slot 1 is set by the processor on exit and is
        /// what downloadSymbolList waits on.
        /// </summary>
        AutoResetEvent[] autoEvents;

        MdiMain m_trading;
        
        public SymbolsDownload(MdiMain M_Trading)
		{
			this.m_trading = M_Trading;
            manualEvent = new ManualResetEvent(false);
            this.autoEvents = new AutoResetEvent[] { new AutoResetEvent(false), new AutoResetEvent(false) };


		}

        /// <summary>
        /// For each current exchange, finds the first line starting with "#" in its local symbol
        /// CSV and takes the second '|' field as "major.minor". For example, "#|3.12" sets major
        /// "3" and minor "12". A missing file or no such line gives "0"/"0", which later forces a
        /// download.
        /// </summary>
        public void ReadCurrentSymbolVersion()
        {
            m_SymbolCurrentVer = new Dictionary<string, string>();
            string  Line;
            string[] temp1;

            foreach (string Exg in MdiMain.CurrentExchanges.Keys)
            {
                string lowerString = Exg.ToLower();
                bool Found = false;

                try
                {
                    path = Application.StartupPath + @"\Config\symbol_list_" + lowerString + "_1.csv";
                    if (!System.IO.File.Exists(path)) {

                        MdiMain.CurrentExchanges[Exg].SetGetSymbolMajorVersion = "0";
                        MdiMain.CurrentExchanges[Exg].SetGetSymbolMinorVersion = "0";
                        continue;
                    }
                    StreamReader CommandStringsReader = new StreamReader(path);
                    do
                    {
                        Line = CommandStringsReader.ReadLine();
                        // Only the first header line that has a non-empty version is used; the
                        // break stops scanning the rest of the file.
                        if (Line != null && Line.StartsWith("#"))
                        {
                            temp1 = Line.Split('|');

                            if (temp1[1]!=null&&!temp1[1].Equals(""))
                            {

                                string[] Versplit = (temp1[1]).Split('.');
                                MdiMain.CurrentExchanges[Exg].SetGetSymbolMajorVersion = Versplit[0];
                                MdiMain.CurrentExchanges[Exg].SetGetSymbolMinorVersion = Versplit[1];
                                Found = true;
                                break;
                            }
                        }
                    }
                    while (!CommandStringsReader.EndOfStream);

                    if (!Found)
                    {
                        MdiMain.CurrentExchanges[Exg].SetGetSymbolMajorVersion = "0";
                        MdiMain.CurrentExchanges[Exg].SetGetSymbolMinorVersion = "0";
                    }
                    CommandStringsReader.Close();

                }
                catch (FileNotFoundException)
                {
                    MdiMain.CurrentExchanges[Exg].SetGetSymbolMajorVersion = "0";
                    MdiMain.CurrentExchanges[Exg].SetGetSymbolMinorVersion = "0";
                    continue;
                }
            }

        }

        /// <summary>
        /// Adds an exchange to LstExg when it has no major version, or when its local version is
        /// below the reference entry for its prefix. The major numbers are compared first and the
        /// minor numbers only if the major test fails. For example, local 2.5 against reference
        /// ["2","7"] passes the major test (2 &lt; 2 is false), then fails on 5 &lt; 7, so the
        /// exchange is added. Versions that do not parse compare as 0.
        /// </summary>
        public void CreateDowloadFileList(Dictionary<string, List<string>> a_strExgVer)
        {
            int tmpVer = 0;
            int tmpOldVer = 0;

            int Mintmpver = 0;
            int MinOldVer = 0;
            string SetGetSymbolMajorVersion;
            string SetGetSymbolMinorVersion;
            foreach (ExchangeHelper Exg in MdiTrading.CurrentExchanges.Values)
            {
                // Reference entries are keyed by the prefix with dots turned into spaces and
                // trimmed, so the prefix is normalised the same way before lookup.
                string strExgPrefix = Exg.SetGetExgPrefix.Replace('.', ' ').Trim();
                string strExgName = Exg.SetGetExgName;
                if (Exg.SetGetSymbolMajorVersion == null)
                {
                    LstExg.Add(strExgName);
                    continue;
                }
                else
                {
                    SetGetSymbolMajorVersion = Exg.SetGetSymbolMajorVersion;
                    SetGetSymbolMinorVersion = Exg.SetGetSymbolMinorVersion;
                    // The exchange is skipped only when its entry blocks downloads and its major
                    // version is not "0". A local version of "0" still goes on to the comparison
                    // below even when blocked.
                    if (!(BlockDownload_PeekTime(strExgPrefix, a_strExgVer) || SetGetSymbolMajorVersion.Equals("0")))
                        continue;

                    if (a_strExgVer.ContainsKey(strExgPrefix))
                    {

                        int.TryParse(SetGetSymbolMajorVersion, out tmpVer);
                        int.TryParse(a_strExgVer[strExgPrefix][0], out tmpOldVer);

                        if (tmpVer < tmpOldVer)
                        {
                            LstExg.Add(strExgName);
                            continue;
                        }
                        else
                        {
                            int.TryParse(SetGetSymbolMinorVersion, out Mintmpver);
                            int.TryParse(a_strExgVer[strExgPrefix][1], out MinOldVer);
                            if (Mintmpver < MinOldVer)
                            {
                                LstExg.Add(strExgName);
                                continue;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns false only when the prefix has a reference entry with at least three items and
        /// the third is "0". A missing entry or a two-item entry allows the download.
        /// </summary>
        private bool BlockDownload_PeekTime(string strExgPrefix, Dictionary<string, List<string>> a_strExgVer)
        {
            bool IsAllowDownload = true;
            if (a_strExgVer.ContainsKey(strExgPrefix))
            {
                if (a_strExgVer[strExgPrefix].Count > 2)
                {
                    if (a_strExgVer[strExgPrefix][2].Equals("0"))
                        IsAllowDownload = false;
                }

            }
            return IsAllowDownload;
        }

        /// <summary>
        /// Blocks the calling thread until every chosen archive has been downloaded and processed,
        /// and then processes the remaining exchanges from local files. When the download center
        /// cannot be reached, the pending names are appended to m_trading.strMsg and nothing is
        /// fetched.
        /// </summary>
        public void downloadSymbolList(Dictionary<string, List<string>> a_strExgVer)
        {
            string remoteHost = "http://www.geojittechnologies.com/Downloads";
            remoteHost = MdiMain.m_ConnSettingsReader.SetGetDownloadcenter+"/";
            ReadCurrentSymbolVersion();
            CreateDowloadFileList(a_strExgVer);
            if (LstExg.Count > 0)
            {
                if (IsConnectionAvailable(remoteHost))
                {
                    ThreadPool.QueueUserWorkItem(DownloadSymbolList);
                    ThreadPool.QueueUserWorkItem(ProcessSymbolList);
                    // Returns only after ProcessSymbolList finds the queue empty with
                    // DownloadFinished set, so every downloaded exchange has been handled before
                    // the loop below runs.
                    autoEvents[1].WaitOne();
                }
                else
                {
                    foreach (string exg in LstExg)
                    {
                        m_trading.strMsg +=exg+ " ,";
                    }
                    LstExg.Clear();


                }


            }
            
            //for downloading with existing symbolfiles
            foreach (string exg in MdiTrading.CurrentExchanges.Keys)
            {
                // Downloaded exchanges are still in LstExg, so they are not processed twice. After
                // an unreachable host the list was cleared, so every exchange is queued here.
                if (!LstExg.Contains(exg))
                {
                     DownloadSymbolNameQueue.Enqueue(exg);

                }
            }
            //moving ova to processign 
            if (DownloadSymbolNameQueue.Count > 0)
            {
                // Setting the flag first lets ProcessSymbolList, called directly on this thread,
                // drain the queue and return instead of waiting on manualEvent.
                DownloadFinished = true;
                ProcessSymbolList(null);
            }


        }

        /// <summary>
        /// Producer side: downloads symbol_list_&lt;exchange&gt;_1.rar for each name in LstExg into
        /// the Config folder, using FTP when the configured host starts with "ftp" and HTTP
        /// otherwise. DownloadFile and DownloadFTPFile log their own failures, so an exchange is
        /// normally enqueued even when its fetch failed, and processing then uses whatever file is
        /// on disk.
        /// </summary>
        private void DownloadSymbolList(object obj)
        {
           
            string remoteHost = "http://www.geojittechnologies.com/Downloads";
            remoteHost = MdiMain.m_ConnSettingsReader.SetGetDownloadcenter+"/";
          
            foreach (string Exg in LstExg)
            {
                try
                {
                    string DCName = Exg.ToLower();
                    string rarFileName = @"symbol_list_" + DCName + @"_1.rar";
                    string localZipFilename = Application.StartupPath + @"\Config\" + rarFileName;
                    string remoteFilename = remoteHost + "Symbols/" + rarFileName + "?i=1";

                    CommonModule.pLogger.WriteLine(LogType.Information, "Downloading Symbol :" + DCName);

                    if (remoteHost.StartsWith( "ftp"))
                    {
                        DownloadFTPFile(remoteFilename, localZipFilename);
                    }
                    else
                        DownloadFile(remoteFilename, localZipFilename);

                    Monitor.Enter(DownloadSymbolNameQueue);
                    DownloadSymbolNameQueue.Enqueue(Exg);
                    Monitor.Exit(DownloadSymbolNameQueue);

                    CommonModule.pLogger.WriteLine(LogType.Information, "Downloading Symbol Finished:" + DCName);
                    // Wakes the processor after each archive so extraction overlaps with the next
                    // download.
                    manualEvent.Set();
                }
                catch (Exception genError)
                {

                    CommonModule.pLogger.WriteLine(LogType.Error, "Download Error for Exg :" + Exg + " " + genError.StackTrace);

                }
            }

            autoEvents[0].Set();
            // The flag is set before the final Set, so a processor woken by that Set sees the
            // finished state and can exit.
            DownloadFinished = true;
            manualEvent.Set();
        }

        /// <summary>
        /// Consumer loop: each pass takes one exchange name, unpacks its archive to the CSV and
        /// requires the fourth '|' field of the first line to be "1". If the CSV is missing or the
        /// check fails, the exchange is removed; otherwise SetSymbolList loads it. For example, a
        /// first line "a|b|c|1" keeps the exchange, while "a|b|c|2" or a line with three fields
        /// removes it.
        /// </summary>
        private void ProcessSymbolList(object stateInfo)
        {
            while(true)
            {

               string Exg="";
               try
                {

                    // The reset comes before the queue check; an item enqueued after it still
                    // calls Set, so the wait below cannot miss it.
                    manualEvent.Reset();
                    if (DownloadSymbolNameQueue.Count > 0)
                    {
                        Monitor.Enter(DownloadSymbolNameQueue);
                        Exg = DownloadSymbolNameQueue.Dequeue().ToString();
                        Monitor.Exit(DownloadSymbolNameQueue);

                    }
                    else if (!DownloadFinished)
                    {
                        manualEvent.WaitOne();
                        if (DownloadSymbolNameQueue.Count > 0)
                        {
                            Monitor.Enter(DownloadSymbolNameQueue);
                            Exg = DownloadSymbolNameQueue.Dequeue().ToString();
                            Monitor.Exit(DownloadSymbolNameQueue);
                        }
                        else
                            continue;
                    }
                    else 
                    {
                         autoEvents[1].Set();
                         break;
                    }
                    
                    
                   
                  
                        CommonModule.pLogger.WriteLine(LogType.Information, "Processing Symbol :" + Exg);
                        string DCName = Exg.ToLower();

                        string rarFileName = @"symbol_list_" + DCName + @"_1.rar";
                        string localZipFilename = Application.StartupPath + @"\Config\" + rarFileName;

                        string NewsymbolList1 = Application.StartupPath + @"\Config\symbol_list_" + DCName + MdiMain.csvname;
                        // A failed extraction is only logged, so the existence check below decides
                        // whether the exchange survives.
                        ExtractSymbolZip(localZipFilename, NewsymbolList1);
                        string FilePath = Application.StartupPath + @"\Config\symbol_list_" + Exg.ToLower() + MdiMain.csvname;
                        if (!File.Exists(FilePath))
                        {
                            MdiMain.CurrentExchanges.Remove(Exg);
                            CommonModule.pLogger.WriteLine(LogType.Information, Exg + " removed from current exchanges because of no corresponding symbollist");
                        }
                        else
                        {
                            StreamReader CommandStringsReader = new StreamReader(FilePath);
                            string Line = CommandStringsReader.ReadLine();
                            // An empty file yields a single empty field, which falls through to
                            // removal.
                            string[] temp1 = (Line ?? "").Split('|');
                            if (temp1.Length>3)
                            {
                                if (!temp1[3].Equals("1"))
                                {
                                    removeExg(Exg);
                                }
                            }
                            else removeExg(Exg);

                                
                            CommandStringsReader.Close();

                       }

                        if (MdiMain.CurrentExchanges.ContainsKey(Exg))
                        {
                            string symbolExchg = Exg.ToUpper();
                            MdiMain.CurrentExchanges[Exg].SetSymbolList(Exg,m_trading.a_strExgVer);
                        }
                    CommonModule.pLogger.WriteLine(LogType.Information, "Processing Symbol Finished:" + Exg);
                }
                catch (IOException ec)
                {
                    // Any IO failure while processing ends the whole process after telling the
                    // user, rather than continuing with a partial symbol list.
                    MessageBox.Show("One of the file needed by Flip is used by another process.\r\nPlease close the file and restart application", "Flip Messanger", MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MdiMain.msgOptions);
                    CommonModule.pLogger.WriteLine(LogType.Information, "Error  in symbol IO processing cmhelper class" + ec.ToString());
                    Environment.Exit(0);
                }
            }
            

        }

        private void removeExg(string Exg)
        {
            MdiMain.CurrentExchanges.Remove(Exg);
            CommonModule.pLogger.WriteLine(LogType.Information, Exg + " removed from current exchanges because of Symbol list Version Mismatch");
        }


        /// <summary>
        /// Checks reachability of the host only: it keeps the DNS-safe host of strUrl, requests the
        /// root over HTTP with a 20-second timeout, and treats any response as success. Any
        /// exception, including an HTTP error status thrown by GetResponse, returns false.
        /// </summary>
        public bool IsConnectionAvailable(string strUrl)
        {
			Uri plainUri=new Uri(strUrl);
		    WebRequest request = System.Net.WebRequest.Create(plainUri);
			Uri myUri=new Uri("http://"+request.RequestUri.DnsSafeHost);
		    request=System.Net.WebRequest.Create(myUri);
			request.Timeout =  20000;
			try{
			 WebResponse response=request.GetResponse();
			 response.Close();
			   return true;
				
			}catch (Exception)
			{
				CommonModule.pLogger.WriteLine(LogType.Error, "Symbol list down load center connection not avaliable " );
				return false;
			}
        }
		
        /// <summary>
        /// Downloads the whole file into memory and then writes it out in one step; errors are
        /// logged and swallowed, so the caller cannot tell a failed fetch from a successful one.
        /// </summary>
        private void DownloadFTPFile(string remoteFilename, string localZipFilename)
        {
            WebClient request = null;
            FileStream fs = null;

            try
            {
                request = new WebClient();
                request.Credentials = new NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>");

                //WebClient  is inefficient because it holds the entire file in memory 
                byte[] buf = request.DownloadData(remoteFilename);
                fs = File.Create(localZipFilename);

                fs.Write(buf, 0, buf.Length);
                fs.Close();
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "Unable to download Symbols   -- "+remoteFilename+" -- "+ex.StackTrace+"   "+ex.InnerException);
            }
        }

        /// <summary>
        /// Streams the response into the local file in 4096-byte chunks and returns the byte count.
        /// It returns 0 when the request fails before any data arrives, and the count read so far
        /// when it fails mid-stream, which leaves a partial file behind. Exceptions are logged, not
        /// rethrown.
        /// </summary>
        public int DownloadFile(string remoteFilename, string localZipFilename)
        {
            int bytesProcessed = 0;

            Stream remoteStream = null;
            Stream localStream = null;
            WebResponse response = null;

            try
            {
                WebRequest request = System.Net.WebRequest.Create(remoteFilename);
                if (request != null)
                {
                    // Asks intermediate caches not to serve a stored copy, so a newly published
                    // archive is fetched.
                    request.Headers.Add("Cache-Control", "no-cache"); 
                    response = request.GetResponse();
                    if (response != null)
                    {
                        remoteStream = response.GetResponseStream();
                        localStream = File.Create(localZipFilename);
                        byte[] buffer = new byte[4096];
                        int bytesRead;
                        do
                        {
                            bytesRead = remoteStream.Read(buffer, 0, buffer.Length);
                            // The final read returns 0 and writes nothing, which ends the loop.
                            localStream.Write(buffer, 0, bytesRead);
                            bytesProcessed += bytesRead;
                        } while (bytesRead > 0);

                    }
                }
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "Unable to download Symbols   --  " + remoteFilename+" -- "+ex.StackTrace+"   "+ex.InnerException);
				
            }
            finally
            {
                if (response != null) response.Close();
                if (remoteStream != null) remoteStream.Close();
                if (localStream != null) localStream.Close();
            }
            return bytesProcessed;
        }

        /// <summary>
        /// Unpacks the archive into the CSV path with SevenZip.Compress; failures are logged and
        /// not rethrown, so processing continues with any CSV already present.
        /// </summary>
        private void ExtractSymbolZip(string zipFileName, string NewsymbolList)
        {
            try
            {
                SevenZip.Compress zipper = new Compress();
                zipper.DecompressFile(zipFileName, NewsymbolList);
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "Unable to unzip Symbols -- " + zipFileName + "  -- Stack Trace " + ex.StackTrace + " InnerException  " + ex.InnerException + " Source " + ex.Source);
                
            }
        }
    }
 }
