/*
 * Reads and writes two XML files in the application's Config folder. One is a settings file whose
 * Settings root holds TransactionIP, MDSIP, Downloadcenter and UserId elements. The other is an
 * exchanges file whose Venue elements sit under /Exchanges/Exchanges. SettingsReader loads the
 * settings document first, then the exchanges document, which it tops up with default venues and
 * saves back. Connection owns one SettingsReader, copies its values into fields when built,
 * exposes them as properties and writes them all back in SaveSettings. ReadExchanges must run
 * before ReadExchangeDetails or SetExchanges, because it sets the inner node those two walk.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Windows.Forms;
using Logging;
using System.IO;
using SubscribSymbols.gclass; using LogType = Logging.LogType;

namespace FlipMessenger
{
#region SettingsReader 
    /// <summary>
    /// Keeps both files as in-memory XmlDocuments. Each settings setter saves the settings file at
    /// once, while changes to the exchanges document stay in memory until Save or WriteToExchange
    /// writes them.
    /// </summary>
    public class SettingsReader
    {
        /// <summary>
        /// files where various connection settings are stored
        /// </summary>
        private XmlDocument m_xmlDoc;
        /// <summary>
        /// Used only while a missing file is being created, and closed right after that save.
        /// </summary>
        private FileStream m_fstream;
        
        
       #region Declaration for settings XML file
        /// <summary>
        /// Static, so every SettingsReader reads and writes the same settings path.
        /// </summary>
        public static string m_FileName = Application.StartupPath + @"\Config\MessengerSettings.xml";        
        #endregion

        /// <summary>
        /// construnctor gets called and an object created whenever the messenger stars , settings are read here
        /// </summary>
        public SettingsReader()
        {
            m_xmlDoc = new XmlDocument();
            // The exchanges document has to exist before LoadFile runs, since LoadFile fills it
            // and never creates it.
            m_xmlDocExg = new XmlDocument();

            // The settings file is handled first and the exchanges file second; each call leaves
            // its document with a root element even when the file was missing or unreadable.
            OpenFile();
            LoadFile();
        
        }
        #region Exchanges
        /// <summary>
        /// file where variuos exchanges are stored
        /// </summary>
        private XmlNode m_xmlRoot = null;
        
        #region Declaration for Exchanges XML file
        /// <summary>
        /// Target of LoadFile, WriteToExchange and Save.
        /// </summary>
        public string m_Exchanges = Application.StartupPath + @"\Config\Exchanges.xml";
        
        private XmlDocument m_xmlDocExg;
        private XmlNode m_ExgxmlRoot = null;
        /// <summary>
        /// Cached /Exchanges/Exchanges node. It stays null until ReadExchanges sets it, and
        /// ReadExchangeDetails and SetExchanges iterate its children.
        /// </summary>
        private XmlNode xExchangeNode = null;
        #endregion
        
        /// <summary>
        /// Loads the file from where the exchanges are readed from.
        /// If any error comes then it creates a new .xml file
        /// </summary>
        public void LoadFile()
        {
            // A file that exists but cannot be parsed skips creation and falls into the catch
            // below.
            FileInfo file = new FileInfo(m_Exchanges);

            if (!file.Exists)
            {

                // A missing file is created with an Exchanges root holding an empty Exchanges node
                // before loading so that Load below has something to read.
                m_fstream = new FileStream(m_Exchanges, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite);
                XmlNode root = m_xmlDocExg.CreateElement("Exchanges");
                root.AppendChild(m_xmlDocExg.CreateElement("Exchanges"));
                m_xmlDocExg.PrependChild(root);
                m_xmlDocExg.Save(m_fstream);
                m_fstream.Close();
            }


            try
            {
                m_xmlDocExg.Load(m_Exchanges);
                
                m_ExgxmlRoot = m_xmlDocExg.DocumentElement;
                // WriteToExchange ends by saving, so the exchanges file is rewritten each time
                // LoadFile succeeds, even when no venue was added.
                if (m_xmlDocExg != null) WriteToExchange(m_xmlDocExg, m_ExgxmlRoot);
                
            }
            catch (Exception )
            {
                // On a load failure the in-memory document gets a fresh root and overwrites the
                // file. A document that already holds a root is kept as it is.
                if (m_xmlDocExg.DocumentElement == null)
                {
                    XmlNode root = m_xmlDocExg.CreateElement("Exchanges");
                    m_xmlDocExg.PrependChild(root);
                    m_xmlDocExg.Save(m_Exchanges);
                    m_xmlDocExg.Load(m_Exchanges);
                }
                m_ExgxmlRoot = m_xmlDocExg.DocumentElement;
            }

        }

        

        #endregion

        /// <summary>
        /// Writes a settings file holding only an empty Settings root. FileMode.Create truncates
        /// any existing file at that path.
        /// </summary>
        private void CreateStream()
        {
            m_fstream = new FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite);
            XmlNode root = m_xmlDoc.CreateElement("Settings");
            m_xmlDoc.PrependChild(root);
            m_xmlDoc.Save(m_fstream);
            m_fstream.Close();
        }

        /// <summary>
        /// On a successful load the root is cached and the document is written back through
        /// CloseFile. If the file is missing or malformed, a fresh Settings root is created, saved
        /// to disk and reloaded, so later setters always have m_xmlRoot to append to.
        /// </summary>
        public void OpenFile()
        {
            try
            {
                try
                {
                    m_xmlDoc.Load(m_FileName);
                
                    

                    m_xmlRoot = m_xmlDoc.DocumentElement;
                    if (File.Exists(m_FileName))
                        CloseFile();
                }
                catch (Exception)
                {
                    
                    if (m_xmlDoc.DocumentElement == null)
                    {
                        XmlNode root = m_xmlDoc.CreateElement("Settings");
                        m_xmlDoc.PrependChild(root);
                        m_xmlDoc.Save(m_FileName);
                        m_xmlDoc.Load(m_FileName);
                    }
                    
                    m_xmlRoot = m_xmlDoc.DocumentElement;
                }
            }
            finally
            { 
            
            }
            
        }

        /// <summary>
        /// Saves the document and then reopens the file in append mode to add one line terminator,
        /// so the file ends with a newline after the XML.
        /// </summary>
        public void CloseFile()
        {
            m_xmlDoc.Save(m_FileName);

            StreamWriter sw = new StreamWriter(m_FileName, true);
            sw.WriteLine();
            sw.Close();
        }

        public void SetTranssationIP(string strTranssationIP)
        {
            try
            {
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/TransactionIP");
                if (node == null)
                {
                    XmlElement newNode = m_xmlDoc.CreateElement("TransactionIP");
                    newNode.InnerText = strTranssationIP;
                    m_xmlRoot.AppendChild(newNode);
                }
                else
                    node.InnerText = strTranssationIP.Trim();
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {

            }
        }

        /// <summary>
        /// Overwrites the ref argument only when the element exists, so a missing element leaves
        /// the caller's previous value, which is null for an unassigned field. The value read is
        /// always trimmed.
        /// </summary>
        public void GetTranssationIP(ref string strTranssationIP)
        {
            try
            {
                bool bSaved = false;
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/TransactionIP");
                if (node != null)
                {
                    strTranssationIP = node.InnerText.Trim();
                }

            }
            catch
            {

            }
        }
        /// <summary>
        /// Same create-or-update and save pattern as SetTranssationIP, except that a failure is
        /// logged.
        /// </summary>
        public void SetMDSIP(string strMDSIP)
        {
            try
            {
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/MDSIP");
                if (node == null)
                {
                    XmlElement newNode = m_xmlDoc.CreateElement("MDSIP");
                    newNode.InnerText = strMDSIP;
                    m_xmlRoot.AppendChild(newNode);
                }
                else
                    node.InnerText = strMDSIP.Trim();
                m_xmlDoc.Save(m_FileName);

            }
            catch 
            {
                CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.MDSIP. Error in writing ");
            }
        }
        /// <summary>
        /// Leaves strMDSIP untouched when the element is absent and logs any exception.
        /// </summary>
        public void GetstrMDSIP(ref string strMDSIP)
        {
            try
            {
                bool bSaved = false;
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/MDSIP");
                if (node != null)
                {
                    strMDSIP = node.InnerText.Trim();
                }

            }
            catch 
            {
                CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.GetstrMDSIP");
            }
        }

        /// <summary>
        /// Same create-or-update pattern, with failures swallowed silently.
        /// </summary>
        public void SetDownloadcenter(string strDownloadcenter)
        {
            try
            {
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/Downloadcenter");
                if (node == null)
                {
                    XmlElement newNode = m_xmlDoc.CreateElement("Downloadcenter");
                    newNode.InnerText = strDownloadcenter;
                    m_xmlRoot.AppendChild(newNode);
                }
                else
                    node.InnerText = strDownloadcenter.Trim();
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {

            }
        }

        public void GetDownloadcenter(ref string strDownloadcenter)
        {
            try
            {
                bool bSaved = false;
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/Downloadcenter");
                if (node != null)
                {
                    strDownloadcenter = node.InnerText.Trim();
                }

            }
            catch
            {

            }
        }

        /// <summary>
        /// Unlike the IP setters, the user ID is stored untrimmed in both branches.
        /// </summary>
        public void SetUserID(string userID)
        {
            try
            {
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/UserId");
                if (node == null)
                {
                    XmlElement newNode = m_xmlDoc.CreateElement("UserId");
                    newNode.InnerText = userID;
                    m_xmlRoot.AppendChild(newNode);
                }
                else
                    node.InnerText = userID;
                m_xmlDoc.Save(m_FileName);

            }
            catch
            {
                CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.SetUserID. Error in writing ");
            }
        }
        
        /// <summary>
        /// Returns an empty string, never null, when the element is missing or reading fails.
        /// </summary>
        public string GetUserID()
        {
            try
            {
                XmlNode node = m_xmlDoc.SelectSingleNode("/Settings/UserId");
                if(node != null) 
                    return node.InnerText;
                return "";
            }
            catch
            { 
                CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.GetUserID");
                return "";
            }
        }

       
        /// <summary>
        /// Marks which known venues exist by their VenueName attribute. A missing NSEMF, MCX or
        /// MCXSX venue is added with defaults, while NSECD is only checked for an OPTCUR segment
        /// and is never created here. A Venue without a VenueName attribute throws on
        /// GetNamedItem(...).Value; when the call comes from LoadFile, that exception is caught
        /// there.
        /// </summary>
        public void WriteToExchange(XmlDocument Doc,XmlNode m_ExmlRoot)
        {
            bool NSEMF = false;
            bool MCX = false;
            bool MCXSX = false;
            bool NSECD = false;
            bool OPTCUR = false;
            // Venues are expected two levels deep, under /Exchanges/Exchanges. A file created by
            // LoadFile starts with an empty inner node, so the default venues are added to it.
            XmlNodeList nodelist = Doc.SelectNodes("/Exchanges/Exchanges/Venue");
            if (nodelist != null)
            {
                foreach (XmlNode node in nodelist)
                {
                    if (node.Attributes.GetNamedItem("VenueName").Value == "NSEMF")
                    {
                        NSEMF = true;
                    }
                    if (node.Attributes.GetNamedItem("VenueName").Value == "MCX")
                    {
                        MCX = true;
                    }
                    if (node.Attributes.GetNamedItem("VenueName").Value == "MCXSX")
                    {
                        MCXSX = true;
                    }
                    if (node.Attributes.GetNamedItem("VenueName").Value == "NSECD")
                    {
                        NSECD = true;
                    }
                    // For an NSECD venue, OPTCUR is appended to its Segments element unless a
                    // Segmentname with exactly that text is already present.
                    if (node.Attributes.GetNamedItem("VenueName").Value == "NSECD")
                    { 
                        XmlNodeList xx; 
                        xx = node.SelectNodes("Segments/Segmentname");
                        foreach (XmlNode x in xx)
                        {
                            if (x.InnerText.Equals("OPTCUR"))
                                OPTCUR = true;
                        }
                        foreach (XmlElement xelement in node)
                        {
                            if (xelement.Name == "Segments")
                            {
                                if (!OPTCUR)
                                {
                                    XmlElement newelement = Doc.CreateElement("Segmentname");
                                    newelement.InnerText = "OPTCUR";
                                    xelement.AppendChild(newelement);      
                                }
                            }
                        }
                       
                    }
                }
                // Defaults added here: MCX gets type FO, prefix "6." and segment FUTCOM, and MCXSX
                // gets FO, "8." and FUT. NSEMF gets a one-element array holding an empty string,
                // so it receives a single empty Segmentname.
                if(!NSEMF)
                    XmlCreation(Doc,"NSEMF","MF","9.",new string []{""});
                if(!MCX)
                    XmlCreation(Doc,"MCX","FO","6.",new string[]{"FUTCOM"});
                if(!MCXSX)
                    XmlCreation(Doc,"MCXSX","FO","8.",new string []{"FUT"});
                Doc.Save(m_Exchanges);
            }
        }

        /// <summary>
        /// Builds a Venue whose child order is Displayname, ExchangeType, Visible, Prefix,
        /// Segments, which is index 0 to 4. ReadExchanges, ReadExchangeDetails and SetExchanges
        /// read children by these positions. Country is always India, and Visible always starts as
        /// "false", so new venues are hidden until SetExchanges enables them.
        /// </summary>
        public void XmlCreation(XmlDocument XmlDoc,string Exchange,string ExgType,string Prefix,string[] SegmentName)
        {
            XmlNodeList node = XmlDoc.SelectNodes("/Exchanges/Exchanges");
            XmlElement Dispname = XmlDoc.CreateElement("Displayname");
            XmlElement excngtype = XmlDoc.CreateElement("ExchangeType");
            XmlElement visible = XmlDoc.CreateElement("Visible");
            XmlElement prefix = XmlDoc.CreateElement("Prefix");
            XmlElement segments = XmlDoc.CreateElement("Segments");
            XmlElement venue = XmlDoc.CreateElement("Venue");
            venue.SetAttribute("VenueName", Exchange);
            venue.SetAttribute("Country", "India");
            Dispname.InnerText = Exchange;
            excngtype.InnerText = ExgType;
            visible.InnerText = "false";
            prefix.InnerText = Prefix;
            for (int i = 0; i <= SegmentName.Length - 1; i++)
            {
                XmlElement segmentname = XmlDoc.CreateElement("Segmentname");
                segmentname.InnerText = SegmentName[i];
                segments.AppendChild(segmentname);
            }
            // Append order sets the positional indexes other methods depend on, so reordering
            // these lines changes what they read.
            venue.AppendChild(Dispname);
            venue.AppendChild(excngtype);
            venue.AppendChild(visible);
            venue.AppendChild(prefix);
            venue.AppendChild(segments);
            // The venue goes only into the first /Exchanges/Exchanges node, and the break keeps it
            // there. If no such node exists, the venue is built but never attached.
            foreach (XmlNode n in node)
            {
                n.AppendChild(venue);
                break;
            }
        }
        
        /// <summary>
        /// Clears the list, caches the inner Exchanges node and adds the VenueName of each venue
        /// whose third child (Visible) parses as true. bool.Parse accepts "true" or "false" in any
        /// case. Any other text throws, which ends the loop and is logged, leaving only the names
        /// added before that venue.
        /// </summary>
        public void ReadExchanges(ref List<string> exchangeList)
        {
            try
            {
                exchangeList.Clear();
                xExchangeNode = m_xmlDocExg.SelectSingleNode("/Exchanges/Exchanges");
                if (xExchangeNode != null)
                {
                    foreach (XmlNode node in xExchangeNode.ChildNodes)
                    {
                        if (bool.Parse(node.ChildNodes[2].InnerText))
                            exchangeList.Add(node.Attributes["VenueName"].Value);
                    }
                }
            }
            catch
            { CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.ReadExchanges"); }
        }

        /// <summary>
        /// Depends on xExchangeNode already being set by ReadExchanges. For each key it finds the
        /// venue with that VenueName and fills the helper stored under the key from the positional
        /// children. For example, the default MCX venue yields prefix "6.", type "FO" and segments
        /// ["FUTCOM"]. Keys with no matching venue leave their helper unchanged.
        /// </summary>
        public void ReadExchangeDetails(ref Dictionary<string, ExchangeHelper> eh)
        {
            foreach (string ex in eh.Keys)
            {
                ExchangeHelper ee = eh[ex];
                foreach (XmlNode node in xExchangeNode.ChildNodes)
                {
                    if (node.Attributes["VenueName"].Value.Equals(ex))
                    {
                        List<string> segments = new List<string>();

                        ee.SetGetExgName = ex;
                        ee.SetGetExgPrefix = node.ChildNodes[3].InnerText;
                        ee.SetGetExgType = node.ChildNodes[1].InnerText;
                        // Child 0 is the Displayname element.
                        ee.SetGetVenue = node.ChildNodes[0].InnerText;


                        XmlNode segment = node.ChildNodes[4];
                        foreach (XmlNode seg in segment.ChildNodes)
                        {
                            segments.Add(seg.InnerText);
                        }
                        ee.SetGetSegments = segments;
                    }

                }
            }
        }
        /// <summary>
        /// Persists only the exchanges document; the settings document is already saved by its
        /// setters.
        /// </summary>
        public void Save()
        {
            m_xmlDocExg.Save(m_Exchanges);
        }
        /// <summary>
        /// First hides every venue, then marks each listed name visible, so any venue left off the
        /// list ends up hidden. exgnode keeps the last match, so a name with no venue re-marks the
        /// previous match. If nothing has matched yet, exgnode is null and the exception ends the
        /// loop and is logged. Changes stay in memory until Save.
        /// </summary>
        public void SetExchanges(List<string> a_exchList)
        {
            XmlNode exgnode = null;
            try
            {
                foreach (XmlNode node in xExchangeNode.ChildNodes)
                {

                    node.ChildNodes[2].InnerText = "false";
                }
                foreach (string ex in a_exchList)
                {
                    foreach (XmlNode node in xExchangeNode.ChildNodes)
                    {
                        if (node.Attributes["VenueName"].Value.Equals(ex))
                        {
                            exgnode = node;
                            break;
                        }

                    }
                    exgnode.ChildNodes[2].InnerText = "true";
                }

                // xExchangeNode is already a child of the root, and re-appending an existing child
                // moves it to the end of the root's children.
                m_ExgxmlRoot.AppendChild(xExchangeNode);
            }
            catch
            { CommonModule.pLogger.WriteLine(LogType.ERROR, "SettingsReader.SetExchanges. Error in writing "); }

        }
    }
    #endregion
#region Connection Class
    
    /// <summary>
    /// Caches connection settings in fields and pushes them back through its SettingsReader. The
    /// property setters change only the cached values; nothing reaches disk until SaveSettings or
    /// SetUserID runs.
    /// </summary>
    public class Connection
    {
        #region declaration
        private string m_TransIp;
        private string m_MdsIP;
        /// <summary>
        /// Field initializers run before the constructor body, so both files are loaded before
        /// InitializeSettings reads them.
        /// </summary>
        public SettingsReader m_settings = new SettingsReader();
        public string m_strUserID = "";
        public string m_downloadcenter;
        public List<string> exchanges = new List<string>();
        #endregion declaration

        #region constructor
        /// <summary>
        /// constructor , loads the settings form settings class
        /// </summary>
        public Connection()
        {
            InitializeSettings();
        }
        #endregion constructor
        #region settings
        
        /// <summary>
        /// read the settings from the settings object
        /// </summary>
        public void InitializeSettings()
        {
            // Elements missing from the file leave these fields at their current values, which is
            // null for the three string fields at construction. ReadExchanges clears exchanges and
            // refills it with the visible venues.
            m_settings.GetTranssationIP(ref m_TransIp);
            m_settings.GetstrMDSIP(ref m_MdsIP);
            m_settings.GetDownloadcenter(ref m_downloadcenter);
            m_settings.ReadExchanges(ref exchanges);
            m_strUserID = m_settings.GetUserID();
        }
        /// <summary>
        /// to save the settings to the settings files
        /// </summary>
        public void SaveSettings()
        {
            // Each of the first four setters saves the settings file separately, while
            // SetExchanges only edits the in-memory exchanges document, which Save writes last.
            // The stored user ID comes from MdiTrading.loginID, not from m_strUserID.
            m_settings.SetTranssationIP(m_TransIp);
            m_settings.SetMDSIP(m_MdsIP);
            m_settings.SetDownloadcenter(m_downloadcenter);
            m_settings.SetExchanges(exchanges);
            m_settings.SetUserID(MdiTrading.loginID);
            m_settings.Save();
        }

        #region Transaction IP
        /// <summary>
        /// This property and the two below only read and write the cached fields.
        /// </summary>
        public string SetGetTranssationIP
        {
            set {
                m_TransIp = value;
            }
            get
            {
                return m_TransIp;
            }
        }
        #endregion TransactionIP
        #region MDS IP
        public string SetGetMdsIP
        {
            set
            {
                m_MdsIP = value;
            }
            get
            {
                return m_MdsIP;
            }
        }
        #endregion MDS IP
        #region downloadcenter
        public string SetGetDownloadcenter
        {
            set
            {
                m_downloadcenter = value;
            }
            get
            {
                return m_downloadcenter;
            }
        }
        #endregion downloadcenter

        public void ReadExchanges(ref List<string> exchangeList)
        {
            // Hands out the same list instance, not a copy, so a caller's changes to it are what
            // SaveSettings later passes to SetExchanges.
            exchangeList = exchanges;
        }
        public void ReadExchangesDetails(ref Dictionary<string, ExchangeHelper> Exglist)
        {
            // Works after construction because InitializeSettings has already run ReadExchanges,
            // which sets the node this call walks.
            m_settings.ReadExchangeDetails(ref Exglist);
        }
        
        #endregion
        #region UID
        /// <summary>
        /// Updates the cached ID and writes it to the settings file immediately, without waiting
        /// for SaveSettings.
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
        #endregion UID
    }
#endregion
}
