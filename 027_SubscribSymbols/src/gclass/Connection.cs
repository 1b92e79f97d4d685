/*
 * Holds the client's connection and application settings as public fields. They are loaded from a
 * SettingsReader when the object is constructed and written back through the same reader by
 * SaveSettings. Server details are kept per connection type in a dictionary. The URL, transaction
 * server and socket getters look up the entry keyed by ActiveConnType, so that key decides which
 * server set the rest of the program uses. The other getters return the loaded values, and the
 * list readers hand out the stored list objects themselves.
 */
using System;
using System.Collections.Generic;

namespace SubscribSymbols.gclass
{
    public class Connection
    {
        public MdiTrading frmMain;

        /// <summary>
        /// Keyed by connection type name; the entry under ActiveConnType is the one every server
        /// lookup below reads.
        /// </summary>
        public Dictionary<string, ServerType> m_ServerSettings = new Dictionary<string, ServerType>();
        public string ActiveConnType;

        /// <summary>
        /// Set only by parsing the language setting text in InitializeSettings and returned by
        /// GetLanguage.
        /// </summary>
        private bool b_Arabic;

        public bool b_SelectVenue;

        public bool changed;
        public bool b_Logout;

        public string LockTime;
        public string LoginTopic;

        public string DealerLocation;

        public string NewOrdTopic;
        public string ModifyOrdTopic;
        public string CancelOrdTopic;
        public string ReportTopic;
        public bool b_isOTRAutoAccept;

        public string CallBackNo;

        public string MailHostName;

        public bool b_OnLineActive;
        public bool ordThread;

        public bool b_BandWidth;

        public bool b_DefaultOrdStatusFocus;

        public string m_strUserID = "";

        public List<string> exchanges = new List<string>();
        public List<string> popups = new List<string>();
        public List<string> SymbollistDownloadblock = new List<string>();
        public List<string> OrderTopics = new List<string>();
        /// <summary>
        /// Some of these defaults are passed by ref to the reader: LogoutTime, OTRAcceptTimeOut,
        /// ordThreadCount, strCountry, strCustodian, BlinkTimer and OfflineDisable. They remain
        /// unless the reader assigns the argument. OMSTimeOut and OMSReportTimeOut are always
        /// overwritten by return values.
        /// </summary>
        public string LogoutTime = "20";
        public string OMSTimeOut = "20";
        public string OMSReportTimeOut = "50";
        public string OTRAcceptTimeOut = "300";
        public int ordThreadCount = 10;
        public string strCountry = "INDIA";
        public string strCustodian = "CUSTODIAN";
        public string BlinkTimer = "TRUE";
        public string OfflineDisable = "FALSE";

        public bool ShowOrderStatusSettings = true;

        public Dictionary<string, List<string>> m_OrderTopics = new Dictionary<string, List<string>>();

        /// <summary>
        /// One reader instance serves both loading and saving for this Connection.
        /// </summary>
        public SettingsReader m_settings = new SettingsReader();

        public Connection()
        {
            // Loading happens in the constructor, so the fields hold configured values as soon as
            // the object exists.
            InitializeSettings();
        }

        /// <summary>
        /// Copies each setting from m_settings into its field. Calling it again reloads and
        /// overwrites any edits made to the fields since. Lists passed by ref may be replaced by
        /// the reader with different list objects.
        /// </summary>
        public void InitializeSettings()
        {
            ActiveConnType = m_settings.getConnnection();
            m_settings.GetConnectionDetails(m_ServerSettings);
            m_settings.getHttpLockTimeLoginTopic(ref LogoutTime, ref b_Logout, ref LockTime, ref LoginTopic);
            m_settings.ReadPopUps(ref popups);
            m_settings.ReadExchanges(ref exchanges);
            m_settings.ReadSymbollistDownloadBlock(ref SymbollistDownloadblock);
            m_strUserID = m_settings.GetUserID();
            // Any text other than "true" or "false" (case-insensitive) makes TryParse fail,
            // leaving b_Arabic false.
            Boolean.TryParse(m_settings.GetLanguage(), out b_Arabic);
            DealerLocation = m_settings.GetDealerLocation();
            OMSTimeOut = m_settings.GetOmsReqTimeOut();
            OMSReportTimeOut = m_settings.GetOmsReportTimeOut();
            m_settings.GetOTRAcceptTimeOut(ref OTRAcceptTimeOut, ref b_isOTRAutoAccept);
            m_settings.GetOnLineActive(ref b_OnLineActive);
            m_settings.GetOrderStatusSetting(ref ShowOrderStatusSettings);
            m_settings.GetDefaultOrdStatusFocus(ref b_DefaultOrdStatusFocus);
            m_settings.GetOrdThreading(ref ordThread, ref ordThreadCount);
            m_settings.GetOrderTopics(ref m_OrderTopics);
            m_settings.getBandWidthApp(ref b_BandWidth);
            m_settings.GetCountry(ref strCountry);
            m_settings.GetBlinkTimer(ref BlinkTimer);
            m_settings.GetOfflineDisable(ref OfflineDisable);
            m_settings.GetCustodian(ref strCustodian);
            CallBackNo = m_settings.GetCallBackNo();
            MailHostName = m_settings.GetMailHostName();
        }

        /// <summary>
        /// ResetDoc runs first, then each setting group is handed to the reader, and Save comes
        /// last. The order matters because values set before ResetDoc could be discarded.
        /// </summary>
        public void SaveSettings()
        {
            m_settings.ResetDoc();
            m_settings.SetConnectionDetails(ActiveConnType, m_ServerSettings);
            m_settings.SetHttpLockTimeLoginTopic(ref LogoutTime, ref b_Logout, ref LockTime, ref LoginTopic);
            m_settings.SetPopUps(popups);
            m_settings.SetExchanges(exchanges);
            m_settings.SetSymbollistDownloadBlock(ref SymbollistDownloadblock);
            // The user ID written comes from MdiTrading.loginID, not from m_strUserID.
            m_settings.SetUserID(MdiTrading.loginID);
            m_settings.SetLanguage();
            m_settings.SetDealerLocation(DealerLocation);
            m_settings.SetOMSReqTimeOut(OMSTimeOut);
            m_settings.SetOMSReportTimeOut(OMSReportTimeOut);
            m_settings.SetOTRAcceptTimeOut(OTRAcceptTimeOut, b_isOTRAutoAccept);
            m_settings.SetOnLineActive(b_OnLineActive);
            m_settings.SetOrderStatusSetting(ShowOrderStatusSettings);
            m_settings.SetDefaultOrdStatusFocus(b_DefaultOrdStatusFocus);
            m_settings.setOrdThreading(ordThread, ordThreadCount);
            m_settings.SetOrderTopics(m_OrderTopics);
            m_settings.setBandWidthApp(b_BandWidth);
            m_settings.SetCountry(strCountry);
            m_settings.SetBlinkTimer(BlinkTimer);
            m_settings.SetOfflineDisable(OfflineDisable);
            m_settings.SetCallBackNo(CallBackNo);
            m_settings.SetMailHostName(MailHostName);
            m_settings.SetCustodian(strCustodian);
            m_settings.Save();
        }

        public string GetDealerLocation()
        {
            return DealerLocation;
        }

        public string GetCallBackNo()
        {
            return CallBackNo;
        }

        public string GetMailHostName()
        {
            return MailHostName;
        }

        public string GetOmsReqTimeOut()
        {
            return OMSTimeOut;
        }

        public string GetOmsReportTimeOut()
        {
            return OMSReportTimeOut;
        }

        public string GetActiveConnectionType()
        {
            return ActiveConnType;
        }

        /// <summary>
        /// Returns an empty string when ActiveConnType has no entry. ActiveConnType must not be
        /// null, because Dictionary.ContainsKey throws on a null key.
        /// </summary>
        public string GetWebServiceURL()
        {
            string str = "";

            if (m_ServerSettings.ContainsKey(ActiveConnType))
            {
                str = m_ServerSettings[ActiveConnType].m_webservice;
            }

            return str;
        }

        /// <summary>
        /// Same lookup pattern as GetWebServiceURL; returns an empty string when no entry exists
        /// for ActiveConnType.
        /// </summary>
        public string GetDownLoadCenterURL()
        {
            string str = "";
            if (m_ServerSettings.ContainsKey(ActiveConnType))
            {
                str = m_ServerSettings[ActiveConnType].m_downloadcenter;
            }
            return str;
        }

        /// <summary>
        /// The result is trimmed, so padded addresses in the settings still match. With no active
        /// entry it yields an empty string.
        /// </summary>
        public string GetTransactionServer()
        {
            string str = "";

            if (m_ServerSettings.ContainsKey(ActiveConnType))
            {
                str = m_ServerSettings[ActiveConnType].m_transip;
            }

            return str.Trim();
        }

        /// <summary>
        /// Mirrors GetTransactionServer but reads the secondary address, for callers that need a
        /// second server.
        /// </summary>
        public string GetSecondaryTransactionServer()
        {
            string str = "";

            if (m_ServerSettings.ContainsKey(ActiveConnType))
            {
                str = m_ServerSettings[ActiveConnType].m_SecondaryTransIP;
            }

            return str.Trim();
        }

        public string GetLoginTopic()
        {
            return LoginTopic;
        }

        /// <summary>
        /// Updates the in-memory ID and also passes it to the reader.
        /// </summary>
        public void SetUserID(string strUid)
        {
            m_strUserID = strUid;
            m_settings.SetUserID(strUid);
        }

        public string GetUserID()
        {
            return m_strUserID;
        }

        /// <summary>
        /// Forwards to the reader without a value; b_Arabic is not passed from this object.
        /// </summary>
        public void SetLanguage()
        {
            m_settings.SetLanguage();
        }

        public Boolean GetLanguage()
        {
            return b_Arabic;
        }

        /// <summary>
        /// Unlike the other lookups there is no ContainsKey check, so a missing ActiveConnType
        /// entry throws KeyNotFoundException.
        /// </summary>
        public string GetMDSIp()
        {
            return m_ServerSettings[ActiveConnType].m_serverip;
        }

        /// <summary>
        /// When the active entry exists, all six ref arguments are filled and it returns 0.
        /// Otherwise it returns -1 and leaves the arguments as the caller passed them. For example,
        /// the port stays whatever the caller initialised it to.
        /// </summary>
        public int GetConnectionDetails(ref string strConnProtocol, ref string strServerIP, ref int nServerport, ref bool bproxyEnabled, ref string strProxyip, ref int nProxyport)
        {
            if (m_ServerSettings.ContainsKey(ActiveConnType))
            {
                strConnProtocol = m_ServerSettings[ActiveConnType].m_connprotocol;
                strServerIP = m_ServerSettings[ActiveConnType].m_serverip;
                nServerport = m_ServerSettings[ActiveConnType].m_serverport;
                bproxyEnabled = m_ServerSettings[ActiveConnType].m_bProxy;
                strProxyip = m_ServerSettings[ActiveConnType].m_proxyip;
                nProxyport = m_ServerSettings[ActiveConnType].m_proxyport;

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Hands back the stored list itself, not a copy, so caller changes alter exchanges and
        /// what SaveSettings writes.
        /// </summary>
        public void ReadExchanges(ref List<string> exchangeList)
        {
            exchangeList = exchanges;
        }

        /// <summary>
        /// Same sharing as ReadExchanges: the caller receives the popups list object itself.
        /// </summary>
        public void ReadPopUps(ref List<string> pops)
        {
            pops = popups;
        }

        /// <summary>
        /// Each argument is overwritten only when its topic field is non-null and non-empty, so
        /// caller-supplied defaults survive otherwise. Values are trimmed, so a topic of " NEW "
        /// yields "NEW".
        /// </summary>
        public void GetOrderTopics(ref string NewOrd, ref string ModifyOrd, ref string CancelOrd, ref string Reports)
        {
            if (NewOrdTopic != null && NewOrdTopic != String.Empty)
            {
                NewOrd = NewOrdTopic.Trim() ;
            }
            if (ModifyOrdTopic != null && ModifyOrdTopic != String.Empty)
            {
                ModifyOrd = ModifyOrdTopic.Trim();
            }
            if (CancelOrdTopic != null && CancelOrdTopic != String.Empty)
            {
                CancelOrd = CancelOrdTopic.Trim();
            }
            if (ReportTopic != null && ReportTopic != String.Empty)
            {
                Reports = ReportTopic.Trim();
            }
        }

        /// <summary>
        /// Reads from the reader on each call instead of using a field loaded by
        /// InitializeSettings.
        /// </summary>
        public void ReadExchangesDetails(ref Dictionary<string, ExchangeHelper> Exglist)
        {
            m_settings.ReadExchangeDetails(ref Exglist);
        }
    }
}
