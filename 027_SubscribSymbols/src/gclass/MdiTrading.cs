/*
 * Holds the shared state of a market-watch trading module and wires together its startup steps. A
 * host builds it from an MdiConnectionStrutHelper, which fills static session, path and resource
 * fields. The host then registers exchanges, downloads and checks each exchange's symbol list,
 * loads field-id helpers, and opens the market-data connection in the background. Most fields are
 * static, so every part of the module reads the same exchange map, FID helpers and session values.
 * Workspaces are restored from and saved to an XML file through the save/restore helper.
 */
namespace SubscribSymbols.gclass
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Globalization;
    using System.IO;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Threading;
    using System.Windows.Forms;
    using System.Xml;

    /// <summary>
    /// Watch references, workspaces, the settings reader and the save/restore helper belong to each
    /// instance. Everything declared static is shared, so a second instance overwrites the first
    /// one's paths, session values and exchange map.
    /// </summary>
    public class MdiTrading
    {
        public static string AppName;
        public static string AppPath;
        public static bool b_console = false;
        public static Logger pLogger = new Logger();

        public static ResourceManager resources;

        public SubscribSymbols.MarketWatch.Watch objActiveWatchFrm;
        public SubscribSymbols.SaveRestore.SaveAndRestore2 m_saveRestore;
        public CultureInfo m_cultureInfo;
        public static string loginID;
        public static string OmsSesssionKey;
        public static OMSMessagingAPI.Services.OMSServices ltOMSService;
        public static ErrorCodeHelper ErrCodes;
        public static string OMSNO;
        public TabControl Tabwatch;
        public static MessageBoxOptions msgOptions;
        public SubscribSymbols.MarketWatch.MdiMsgArea mdimsg;

        /// <summary>
        /// Suffix of every symbol list file name. For exchange "XYZ" the checked path is AppPath +
        /// "/Config/symbol_list_xyz_1.csv", since the exchange name is lower-cased first.
        /// </summary>
        public static string csvname = "_1.csv";
        public static Dictionary<string, ExchangeHelper> CurrentExchanges = new Dictionary<string, ExchangeHelper>();
        public static List<string> DelarExchange;
        public static string strDecPre = "N2";
        public static string strDigits = "0.00";
        public static bool m_bCMExchange = false;
        public static Dictionary<string, List<string>> a_strExgVer = new Dictionary<string, List<string>>();
        public static bool m_bEnableBooster = true;

        public static UserInfo UserDetails = null;

        public static FIDHelper WatchFid;
        public static FIDHelper MBPFid;
        public static FIDHelper TSFid;
        public static FIDHelper TopRanksFid;
        public static FIDHelper IndexFid;
        public static FIDHelper FlixFid;
        public static bool Arabic = false;
        public static bool b_MBPPosition = false;
        public static bool changed = false;
        public static string DefaultExchange;
        public static int m_MBPXPos = 0;
        public static int m_MBPYPos = 0;

        public static SubscribSymbols.SurvForms.DBOperations DBopera;
        /// <summary>
        /// Names of the Notifications settings that are on ("Alert", "OrderConfirm", ...): the
        /// settings reader's list, shared by reference once the connection settings are read.
        /// </summary>
        public static List<string> PopupStyle = new List<string>();
        /// <summary>
        /// Time an alert is stamped with. No server clock reaches this module, so it is this machine's.
        /// </summary>
        public static DateTime M_ServerTime { get { return DateTime.Now; } }
        /// <summary>
        /// Called by the watch for each changed field of a record it repaints, on the form's thread
        /// (the price alerts of 016 join here).
        /// </summary>
        public static Action<CiRecord, CiField> FieldUpdate;

        /// <summary>
        /// The constructor copies each field out of this struct; a field left at its default is
        /// stored as null.
        /// </summary>
        public struct MdiConnectionStrutHelper
        {
            public string AppPath;
            public string AppName;
            public string loginID;
            public string OmsSesssionKey;
            public OMSMessagingAPI.Services.OMSServices ltOMSService;
            public string OMSNO;
            public ResourceManager resources;
            public string symbolDownloadPath;
            public Dictionary<string, List<string>> a_strExgVer;
            public UpdateMessage updateMessageListener;

        }
        /// <summary>
        /// The value is stored in a static field of DBOperations, so it applies to every user of
        /// that class, not just this instance.
        /// </summary>
        public void SetIDB(DBTransactionFrameWork.IDBOperation IDBTemp)
        {
            SubscribSymbols.SurvForms.DBOperations.IDB = IDBTemp;
        }

        /// <summary>
        /// Replaces the static defaults of 4 threads and a 500 delay for the whole module.
        /// </summary>
        public void SetThreads(int thrdCount, int ThrdDelay)
        {
            thradCount = thrdCount;
            threadDelay = ThrdDelay;
        }

        public Dictionary<string, SubscribSymbols.MarketWatch.Workspace> m_Workspaces = new Dictionary<string, SubscribSymbols.MarketWatch.Workspace>();
        public static List<string> DefWrkSpacesList = new List<string>();
        public static SubscribSymbols.MarketWatch.Workspace m_ActiveWorkSpc = null;
        public static SubscribSymbols.MarketWatch.MBPForm faoOrderMBP = null;
        public string m_FileName = "WorkspaceDetails.xml";

        /// <summary>
        /// Every value from MdiConnection goes into a static field except updateMessageListener.
        /// The settings reader runs before the message area and the save/restore helper are
        /// created, and both of those receive this instance.
        /// </summary>
        public MdiTrading(MdiConnectionStrutHelper MdiConnection)
        {
            AppPath = MdiConnection.AppPath;
            AppName =MdiConnection.AppName;
            loginID = MdiConnection.loginID;
            OmsSesssionKey = MdiConnection.OmsSesssionKey;
            ltOMSService = MdiConnection.ltOMSService;
            OMSNO = MdiConnection.OMSNO;
            resources = MdiConnection.resources;
            symbolDownloadPath = MdiConnection.symbolDownloadPath;
            a_strExgVer = MdiConnection.a_strExgVer;
            updateMessageListener = MdiConnection.updateMessageListener;
            ErrCodes = new ErrorCodeHelper();
            m_ConnSettingsReader = new Connection();
            m_ConnSettingsReader.ReadPopUps(ref PopupStyle);
            mdimsg = new SubscribSymbols.MarketWatch.MdiMsgArea(this);
            m_saveRestore = new SubscribSymbols.SaveRestore.SaveAndRestore2(this);
        }

        public void MDSConnection(MDSConnectHelper MDSSettings)
        {
            // A new ConnectHelper replaces any earlier one on each call.
            m_ConnHelper = new ConnectHelper(this);
            m_ConnHelper.MDSConnections.initSession(MDSSettings.strServerIP, MDSSettings.nServerport, MDSSettings.nUdpPort, MDSSettings.nRemotePort, MDSSettings.strConnProtocol);
            // OpenMDSConnection runs on a thread-pool thread, so this method returns, and logs
            // "After Connect..", before the connection is actually open.
            ThreadPool.QueueUserWorkItem(new WaitCallback(m_ConnHelper.OpenMDSConnection));
            pLogger.WriteLine(LogType.Info, "After Connect..");
        }

        public void symbolDownloadURL(string DownloadPath)
        {
            symbolDownloadPath = DownloadPath;
        }

        /// <summary>
        /// This constructor sets up only the settings reader and PopupStyle. mdimsg and
        /// m_saveRestore stay null, so LoadWorkspaces and SaveWorkSpaces need an instance built
        /// with the other constructor.
        /// </summary>
        public MdiTrading()
        {
            m_ConnSettingsReader = new Connection();
            m_ConnSettingsReader.ReadPopUps(ref PopupStyle);

        }

        public void SetDefaultExchange()
        {
            // Takes the first key the dictionary enumerates and stops. With no exchanges
            // registered, DefaultExchange keeps its previous value. If this runs before
            // Download_ParseSymbolFiles, it can pick an exchange that is later removed.
            foreach(string strExch in CurrentExchanges.Keys)
            {
                DefaultExchange = strExch;
                break;
            }
        }

        public struct MDSConnectHelper
        {
            public  string strConnProtocol;
            public  string strServerIP;
            public  int nServerport;
            public  int nUdpPort;
            public  bool bproxyEnabled;
            public  string strProxyip;
            public  int nProxyport;
            public  int nRemotePort;
        }

        public UpdateMessage updateMessageListener;

        public void registerListener(UpdateMessage updateMessageListener)
        {
            this.updateMessageListener = updateMessageListener;
        }

        /// <summary>
        /// Only the calling thread's UI culture changes; other threads keep theirs.
        /// </summary>
        public void ChangeCurrentThreadUICulture(CultureInfo cultureInfo)
        {
            System.Threading.Thread.CurrentThread.CurrentUICulture = cultureInfo;
            m_cultureInfo = cultureInfo;
        }

        public void Exchanges(List<string> CurrentExchange)
        {
            // DelarExchange refers to the caller's list itself, so later changes the caller makes
            // to that list show here.
            DelarExchange = CurrentExchange;
            ExchangeHelper objExchHelper;
            foreach(string Exch in CurrentExchange)
            {
                objExchHelper = new ExchangeHelper();
                // CurrentExchanges is static and never cleared here, so a name that is already
                // present, including one from an earlier call, makes Add throw ArgumentException.
                CurrentExchanges.Add(Exch, objExchHelper);
            }
        }

        public void setSymbolversions(Dictionary<string,List<string>> a_strExgVersion)
        {
            a_strExgVer = a_strExgVersion;
        }

        public static string symbolDownloadPath;
        private bool IsSymbolLstDownload = true;
        private bool IsSymbolmatch = true;
        private string strMsg = "";

        public void Download_ParseSymbolFiles()
        {
            List<string> removedExchange = new List<string>();
            List<string> removedBexchange = new List<string>();
            SymbolsDownload objSymDown = new SymbolsDownload();
            // The symbol list files are checked below, under AppPath/Config, after this call
            // returns.
            objSymDown.downloadSymbolList(a_strExgVer);

            string disconnectedExchanges = "";

            SectorNames.ParseSector();
            foreach (string exchange in CurrentExchanges.Keys)
            {
                string path = AppPath + @"/Config/symbol_list_" + exchange.ToLower() + csvname;
                if (!File.Exists(path))
                {

                    removedExchange.Add(exchange);

                }
                else
                {
                    // Only the header line is read; the rest of the file is left to SetSymbolList
                    // below.
                    StreamReader objReader = new StreamReader(path);

                    // Each symbol list has a pipe-separated header, and the fourth field must be
                    // exactly "1" for the list to be kept. A header with fewer than four fields
                    // counts as a mismatch. An empty file has no header and also counts as a
                    // mismatch.
                    string headerLine = objReader.ReadLine();
                    string[] headerFields = headerLine == null ? new string[0] : headerLine.Split('|');
                    if (headerFields.Length > 3)
                    {
                        if (!headerFields[3].Equals("1"))
                            removedBexchange.Add(exchange);
                    }
                    else
                        removedBexchange.Add(exchange);


                    objReader.Close();
                }
            }

            // Removal waits until enumeration of CurrentExchanges.Keys has finished, because
            // removing keys while enumerating a Dictionary throws InvalidOperationException.
            foreach (string exchange in removedExchange)
            {
                CurrentExchanges.Remove(exchange);
                // An exchange missing its file is named in strMsg only when m_bEnableBooster is
                // true, whereas mismatched exchanges are always named.
                if (m_bEnableBooster)
                {
                    strMsg += exchange + ", ";
                }
                IsSymbolLstDownload = false;
                pLogger.WriteLine(LogType.Info, exchange + " removed from current exchanges because of no corresponding symbollist");
            }
            if (!IsSymbolLstDownload)
            {
                strMsg += " symbol lists down load error.";
            }
            foreach (string exchange in removedBexchange)
            {
                CurrentExchanges.Remove(exchange);
                IsSymbolmatch = false;
                disconnectedExchanges += exchange + " ,";
                pLogger.WriteLine(LogType.Info, exchange + " removed from current exchanges because of Symbol list Version Mismatch");
            }
            if (!IsSymbolmatch)
            {
                disconnectedExchanges += " Symbol List Version Mismatch Error.";
            }

            // strMsg and both flags are fields that are not reset here, so a second call appends
            // to the earlier text. The closing sentence is added even when nothing was removed.
            // For missing "A" and mismatched "B" with the booster on, the result is "A,  symbol
            // lists down load error.B , Symbol List Version Mismatch Error.  Please contact your
            // <AppName> administrator".
            strMsg += disconnectedExchanges + "  Please contact your " + AppName + " administrator";

            try
            {
                pLogger.WriteLine(LogType.Info, "Processing Symbol List.");
            }
            catch
            {
                pLogger.WriteLine(LogType.Error, "Splash Processing Symbol List");
            }
            // Only exchanges that passed both checks reach here. m_bCMExchange becomes true if any
            // of them reports type "CM", and nothing here sets it back to false.
            foreach (string exchange in CurrentExchanges.Keys)
            {

                CurrentExchanges[exchange].SetSymbolList(exchange, a_strExgVer);

                if (CurrentExchanges[exchange].SetGetExgType.Equals("CM"))
                {
                    m_bCMExchange = true;
                }

            }
        }
       
        private ConnectHelper m_ConnHelper;

        public Connection m_ConnSettingsReader;
        
        public static int thradCount = 4;
        public static int threadDelay = 500;

        /// <summary>
        /// Every key must still be in CurrentExchanges; the indexer throws KeyNotFoundException for
        /// an exchange removed by Download_ParseSymbolFiles or never registered.
        /// </summary>
        public void FillVenuewiseSecurity(ref Dictionary<string,DataTable> SecurityDetails)
        {
            foreach(string Exchange in SecurityDetails.Keys)
            {
                DataTable dtSecurityDetails = SecurityDetails[Exchange];
                CurrentExchanges[Exchange].SetSymbols(ref dtSecurityDetails);
              CurrentExchanges[Exchange].SetSymbolSecurity();
                
              

            }
        }

        /// <summary>
        /// As with FillVenuewiseSecurity, a name absent from CurrentExchanges throws
        /// KeyNotFoundException.
        /// </summary>
        public void FillVenueSecurity(ref Dictionary<string,List<string>> SecurityName)
        {
            foreach(string exchName in SecurityName.Keys)
            {
                List<string> activeSymbols = SecurityName[exchName];
                CurrentExchanges[exchName].getALLSymbols(activeSymbols);
            }
        }

        public void ActiveWatch(Form objActiveForm)
        {
            // The cast throws InvalidCastException for any form that is not a Watch, while null is
            // accepted and stored.
            objActiveWatchFrm = (SubscribSymbols.MarketWatch.Watch)objActiveForm;
        }
        public SelectedSymbol GetActiveFrmSelectedSymbol()
        {
            SelectedSymbol activeSymbol = new SelectedSymbol();
            // Any exception is swallowed, including one caused by no active watch having been set
            // or by no active row. The caller then gets the SelectedSymbol with only the fields
            // assigned before the failure.
            try
            {
                CiRecord objCiRecord = objActiveWatchFrm. GetActiveRow();
                activeSymbol.strSymbol = objCiRecord.p_strName;
                activeSymbol.strExchange = objCiRecord.p_Exchange;
                activeSymbol.strSeries = objCiRecord.p_strSeries;
                activeSymbol.strOptType = objCiRecord.p_optType;
                activeSymbol.strExpDate = objCiRecord.p_expDate;
                activeSymbol.strStrike = objCiRecord.p_strikePrice;
                activeSymbol.strInstType = objCiRecord.p_instType;
            }
            catch
            {
            }
            return activeSymbol;
        }

        public void LoadsForms()
        {
        }

       

        /// <summary>
        /// The first watch saved in m_FileName, its rows subscribed once it is shown, or a new
        /// empty watch where none is saved.
        /// </summary>
        public SubscribSymbols.MarketWatch.Watch LoadWorkspaces()
        {
            System.Collections.ArrayList forms = new System.Collections.ArrayList();
            m_saveRestore.Loads(ref forms);
            if (forms.Count == 0)
                return new SubscribSymbols.MarketWatch.Watch(this);
            // Any further restored forms are ignored, and the cast throws if the first one is not
            // a Watch.
            SubscribSymbols.MarketWatch.Watch objWatch = (SubscribSymbols.MarketWatch.Watch)forms[0];
            // The anonymous handler captures objWatch, so InitialSubscribe runs on the form's own
            // Load event rather than during this call.
            objWatch.Load += delegate { objWatch.InitialSubscribe(); };
            return objWatch; 
        }

        public void SaveWorkSpaces(ref Dictionary<string, SubscribSymbols.MarketWatch.Watch> Workspaces)
        {
            // Stored "Watch" entries are cleared first, then each watch in Workspaces is passed to
            // SaveWatch with a fresh "View" element; the dictionary keys are not used.
            m_saveRestore.Clear("Watch");

            foreach (SubscribSymbols.MarketWatch.Watch objWatch in Workspaces.Values)
            {
                XmlElement xmlElement = m_saveRestore.m_xmlDoc.CreateElement("View");
                m_saveRestore.SaveWatch(xmlElement, objWatch,"Watch");     

            }

            // m_FileName is a relative path, so XmlDocument.Save resolves it against the process's
            // current directory, not against AppPath.
            m_saveRestore.m_xmlDoc.Save(m_FileName);
        }

        public void SaveStartPageStatus()
        {
        }

   
        /// <summary>
        /// AppPath must be set first. If it is null, the concatenation treats it as empty and every
        /// helper reads a path such as "/Config/WatchFid.txt". Each call replaces all six static
        /// helpers.
        /// </summary>
        public void CreateLoadFid()
        {
            pLogger.WriteLine(LogType.Info, "Parse Fids ");
            WatchFid = new FIDHelper();
            MBPFid = new FIDHelper();
            TopRanksFid = new FIDHelper();
            IndexFid = new FIDHelper();
            FlixFid = new FIDHelper();
            TSFid = new FIDHelper();
            WatchFid.SetGetHelperName = "WatchFid";
            WatchFid.SetFID(AppPath + @"/Config/WatchFid.txt");
            MBPFid.SetGetHelperName = "MBPFid";
            MBPFid.SetFID(AppPath + @"/Config/MBPFid.txt");
            TopRanksFid.SetGetHelperName = "TopRanksFid";
            TopRanksFid.SetFID(AppPath + @"/Config/TopRankingsFid.txt");
            IndexFid.SetGetHelperName = "IndexFid";
            IndexFid.SetFID(AppPath + @"/Config/IndexFid.txt");
            FlixFid.SetGetHelperName = "FlixFid";
            FlixFid.SetFID(AppPath + @"/Config/FlixFid.txt");
            TSFid.SetGetHelperName = "TSFid";
            TSFid.SetFID(AppPath + @"/Config/TSFid.txt");
            
        }
    }
}
