/*
 * Loads one exchange's symbol master from a comma-separated config file into a DataTable, then
 * answers lookups on it: scrip codes, tick and lot sizes, ISINs, pivots, margins, series, and
 * symbol lists for combo and list boxes. SetSymbolList drives loading: it branches on the exchange
 * type string, fills DtSymbol, builds the CMHelper or FAOHelper, reads precision, and then builds
 * the sorted symbol-to-code list and the static all-symbols list, so most other methods need it
 * (or SetSymbols) to have run first. Query methods compose DataTable.Select filters from values
 * passed through EscapeFilterValue, and where several rows match, most keep the last row's value.
 * The RIC builders join a service tag, the exchange prefix, a category tag and a scrip code into
 * the record's p_RIC. The index dictionary, the ISIN table and the all-symbols list are static and
 * shared by all instances.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.IO;
using System.Linq;
using SubscribSymbols.MarketWatch;
namespace SubscribSymbols.gclass
{
    public class ExchangeHelper
    {
        /// <summary>
        /// Static map keyed by exchange code and shared by all instances. SetIndexNames fills it
        /// and WithdrawIndexNames drops one exchange. The static GetRIC and the "IX" branch of
        /// GetChartRIC index it twice, first by exchange and then by p_strName, and throw
        /// KeyNotFoundException when either key is absent.
        /// </summary>
        public static Dictionary<string, IndexHelper> IndexHelpDictionary = new Dictionary<string, IndexHelper>();
        /// <summary>Exchange types (SetGetExgType) of cash and derivative exchanges.</summary>
        public const string CM = "CM", FO = "FO";
        #region Declaration

        private string strVenue;
        private string strExgName;
        private string strExgPrefix;
        /// <summary>
        /// The exchange type string ("CM", "FO", "COM" or "MF") picks the branch in most methods.
        /// SetSymbolList, GetIndexNames and GetMarketHelper treat "COM" like "FO", but the lookup
        /// methods test for "FO" alone, so for "COM" they return their defaults. Methods that call
        /// strExgType.Equals throw NullReferenceException if it was never set.
        /// </summary>
        private string strExgType;
        private List<string> lstSegments;
        /// <summary>
        /// Left null by the constructor. SetTradeToTradeSeries loads it only while it is null, so
        /// its file is read at most once per instance, and GetTradetoTradeSeries returns null until
        /// that happens.
        /// </summary>
        private List<string> lstTTSeries;
        

        /// <summary>
        /// Built by SetSymbolList for "FO" and "COM" exchanges; GetIndexNames, GetSymbolList and
        /// GetMarketHelper delegate to it and need that call first.
        /// </summary>
        private FAOHelper m_FAOHelpers;
        /// <summary>
        /// Built by SetSymbolList for "CM" exchanges; Getsymbol, GetSymbolListCM and
        /// GetSeriesListCM read it and need that call first.
        /// </summary>
        private CMHelper m_CMHelpers;
        

        private string m_Service;
        private string m_Category;

        private ComboBox cmbSymbol;

        /// <summary>
        /// Static ISIN table shared by all instances. SetISINDataTable loads it and the static
        /// GetISIN queries it; it stays null until loaded.
        /// </summary>
        private static DataTable DtISIN = null;
        /// <summary>
        /// The per-instance symbol master that nearly every lookup filters. SetSymbolDataTable or
        /// SetSymbols(ref DataTable) replaces it as a whole.
        /// </summary>
        private DataTable DtSymbol;

        private string TableName = "SymbolTable";

        private string SymbolMajorVersion;
        private string SymbolMinorVersion;
        private static string ISINMajorVersion;
        private static string ISINMinorVersion;

        private bool Isfo;

        /// <summary>
        /// Decimal places used for prices. It starts at 2, SetPrecision overwrites it, and
        /// GetPrecision turns it into a format string.
        /// </summary>
        public int m_Precision = 2;

        /// <summary>
        /// Symbol Code Dictionary key-Symbol; Value-Code
        /// </summary>
        private Dictionary<string, string> SymbolDic = new Dictionary<string, string>();

        /// <summary>
        /// Symbol Series
        /// </summary>
        public List<string> m_SymbolSeries = new List<string>();

        /// <summary>
        /// Static and shared across instances. getALLSymbols() appends codes not yet present, so
        /// loading a second exchange merges its codes into the first one's; getALLSymbols(List)
        /// replaces the list with the caller's. SetSymbolList sorts it after each load.
        /// </summary>
        public static List<string> m_AllSymList = new List<string>();

        /// <summary>
        /// SortedList Symbol with its code
        /// Key-Symbol,
        /// Value-Code
        /// </summary>
        private SortedList<string, string> m_SymbolList = new SortedList<string, string>();
        #endregion

        #region Constructor

        /// <summary>
        /// lstSegments starts empty, lstTTSeries stays null so SetTradeToTradeSeries will load it
        /// later, and precision starts at 2.
        /// </summary>
        public ExchangeHelper()
        {
            lstSegments = new List<string>();
            m_Precision = 2;
            
        }

        #endregion

        #region Set-GetAccessors

        public string SetGetVenue
        {
            get { return strVenue; }
            set { strVenue = value; }
        }

        public string SetGetExgName
        {
            get { return strExgName; }
            set { strExgName = value; }
        }

        /// <summary>
        /// The prefix is used verbatim between the service tag and the category tag of each RIC.
        /// With its dots turned to spaces and trimmed, it also becomes the key SetPrecision looks
        /// up; for example, "AB." gives the key "AB".
        /// </summary>
        public string SetGetExgPrefix
        {
            get { return strExgPrefix; }
            set { strExgPrefix = value; }
        }

        public string SetGetExgType
        {
            get { return strExgType; }
            set { strExgType = value; }
        }

        public string SetGetSymbolMajorVersion
        {
            get { return SymbolMajorVersion; }
            set { SymbolMajorVersion = value; }
        }

        public string SetGetSymbolMinorVersion
        {
            get { return SymbolMinorVersion; }
            set { SymbolMinorVersion = value; }
        }

        public static string SetGetISINMajorVersion
        {
            get { return ISINMajorVersion; }
            set { ISINMajorVersion = value; }
        }

        public static string SetGetISINMinorVersion
        {
            get { return ISINMinorVersion; }
            set { ISINMinorVersion = value; }
        }

        /// <summary>
        /// Delegates to ParseIndex to fill the shared IndexHelpDictionary. It must run before the
        /// static GetRIC or the "IX" chart RIC is built for a given exchange.
        /// </summary>
        public static void SetIndexNames()
        {
            ParseIndex pi = new ParseIndex();
            pi.ParseIndexes(IndexHelpDictionary);
        }

        public static void WithdrawIndexNames(string Exg)
        {
            if (IndexHelpDictionary.ContainsKey(Exg))
            {
                IndexHelpDictionary.Remove(Exg);
            }
        }

        

        public List<string> SetGetSegments
        {
            get { return lstSegments; }
            set { lstSegments = value; }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Gets the Index Names for the Current Exchange
        /// </summary>
        /// <returns>Index Name List</returns>
        public Dictionary<string, string> GetIndexNames()
        {
            // "CM" delegates to the CMHelper and "FO" and "COM" to the FAOHelper; "MF" and other
            // types get null. The helper must already have been built by SetSymbolList.
            switch (strExgType)
            {
                case "CM":
                    return m_CMHelpers.GetIndexNames();
                case "FO":
                case "COM":
                    return m_FAOHelpers.GetIndexNames();
            }
            return null;
        }

        /// <summary>
        /// Sets the Symbol List for the Exchange
        /// Required for the Exchange Type
        /// </summary>
        /// <param name="strExg">Selected exchange</param>
        public void SetSymbolList(string strExg, Dictionary<string, List<string>> a_strExgVer)
        {
            // Each branch loads DtSymbol first, because SetSymbolSecurity and getALLSymbols read
            // it afterwards; only "CM" also reads the trade-to-trade series. For an unlisted type
            // no table is loaded, and getALLSymbols reads whatever DtSymbol already holds.
            switch (strExgType)
            {
                case "CM":
                    SetSymbolDataTable(strExg);
                    m_CMHelpers = new CMHelper();
                    m_CMHelpers.ParseSymbols(strExg);
                    SetTradeToTradeSeries(strExg);
                    SetPrecision(a_strExgVer);
                    SetSymbolSecurity();
                    break;
                case "FO":
                case "COM":
                    SetSymbolDataTable(strExg);
                    m_FAOHelpers = new FAOHelper();
                    m_FAOHelpers.ParseSymbol(strExg);
                    SetPrecision(a_strExgVer);
                    SetSymbolSecurity();
                    break;
                case "MF":
                    SetSymbolDataTable(strExg);
                    SetPrecision(a_strExgVer);
                    SetSymbolSecurity();
                    break;
            }
            // Merges this exchange's codes into the static list; the sort then keeps the combined
            // list ordered for callers.
            getALLSymbols();
            m_AllSymList.Sort();
        }

        public void SetSymbols(ref DataTable a_strExgVer)
        {
            // Adopts the caller's table as DtSymbol by reference, so later changes the caller
            // makes to it show here. Unlike SetSymbolList, it builds no helper, no precision and
            // no symbol lists.
            SetSymbolDataTableList(ref a_strExgVer);
        }

        /// <summary>
        /// Creates the list of Symbols to be shown 
        /// alternately use Symbol Dll
        /// </summary>
        /// <param name="SecurityName"></param>
        public void getALLSymbols(List <string> SecurityName)
        {
            // Stores the caller's list object itself in the static field. Sort therefore reorders
            // the caller's list in place, and later appends made by getALLSymbols() also land in
            // it.
            m_AllSymList = SecurityName;
            m_AllSymList.Sort();
        }

        /// <summary>
        /// Sets tradeToTrade Series based on exchange
        /// </summary>
        /// <param name="strExg">Selected exchange</param>
        private void SetTradeToTradeSeries(string strExg)
        {
            // The null test makes this a one-time load. After a failed read the list stays empty
            // but non-null, so the read is not retried for this instance.
            if (lstTTSeries == null)
            {
                lstTTSeries = new List<string>();
                try
                {
                    string sVar;
                    // Reads the same per-exchange file as SetSymbolDataTable. The path is AppPath
                    // + "/Config/symbol_list_" + the lower-cased exchange + csvname; exchange "XY"
                    // reads the file named "symbol_list_xy" plus csvname.
                    StreamReader sr =
                        new StreamReader(MdiTrading.AppPath + "/Config/symbol_list_" + strExg.ToLower() + MdiTrading.csvname);
                    while (!sr.EndOfStream)
                    {
                        sVar = sr.ReadLine();
                        // Only the first line that starts with '#' is used. Its third '|' field is
                        // split on '~', empty parts are dropped, and the loop then breaks. For
                        // example, "#a|b|T1~~T2" yields T1 and T2.
                        if (sVar[0] == '#')
                        {
                            string[] sVars = sVar.Split('|');
                            string[] sTTSeries = sVars[2].Split('~');
                            for (int i = 0; i < sTTSeries.Length; i++)
                            {
                                if (!sTTSeries[i].Equals(""))
                                    lstTTSeries.Add(sTTSeries[i]);
                            }
                            break;
                        }
                    }
                }
                catch (IOException e)
                {
                    // A file that cannot be opened or read raises IOException, which shows a modal
                    // stop box and is logged. Any other exception is only logged.
                    MessageBox.Show("One of the file needed by Flip is used by another process." + Environment.NewLine +
                                                "Please close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName),
                                                MessageBoxButtons.OK, MessageBoxIcon.Stop,
                                                MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);

                    MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in trade to trade processing in Exchangehelper class" + e.ToString());
                }
                catch (Exception es)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in trade to trade processing in Exchangehelper class" + es.ToString());
                }

            }
        }

        /// <summary>
        /// Returns null unless SetSymbolList has built the CMHelper on this instance.
        /// </summary>
        public Symbol Getsymbol(string strName)
        {
            if (m_CMHelpers != null)
            {
                return m_CMHelpers.GetSymbol(strName);
            }
            return null;
        }

        public List<string> GetTradetoTradeSeries()
        {
            return lstTTSeries;
        }

        /// <summary>
        /// Sets all ISIN
        /// </summary>
        public static void SetISINDataTable()
        {
            try
            {
                // The table is rebuilt only when it is null or has no rows, so an ISIN master that
                // loaded successfully is kept and shared by all instances.
                if (DtISIN == null || DtISIN.Rows.Count < 1)
                {
                    DtISIN = new DataTable();
                    string sVar;
                    string[] sVars;

                    StreamReader sr = new StreamReader(MdiTrading.AppPath + "/Config/isinmaster.csv");
                    // The header line names the columns. '#', apostrophe, '&' and '+' are stripped
                    // so the names can be used in Select filters; for example, "#ISIN" becomes
                    // "ISIN". A name that repeats after stripping is added once.
                    string[] arrTableSymbol = sr.ReadLine().Split(',');

                    foreach (string s in arrTableSymbol)
                    {
                        string col = s;
                        col = col.Replace("#", "");
                        col = col.Replace("'", "");
                        col = col.Replace("&", "");
                        col = col.Replace("+", "");

                        if (!DtISIN.Columns.Contains(col))
                            DtISIN.Columns.Add(col);
                    }

                    while (!sr.EndOfStream)
                    {
                        sVar = sr.ReadLine();
                        // Lines starting with '#', '@' or '~' are not data. Each other line is
                        // split on commas and added by position. A line with more fields than
                        // columns makes Rows.Add throw, which ends the load through the general
                        // catch; a line with fewer fields leaves the trailing columns null.
                        if (sVar[0] != '#' && sVar[0] != '@' && sVar[0] != '~')
                        {
                            sVars = sVar.Split(',');
                            DtISIN.Rows.Add(sVars);
                        }
                    }
                    sr.Close();
                }
            }
            catch (IOException e)
            {
                MessageBox.Show("One of the file needed by Flip is used by another process." + Environment.NewLine +
                                "Please close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName),
                                MessageBoxButtons.OK, MessageBoxIcon.Stop,
                                MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);

                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  Data table ISIN processing Exchangehelper class" + e.ToString());
            }
            catch (Exception es)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  Data table ISIN Exchangehelper class" + es.ToString());
            }
        }

        /// <summary>
        /// returns List of Symbols for CM
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, Symbol> GetSymbolListCM()
        {
            // Needs the CMHelper from a "CM" SetSymbolList; otherwise m_CMHelpers is null and the
            // call throws NullReferenceException.
            return m_CMHelpers.GetSymbolList();

        }

        /// <summary>
        /// returns List of Symbols for FO
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, FAOSymbol> GetSymbolList()
        {
            // Needs the FAOHelper from an "FO" or "COM" SetSymbolList; otherwise m_FAOHelpers is
            // null and the call throws NullReferenceException.
            return m_FAOHelpers.GetFAOSymbolList();
        }


        /// <summary>
        /// Returns ScripType based on ScripCode
        /// </summary>
        /// <param name="ScripCode"></param>
        /// <returns></returns>
        public int GetScripType(string ScripCode)
        {
            // Parses MISC3 of the first row whose scrip code matches. An empty code, no match, a
            // missing or non-numeric MISC3, or any exception yields 0. The upper-case column name
            // in the filter still matches VenueScripCode, because DataTable resolves column names
            // without regard to case when no two columns differ only by case.
            int scriptype = 0;
            if (string.IsNullOrEmpty(ScripCode))
            {
                return scriptype;
            }
            try
            {
                DataRow[] selectedrow = DtSymbol.Select("VENUESCRIPCODE='" + EscapeFilterValue(ScripCode) + "'");
                if (selectedrow.Length > 0)
                {
                    int.TryParse(GetVal(selectedrow[0], "MISC3", DtSymbol).ToString(), out scriptype);

                    return scriptype;
                }
                else
                {
                    return scriptype;
                }

            }
            catch
            {
                return scriptype;

            }
        }
        /// <summary>
        /// Returns the field value, or an empty string when the column is absent or holds DBNull,
        /// so callers can call ToString on the result directly.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object Result = null;
            string obj = "";
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
            {
                Result = rw[fieldName];
            }
            else
            {
                Result = obj;
            }
            return Result;
        }

        /// <summary>
        /// Quotes a value for use inside a DataTable filter string literal
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        private static string EscapeFilterValue(string value)
        {
            // Doubles apostrophes so the value stays inside a quoted filter literal; for example,
            // A'B becomes A''B. Null is returned unchanged, and string concatenation turns it into
            // an empty literal. LIKE wildcards such as '*' and '%' are left as they are, so in
            // LIKE filters they still act as patterns.
            return value == null ? value : value.Replace("'", "''");
        }

        /// <summary>
        /// Sets Symbols for Perticular Exchanges
        /// Parses File to get SymbolCode
        /// </summary>
        /// <param name="strExg">Selected exchange</param>
        private void SetSymbolDataTable(string strExg)
        {
            string sVar;
            string[] sVars;

            string strExg1 = strExg.ToLower();
            // DtSymbol is replaced before the try. On a read failure the instance therefore holds
            // an empty or partly filled table rather than the previous one.
            DtSymbol = new DataTable();
            try
            {
                StreamReader sr = new StreamReader(MdiTrading.AppPath + "/Config/symbol_list_" + strExg1 + MdiTrading.csvname);
                string[] arrTableSymbol = sr.ReadLine().Split(',');
                foreach (string s in arrTableSymbol)
                {

                    string col = s;
                    col = col.Replace("#", "");
                    col = col.Replace("'", "");
                    col = col.Replace("&", "");
                    col = col.Replace("+", "");

                    // StrikePrice alone gets a Decimal column, so filters and sorts on it compare
                    // numbers; the other columns hold strings. If two headers collapse to one name
                    // after stripping, the table has fewer columns than a data line has fields,
                    // and Rows.Add will throw.
                    if (!DtSymbol.Columns.Contains(col))
                        if(col.Equals("StrikePrice"))
                            DtSymbol.Columns.Add(col,Type.GetType("System.Decimal"));
                        else
                            DtSymbol.Columns.Add(col);
                }
                
                // Uses the same skip rules as SetISINDataTable: '#', '@' and '~' lines are not
                // data. Empty lines are skipped.
                while (!sr.EndOfStream)
                {
                    sVar = sr.ReadLine();
                    if (sVar.Length > 0 && sVar[0] != '#' && sVar[0] != '@' && sVar[0] != '~')
                    {
                        sVars = sVar.Split(',');
                        DtSymbol.Rows.Add(sVars);
                    }
                }
                sr.Close();
            }
            catch (IOException e)
            {
                MessageBox.Show("One of the file needed by Flip is used by another process." + Environment.NewLine +
                               "Please close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName),
                               MessageBoxButtons.OK, MessageBoxIcon.Stop,
                               MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);

                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol read processing Exchangehelper class" + e.ToString());

            }
            catch (Exception es)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol read processing Exchangehelper class" + es.ToString());
            }
        }

        /// <summary>
        /// Sets the datatable fo rexchange
        /// </summary>
        /// <param name="SymbolList"></param>
        private void SetSymbolDataTableList(ref DataTable SymbolList)
        {
            try
            {
                DtSymbol = new DataTable();

                // DtSymbol ends up referring to the caller's table itself; no copy is made.
                DtSymbol = SymbolList;
            }
            catch (IOException e)
            {
                MessageBox.Show("One of the file needed by Flip is used by another process." + Environment.NewLine +
                               "Please close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName),
                               MessageBoxButtons.OK, MessageBoxIcon.Stop,
                               MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);

                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol read processing Exchangehelper class" + e.ToString());

            }
            catch (Exception es)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol read processing Exchangehelper class" + es.ToString());
            }

        }

        /// <summary>
        /// Gets ScripCode for the Symbol
        /// </summary>
        /// <param name="a_Symbol">Selected Symbol</param>
        /// <returns>Scrip Code</returns>
        public string GetScripCode(SelectedSymbol a_Symbol)
        {
            // For "CM", rows match on symbol and series; for "FO", they match on symbol, expiry,
            // instrument type, strike and option type. The last matching row wins, and no match or
            // another exchange type gives "". The strike is parsed to a double first, so "100.50"
            // and "100.5" select the same rows, and an unparsable strike becomes 0.
            string ScripCode = "";
            double strkprice = 0;

            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_Symbol.strSymbol) +
                "' AND Series ='" + EscapeFilterValue(a_Symbol.strSeries) + "'"))
                {
                    ScripCode = row["VenueScripCode"].ToString();
                }
            }
            else if (strExgType.Equals("FO"))
            {
                double.TryParse(a_Symbol.strStrike, out strkprice);
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "' AND ExpirationDate='" + EscapeFilterValue(a_Symbol.strExpDate) +
                    "' AND InstrumentType='" + EscapeFilterValue(a_Symbol.strInstType) +
                    "'AND StrikePrice='" + strkprice +
                    "'AND OptionType='" + EscapeFilterValue(a_Symbol.strOptType) + "'"))
                {
                    ScripCode = row["VenueScripCode"].ToString();
                }
            }

            return ScripCode;
        }

        /// <summary>
        /// Gets ScripCode for the Company Name
        /// </summary>
        /// <param name="companyName">Company Name</param>
        /// <returns>Scrip Code</returns>
        public string GetScripCode(string companyName)
        {
            // Works for "CM" only and matches SecurityName exactly; the last matching row's scrip
            // code is returned, or "" if none matches.
            string ScripCode = "";

            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityName = '" + EscapeFilterValue(companyName) + "'"))
                {
                    ScripCode = row["VenueScripCode"].ToString();
                }
            }
            return ScripCode;
        }
        /// <summary>
        /// Gets ScripCode for the Symbol
        /// </summary>
        /// <param name="a_CiRec">Selected Symbol</param>
        /// <returns>Scrip Code</returns>
        public string GetScripCode(CiRecord a_CiRec)
        {
            // Matches like the SelectedSymbol overload and adds an "MF" branch keyed by symbol and
            // series. Here the FO strike is compared as an unquoted number against the Decimal
            // StrikePrice column. The FD, MB and BO RIC categories and GetChartRIC all use this
            // overload.
            string ScripCode = "";
            double strkprice = 0;
            if (strExgType.Equals("CM"))
            {
                    foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) + "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                    {
                        ScripCode = row["VenueScripCode"].ToString();
                       
                    }
            }
            else if (strExgType.Equals("FO"))
            {
                double.TryParse(a_CiRec.p_strikePrice, out strkprice);
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                    "' AND ExpirationDate='" + EscapeFilterValue(a_CiRec.p_expDate) +
                    "' AND InstrumentType='" + EscapeFilterValue(a_CiRec.p_instType) +
                    "'AND StrikePrice=" + strkprice +
                    " AND OptionType='" + EscapeFilterValue(a_CiRec.p_optType) + "'"))
                {
                    ScripCode = row["VenueScripCode"].ToString();
                   
                }
            }
            if (strExgType.Equals("MF"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) + "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                {
                    ScripCode = row["VenueScripCode"].ToString();
                   
                }
            }
            return ScripCode;
        }

        /// <summary>
        /// Works for "CM" only and returns PivotPoint from the last row matching symbol and series.
        /// If the PivotPoint column is missing, the exception is caught and "" is returned. GetRIC
        /// calls it for every record, so for other exchange types it simply yields "".
        /// </summary>
        public string GetPivot(CiRecord a_CiRec)
        {
            string pivotPtStr = "";
            try
            {
                if (strExgType.Equals("CM"))
                {
                    foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) + "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                    {
                        pivotPtStr = row["PivotPoint"].ToString();

                    }
                }
                return pivotPtStr;
            }
            catch
            {
                return pivotPtStr;
            }

        }

        /// <summary>
        /// Same filter and rules as GetPivot, but reads MISC1; GetRIC and GetAssetRIC store the
        /// result in p_Margin.
        /// </summary>
        public string GetMargin(CiRecord a_CiRec)
        {
            string ScripCode = "";
            try
            {
                if (strExgType.Equals("CM"))
                {
                    foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) + "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                    {
                        ScripCode = row["MISC1"].ToString();

                    }
                }
                return ScripCode;
            }
            catch
            {
                return ScripCode;
            }

        }
        /// <summary>
        /// Works for "FO" only and reads MISC2 from the row matching the full contract, strike
        /// included. Other types, no match or an error all give "".
        /// </summary>
        public string GetAppSpan(CiRecord a_CiRec)
        {
            string ScripCode = "";
            double strkprice = 0;
           
            try
            {
                if (strExgType.Equals("FO"))
                {
                    double.TryParse(a_CiRec.p_strikePrice, out strkprice);
                    foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                        "' AND ExpirationDate='" + EscapeFilterValue(a_CiRec.p_expDate) +
                        "' AND InstrumentType='" + EscapeFilterValue(a_CiRec.p_instType) +
                        "'AND StrikePrice='" + strkprice +
                        "'AND OptionType='" + EscapeFilterValue(a_CiRec.p_optType) + "'"))
                    {
                        ScripCode = row["MISC2"].ToString();

                    }
                }
                return ScripCode;
            }
            catch
            {
                return ScripCode;
            }

        }

        /// <summary>
        /// Works for "CM" only and also requires VENUECODE to equal the record's exchange. A DBNull
        /// SECURITYNAMEARB converts to "", and a missing column is caught and also gives "".
        /// </summary>
        public string GetSymbolNameArb(CiRecord a_CiRec)
        {
            string ScripCode = "";
            try
            {
                if (strExgType.Equals("CM"))
                {
                        foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) + 
                            "' AND VENUECODE='" + EscapeFilterValue(a_CiRec.p_Exchange) +  "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                        {
                            if (row["SECURITYNAMEARB"] != null)
                            ScripCode = row["SECURITYNAMEARB"].ToString();
                        }
                }
                return ScripCode;
            }
            catch
            {
                return ScripCode;
            }

        }

        /// <summary>
        /// Uses the same three-part filter as GetSymbolNameArb but reads SECURITYNAME; it returns
        /// "" for other types, no match or a missing column.
        /// </summary>
        public string GetCompanyName(CiRecord a_CiRec)
        {
            string ScripCode = "";
            try
            {
                if (strExgType.Equals("CM"))
                {
                    foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                         "' AND VENUECODE='" + EscapeFilterValue(a_CiRec.p_Exchange) + "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                    {
                        if (row["SECURITYNAME"] != null)
                            ScripCode = row["SECURITYNAME"].ToString();

                    }
                }
                return ScripCode;
            }
            catch
            {
                return ScripCode;
            }
        }

        /// <summary>
        /// Gets Symbols data based on criteria
        /// </summary>
        /// <param name="a_Symbol"></param>
        /// <returns></returns>
        public DataRow[] SearchSymbols(SelectedSymbol a_Symbol)
        {
            // With no sector, the clause is SectorCode LIKE '%', which keeps only rows whose
            // SectorCode is not null; otherwise an exact sector match is required. strSector must
            // not be null, because Equals is called on it outside any try.
            string a_strBse = a_Symbol.strSector.Equals("") ? 
                "AND SectorCode like'" + EscapeFilterValue(a_Symbol.strSector) + "%'" :"AND SectorCode = '" + EscapeFilterValue(a_Symbol.strSector)+ "'";

            // Each text criterion becomes a LIKE prefix match, so an empty field matches any
            // non-null value. "MF" ignores the sector and "CM" adds the sector clause. "FO" adds
            // the sector clause and also requires StrikePrice to be at least the parsed strike, so
            // an empty or unparsable strike (parsed as 0) keeps all non-negative strikes. Other
            // exchange types get null rather than an empty array.
            DataRow[] retRows = null;
            if (strExgType.Equals("MF"))
            {
                retRows = DtSymbol.Select("SecurityCode like '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "%' AND VenueScripCode like '" + EscapeFilterValue(a_Symbol.strVenuScripCode) +
                    "%'AND Series like'" + EscapeFilterValue(a_Symbol.strSeries) +
                    "%'AND SecurityName like'" + EscapeFilterValue(a_Symbol.strCompanyName) + "%'");
            }
            else if (strExgType.Equals("CM"))
            {
                retRows = DtSymbol.Select("SecurityCode like '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "%' AND VenueScripCode like '" + EscapeFilterValue(a_Symbol.strVenuScripCode) +
                    "%'AND Series like'" + EscapeFilterValue(a_Symbol.strSeries) +
                    "%'AND SecurityName like'" + EscapeFilterValue(a_Symbol.strCompanyName) + "%'" + a_strBse);
            }
            else if (strExgType.Equals("FO"))
            {
                double strkprice;
                double.TryParse(a_Symbol.strStrike, out strkprice);

                retRows = DtSymbol.Select("SecurityCode like '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "%' AND ExpirationDate like'" + EscapeFilterValue(a_Symbol.strExpDate) +
                    "%' AND InstrumentType like'" + EscapeFilterValue(a_Symbol.strInstType) +
                    "%'AND StrikePrice >= '" + strkprice +
                    "'AND OptionType like'" + EscapeFilterValue(a_Symbol.strOptType) +
                    "%'AND SecurityName like'" + EscapeFilterValue(a_Symbol.strCompanyName) + "%'" + a_strBse);
            }
            return retRows;
        }

        /// <summary>
        /// strExchange is set even when no row matches, so an unknown code yields a record with
        /// only the exchange name filled. The other fields come from the last matching row, and
        /// "MF" or "COM" records get the exchange name only.
        /// </summary>
        public SelectedSymbol GetSymbolDetails(string n_Scripcode)
        {
            SelectedSymbol m_Symbol = new SelectedSymbol();
            m_Symbol.strExchange = strExgName;

            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("VenueScripCode = '" + EscapeFilterValue(n_Scripcode) + "'"))
                {
                    m_Symbol.strSymbol = row["SecurityCode"].ToString();
                    m_Symbol.strSeries = row["Series"].ToString();
                    m_Symbol.strCompanyName = row["SecurityName"].ToString();
                    m_Symbol.strVenuScripCode = n_Scripcode;
                }
            }
            else if (strExgType.Equals("FO"))
            {
                foreach (DataRow row in DtSymbol.Select("VenueScripCode = '" + EscapeFilterValue(n_Scripcode) + "'"))
                {
                    string m_InstType = row["VenueScripCode"].ToString();
                    m_Symbol.strSymbol = row["SecurityCode"].ToString();
                    m_Symbol.strExpDate = row["ExpirationDate"].ToString();
                    m_Symbol.strInstType = row["InstrumentType"].ToString();
                    m_Symbol.strStrike = row["StrikePrice"].ToString();
                    m_Symbol.strOptType = row["OptionType"].ToString();
                    m_Symbol.strCompanyName = row["SecurityName"].ToString();
                    m_Symbol.strVenuScripCode = n_Scripcode;
                }
            }
            return m_Symbol;
        }

        /// <summary>
        /// Sets Market Picture RIC
        /// </summary>
        /// <param name="a_CiRec"></param>
        public static void GetRIC(ref CiRecord a_CiRec)
        {
            string strERRORCODE = "1.";
            string strERROR = "0.";
            string Commodity = "";
            string strRIC;

            if (a_CiRec.p_Exchange.Equals("ALERT"))
            {
                string strLTP = "0.";

                switch (a_CiRec.p_strName)
                {
                    case "ADM":
                        Commodity = "0";
                        break;
                    case "CM":
                        Commodity = "1";
                        break;
                    case "COM":
                        Commodity = "2";
                        break;
                    default:
                        break;
                }
                strRIC =strERRORCODE + strERROR + strLTP + Commodity ;
                a_CiRec.p_RIC = strRIC.ToUpper();
            }
            else
            {

                 // Both dictionary lookups throw KeyNotFoundException, which is not caught here,
                 // when SetIndexNames has not loaded the exchange or the name is not among its
                 // entries.
                 strRIC = strERRORCODE + IndexHelpDictionary[a_CiRec.p_Exchange].IndexAndSubject[a_CiRec.p_strName];
                a_CiRec.p_RIC = strRIC.ToUpper();
            }

        }

        /// <summary>
        /// Sets Chart specific RIC based on Category
        /// </summary>
        /// <param name="a_CiRec"></param>
        /// <param name="Category"></param>
        public void GetChartRIC(ref CiRecord a_CiRec, string Category)
        {
            // Chart RICs use the service tag "2.". "FD" builds "2." + exchange prefix + "1." +
            // scrip code; for example, prefix "AB." and code "500" give "2.AB.1.500". "IX" appends
            // the index subject from IndexHelpDictionary directly. Only the category part is
            // upper-cased, and other categories leave p_RIC unchanged.
            string scripcode = "";
            m_Service = "2.";
            switch (Category)
            {
                case "FD":
                    scripcode = GetScripCode(a_CiRec);
                    m_Category = "1." + scripcode;
                    a_CiRec.p_RIC = m_Service + SetGetExgPrefix + m_Category.ToUpper();
                    break;
                case "IX":
                    m_Category = IndexHelpDictionary[a_CiRec.p_Exchange].IndexAndSubject[a_CiRec.p_strName];
                    a_CiRec.p_RIC = m_Service + m_Category.ToUpper();
                    break;
            }
        }

        /// <summary>
        /// Sets RIC Based on Selected Category
        /// Allowed Category:-
        ///  AD - Advance/Decline
        ///  FD - SymbolInfo Window
        ///  MB - SymbolInfo Window Market Picture 
        ///  GM - MarketPicture not used
        ///  TP - Top Exchnages Window
        ///  BO - BO Window
        ///  TS - Top Sectors
        ///  ML - MarketLotSize
        /// </summary>
        /// <param name="a_CiRec">CiRecord</param>
        /// <param name="Category">RIC Category allowed</param>

        public void GetRIC(ref CiRecord a_CiRec, string Category)
        {
            // Builds "1." + exchange prefix + category tag + code, with the switch choosing both
            // the tag and where the code comes from. For example, "TP" with name "TL" and
            // instrument "OPTSTK" gets code "21" from GetTopRic, so prefix "AB." yields
            // "1.AB.5.21". An unknown category leaves tag and code empty, giving just "1.AB.".
            string scripcode = "";
            string strRIC = "";
            m_Service = "1.";
            switch (Category)
            {
                case "AD":
                    m_Category = "0.";
                    scripcode = a_CiRec.p_strName;
                    break;
                case "FD":
                    m_Category = "1.";
                    scripcode = GetScripCode(a_CiRec);
                    break;
                case "MB":
                    m_Category = "2.";
                    scripcode = GetScripCode(a_CiRec);
                    break;
                case "GM":
                    m_Category = "4.";
                    scripcode = "0";
                    break;
                case "TP":
                    m_Category = "5.";
                    scripcode = GetTopRic(a_CiRec);
                    break;
                case "BO":
                    m_Category = "7.";
                    scripcode = GetScripCode(a_CiRec);
                    break;
                case "TS":
                    m_Category = "6.";
                    scripcode = "1";
                    break;
                case "ML":
                    m_Category = "8.";
                    scripcode = "0";
                    break;
                default:
                    m_Category = "";
                    break;
            }

            // "ML1" is not a case in the switch, so it passes through default and is then replaced
            // by a fixed RIC with no exchange prefix.
            if (Category == "ML1"
                )
            {
                strRIC = "1.0.0.100" ;
            }
            else
            {
                strRIC = m_Service + strExgPrefix + m_Category + scripcode;;
            }
            // After the RIC is set, the chosen code is stored on the record, and pivot, margin and
            // app span are filled by lookups on the record's own fields. Pivot and margin apply
            // only to "CM" and app span only to "FO"; each returns "" where it does not apply.
            a_CiRec.p_RIC = strRIC.ToUpper();
            a_CiRec.p_strScripcode = scripcode;
            a_CiRec.p_Pivot = GetPivot(a_CiRec);
            a_CiRec.p_Margin = GetMargin(a_CiRec);
            a_CiRec.p_AppSpan = GetAppSpan(a_CiRec);


        }

        /// <summary>
        /// Asset rics
        /// </summary>
        /// <param name="a_CiRec"></param>
        public void GetAssetRIC(ref CiRecord a_CiRec)
        {
            // Same shape as the "FD" category of GetRIC, but the code comes from GetAssetScipCode,
            // which does not match on strike.
            string scripcode = "";
            string strRIC = "";
            m_Service = "1.";
            m_Category = "1.";
            scripcode = GetAssetScipCode(a_CiRec);

            strRIC = m_Service + strExgPrefix + m_Category + scripcode; ;

            a_CiRec.p_RIC = strRIC.ToUpper();
            a_CiRec.p_strScripcode = scripcode;
            a_CiRec.p_Pivot = GetPivot(a_CiRec);
            a_CiRec.p_Margin = GetMargin(a_CiRec);
            a_CiRec.p_AppSpan = GetAppSpan(a_CiRec);
        }

        /// <summary>
        /// Matches symbol, expiry, instrument type and option type without strike, so among several
        /// strikes the last row wins. It is not gated by exchange type.
        /// </summary>
        private string GetAssetScipCode(CiRecord a_CiRec)
        {
            string scripcode = "";

            foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                 "' AND ExpirationDate='" + EscapeFilterValue(a_CiRec.p_expDate) +
                 "' AND InstrumentType='" + EscapeFilterValue(a_CiRec.p_instType) +
                 "'AND OptionType='" + EscapeFilterValue(a_CiRec.p_optType) + "'"))
            {
                scripcode = row["VenueScripCode"].ToString();
            }

            return scripcode;
        }
        /// <summary>
        /// Uses the scrip code already on the record instead of looking it up, and leaves pivot,
        /// margin and app span untouched. For example, code "500" with prefix "AB." gives
        /// "1.AB.1.500".
        /// </summary>
        public void GetRICScripcode(ref CiRecord a_CiRec)
        {
            string scripcode = "";
            string strRIC = "";
            m_Service = "1.";
            m_Category = "1.";
            scripcode = a_CiRec.p_strScripcode;
            strRIC = m_Service + strExgPrefix + m_Category + scripcode;
            a_CiRec.p_RIC = strRIC.ToUpper();
        }

        public void GetRICScripcode(ref FEAPICiRecord a_CiRec)
        {
            // Builds the same RIC as the CiRecord overload, from the scrip code already on an
            // FEAPICiRecord.
            string scripcode = "";
            string strRIC = "";
            m_Service = "1.";
            m_Category = "1.";
            scripcode = a_CiRec.p_strScripcode;
            strRIC = m_Service + strExgPrefix + m_Category + scripcode;
            a_CiRec.p_RIC = strRIC.ToUpper();
        }


        /// <summary>
        /// Gets Top Ric based on conditions
        /// </summary>
        /// <param name="a_Rec"></param>
        /// <returns></returns>
        private string GetTopRic(CiRecord a_Rec)
        {
            // Returns the instrument digit followed by the list digit. p_instType, trimmed and
            // upper-cased, maps FUTSTK, OPTSTK and OPTIDX to 1, 2 and 3; p_strName maps TG, TL,
            // TA, TVL and TV to 0 through 4. For example, " optidx" with "TV" gives "34". An
            // unmatched value contributes "", and a null p_instType throws.
            string strCategory = "";
            string strInstRic = "";

            string strInst = a_Rec.p_strName;
            switch (strInst)
            {
                case "TG":
                    strCategory = "0";
                    break;
                case "TL":
                    strCategory = "1";
                    break;
                case "TA":
                    strCategory = "2";
                    break;
                case "TVL":
                    strCategory = "3";
                    break;
                case "TV":
                    strCategory = "4";
                    break;
            }

            string strType = (a_Rec.p_instType.Trim().ToUpper());
            switch (strType)
            {
                case "FUTSTK":
                    strInstRic = "1";
                    break;
                case "OPTSTK":
                    strInstRic = "2";
                    break;
                case "OPTIDX":
                    strInstRic = "3";
                    break;
            }

            return (strInstRic + strCategory);
        }

        public string GetFOLotSize(SelectedSymbol a_Symbol)
        {
            // Works for "FO" only and matches symbol, expiry and instrument type but not strike or
            // option type. It returns MarketLot from the last match, or "" if none matches.
            string lotsize = "";
            if (strExgType.Equals("FO"))
            {
                double strkprice;
                double.TryParse(a_Symbol.strStrike, out strkprice);
                string strike = strkprice.ToString("0");
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_Symbol.strSymbol) +
                "' AND ExpirationDate='" + EscapeFilterValue(a_Symbol.strExpDate) +
                "' AND InstrumentType='" + EscapeFilterValue(a_Symbol.strInstType) + "'"
                        ))
                {
                    lotsize = row["MarketLot"].ToString();
                }

            }
            return lotsize;
        }

        public string GetFOLotSize(CiRecord a_CiRec)
        {
            // Applies the same rules as the SelectedSymbol overload, using the CiRecord's name,
            // expiry and instrument type.
            string lotsize = "";
            if (strExgType.Equals("FO"))
            {
                double strkprice;
                double.TryParse(a_CiRec.p_strikePrice, out strkprice);
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                 "' AND ExpirationDate='" + EscapeFilterValue(a_CiRec.p_expDate) +
                 "' AND InstrumentType='" + EscapeFilterValue(a_CiRec.p_instType) + "'"
                        ))
                {
                    lotsize = row["MarketLot"].ToString();
                }

            }
            return lotsize;
        }

        public double GetTickSize(SelectedSymbol a_Symbol)
        {
            // Starts at 0.01, then parses TickSize from each matching row, so the last match wins.
            // For "FO", the strike is formatted without decimals before matching; for example,
            // 102.6 becomes "103".
            double p_dTick = 0.01;
            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "' AND Series ='" + EscapeFilterValue(a_Symbol.strSeries) + "'"))
                {
                    double.TryParse(row["TickSize"].ToString(), out p_dTick);
                }
            }
            else if (strExgType.Equals("FO"))
            {
                double strkprice;
                double.TryParse(a_Symbol.strStrike, out strkprice);
                string strike = strkprice.ToString("0");
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_Symbol.strSymbol) +
                    "' AND ExpirationDate='" + EscapeFilterValue(a_Symbol.strExpDate) +
                    "' AND InstrumentType='" + EscapeFilterValue(a_Symbol.strInstType) +
                    "'AND StrikePrice='" + strike +
                    "'AND OptionType='" + EscapeFilterValue(a_Symbol.strOptType) + "'"))
                {
                    double.TryParse(row["TickSize"].ToString(), out p_dTick);
                }
            }

            // TryParse writes 0 when parsing fails, so a blank or non-numeric tick ends up here
            // the same way as a zero tick and is reset to 0.01.
            if (p_dTick == 0.0) p_dTick = 0.01;
            return p_dTick;
        }

        public double GetTickSize(string companyName)
        {
            // Works for "CM" only and matches SecurityName exactly; other types and unmatched
            // names return 0.01.
            double p_dTick = 0.01;
            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityName = '" + EscapeFilterValue(companyName) + "'"))
                {
                    double.TryParse(row["TickSize"].ToString(), out p_dTick);
                }
            }
            if (p_dTick == 0.0) p_dTick = 0.01;
            return p_dTick;
        }

        public double GetTickSize(CiRecord a_CiRec)
        {
            // Applies the same matching and 0.01 fallback as the SelectedSymbol overload, using
            // the CiRecord's fields.
            double p_dTick = 0.01;
            if (strExgType.Equals("CM"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                    "' AND Series='" + EscapeFilterValue(a_CiRec.p_strSeries) + "'"))
                {
                    double.TryParse(row["TickSize"].ToString(),out p_dTick);
                }
            }
            else if (strExgType.Equals("FO"))
            {
                double strkprice;
                double.TryParse(a_CiRec.p_strikePrice, out strkprice);
                string strike = strkprice.ToString("0");
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(a_CiRec.p_strName) +
                    "' AND ExpirationDate='" + EscapeFilterValue(a_CiRec.p_expDate) +
                    "' AND InstrumentType='" + EscapeFilterValue(a_CiRec.p_instType) +
                    "'AND StrikePrice='" + strike +
                    "'AND OptionType='" + EscapeFilterValue(a_CiRec.p_optType) + "'"))
                {
                    double.TryParse(row["TickSize"].ToString(), out p_dTick);
                }
            }
            if (p_dTick==0.0) p_dTick = 0.01;
            return p_dTick;
        }

        public string GetUnderlyingCMScripCode(string strSymbol)
        {
            string a_stractiveScripCode = "";

            // Works for "FO" only; the break returns UNDERLYINGSECURITYCODE from the first row
            // carrying that symbol, or "" if there is none.
            if (strExgType.Equals("FO"))
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(strSymbol) + "'"))
                {
                    a_stractiveScripCode = row["UNDERLYINGSECURITYCODE"].ToString();
                    break;
                }

            }
            return a_stractiveScripCode;
        }
        public void SetSymbolCombo(ref ComboBox cmbSymbol)
        {
            // LIKE '%' skips rows whose SecurityCode is null, and Items.Contains keeps one entry
            // per code. The box is not cleared, so its existing entries stay and are not added
            // again.
            foreach (DataRow row in DtSymbol.Select("SecurityCode like '%'"))
            {
                if (!cmbSymbol.Items.Contains(row["SecurityCode"].ToString()))
                {
                    cmbSymbol.Items.Add(row["SecurityCode"].ToString());
                } 
            }
        }
        public void SetScripCodeCombo(ref ToolStripComboBox cmbScripCode)
        {
            // Adds the scrip code of each row with a non-null code, without clearing or
            // de-duplicating, so a repeat call appends the codes again.
            foreach (DataRow row in DtSymbol.Select("VenueScripCode like '%'"))
            {
                cmbScripCode.Items.Add(row["VenueScripCode"].ToString());
            }
        }
        public void SetScripCodeCombo(ref ComboBox cmbScripCode)
        {
            // Same as the ToolStripComboBox overload, for a plain ComboBox.
            foreach (DataRow row in DtSymbol.Select("VenueScripCode like '%'"))
            {
                cmbScripCode.Items.Add(row["VenueScripCode"].ToString());
            }
        }
        public void GetSeriesCombo(ref ComboBox cmbSeries, string strSymbol)
        {
            // Clears the box and lists the Series of rows whose SecurityCode matches strSymbol.
            // Because the pattern has no wildcard, LIKE acts as equality here, although '*' or '%'
            // inside the symbol would act as wildcards. Selecting the first item raises the box's
            // selection events.
            cmbSeries.Items.Clear();
            cmbSeries.Text = "";
            foreach (DataRow row in DtSymbol.Select("SecurityCode like'" + EscapeFilterValue(strSymbol) + "'"))
            {
                cmbSeries.Items.Add(row["Series"].ToString());
            }
            if (cmbSeries.Items.Count > 0)
            {
                cmbSeries.SelectedIndex = 0;
            }
        }
        public void GetSeriesCombo(ref ToolStripComboBox cmbSeries, string strSymbol)
        {
            // Same as the ComboBox overload, except that the box's Text is not reset.
            cmbSeries.Items.Clear();
            foreach (DataRow row in DtSymbol.Select("SecurityCode like'" + EscapeFilterValue(strSymbol) + "'"))
            {
                cmbSeries.Items.Add(row["Series"].ToString());
            }
            if (cmbSeries.Items.Count > 0)
            {
                cmbSeries.SelectedIndex = 0;
            }
        }
        public object GetMarketHelper()
        {
            // Returns the helper typed as object, so callers must cast it according to the
            // exchange type; "MF" and unknown types get null.
            switch (strExgType)
            {
                case "CM":
                    return m_CMHelpers;
                case "FO":
                case "COM":
                    return m_FAOHelpers;
            }
            return null;
        }
        public List<string> GetSeriesListCM()
        {
           // Needs the CMHelper from a "CM" SetSymbolList; otherwise the call throws
           // NullReferenceException.
           return  m_CMHelpers.GetSeries();
        }

        /// <summary>
        /// Sets the Symbols to Flip Booster
        /// </summary>
        public void SetSymboltoMivoBexer()
        {
        }

        /// <summary>
        /// Sets the Symbol Version from Flip DataBase
        /// </summary>
        public void GetSymbolVersionsfrmFlipDB()
        {
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Returns all the Symbols for the Selected Exchange
        /// </summary>
        public void getALLSymbols()
        {
            // Appends each non-null SecurityCode not already in the static list, so codes from
            // several exchanges merge into one list; SetSymbolList sorts it afterwards.
            foreach (DataRow row in DtSymbol.Select("SecurityCode like '%'"))
            {
                if (!m_AllSymList.Contains(row["SecurityCode"].ToString()))
                {
                    m_AllSymList.Add(row["SecurityCode"].ToString());
                } 
            }
        }

        #endregion

        public void setVenuewiseSymbol(string Exchange, string InstType, ref ToolStripComboBox Symbols)
        {
            // Clears the box, lists distinct SecurityCodes for the given venue code and instrument
            // type in table order, and selects the first.
            Symbols.Items.Clear();
            Symbols.Text = "";
            foreach (DataRow row in DtSymbol.Select("VENUECODE ='" + EscapeFilterValue(Exchange) +"'AND InstrumentType='" + EscapeFilterValue(InstType) + "'"))
            {
                if (!Symbols.Items.Contains(row["SecurityCode"].ToString()))
                {
                    Symbols.Items.Add(row["SecurityCode"].ToString());
                }
            }
            if (Symbols.Items.Count > 0)
            {
                Symbols.SelectedIndex = 0; 
            }
        }

        public void setVenuewiseInstrument(string Exchange, ref ToolStripComboBox Instruments)
        {
            // Clears the box, lists the distinct instrument types found for the venue code in
            // table order, and selects the first.
            Instruments.Items.Clear();
            Instruments.Text = "";
            foreach (DataRow row in DtSymbol.Select("VENUECODE ='" + EscapeFilterValue(Exchange) + "'"))
            {
                if (!Instruments.Items.Contains(row["InstrumentType"].ToString()))
                {
                    Instruments.Items.Add(row["InstrumentType"].ToString());
                }
            }
            if (Instruments.Items.Count > 0)
            {
                Instruments.SelectedIndex = 0; 
            }
        }
        public string GetCompanyCode(string strSymbol)
        {
            string scripcode = "";
            try
            {
                // The break returns EXTSCRIPCODE3 from the first row with that symbol. No row or a
                // missing column (caught) gives "".
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(strSymbol) + "'"))
                {
                    scripcode = row["EXTSCRIPCODE3"].ToString();
                    break;
                }
                return scripcode;
            }
            catch
            {
                return scripcode;
            }
        }

        public string GetScripCodeISIN(string ISIN)
        {
            string scripcode = "";
            try
            {
                // Returns the scrip code of the last row carrying that ISIN, or "" when there is
                // none or the ISIN column is missing.
                foreach (DataRow row in DtSymbol.Select("ISIN=" + "'" + EscapeFilterValue(ISIN) + "'"))
                {
                    scripcode = row["VenueScripCode"].ToString();
                }
                return scripcode;
            }
            catch
            {
                return scripcode;
            }

        }

        public string GetISINScripcode(string strExg, string strScripcode, string series)
        {
            string strISINCode = "";
            try
            {
                // Returns the ISIN, not a scrip code, from the last row matching venue code, scrip
                // code and series.
                foreach (DataRow row in DtSymbol.Select("VENUECODE='" + EscapeFilterValue(strExg) +
                    "' AND VenueScripCode = '" + EscapeFilterValue(strScripcode) + "' AND SERIES='" + EscapeFilterValue(series) + "'"))
                {
                    strISINCode = row["ISIN"].ToString();
                }

                return strISINCode;
            }
            catch
            {
                return strISINCode;
            }
        }

        public static string GetISIN(string strExg, string strSymbol)
        {
            string strISINCode = "";
            try
            {
                // The column name is built from the exchange, so "XY" filters the column "XYCODE"
                // of the shared ISIN table. SetISINDataTable must have loaded that table;
                // otherwise the null table throws inside the try and "" is returned, as it is for
                // an unknown column.
                foreach (DataRow row in DtISIN.Select(strExg + "CODE = " + "'" + EscapeFilterValue(strSymbol) + "'"))
                {
                    strISINCode = row["ISIN"].ToString();
                }
                return strISINCode;
            }
            catch
            {
                return strISINCode;
            }
        }

        public string GetISIN(string strExg, string strSymbol, string Series)
        {
            string strISINCode = "";
            try
            {
                // Series is matched as a suffix, so LIKE '%EQ' matches "EQ" and any series ending
                // in it; the last match wins.
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(strSymbol) +
                       "' AND VENUECODE='" + EscapeFilterValue(strExg) + "' AND Series like " + "'%" + EscapeFilterValue(Series) + "'"))
                {
                    strISINCode = row["ISIN"].ToString();
                }
                return strISINCode;
            }
            catch
            {
                return strISINCode;
            }
        }

        public string GetNonDelivery_CorpAnnounce(string strSymbol)
        {
            string scripcode = "";
            // Non-"CM" exchanges return "" at once; otherwise the Announcement of the last row
            // with that symbol is returned.
            if (!this.SetGetExgType.Equals("CM"))
                return scripcode; 
            try
            {
                foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(strSymbol) + "'"))
                {
                    scripcode = row["Announcement"].ToString();
                }
                return scripcode;
            }
            catch
            {
                return scripcode;
            }
        }

        #region Precision

        public int SetGetPrecision
        {
            get { return m_Precision; }
            set { m_Precision = value; }
        }

        /// <summary>
        /// Sets Precision values
        /// </summary>
        /// <param name="a_strExgVer">Exchange Names and Versions</param>
        private void SetPrecision(Dictionary<string, List<string>> a_strExgVer)
        {
            try
            {
                int a_Pre;
                // The key is the exchange prefix with dots turned to spaces and trimmed ("AB."
                // gives "AB"), and the fourth entry of that exchange's list is parsed. A
                // non-numeric entry makes TryParse yield 0, so precision becomes 0. A missing key
                // or a list with fewer than four entries throws; the exception is logged and
                // precision keeps its previous value.
                int.TryParse(a_strExgVer[SetGetExgPrefix.Replace('.', ' ').Trim()][3].ToString(), out a_Pre);
                this.SetGetPrecision = a_Pre;
            }
            catch (Exception e)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error in exchange precision setting" + e.Message);
            }
        }

        /// <summary>
        /// Returns Precision string
        /// </summary>
        /// <returns></returns>
        public string GetPrecision()
        {
            // Builds a numeric format string: "0." followed by one zero per decimal place, so 3
            // gives "0.000". A precision of 0 or less gives "0." alone.
            string PrecisionString = "0.";
            for (int i = 0; i < m_Precision; i++)
            {
                PrecisionString += "0";
            }
            return PrecisionString;
        }
        #endregion

        #region ExchHelper Update

        /// <summary>
        /// Datarow for particular symbol
        /// </summary>
        /// <param name="Symbol"> Symbol for which the datarow is required </param>
        /// <returns></returns>
        public DataRow GetSymbolRow(string Symbol)
        {
            // Returns the first row with that SecurityCode, or null.
            foreach (DataRow row in DtSymbol.Select("SecurityCode = '" +
                EscapeFilterValue(Symbol) + "'")) { return row; }
            return null;
        }

        /// <summary>
        /// Sets all the symbols to the ComboBox
        /// </summary>
        /// <param name="cmbSymbol">ComboBox to be set with symbols</param>
        public void SetSymbols(ref ComboBox cmbSymbol)
        {
            cmbSymbol.Items.Clear();
            // DefaultView.Table is DtSymbol itself, so this sorts all rows by SecurityCode without
            // applying any view filter. Duplicate codes are skipped through Items.Contains.
            foreach (DataRow row in DtSymbol.DefaultView.Table.Select("", "SecurityCode"))
            {
                if (!cmbSymbol.Items.Contains(row["SecurityCode"].ToString()))
                {
                    cmbSymbol.Items.Add(row["SecurityCode"].ToString());
                } 
            }
        }

        /// <summary>
        /// Sets all the symbols to the ListBox
        /// </summary>
        /// <param name="ListSymbol">ListBox to be set with symbols</param>
        public void SetSymbols(ref ListBox ListSymbol)
        {
            ListSymbol.Items.Clear();
            // Uses the same sorted order but no de-duplication, so a code that appears in several
            // rows, for example one per series, is listed once per row.
            foreach (DataRow row in DtSymbol.DefaultView.Table.Select("", "SecurityCode"))
            {
                ListSymbol.Items.Add(row["SecurityCode"].ToString());
            }
        }
        /// <summary>
        /// Sets the Specific Feild
        /// </summary>
        /// <param name="cmbBox"></param>
        /// <param name="FiledName"></param>
        public void SetFields(ref ComboBox cmbBox, string FiledName)
        {
            cmbBox.Items.Clear();
            // Sorts the rows by the named field and lists its values without de-duplication. The
            // name must be a column; nothing here catches a bad one.
            foreach (DataRow row in DtSymbol.DefaultView.Table.Select("", FiledName))
            {
                cmbBox.Items.Add(row[FiledName.Trim()].ToString());
            }
        }

        /// <summary>
        /// Sets Symbol Code
        /// </summary>
        /// <param name="SymbolCodeDic"></param>
        public void SetSymbolCode(ref Dictionary<string, string> SymbolCodeDic)
        {
            // Clears the caller's dictionary and maps each SecurityCode to the VenueScripCode of
            // its first row in SecurityCode order; later rows with the same code are skipped.
            SymbolCodeDic.Clear();
            foreach (DataRow row in DtSymbol.Select("", "SecurityCode"))
            {
                if (!SymbolCodeDic.ContainsKey(row["SecurityCode"].ToString()))
                    SymbolCodeDic.Add(row["SecurityCode"].ToString(), row["VenueScripCode"].ToString());
            }
        }

        public void SetSymbolSecurity(ref Dictionary<string, string> SymbolDic)
        {
            // Builds the reverse map, from scrip code to security code, where the first row for
            // each code wins. The parameter has the same name as the SymbolDic field, so only the
            // caller's dictionary is filled, not the one GetSymbolDictionary returns.
            SymbolDic.Clear();
            foreach (DataRow row in DtSymbol.Select("", "VenueScripCode"))
            {
                if (!SymbolDic.ContainsKey(row["VenueScripCode"].ToString()))
                    SymbolDic.Add((row["VenueScripCode"].ToString()), row["SecurityCode"].ToString());
            }
        }
        /// <summary>
        /// Sets SymbolName and SymbolFullName
        /// </summary>
        /// <param name="cmbSymbolName"></param>
        /// <param name="cmbSymbolFullName"></param>
        public void SetSymbolName(ref ToolStripComboBox cmbSymbolName,ref ToolStripComboBox cmbSymbolFullName)
        {
            // Fills both boxes in step, so index i in one pairs with index i in the other. Neither
            // box is cleared or de-duplicated, which keeps that pairing intact.
            foreach (DataRow row in DtSymbol.Select("", "SecurityCode"))
            {
                cmbSymbolName.Items.Add(row["SecurityCode"].ToString());
                cmbSymbolFullName.Items.Add(row["SecurityName"].ToString());
            }
        }
        /// <summary>
        /// Gets the Specific Feild of the Symbol
        /// </summary>
        /// <param name="strSymbol">Symbol Name</param>
        /// <param name="RetField">Field Required</param>
        /// <returns></returns>
        public string GetSymbolFields(string strSymbol,string RetField)
        {
            // Returns RetField from the first row with that symbol, or "" if none matches. A
            // RetField that is not a column throws ArgumentException to the caller, because there
            // is no catch.
            foreach (DataRow row in DtSymbol.Select("SecurityCode = '" + EscapeFilterValue(strSymbol) + "'")) 
                return row[RetField].ToString();
            return "";
        }

        /// <summary>
        /// Gets List of Series
        /// </summary>
        /// <returns></returns>
        public List<string> GetSeriesList()
        {
            // Returns the live list that SetSymbolSecurity() appends to. That method does not
            // clear it, so series from earlier loads on this instance remain.
            return m_SymbolSeries;
        }

        /// <summary>
        /// Gets Dictionary for Symbol and Code
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, string> GetSymbolDictionary()
        {
            return SymbolDic;
        }

        /// <summary>
        /// Gets List of Symbols
        /// </summary>
        /// <param name="instType">Instrument Type</param>
        /// <param name="a_List">List to be filled</param>
        public void GetSymbolList(string instType, ref List<string> a_List)
        {
            // A null list is replaced by a new one, which reaches the caller through ref. The list
            // ends up holding the distinct SecurityCodes of that instrument type, in table order.
            if(a_List==null)    a_List = new List<string>();
            a_List.Clear();
            foreach (DataRow row in DtSymbol.Select("InstrumentType = '" + EscapeFilterValue(instType) + "'"))
            {
                if (!a_List.Contains(row["SecurityCode"].ToString()))
                    a_List.Add(row["SecurityCode"].ToString());
            }
        }

        public void GetSymbolList(string instType, ref List<string> a_List,string sector)
        {
            // Only the five instrument types listed here are filled; for any other type, a_List is
            // left as passed, which may be null.
            switch (instType)
            {
                case "FUTIDX":
                case "OPTIDX":
                case "FUTCOM":
                case "COMDTY":
                case "FUTCUR":
                    GetSymbolList(instType, ref a_List);
                    break;
            }
        }
        public void GetStrikes(string securityCode, string instType,string date,
            ref List<string> m_ListStrike)

        {
            // The list is cleared, or created if null, before the early return, so for a type
            // starting with "FUT" the caller gets an empty list. Otherwise the distinct strikes,
            // as text from the Decimal column, are added in table order.
            if (m_ListStrike == null) m_ListStrike = new List<string>();
            m_ListStrike.Clear();
            if(instType.StartsWith("FUT"))    return;
            foreach (DataRow temp in DtSymbol.Select("SecurityCode='" + EscapeFilterValue(securityCode) +
                "' AND InstrumentType = '" + EscapeFilterValue(instType) + "' AND ExpirationDate='" + EscapeFilterValue(date) + "'"))
            {
                if (!m_ListStrike.Contains(temp["StrikePrice"].ToString()))
                    m_ListStrike.Add(temp["StrikePrice"].ToString());
            }
        }
        public void GetDates(string securityCode, string InstType,
         ref List<string> m_ListDate)
        {
            if (m_ListDate == null) m_ListDate = new List<string>();
            m_ListDate.Clear();
            // Distinct expiries are first collected in the string order of the Select sort, which
            // orders by leading characters. They are then parsed with Convert.ToDateTime, sorted
            // chronologically, and rewritten as ddMMMyyyy. Parsing uses the current culture, and a
            // value it cannot read throws FormatException to the caller.
            foreach (DataRow temp in DtSymbol.Select("SecurityCode='" + EscapeFilterValue(securityCode) +
                "' AND InstrumentType = '" + EscapeFilterValue(InstType) + "' ", "ExpirationDate"))
            {
                if (!m_ListDate.Contains(temp["ExpirationDate"].ToString()))
                    m_ListDate.Add(temp["ExpirationDate"].ToString());
            }
            {
                List<DateTime> tempForSort = new List<DateTime>();
                foreach (string str in m_ListDate)
                {
                    tempForSort.Add(Convert.ToDateTime(str));
                }
                tempForSort.Sort();
                m_ListDate.Clear();
                foreach (DateTime current in tempForSort)
                {
                    m_ListDate.Add(current.ToString("ddMMMyyyy"));
                }
            }
        }
        /// <summary>
        /// Get DataRow for Scripcode
        /// </summary>
        /// <param name="m_ScripCode"></param>
        /// <returns></returns>
        public DataRow GetEachRow(string m_ScripCode)
        {
            DataRow returnDR =null;
            // Returns the last row with that scrip code, or null.
            foreach (DataRow temp in DtSymbol.Select("VenueScripCode = '" + EscapeFilterValue(m_ScripCode) + "'"))
            {
                returnDR = temp;
            }
            return returnDR;
        }

        /// <summary>
        /// Sets ALL Symbols - for Symbol Info
        /// </summary>
        /// <param name="ListSymbol"></param>
        public void SetAllSymbols(ref ListBox ListSymbol)
        {
            ListSymbol.Items.Clear();
            // Same as SetSymbols(ref ListBox): all SecurityCodes sorted, one entry per row.
            foreach (DataRow row in DtSymbol.DefaultView.Table.Select("", "SecurityCode"))
            {
                ListSymbol.Items.Add(row["SecurityCode"].ToString());
            }
        }

        /// <summary>
        /// Sets Symbol and Scripcode
        /// </summary>
        public void SetSymbolSecurity()
        {
            // Rebuilds m_SymbolList from scratch, keying each SecurityCode once with the
            // VenueScripCode of its first row, and the SortedList keeps the keys ordered. It also
            // appends unseen Series values to m_SymbolSeries, which is not cleared here.
            // SetSymbolList calls it after loading DtSymbol.
            m_SymbolList.Clear();
            string securityCode;
            foreach (DataRow row in DtSymbol.Rows)
            {
                securityCode = CommonModule.GetVal(row, "SecurityCode", row.Table).ToString();
                if (!m_SymbolList.ContainsKey(securityCode))
                    m_SymbolList.Add(securityCode, CommonModule.GetVal(row, "VenueScripCode", row.Table).ToString());

                /// For TradeToTrade Series 
                if (!m_SymbolSeries.Contains(CommonModule.GetVal(row, "Series", row.Table).ToString()))
                    m_SymbolSeries.Add(CommonModule.GetVal(row, "Series", row.Table).ToString());
            }
        }

        /// <summary>
        /// Sets All Symbols
        /// </summary>
        /// <param name="cmbSymbol"></param>
        public void SetAllSymbols(ref ComboBox cmbSymbol)
        {
            cmbSymbol.Items.Clear();
            // Lists the keys of m_SymbolList, which are already sorted and unique, so the box
            // reflects the last SetSymbolSecurity() call rather than DtSymbol directly.
            foreach (string symbol in m_SymbolList.Keys)
            {
                if (!cmbSymbol.Items.Contains(symbol))
                {
                    cmbSymbol.Items.Add(symbol);
                } 
            }
        }

        /// <summary>
        /// Returns Symbol based on ScripCode
        /// </summary>
        /// <param name="m_ScripCode"></param>
        /// <returns></returns>
        public Symbol GetSymbolByScripCode(string m_ScripCode)
        {
            // The scrip code is escaped here, because SetAllValuesToSymbol uses its argument as a
            // raw filter.
            return SetAllValuesToSymbol("VenueScripCode = '" + EscapeFilterValue(m_ScripCode) + "'");
        }

       /// <summary>
        /// Returns Symbol Structure Based on Symbol
       /// </summary>
       /// <param name="m_Symbol"></param>
       /// <returns></returns>
        public Symbol GetSymbol(string m_Symbol)
        {
            return SetAllValuesToSymbol("SecurityCode = '" + EscapeFilterValue(m_Symbol) + "'");
        }

        /// <summary>
        /// Sets all values for the Symbol
        /// </summary>
        /// <param name="Query"></param>
        /// <returns></returns>
        public Symbol SetAllValuesToSymbol(string Query)
        {
            // Query is used as a raw filter, so callers must build and escape it, as GetSymbol and
            // GetSymbolByScripCode do. Each matching row overwrites the fields, which leaves the
            // last row's values. Sector and sub-sector IDs are both looked up in
            // SectorNames.m_SectorList: an unknown ID leaves the field unset, while a non-numeric
            // one makes int.Parse throw, so the method returns null.
            Symbol m_Symbol = new Symbol();
            bool isSymbol = false;
            try
            {
                foreach (DataRow row in DtSymbol.Select(Query))
                {
                    isSymbol = true;
                    m_Symbol.Exchange = CommonModule.GetVal(row, "Venuecode",
                         row.Table).ToString();
                    m_Symbol.InstrId = CommonModule.GetVal(row, "VenueScripCode",
                         row.Table).ToString().Trim();
                    m_Symbol.InstrType = CommonModule.GetVal(row, "InstrumentType",
                        row.Table).ToString().Trim();
                    m_Symbol.SymbolName = CommonModule.GetVal(row, "SecurityCode",
                         row.Table).ToString().Trim();
                    m_Symbol.Series = CommonModule.GetVal(row, "Series",
                         row.Table).ToString().Trim();
                    m_Symbol.SymbolFullName = CommonModule.GetVal(row, "SecurityName",
                         row.Table).ToString().Trim();

                    m_Symbol.Active = CommonModule.GetVal(row, "Active",
                         row.Table).ToString().Trim();
                    m_Symbol.Status = CommonModule.GetVal(row, "Status",
                         row.Table).ToString().Trim();
                    m_Symbol.Ceiling = CommonModule.GetVal(row, "CeilingPrice",
                         row.Table).ToString().Trim();
                    m_Symbol.Floor = CommonModule.GetVal(row, "FloorPrice",
                         row.Table).ToString().Trim();
                    m_Symbol.Facevalue = CommonModule.GetVal(row, "FaceValue",
                         row.Table).ToString().Trim();

                    m_Symbol.FirstSupport = CommonModule.GetVal(row, "FirstSupport",
                         row.Table).ToString().Trim();
                    m_Symbol.SecondSupport = CommonModule.GetVal(row, "SecondSupport",
                         row.Table).ToString().Trim();

                    m_Symbol.FirstResistance = CommonModule.GetVal(row, "Firstresistance",
                         row.Table).ToString().Trim();
                    m_Symbol.SecondResistance = CommonModule.GetVal(row, "Secondresistance",
                         row.Table).ToString().Trim();
                    m_Symbol.Announcement = CommonModule.GetVal(row, "Announcement",
                         row.Table).ToString().Trim();
                    m_Symbol.ResearchStatus = CommonModule.GetVal(row, "ResearchDescBuyOrSell",
                         row.Table).ToString().Trim();
                    m_Symbol.ResearchDeskUrl = CommonModule.GetVal(row, "ReasearchdescNewsPath",
                         row.Table).ToString().Trim();
                    m_Symbol.m_52WeekHigh = CommonModule.GetVal(row, "52WeekHigh",
                         row.Table).ToString().Trim();
                    m_Symbol.m_52WeekLow = CommonModule.GetVal(row, "52WeekLow",
                         row.Table).ToString().Trim();
                    m_Symbol.m_CompanyCode = CommonModule.GetVal(row, "ExtScripcode3",
                         row.Table).ToString().Trim();
                    m_Symbol.m_Pivot = CommonModule.GetVal(row, "PivotPoint",
                         row.Table).ToString().Trim();
                    m_Symbol.ExpirationDate = CommonModule.GetVal(row, "ExpirationDate",
                         row.Table).ToString().Trim();
                    m_Symbol.StrikePrice = CommonModule.GetVal(row, "StrikePrice",
                         row.Table).ToString().Trim();
                    m_Symbol.MarketLot = CommonModule.GetVal(row, "MarketLot",
                         row.Table).ToString().Trim();
                    m_Symbol.CallPut = CommonModule.GetVal(row, "OptionType",
                         row.Table).ToString().Trim();
                    m_Symbol.ComCode = CommonModule.GetVal(row, "SecurityCode",
                        row.Table).ToString().Trim();

                    if (!CommonModule.GetVal(row, "SectorCode",
                         row.Table).ToString().Trim().Equals(""))
                    {
                        int SectorID = int.Parse(row["SectorCode"].ToString().Trim());
                        if (SectorNames.m_SectorList.ContainsKey(SectorID))
                            m_Symbol.Sector = SectorNames.m_SectorList[SectorID];
                    }

                    if (!CommonModule.GetVal(row, "SubSectorCode",
                         row.Table).ToString().Trim().Equals(""))
                    {
                        int SubSectorID = int.Parse(row["SubSectorCode"].ToString().Trim());
                        if (SectorNames.m_SectorList.ContainsKey(SubSectorID))
                            m_Symbol.SubSector = SectorNames.m_SectorList[SubSectorID];
                    }
                }
                // isSymbol tells "no row matched", which returns null, apart from a Symbol that
                // has merely been filled with empty values.
                return isSymbol ? m_Symbol : null;
            }
            catch { return null; }
        }

        #endregion


    }
}
