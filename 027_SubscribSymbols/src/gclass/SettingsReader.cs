/*
 * Reads and writes application settings kept in three in-memory XML documents: a main document
 * under /Settings, an exchange document under /Exchanges, and a company document. Most getters run
 * an XPath query, then either return the text they find or write it into ref arguments, fall back
 * to a fixed default when the element is missing, and log through MdiTrading.pLogger when they
 * catch an exception. Most setters update the text of an existing element or create a new element
 * and append it under m_xmlRoot, and many then call Save. ReadExchanges must run before
 * ReadExchangeDetails and SetExchanges, because it is the only method that assigns the
 * xExchangeNode field both of them iterate.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Windows.Forms;
using System.IO;

using DBConnection;
using PluginInterface;

namespace SubscribSymbols.gclass
{
    /// <summary>
    /// Every method works on the private documents and root nodes below, so one instance carries
    /// the settings state between calls. Most public methods come in get/set pairs, and each pair
    /// maps to one fixed element path.
    /// </summary>
    public class SettingsReader
    {
        #region DATA_MEMBERS

        /// <summary>
        /// Main settings document. Nearly every getter and setter queries a /Settings/... path in
        /// it.
        /// </summary>
        private XmlDocument m_xmlDoc;
        /// <summary>
        /// Exchange document. ReadExchanges takes the /Exchanges/Exchanges node from it and caches
        /// that node for later exchange reads and edits.
        /// </summary>
        private XmlDocument m_xmlDocExg;
        /// <summary>
        /// Company document. GetCompanyName reads /Settings/Company from it and GetVenueDetails
        /// reads /Settings/VenueDescription.
        /// </summary>
        private XmlDocument m_xmlDocCompany;
        /// <summary>
        /// Parent node that most setters append new elements to, and that ResetDoc empties.
        /// </summary>
        private XmlNode m_xmlRoot;
        /// <summary>
        /// Parent node that SetExchanges appends the cached exchange list node to.
        /// </summary>
        private XmlNode m_ExgxmlRoot;
        private XmlNode m_CompanyxmlRoot;

        private ServerType m_ServerType;
        private FileStream m_fstream;

        /// <summary>
        /// getHttpLockTimeLoginTopic and SetHttpLockTimeLoginTopic take ref parameters with these
        /// same names. Those parameters shadow these public fields, so neither method reads or
        /// changes them.
        /// </summary>
        public string HTTPLogoutTime = "20";
        public string LockTime = "10";
        public string LoginTopic = "";
        #endregion
        /// <summary>
        /// Creates all three documents before LoadFile runs, so each later SelectSingleNode call
        /// queries an existing document object instead of hitting a null reference.
        /// </summary>
        public SettingsReader()
        {
            m_xmlDoc = new XmlDocument();
            m_xmlDocExg = new XmlDocument();
            m_xmlDocCompany = new XmlDocument();
            LoadFile();

        }

        public void LoadFile()
        {
        }

        /// <summary>
        /// Scans every child of /Settings/Company and keeps the text of the last child whose text
        /// contains Exchange, because each later match overwrites the earlier one. Example:
        /// children "Alpha X1" and "Beta X1" with Exchange "X1" return "Beta X1". It returns an
        /// empty string when there is no Company node or no match. A null Exchange makes Contains
        /// throw, so the method logs and returns an empty string.
        /// </summary>
        public string GetCompanyName(string Exchange)
        {
            try
            {
                XmlNode CompanyNode = m_xmlDocCompany.SelectSingleNode("/Settings/Company");
                string CompanyName = "";
                if (CompanyNode != null)
                {
                    foreach (XmlNode company in CompanyNode.ChildNodes)
                    {
                        // Substring test, case-sensitive and ordinal. Exchange "X1" also matches a
                        // child whose text contains "X12".
                        if (company.InnerText.Contains(Exchange))
                        {
                            CompanyName = company.InnerText;
                        }

                    }
                    return CompanyName;
                }
                else
                {
                    return "";
                }

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "GetCompanyName");
                return "";
            }
        }

        /// <summary>
        /// Visits each /Settings/VenueDescription element and then each child whose Name attribute
        /// equals Exg exactly. It collects the inner text of that child's element children in
        /// document order. No match gives an empty list, but any exception gives null, so callers
        /// have to handle both.
        /// </summary>
        public List<string> GetVenueDetails(string Exg)
        {
            List<String> venuelist = new List<String>();
            try
            {
                XmlNodeList xNodeList = m_xmlDocCompany.SelectNodes("/Settings/VenueDescription");
                foreach (XmlNode xNode in xNodeList)
                {
                    foreach (XmlNode node in xNode)
                    {
                        // A child without a Name attribute, or a comment node that has no
                        // attribute collection, makes this expression throw. The catch then logs
                        // and the method returns null instead of the names gathered so far.
                        if (node.Attributes.GetNamedItem("Name").Value == Exg)
                        {
                            // The typed foreach casts each child to XmlElement. A comment or text
                            // child throws InvalidCastException, which ends in the null return.
                            foreach (XmlElement chld in node)
                            {
                                venuelist.Add(chld.InnerText);
                            }
                        }

                    }

                }
                return venuelist;
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "GetVenueDetails");
                return null;
            }
        }

        /// <summary>
        /// Builds one ServerType for each /Settings/ConnectionType/Connection element and adds it
        /// to m_ConnectionType, keyed by the element's Name attribute. This method has no
        /// try/catch. A missing required child (ConnectionProtocol, ProxyEnabled, Server/ip,
        /// Proxy/ip, Proxy/port, TransactionIP, WebService or DownloadCenter), a non-boolean
        /// ProxyEnabled or a repeated Name throws to the caller. Connections added before the
        /// failure stay in the dictionary.
        /// </summary>
        public void GetConnectionDetails(Dictionary<string, ServerType> m_ConnectionType)
        {
            XmlNodeList xNodeConnection = m_xmlDoc.SelectNodes("/Settings/ConnectionType/Connection");
            ServerType L_ServerType;
            XmlNode xNode;

            foreach (XmlNode connection in xNodeConnection)
            {
                // Created once per Connection element, so each dictionary entry gets its own set
                // of values.
                L_ServerType = new ServerType();
                L_ServerType.m_conntype = connection.Attributes.GetNamedItem("Name").Value;

                // The .// prefix searches all descendants of this Connection, not just its direct
                // children, and takes the first matching element at any depth.
                xNode = connection.SelectSingleNode(".//ConnectionProtocol");
                L_ServerType.m_connprotocol = xNode.InnerText;

                xNode = connection.SelectSingleNode(".//ProxyEnabled");
                // Boolean.Parse ignores case and surrounding whitespace, but any text other than
                // true or false throws FormatException here.
                L_ServerType.m_bProxy = Boolean.Parse(xNode.InnerText);

                xNode = connection.SelectSingleNode(".//Server/ip");
                L_ServerType.m_serverip = xNode.InnerText;

                // Server ports are optional. A missing element leaves the port at the initial
                // value of the new ServerType. Text that is present but not numeric sets the port
                // to 0, because TryParse writes its out argument even when it fails.
                xNode = connection.SelectSingleNode(".//Server/TCPPort");
                if (xNode != null)
                {

                    int.TryParse(xNode.InnerText, out L_ServerType.m_TCPport);
                }

                xNode = connection.SelectSingleNode(".//Server/UDPPort");
                if (xNode != null)
                {

                    int.TryParse(xNode.InnerText, out L_ServerType.m_UDPport);
                }

                xNode = connection.SelectSingleNode(".//Server/HTTPPort");
                if (xNode != null)
                {

                    int.TryParse(xNode.InnerText, out L_ServerType.m_HTTPport);
                }

                xNode = connection.SelectSingleNode(".//Proxy/ip");
                L_ServerType.m_proxyip = xNode.InnerText;

                xNode = connection.SelectSingleNode(".//Proxy/port");
                // Unlike the server ports, Proxy/port is required: a missing element throws
                // NullReferenceException on this line. Non-numeric text gives 0.
                int.TryParse(xNode.InnerText, out L_ServerType.m_proxyport);

                xNode = connection.SelectSingleNode(".//TransactionIP");
                L_ServerType.m_transip = xNode.InnerText;

                // Optional element. When it is absent, m_SecondaryTransIP keeps its initial value.
                xNode = connection.SelectSingleNode(".//SecondaryTransactionIP");
                if (xNode != null)
                {
                    L_ServerType.m_SecondaryTransIP = xNode.InnerText;
                }

                xNode = connection.SelectSingleNode(".//WebService");
                L_ServerType.m_webservice = xNode.InnerText;

                xNode = connection.SelectSingleNode(".//DownloadCenter");
                L_ServerType.m_downloadcenter = xNode.InnerText;

                // Chooses the active port from the protocol text, which is trimmed but still
                // matched case-sensitively. Example: " HTTP " with HTTPPort 8080 sets m_serverport
                // to 8080. "tcp" in lower case matches no case, so m_serverport keeps its initial
                // value.
                switch (L_ServerType.m_connprotocol.Trim())
                {
                    case "TCP":
                        L_ServerType.m_serverport = L_ServerType.m_TCPport;
                        break;

                    case "UDP":
                        L_ServerType.m_serverport = L_ServerType.m_UDPport;
                        break;

                    case "HTTP":
                        L_ServerType.m_serverport = L_ServerType.m_HTTPport;
                        break;

                    default:
                        break;
                }

                // Dictionary.Add throws ArgumentException when a Name repeats, and nothing in this
                // method catches it.
                m_ConnectionType.Add(L_ServerType.m_conntype, L_ServerType);
            }
        }

        /// <summary>
        /// Copies three optional /Settings elements into the ref arguments. Each argument is left
        /// unchanged when its element is missing, so callers should preset defaults. b_Logout is
        /// only written when HTTPLogoutTimeInMin carries at least one attribute.
        /// </summary>
        public void getHttpLockTimeLoginTopic(ref string HTTPLogoutTime, ref bool b_Logout, ref string LockTime, ref string LoginTopic)
        {
            try
            {
                bool b_Logout1;
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/HTTPLogoutTimeInMin");

                if (xNode != null)
                {
                    if (xNode.Attributes.Count > 0)
                    {
                        // If the element has attributes but none named Logout, GetNamedItem
                        // returns null and reading .Value throws. The catch then leaves all four
                        // outputs unchanged. Logout text that is not a boolean makes TryParse set
                        // b_Logout to false.
                        Boolean.TryParse(xNode.Attributes.GetNamedItem("Logout").Value, out b_Logout1);
                        b_Logout = b_Logout1;
                    }

                    HTTPLogoutTime = xNode.InnerText;


                }

                xNode = m_xmlDoc.SelectSingleNode("/Settings/LockTimeInMin");

                if (xNode != null)
                {
                    LockTime = xNode.InnerText;
                }

                xNode = m_xmlDoc.SelectSingleNode("/Settings/LoginTopic");

                if (xNode != null)
                {
                    LoginTopic = xNode.InnerText;
                }

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetDownLoadCenterURL");
            }
        }

        /// <summary>
        /// Returns the Type attribute of /Settings/ConnectionType, which is the active connection
        /// name that SetConnectionDetails writes. It returns an empty string when the element is
        /// missing. It also returns an empty string, after logging, when the element has no Type
        /// attribute, because the null lookup result throws on .Value.
        /// </summary>
        public string getConnnection()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/ConnectionType");
                if (xNode != null)
                {
                    string L_Connection = xNode.Attributes.GetNamedItem("Type").Value;
                    return L_Connection;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.ConnectionProtocol");
                return "";
            }
        }

        /// <summary>
        /// Fills pops with the names of the /Settings/Notifications children whose text parses as
        /// true, in document order. This reverses SetPopUps, which writes a True/False child for
        /// each of its fixed names.
        /// </summary>
        public void ReadPopUps(ref List<string> pops)
        {
            try
            {
                // The list is cleared before the lookup, so a missing Notifications element leaves
                // the caller with an empty list rather than old names. A child with non-boolean
                // text throws inside the loop, leaving only the names added before it.
                pops.Clear();
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Notifications");
                if (xNode != null)
                {
                    foreach (XmlNode popup in xNode.ChildNodes)
                    {
                        // Boolean.Parse ignores case, so the "True" that SetPopUps writes reads
                        // back as enabled.
                        if (Boolean.Parse(popup.InnerText))
                        {
                            pops.Add(popup.Name);
                        }
                    }
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.ReadPopUps");
            }
        }

        /// <summary>
        /// Reads the four flat OrderTopics children that the four-string SetOrderTopics overload
        /// writes. Each output keeps its incoming value when its element is missing.
        /// </summary>
        public void ReadOrderTopics(ref string NewTopic, ref string ModifyTopic, ref string CancelTopic, ref string ReportTopic)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/NewOrder");
                if (xNode != null)
                {
                    NewTopic = xNode.InnerText;
                }
                xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/ModifyOrder");
                if (xNode != null)
                {
                    ModifyTopic = xNode.InnerText;
                }
                xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/CancelOrder");
                if (xNode != null)
                {
                    CancelTopic = xNode.InnerText;
                }
                xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/Reports");
                if (xNode != null)
                {
                    ReportTopic = xNode.InnerText;
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OrderTopics");
            }
        }

        /// <summary>
        /// Caches /Exchanges/Exchanges in xExchangeNode, then collects the VenueName attribute of
        /// every exchange whose child at index 2 holds true. Children are read by position, so
        /// their order inside each exchange element is part of the format. Index 2 is the
        /// true/false flag that SetExchanges rewrites. ReadExchangeDetails reads index 0 into
        /// SetGetVenue, 1 into SetGetExgType, 3 into SetGetExgPrefix and 4 as the segment list.
        /// </summary>
        public void ReadExchanges(ref List<string> exchangeList)
        {
            try
            {
                exchangeList.Clear();
                // The result is cached even when it is null. In that case ReadExchangeDetails
                // throws on the cache and SetExchanges logs an error.
                xExchangeNode = m_xmlDocExg.SelectSingleNode("/Exchanges/Exchanges");
                if (xExchangeNode != null)
                {
                    foreach (XmlNode exchange in xExchangeNode.ChildNodes)
                    {
                        // ChildNodes includes comment nodes, so a comment inside an exchange
                        // element shifts these positions. An exchange with fewer than three
                        // children yields a null entry here, .InnerText throws, and the catch ends
                        // the scan with the names collected so far.
                        if (Boolean.Parse(exchange.ChildNodes[2].InnerText))
                        {
                            exchangeList.Add(exchange.Attributes["VenueName"].Value);
                        }
                    }
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.ReadExchanges");
            }
        }

        /// <summary>
        /// Same pattern as ReadPopUps, applied to /Settings/SymbollistDownloadBlock.
        /// SetSymbollistDownloadBlock writes only names whose text is "True", so writing a list and
        /// reading it back returns the same names.
        /// </summary>
        public void ReadSymbollistDownloadBlock(ref List<string> DownloadBlock)
        {
            try
            {
                DownloadBlock.Clear();
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/SymbollistDownloadBlock");


                if (xNode != null)
                {
                    foreach (XmlNode SymbollistPopup in xNode.ChildNodes)
                    {
                        if (Boolean.Parse(SymbollistPopup.InnerText))
                        {
                            DownloadBlock.Add(SymbollistPopup.Name);
                        }
                    }
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.ReadSymbollistDownloadBlock");
            }
        }

        /// <summary>
        /// Null until ReadExchanges runs. It holds a node that belongs to m_xmlDocExg, so
        /// SetExchanges changes that document directly when it edits text through this field.
        /// </summary>
        private XmlNode xExchangeNode;
        /// <summary>
        /// For each key in eh, scans the cached exchange elements for one whose VenueName equals
        /// the key and copies its positional children into that key's ExchangeHelper. This method
        /// has no try/catch. A null cache, a missing VenueName attribute or fewer than five
        /// children throws to the caller. The inner loop does not stop at the first match, so when
        /// two exchanges share a VenueName the later one's values remain.
        /// </summary>
        public void ReadExchangeDetails(ref Dictionary<string, ExchangeHelper> eh)
        {
            foreach (string exchname in eh.Keys)
            {
                ExchangeHelper exghelper = eh[exchname];
                foreach (XmlNode exg in xExchangeNode.ChildNodes)
                {
                    if (exg.Attributes["VenueName"].Value.Equals(exchname))
                    {
                        // A new list is created for each match, so no two helpers share one
                        // Segments collection.
                        List<string> Segments = new List<string>();
                        exghelper.SetGetExgName = exchname;
                        exghelper.SetGetExgPrefix = exg.ChildNodes[3].InnerText;
                        exghelper.SetGetExgType = exg.ChildNodes[1].InnerText;
                        exghelper.SetGetVenue = exg.ChildNodes[0].InnerText;
                        // Index 4 is read as the segment container. The text of each of its
                        // children is added in document order.
                        XmlNode xNode = exg.ChildNodes[4];
                        foreach (XmlNode segment in xNode.ChildNodes)
                        {
                            Segments.Add(segment.InnerText);
                        }
                        exghelper.SetGetSegments = Segments;
                    }
                }
            }
        }
        /// <summary>
        /// Reads no XML. It casts each value in eh to ExchangeHelperProperties and copies its
        /// properties onto the ExchangeHelper stored under the same key in
        /// MdiTrading.CurrentExchanges. Keys missing from CurrentExchanges are skipped. A value of
        /// any other type throws InvalidCastException, and there is no handler.
        /// </summary>
        public void ReadExchangeDetail(ref Dictionary<string, object> eh)
        {
            foreach (string exchname in eh.Keys)
            {
                ExchangeHelperProperties Helperprops = (ExchangeHelperProperties)eh[exchname];
                // This linear scan works as a key lookup. Only one key can equal exchname, so the
                // break just ends the search early.
                foreach (string key in MdiTrading.CurrentExchanges.Keys)
                {
                    if (key == exchname)
                    {
                        ExchangeHelper eh1 = MdiTrading.CurrentExchanges[exchname];
                        eh1.SetGetExgName = Helperprops.SetGetExgName;
                        eh1.SetGetExgPrefix = Helperprops.SetGetExgPrefix;
                        eh1.SetGetExgType = Helperprops.SetGetExgType;
                        eh1.SetGetVenue = Helperprops.SetGetVenue;
                        eh1.SetGetSegments = Helperprops.getsetsegmentNode;
                        break;
                    }
                }

            }
        }

        /// <summary>
        /// Returns the text of /Settings/UserId, the element SetUserID writes, or an empty string
        /// when the element is missing.
        /// </summary>
        public string GetUserID()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/UserId");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetUserID");
                return "";
            }
        }

        /// <summary>
        /// Starts from false, so a missing element or text other than true/false (any case) sets
        /// b_OnLineActive to false. Unlike the string getters, the ref argument is overwritten
        /// unless an exception occurs.
        /// </summary>
        public void GetOnLineActive(ref bool b_OnLineActive)
        {
            try
            {
                bool b_OnLine = false;
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OnLineActive");
                if (xNode != null)
                {
                    Boolean.TryParse(xNode.InnerText, out b_OnLine);
                }
                b_OnLineActive = b_OnLine;
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetOnLineActive");
            }
        }

        /// <summary>
        /// Same approach as GetOnLineActive, applied to /Settings/OrderStatusActive: a missing
        /// element or unparsable text gives false.
        /// </summary>
        public void GetOrderStatusSetting(ref bool b_Settings)
        {
            try
            {
                bool b_Settings1 = false;
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderStatusActive");
                if (xNode != null)
                {
                    Boolean.TryParse(xNode.InnerText, out b_Settings1);
                }
                b_Settings = b_Settings1;
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OrderStatusActive");
            }
        }

        /// <summary>
        /// Same approach as GetOnLineActive, applied to /Settings/DefaultOrdStatusFocus.
        /// </summary>
        public void GetDefaultOrdStatusFocus(ref bool b_DefaultOrdStatusFocus)
        {
            try
            {
                bool b_Settings1 = false;
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/DefaultOrdStatusFocus");
                if (xNode != null)
                {
                    Boolean.TryParse(xNode.InnerText, out b_Settings1);
                }
                b_DefaultOrdStatusFocus = b_Settings1;
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.DefaultOrdStatusFocus");
            }
        }

        /// <summary>
        /// Sets ordThread to true and parses value only when OrdThreading has an Enable attribute
        /// equal to "true" in any case. If the element exists but is not enabled, neither output
        /// changes. Only a missing element or an exception forces ordThread to false. Example:
        /// Enable="TRUE" with text " 4 " gives true and 4, while Enable="false" leaves both
        /// arguments as they were passed in.
        /// </summary>
        public void GetOrdThreading(ref bool ordThread, ref int value)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrdThreading");
                if (xNode != null)
                {
                    // && short-circuits, so an element with no attributes never reaches
                    // GetNamedItem. An element with attributes but no Enable makes .Value throw,
                    // and the catch sets ordThread to false.
                    if (xNode.Attributes.Count > 0 && xNode.Attributes.GetNamedItem("Enable").Value.ToLower().Equals("true"))
                    {
                        ordThread = true;
                        // Non-numeric text sets value to 0 while ordThread stays true.
                        int.TryParse(xNode.InnerText.Trim(), out value);
                    }
                }
                else
                {
                    ordThread = false;
                }
            }
            catch
            {
                ordThread = false;
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OrderThreading");
            }
        }

        /// <summary>
        /// Writes Enable as lowercase "true" or "false", which GetOrdThreading matches ignoring
        /// case. The count is only written when enabling. Disabling an existing element keeps its
        /// old count text, and a newly created disabled element has no text. This method has no
        /// try/catch and does not call Save.
        /// </summary>
        public void setOrdThreading(bool ordThread, int value)
        {
            string strEnable = ordThread.ToString().ToLower().Trim();
            XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrdThreading");
            if (xNode == null)
            {
                XmlElement xOrdThreading = m_xmlDoc.CreateElement("OrdThreading");
                xOrdThreading.SetAttribute("Enable", strEnable);
                if (strEnable.Equals("true"))
                {
                    xOrdThreading.InnerText = value.ToString().Trim();
                }
                m_xmlRoot.AppendChild(xOrdThreading);
            }
            else
            {
                ((XmlElement)xNode).SetAttribute("Enable", strEnable);
                if (strEnable.Equals("true"))
                {
                    xNode.InnerText = value.ToString().Trim();
                }
            }
        }

        /// <summary>
        /// Creates or updates /Settings/BandwidthApp with lowercase true/false text, the form
        /// getBandWidthApp compares against.
        /// </summary>
        public void setBandWidthApp(bool b_Bandwidth)
        {
            XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/BandwidthApp");
            if (xNode == null)
            {
                XmlElement xBandwidthApp = m_xmlDoc.CreateElement("BandwidthApp");
                xBandwidthApp.InnerText = b_Bandwidth.ToString().ToLower().Trim();
                m_xmlRoot.AppendChild(xBandwidthApp);
            }
            else
            {
                xNode.InnerText = b_Bandwidth.ToString().ToLower().Trim();
            }
        }

        /// <summary>
        /// Trims and lowercases the text before comparing it to "true", so any other text reads as
        /// false. A missing element or a caught exception also gives false.
        /// </summary>
        public void getBandWidthApp(ref bool b_Band)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/BandwidthApp");
                if (xNode != null)
                {
                    b_Band = xNode.InnerText.Trim().ToLower().Equals("true");
                }
                else
                {
                    b_Band = false;
                }
            }
            catch
            {
                b_Band = false;
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.BandwidthApp");
            }
        }

        /// <summary>
        /// RemoveAll removes every child and attribute of the root. SetConnectionDetails,
        /// SetPopUps, SetSymbollistDownloadBlock, the four-string SetOrderTopics and
        /// SetHttpLockTimeLoginTopic append without checking for an existing element. Without this
        /// reset, repeated calls add duplicates, and the SelectSingleNode readers see only the
        /// first one.
        /// </summary>
        public void ResetDoc()
        {
            m_xmlRoot.RemoveAll();
        }

        public void Save()
        {
        }


        /// <summary>
        /// Appends a new ConnectionType element that names the active connection in its Type
        /// attribute, plus one Connection child per dictionary entry. This is the shape
        /// getConnnection and GetConnectionDetails read. No existing ConnectionType element is
        /// removed.
        /// </summary>
        public void SetConnectionDetails(String strActiveconn, Dictionary<string, ServerType> m_ConnectionType)
        {
            XmlElement Activeconn = m_xmlDoc.CreateElement("ConnectionType");
            Activeconn.SetAttribute("Type", strActiveconn);
            m_xmlRoot.AppendChild(Activeconn);
            // The element is attached to the root before it is filled. If SetServerDetails fails
            // partway, the partly built element stays in the document.
            SetServerDetails(Activeconn, m_ConnectionType);
        }
        /// <summary>
        /// Writes every ServerType field that GetConnectionDetails reads, in the same nested
        /// layout: Server/ip with three port children, and Proxy/ip with Proxy/port. Reading the
        /// result back rebuilds each entry. The exception is m_serverport, which is not written;
        /// the reader derives it again from the protocol text.
        /// </summary>
        public void SetServerDetails(XmlElement Activeconn, Dictionary<string, ServerType> m_ConnectionType)
        {
            try
            {
                foreach (string conntype in m_ConnectionType.Keys)
                {
                    ServerType serverType = m_ConnectionType[conntype];

                    XmlElement Connection = m_xmlDoc.CreateElement("Connection");
                    Connection.SetAttribute("Name", conntype);
                    Activeconn.AppendChild(Connection);

                    XmlElement xConnectionProtocol = m_xmlDoc.CreateElement("ConnectionProtocol");
                    xConnectionProtocol.InnerText = serverType.m_connprotocol;
                    Connection.AppendChild(xConnectionProtocol);

                    xConnectionProtocol = m_xmlDoc.CreateElement("ProxyEnabled");
                    // bool.ToString gives "True" or "False", which Boolean.Parse in
                    // GetConnectionDetails accepts.
                    xConnectionProtocol.InnerText = serverType.m_bProxy.ToString();
                    Connection.AppendChild(xConnectionProtocol);

                    XmlElement Server = m_xmlDoc.CreateElement("Server");
                    Connection.AppendChild(Server);

                    XmlElement xserver = m_xmlDoc.CreateElement("ip");
                    xserver.InnerText = serverType.m_serverip;
                    Server.AppendChild(xserver);

                    xserver = m_xmlDoc.CreateElement("TCPPort");
                    // All three ports are always written, including ones that were never set. A
                    // read therefore finds every port element present and parses its number.
                    xserver.InnerText = serverType.m_TCPport.ToString();
                    Server.AppendChild(xserver);

                    xserver = m_xmlDoc.CreateElement("UDPPort");
                    xserver.InnerText = serverType.m_UDPport.ToString();
                    Server.AppendChild(xserver);

                    xserver = m_xmlDoc.CreateElement("HTTPPort");
                    xserver.InnerText = serverType.m_HTTPport.ToString();
                    Server.AppendChild(xserver);

                    XmlElement Proxy = m_xmlDoc.CreateElement("Proxy");
                    Connection.AppendChild(Proxy);

                    XmlElement Proxyip = m_xmlDoc.CreateElement("ip");
                    Proxyip.InnerText = serverType.m_proxyip;
                    Proxy.AppendChild(Proxyip);

                    XmlElement Proxyport = m_xmlDoc.CreateElement("port");
                    Proxyport.InnerText = serverType.m_proxyport.ToString();
                    Proxy.AppendChild(Proxyport);

                    XmlElement transipport = m_xmlDoc.CreateElement("TransactionIP");
                    transipport.InnerText = serverType.m_transip;
                    Connection.AppendChild(transipport);

                    transipport = m_xmlDoc.CreateElement("SecondaryTransactionIP");
                    transipport.InnerText = serverType.m_SecondaryTransIP;
                    Connection.AppendChild(transipport);

                    XmlElement webservice = m_xmlDoc.CreateElement("WebService");
                    webservice.InnerText = serverType.m_webservice;
                    Connection.AppendChild(webservice);

                    XmlElement downloadcenter = m_xmlDoc.CreateElement("DownloadCenter");
                    downloadcenter.InnerText = serverType.m_downloadcenter;
                    Connection.AppendChild(downloadcenter);
                }

            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetConnectionDetails. Error in writing ");
            }
        }

        /// <summary>
        /// Reads each /Settings/OrderTopics/Topic into a list keyed by its Name attribute. Entries
        /// are trimmed, upper-cased and kept in the fixed order NewOrder, ModifyOrder, CancelOrder,
        /// Reports, Risk, Login. When no Topic element exists, default FLIP and ONLINE lists are
        /// added instead. A key that repeats, or one already present in m_OrderTopic, makes Add
        /// throw. The catch logs it, and the entries added so far remain.
        /// </summary>
        public void GetOrderTopics(ref Dictionary<string, List<string>> m_OrderTopic)
        {
            try
            {
                XmlNodeList xNode = m_xmlDoc.SelectNodes("/Settings/OrderTopics/Topic");

                // SelectNodes returns an empty list when nothing matches, so the Count test is
                // what selects the default lists.
                if (xNode != null && xNode.Count > 0)
                {
                    foreach (XmlNode topics in xNode)
                    {
                        string xtag = "";
                        List<string> xSrcfiles = new List<string>();

                        xtag = topics.Attributes.GetNamedItem("Name").Value;

                        var xSrc = topics.SelectSingleNode(".//NewOrder");
                        if (xSrc != null) { xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper()); }

                        // A missing element is skipped rather than filled in, which shifts later
                        // entries down. Example: a Topic with only NewOrder and Login gives a
                        // two-entry list, so index 1 holds the login topic, not a modify topic.
                        xSrc = topics.SelectSingleNode(".//ModifyOrder");
                        if (xSrc != null) { xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper()); }

                        xSrc = topics.SelectSingleNode(".//CancelOrder");
                        if (xSrc != null) { xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper()); }

                        xSrc = topics.SelectSingleNode(".//Reports");
                        if (xSrc != null) { xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper()); }

                        xSrc = topics.SelectSingleNode(".//Risk");
                        if (xSrc != null) { xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper()); }

                        xSrc = topics.SelectSingleNode(".//Login");
                        if (xSrc != null)
                        {
                            xSrcfiles.Add(xSrc.InnerText.Trim().ToUpper());
                        }
                        else
                        {
                            // Login is the only entry that gets a fallback value, so every list
                            // built here contains at least one entry.
                            xSrcfiles.Add(".AS.REQ");
                        }

                        m_OrderTopic.Add(xtag, xSrcfiles);
                    }
                }
                else
                {
                    // Each default list has six entries, the same count and order as the Topic
                    // branch above. SetOrderTopics reads these entries at indexes 0 to 5.
                    List<string> topicList = new List<string>();
                    topicList.Add(".ORD.NEW");
                    topicList.Add(".ORD.MOD");
                    topicList.Add(".ORD.CNCL");
                    topicList.Add(".RPT.REQ");
                    topicList.Add(".RSK.REQ");
                    topicList.Add(".AS.REQ");
                    m_OrderTopic.Add("FLIP", topicList);

                    List<string> onlinetopicList = new List<string>();
                    onlinetopicList.Add("GP.ORDERS");
                    onlinetopicList.Add("GP.ORDERS");
                    onlinetopicList.Add("GP.ORDERS");
                    onlinetopicList.Add("GP.QUERIES");
                    onlinetopicList.Add("GP.QUERIES");
                    onlinetopicList.Add("GP.QUERIES");
                    m_OrderTopic.Add("ONLINE", onlinetopicList);
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetOrderTopics. Error in writing ");
            }
        }
        /// <summary>
        /// Writes the FLIP and ONLINE lists under /Settings/OrderTopics. When no
        /// OrderTopics/OrderTopics node exists, it rebuilds the element with two Topic children
        /// from indexes 0 to 5 of each list. A missing key or a list shorter than six throws and is
        /// logged. If the old element was already removed, nothing replaces it. When the nested
        /// node does exist, it updates the existing children instead.
        /// </summary>
        public void SetOrderTopics(Dictionary<string, List<string>> m_OrderTopic)
        {
            try
            {
                XmlNode xNoderoot = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics");
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/OrderTopics");

                // Removing the old element first leaves a single OrderTopics under the root once
                // the rebuilt element is appended below.
                if (xNoderoot != null && xNode == null)
                {
                    m_xmlRoot.RemoveChild(xNoderoot);
                }
                // Because of the removal above, this branch covers both cases: no OrderTopics
                // element at all, and an OrderTopics element without a nested OrderTopics child.
                if (xNoderoot == null || xNode == null)
                {
                    XmlElement xOrderTopics = m_xmlDoc.CreateElement("OrderTopics");
                    XmlElement xTopic = m_xmlDoc.CreateElement("Topic");

                    xTopic.SetAttribute("Name", "FLIP");
                    XmlElement xOrdTopic = m_xmlDoc.CreateElement("NewOrder");
                    // Child order matches the order GetOrderTopics reads: NewOrder at index 0
                    // through Login at index 5.
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][0];
                    xTopic.AppendChild(xOrdTopic);

                    xOrdTopic = m_xmlDoc.CreateElement("ModifyOrder");
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][1];
                    xTopic.AppendChild(xOrdTopic);

                    xOrdTopic = m_xmlDoc.CreateElement("CancelOrder");
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][2];
                    xTopic.AppendChild(xOrdTopic);

                    xOrdTopic = m_xmlDoc.CreateElement("Reports");
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][3];
                    xTopic.AppendChild(xOrdTopic);

                    xOrdTopic = m_xmlDoc.CreateElement("Risk");
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][4];
                    xTopic.AppendChild(xOrdTopic);

                    xOrdTopic = m_xmlDoc.CreateElement("Login");
                    xOrdTopic.InnerText = m_OrderTopic["FLIP"][5];
                    xTopic.AppendChild(xOrdTopic);

                    xOrderTopics.AppendChild(xTopic);

                    //OnLine


                    XmlElement xOnlineTopic = m_xmlDoc.CreateElement("Topic");
                    xOnlineTopic.SetAttribute("Name", "ONLINE");

                    XmlElement xOrderATOSTopic = m_xmlDoc.CreateElement("NewOrder");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][0];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderATOSTopic = m_xmlDoc.CreateElement("ModifyOrder");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][1];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderATOSTopic = m_xmlDoc.CreateElement("CancelOrder");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][2];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderATOSTopic = m_xmlDoc.CreateElement("Reports");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][3];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderATOSTopic = m_xmlDoc.CreateElement("Risk");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][4];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderATOSTopic = m_xmlDoc.CreateElement("Login");
                    xOrderATOSTopic.InnerText = m_OrderTopic["ONLINE"][5];
                    xOnlineTopic.AppendChild(xOrderATOSTopic);

                    xOrderTopics.AppendChild(xOnlineTopic);
                    m_xmlRoot.AppendChild(xOrderTopics);
                }
                else
                {
                    XmlNode lst = null;
                    foreach (string strNm in m_OrderTopic.Keys)
                    {
                        lst = m_xmlDoc.SelectSingleNode("/Settings/OrderTopics/Topic");

                        if (xNoderoot.Attributes.GetNamedItem("Name").Equals(strNm.ToUpper()))
                        {
                            int i = 0;
                            // Children are matched to list entries by position. A list with fewer
                            // entries than there are children throws ArgumentOutOfRangeException,
                            // which the catch logs.
                            foreach (XmlNode node in lst.ChildNodes)
                            {
                                // A null entry leaves the text of its matching child unchanged.
                                if (m_OrderTopic[strNm][i] != null)
                                {
                                    node.InnerText = m_OrderTopic[strNm][i];
                                }
                                i++;
                            }

                            XmlElement xOrdTopic = m_xmlDoc.CreateElement("Login");
                            xOrdTopic.InnerText = m_OrderTopic["FLIP"][5];
                            lst.AppendChild(xOrdTopic);
                        }

                    }

                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetOrderTopics. Error in writing ");
            }
        }

        /// <summary>
        /// Builds a new Notifications element with 28 children, one for each fixed name. A child's
        /// text is "True" when pops contains that exact name (case-sensitive) and "False"
        /// otherwise. Example: pops = {Alert, Price} sets those two children to True and the other
        /// 26 to False. Names in pops outside this set are not written, so ReadPopUps can only
        /// return names from it.
        /// </summary>
        public void SetPopUps(List<string> pops)
        {
            try
            {
                XmlElement popup = m_xmlDoc.CreateElement("Notifications");

                XmlElement xPopups = m_xmlDoc.CreateElement("Alert");
                // bool.ToString gives "True" or "False", which Boolean.Parse in ReadPopUps
                // accepts.
                xPopups.InnerText = (pops.Contains("Alert")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MktPointer");
                xPopups.InnerText = (pops.Contains("MktPointer")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("OrderConfirm");
                xPopups.InnerText = (pops.Contains("OrderConfirm")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("CancelConfirm");
                xPopups.InnerText = (pops.Contains("CancelConfirm")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("LMTtoMKT");
                xPopups.InnerText = (pops.Contains("LMTtoMKT")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("FocusLot");
                xPopups.InnerText = (pops.Contains("FocusLot")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("IntradayPositionAll");
                xPopups.InnerText = (pops.Contains("IntradayPositionAll")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("TradeSummaryAll");
                xPopups.InnerText = (pops.Contains("TradeSummaryAll")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("ClientCode");
                xPopups.InnerText = (pops.Contains("ClientCode")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("Symbol");
                xPopups.InnerText = (pops.Contains("Symbol")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("Quantity");
                xPopups.InnerText = (pops.Contains("Quantity")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("Price");
                xPopups.InnerText = (pops.Contains("Price")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("OrderBookAll");
                xPopups.InnerText = (pops.Contains("OrderBookAll")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("OrderExec");
                xPopups.InnerText = (pops.Contains("OrderExec")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MktOpen");
                xPopups.InnerText = (pops.Contains("MktOpen")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MktPointerCash");
                xPopups.InnerText = (pops.Contains("MktPointerCash")).ToString();
                popup.AppendChild(xPopups);
                
                xPopups = m_xmlDoc.CreateElement("MktPointerComodity");
                xPopups.InnerText = (pops.Contains("MktPointerComodity")).ToString();
                popup.AppendChild(xPopups);
                
                xPopups = m_xmlDoc.CreateElement("MsgCMAnnouncements");
                xPopups.InnerText = (pops.Contains("MsgCMAnnouncements")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgFOAnnouncements");
                xPopups.InnerText = (pops.Contains("MsgFOAnnouncements")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgCMPointer");
                xPopups.InnerText = (pops.Contains("MsgCMPointer")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgFOPointer");
                xPopups.InnerText = (pops.Contains("MsgFOPointer")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgOrder");
                xPopups.InnerText = (pops.Contains("MsgOrder")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgTrdtoTrd");
                xPopups.InnerText = (pops.Contains("MsgTrdtoTrd")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("MsgOTR");
                xPopups.InnerText = (pops.Contains("MsgOTR")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("HODB");
                xPopups.InnerText = (pops.Contains("HODB")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("LocalDB");
                xPopups.InnerText = (pops.Contains("LocalDB")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("PrimaryIP");
                xPopups.InnerText = (pops.Contains("PrimaryIP")).ToString();
                popup.AppendChild(xPopups);

                xPopups = m_xmlDoc.CreateElement("SecondaryIP");
                xPopups.InnerText = (pops.Contains("SecondaryIP")).ToString();
                popup.AppendChild(xPopups);

                // The element is attached only after all its children are built, so an exception
                // above adds nothing to the document.
                m_xmlRoot.AppendChild(popup);
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetPopUps. Error in writing ");
            }
        }

        /// <summary>
        /// Writes one child for each string in DownloadBlock, using the string as the element name.
        /// Contains is true for every item, so every child's text is "True". A string that is not a
        /// valid XML name makes CreateElement throw, the catch logs it, and nothing is appended. A
        /// repeated string produces two identical children.
        /// </summary>
        public void SetSymbollistDownloadBlock(ref List<string> DownloadBlock)
        {
            try
            {
                XmlElement Downloadblk = m_xmlDoc.CreateElement("SymbollistDownloadBlock");

                XmlElement xDownloadblk;

                foreach (string str in DownloadBlock)
                {
                    xDownloadblk = m_xmlDoc.CreateElement(str);
                    xDownloadblk.InnerText = (DownloadBlock.Contains(str)).ToString();
                    Downloadblk.AppendChild(xDownloadblk);
                }

                    m_xmlRoot.AppendChild(Downloadblk);
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetPopUps. Error in writing ");
            }
        }

        /// <summary>
        /// Appends a flat OrderTopics element with the four children that ReadOrderTopics reads. It
        /// does not check for an existing OrderTopics element. The Topic-based layout that
        /// GetOrderTopics reads uses the same element name.
        /// </summary>
        public void SetOrderTopics(String NewOrdTopic, String ModifyOrdTopic, String CancelOrdTopic, String ReportTopic)
        {

            try
            {
                XmlElement Topics = m_xmlDoc.CreateElement("OrderTopics");

                XmlElement xTopics = m_xmlDoc.CreateElement("NewOrder");
                xTopics.InnerText = NewOrdTopic;
                Topics.AppendChild(xTopics);

                xTopics = m_xmlDoc.CreateElement("ModifyOrder");
                xTopics.InnerText = ModifyOrdTopic;
                Topics.AppendChild(xTopics);

                xTopics = m_xmlDoc.CreateElement("CancelOrder");
                xTopics.InnerText = CancelOrdTopic;
                Topics.AppendChild(xTopics);

                xTopics = m_xmlDoc.CreateElement("Reports");
                xTopics.InnerText = ReportTopic;
                Topics.AppendChild(xTopics);

                m_xmlRoot.AppendChild(Topics);
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetPopUps. Error in writing ");
            }
        }

        /// <summary>
        /// Appends the three elements that getHttpLockTimeLoginTopic reads, writing Logout as
        /// "True" or "False" for Boolean.TryParse. It does not check for existing elements, has no
        /// try/catch and does not call Save. None of the ref parameters is reassigned.
        /// </summary>
        public void SetHttpLockTimeLoginTopic(ref string HTTPLogoutTime, ref bool b_Logout, ref string LockTime, ref string LoginTopic)
        {
            XmlElement xNode  = m_xmlDoc.CreateElement("HTTPLogoutTimeInMin");
            xNode.SetAttribute("Logout", b_Logout.ToString());
            xNode.InnerText = HTTPLogoutTime;
            m_xmlRoot.AppendChild(xNode);

            xNode = m_xmlDoc.CreateElement("LockTimeInMin");
            xNode.InnerText = LockTime;
            m_xmlRoot.AppendChild(xNode);

            xNode = m_xmlDoc.CreateElement("LoginTopic");
            xNode.InnerText = LoginTopic;
            m_xmlRoot.AppendChild(xNode);
        }

        /// <summary>
        /// Rewrites the flag at child index 2 of each cached exchange: every flag is first set to
        /// "false", then each VenueName in a_exchList is set to "true". ReadExchanges reads that
        /// same index back. xNode is not reset for each name. A listed name with no match re-flags
        /// the previous match, and if no earlier name matched, a NullReferenceException is logged
        /// and the remaining names are skipped.
        /// </summary>
        public void SetExchanges(List<string> a_exchList)
        {
            XmlNode xNode = null;
            try
            {
                foreach (XmlNode exchange in xExchangeNode.ChildNodes)
                {
                    exchange.ChildNodes[2].InnerText ="false";
                }

                

                foreach (string exchange in a_exchList)
                {
                    foreach (XmlNode exg in xExchangeNode.ChildNodes)
                    {
                        if (exg.Attributes["VenueName"].Value.Equals(exchange))
                        {
                            xNode = exg;
                            break;
                        }
                    }
                    xNode.ChildNodes[2].InnerText = "true";
                }
                // AppendChild detaches xExchangeNode from its current parent before adding it
                // under m_ExgxmlRoot.
                m_ExgxmlRoot.AppendChild(xExchangeNode);
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetExchanges. Error in writing ");
            }
        }

        /// <summary>
        /// Create-or-update pattern shared by most setters below. It updates the text of the first
        /// /Settings/DealerLocation element if one exists, otherwise appends a new element to the
        /// root, and then calls Save. The text is stored exactly as given.
        /// </summary>
        public void SetDealerLocation(string DealerLocation)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/DealerLocation");
                if (xNode == null)
                {
                    XmlElement xDealerLocation = m_xmlDoc.CreateElement("DealerLocation");
                    xDealerLocation.InnerText = DealerLocation;
                    m_xmlRoot.AppendChild(xDealerLocation);
                }
                else
                {
                    xNode.InnerText = DealerLocation;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetDealerLocation. Error in writing ");
            }
        }

        /// <summary>
        /// Returns the stored text, or an empty string when the element is missing or the read
        /// fails.
        /// </summary>
        public string GetDealerLocation()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/DealerLocation");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.DealerLocation");
                return "";
            }
        }

        /// <summary>
        /// Same create-or-update-then-Save pattern as SetDealerLocation, applied to
        /// /Settings/CallBackNo.
        /// </summary>
        public void SetCallBackNo(string CallBackNo)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/CallBackNo");
                if (xNode == null)
                {
                    XmlElement xCallBackNo = m_xmlDoc.CreateElement("CallBackNo");
                    xCallBackNo.InnerText = CallBackNo;
                    m_xmlRoot.AppendChild(xCallBackNo);
                }
                else
                {
                    xNode.InnerText = CallBackNo;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetCallBackNo. Error in writing ");
            }
        }

        /// <summary>
        /// Returns the text of /Settings/CallBackNo, or an empty string when the element is missing
        /// or the read fails.
        /// </summary>
        public string GetCallBackNo()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/CallBackNo");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.CallBackNo");
                return "";
            }
        }

        /// <summary>
        /// Same create-or-update-then-Save pattern, applied to /Settings/MailHostName.
        /// </summary>
        public void SetMailHostName(string MailHostName)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/MailHostName");
                if (xNode == null)
                {
                    XmlElement xMailHostName = m_xmlDoc.CreateElement("MailHostName");
                    xMailHostName.InnerText = MailHostName;
                    m_xmlRoot.AppendChild(xMailHostName);
                }
                else
                {
                    xNode.InnerText = MailHostName;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetMailHostName. Error in writing ");
            }
        }

        public string GetMailHostName()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/MailHostName");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.MailHostName");
                return "";
            }
        }

        /// <summary>
        /// Stores the timeout as raw text with no numeric check, so GetOmsReqTimeOut can return
        /// text that callers cannot parse as a number.
        /// </summary>
        public void SetOMSReqTimeOut(string OMSTimeOut)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OMSTimeOut");
                if (xNode == null)
                {
                    XmlElement xMailHostName = m_xmlDoc.CreateElement("OMSTimeOut");
                    xMailHostName.InnerText = OMSTimeOut;
                    m_xmlRoot.AppendChild(xMailHostName);
                }
                else
                {
                    xNode.InnerText = OMSTimeOut;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OMSTimeOut. Error in writing ");
            }
        }

        /// <summary>
        /// Returns "20" when the element is missing or the read fails. An element with empty text
        /// returns an empty string, not the default.
        /// </summary>
        public string GetOmsReqTimeOut()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OMSTimeOut");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "20";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OMSTimeOut");
                return "20";
            }
        }

        /// <summary>
        /// Same pattern as SetOMSReqTimeOut, applied to /Settings/OMSReportTimeOut.
        /// </summary>
        public void SetOMSReportTimeOut(string OMSReportTimeOut)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OMSReportTimeOut");
                if (xNode == null)
                {
                    XmlElement xMailHostName = m_xmlDoc.CreateElement("OMSReportTimeOut");
                    xMailHostName.InnerText = OMSReportTimeOut;
                    m_xmlRoot.AppendChild(xMailHostName);
                }
                else
                {
                    xNode.InnerText = OMSReportTimeOut;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OMSReportTimeOut. Error in writing ");
            }
        }

        /// <summary>
        /// Returns "50" when the element is missing or the read fails. Text that is present is
        /// returned unchanged, even if it is empty.
        /// </summary>
        public string GetOmsReportTimeOut()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OMSReportTimeOut");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "50";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OMSReportTimeOut");
                return "50";
            }
        }

        /// <summary>
        /// Writes the Accept attribute as "True" or "False" and the time as element text, whether
        /// it creates the element or updates it.
        /// </summary>
        public void SetOTRAcceptTimeOut(string OTRTime, bool b_AcceptTimeout)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OTRAcceptTimeOut");
                if (xNode == null)
                {
                    XmlElement xMailHostName = m_xmlDoc.CreateElement("OTRAcceptTimeOut");
                    xMailHostName.SetAttribute("Accept", b_AcceptTimeout.ToString());
                    xMailHostName.InnerText = OTRTime;
                    m_xmlRoot.AppendChild(xMailHostName);
                }
                else
                {
                    ((XmlElement)xNode).SetAttribute("Accept", b_AcceptTimeout.ToString());
                    xNode.InnerText = OTRTime;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OTRAcceptTimeOut. Error in writing ");
            }
        }

        /// <summary>
        /// A missing element or any exception gives "300" and false. Accept is only read when the
        /// element has some attribute. With no attributes, or with text that is not a boolean, the
        /// flag is false. Attributes without Accept make .Value throw, which falls back to "300"
        /// and false. Example: Accept="True" with text 120 gives "120" and true.
        /// </summary>
        public void GetOTRAcceptTimeOut(ref string OTRTime, ref bool b_AcceptTimeout)
        {
            try
            {
                bool b_AcceptTimeout1 = false;
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OTRAcceptTimeOut");
                if (xNode != null)
                {
                    if (xNode.Attributes.Count > 0)
                    {
                        Boolean.TryParse(xNode.Attributes.GetNamedItem("Accept").Value, out b_AcceptTimeout1);
                    }
                    OTRTime = xNode.InnerText;
                    b_AcceptTimeout = b_AcceptTimeout1;
                }
                else
                {
                    OTRTime = "300";
                    b_AcceptTimeout = false;
                }
            }
            catch
            {
                OTRTime = "300";
                b_AcceptTimeout = false;
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OTRAcceptTimeOut");
            }
        }

        /// <summary>
        /// language is fixed to an empty string before it is written, so this stores empty text in
        /// /Settings/Language. The catch is empty, so failures are not logged.
        /// </summary>
        public void SetLanguage()
        {
            try
            {
                string language = "";

                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Language");
                if (xNode == null)
                {
                    XmlElement xMailHostName = m_xmlDoc.CreateElement("Language");
                    xMailHostName.InnerText = language;
                    m_xmlRoot.AppendChild(xMailHostName);
                }
                else
                {
                    xNode.InnerText = language;
                }
                Save();
            }
            catch
            {
            }
        }


        /// <summary>
        /// Returns the stored text, which can be the empty string SetLanguage writes. "false" is
        /// returned only when the element is missing or the read fails.
        /// </summary>
        public string GetLanguage()
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Language");
                if (xNode != null)
                {
                    return xNode.InnerText;
                }
                else
                {
                    return "false";
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.Language");
                return "false";
            }
        }

        /// <summary>
        /// Create-or-update of /Settings/UserId followed by Save. GetUserID reads this element
        /// back.
        /// </summary>
        public void SetUserID(string userID)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/UserId");
                if (xNode == null)
                {
                    XmlElement xOMSUserID = m_xmlDoc.CreateElement("UserId");
                    xOMSUserID.InnerText = userID;
                    m_xmlRoot.AppendChild(xOMSUserID);
                }
                else
                {
                    xNode.InnerText = userID;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetUserID. Error in writing ");
            }
        }

        /// <summary>
        /// Stores bool.ToString() text ("True" or "False"), which GetOnLineActive parses with
        /// Boolean.TryParse.
        /// </summary>
        public void SetOnLineActive(bool b_OnLineActive)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OnLineActive");
                if (xNode == null)
                {
                    XmlElement xOMSUserID = m_xmlDoc.CreateElement("OnLineActive");
                    xOMSUserID.InnerText = b_OnLineActive.ToString();
                    m_xmlRoot.AppendChild(xOMSUserID);
                }
                else
                {
                    xNode.InnerText = b_OnLineActive.ToString(); 
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OnLineActive. Error in writing ");
            }
        }

        /// <summary>
        /// Stores "True" or "False" in /Settings/OrderStatusActive for GetOrderStatusSetting to
        /// parse.
        /// </summary>
        public void SetOrderStatusSetting(bool OrderStatusSetting)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OrderStatusActive");
                if (xNode == null)
                {
                    XmlElement xOMSUserID = m_xmlDoc.CreateElement("OrderStatusActive");
                    xOMSUserID.InnerText = OrderStatusSetting.ToString();
                    m_xmlRoot.AppendChild(xOMSUserID);
                }
                else
                {
                    xNode.InnerText = OrderStatusSetting.ToString();
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OnLineActive. Error in writing ");
            }
        }

        /// <summary>
        /// Stores "True" or "False" in /Settings/DefaultOrdStatusFocus for GetDefaultOrdStatusFocus
        /// to parse.
        /// </summary>
        public void SetDefaultOrdStatusFocus(bool b_DefaultOrdStatusFocus)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/DefaultOrdStatusFocus");
                if (xNode == null)
                {
                    XmlElement xOMSUserID = m_xmlDoc.CreateElement("DefaultOrdStatusFocus");
                    xOMSUserID.InnerText = b_DefaultOrdStatusFocus.ToString();
                    m_xmlRoot.AppendChild(xOMSUserID);
                }
                else
                {
                    xNode.InnerText = b_DefaultOrdStatusFocus.ToString();
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.DefaultOrdStatusFocus. Error in writing ");
            }
        }

        /// <summary>
        /// A newly created element keeps strCountry exactly as given, while an existing element
        /// gets the upper-cased, trimmed value. GetCountry upper-cases and trims when it reads, so
        /// both paths return the same value.
        /// </summary>
        public void SetCountry(string strCountry)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Country");
                if (xNode == null)
                {
                    XmlElement Country = m_xmlDoc.CreateElement("Country");
                    Country.InnerText = strCountry; 
                    m_xmlRoot.AppendChild(Country);
                }
                else
                {
                    xNode.InnerText = strCountry.ToUpper().Trim(); ;
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.Country. Error in writing ");
            }
        }

        /// <summary>
        /// strCountry is left unchanged when the element is missing, so the caller's value acts as
        /// the default.
        /// </summary>
        public void GetCountry(ref string strCountry)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Country");
                if (xNode != null)
                {
                    strCountry = xNode.InnerText.ToUpper().Trim(); ;
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetCountry");
            }
        }

        /// <summary>
        /// Same create/update difference as SetCountry: only the update path upper-cases and trims.
        /// GetBlinkTimer applies both when it reads.
        /// </summary>
        public void SetBlinkTimer(string BlinkTimer)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/BlinkTimer");
                if (xNode == null)
                {
                    XmlElement xOfflineDisable = m_xmlDoc.CreateElement("BlinkTimer");
                    xOfflineDisable.InnerText = BlinkTimer;
                    m_xmlRoot.AppendChild(xOfflineDisable);
                }
                else
                {
                    xNode.InnerText = BlinkTimer.ToUpper().Trim();
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.BlinkTimer. Error in writing ");
            }
        }

        /// <summary>
        /// BlinkTimer keeps its incoming value when the element is missing.
        /// </summary>
        public void GetBlinkTimer(ref string BlinkTimer)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/BlinkTimer");
                if (xNode != null)
                {
                    BlinkTimer = xNode.InnerText.ToUpper().Trim();
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.BlinkTimer");
            }
        }


        /// <summary>
        /// Same create/update difference as SetCountry. GetOfflineDisable upper-cases and trims
        /// when it reads.
        /// </summary>
        public void SetOfflineDisable(string OfflineDisable)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OfflineDisable");
                if (xNode == null)
                {
                    XmlElement xOfflineDisable = m_xmlDoc.CreateElement("OfflineDisable");
                    xOfflineDisable.InnerText = OfflineDisable;
                    m_xmlRoot.AppendChild(xOfflineDisable);
                }
                else
                {
                    xNode.InnerText = OfflineDisable.ToUpper().Trim();
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OfflineDisable. Error in writing ");
            }
        }

        /// <summary>
        /// OfflineDisable keeps its incoming value when the element is missing.
        /// </summary>
        public void GetOfflineDisable(ref string OfflineDisable)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/OfflineDisable");
                if (xNode != null)
                {
                    OfflineDisable = xNode.InnerText.ToUpper().Trim();
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.OfflineDisable");
            }
        }

        /// <summary>
        /// Upper-cases and trims the stored text. strCustodian keeps its incoming value when the
        /// element is missing.
        /// </summary>
        public void GetCustodian(ref string strCustodian)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Custodian");
                if (xNode != null)
                {
                    strCustodian = xNode.InnerText.ToUpper().Trim();
                }
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.GetCustodian");
            }
        }

        /// <summary>
        /// Same create/update difference as SetCountry. GetCustodian upper-cases and trims when it
        /// reads, so both paths return the same value.
        /// </summary>
        public void SetCustodian(string strCustodian)
        {
            try
            {
                XmlNode xNode = m_xmlDoc.SelectSingleNode("/Settings/Custodian");
                if (xNode == null)
                {
                    XmlElement Custodian = m_xmlDoc.CreateElement("Custodian");
                    Custodian.InnerText = strCustodian;
                    m_xmlRoot.AppendChild(Custodian);
                }
                else
                {
                    xNode.InnerText = strCustodian.ToUpper().Trim();
                }
                Save();
            }
            catch
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "SettingsReader.SetCustodian. Error in writing ");
            }
        }
    }




}
