/*
 * Loads a per-exchange comma-separated symbol list into FAOSymbol objects keyed by security code,
 * and sorts those codes into lists by instrument type so callers can fetch them by type,
 * optionally narrowed to one sector. ParseSymbol must run before the getters, because it creates
 * the dictionary and type lists that GetSymbolList and GetFAOSymbol read; until then those fields
 * are null. Each parse replaces these structures, so the object reflects only the last exchange
 * read, while secCodeDictionary, created once in the constructor, keeps growing across parses. The
 * constructor also builds fixed tables that map month names and day numbers to single-letter
 * codes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace SubscribSymbols.gclass 
{
    public class FAOHelper
    {
        /// <summary>
        /// Set during ParseSymbol to the exchange argument exactly as passed, not the lowercased
        /// form used for the file name; GetExchange returns it.
        /// </summary>
        public string m_Exchange;
        /// <summary>
        /// This field and the ones below it up to comCode are per-row scratch values overwritten by
        /// every data row, so after a parse they hold the last data row's values, not any summary.
        /// </summary>
        public string strFaoSymbol;
        public string[] strEachFaoSymbol;
        public string instType;
        public string securityCode;
        public string securityName;
        public string expDate;
        public string strikePrice;
        public string marketLot;
        public string callPut;
        public string active;
        public string status;
        public string sector;
        public string subSector;
        public string announcements;
        public string researchFlag;
        public string researchPath;
        public string comCode;
        private ExchangeHelper a_ExgHelper;
        public string venueScripCode;
        /// <summary>
        /// One FAOSymbol per distinct security code; later rows repeating a code add to the
        /// existing entry instead of creating a new one.
        /// </summary>
        public Dictionary<string, FAOSymbol> m_SymbolDictionary;
        /// <summary>
        /// Each type list holds distinct security codes in the order they first appear in the file;
        /// GetSymbolList hands out these same instances, so a caller that changes a returned list
        /// changes this helper's state.
        /// </summary>
        private List<string> m_FUTIDXSymbols;
        private List<string> m_FUTSTKSymbols;
        private List<string> m_OPTIDXSymbols;
        private List<string> m_OPTSTKSymbols;
        private List<string> m_FUTCOMSymbols;
        private List<string> m_COMDTYSymbols;
        private List<string> m_CurrencySymbols;
        private List<string> m_IRDCurrencySymbols;
        private List<string> m_FUTMCXSX;
        public FAOSymbol aFAOSymbol;
        /// <summary>
        /// Keyed by three-letter upper-case month names such as "MAR"; filled once in the
        /// constructor and not changed by any method here.
        /// </summary>
        public Dictionary<String, string> m_FutureMonths;
        public Dictionary<String, string> m_OptionMonthsCECA;
        public Dictionary<String, string> m_OptionMonthsPEPA;
        public Dictionary<String, string> m_DayList;

        /// <summary>
        /// Builds each code table by pairing two arrays index by index, so paired arrays must keep
        /// equal lengths; Dictionary.Add would throw on a repeated key.
        /// </summary>
        public FAOHelper()
        {
            m_FutureMonths = new Dictionary<String, string>();
            m_OptionMonthsCECA = new Dictionary<String, string>();
            m_OptionMonthsPEPA = new Dictionary<String, string>();
            m_DayList = new Dictionary<String, string>();

            String[] m_Months = { "JAN", "FEB", "MAR", "APR", "MAY", "JUN",
                                   "JUL","AUG","SEP","OCT","NOV","DEC"};
            // Futures month letters: "MAR" sits at index 2, so it maps to "H", and "DEC" maps to
            // "Z".
            String[] m_FutCodes = { "F", "G", "H", "J", "K", "M", "N","Q","U","V","X","Z" };
            // Call-side table: "MAR" maps to "C"; its letters A to L do not overlap the put-side M
            // to X, so one letter gives both the month and the side.
            String[] m_OpCeCaCodes = {"A", "B", "C", "D", "E", "F", "G", "H",
                                      "I", "J", "K", "L"};
            String[] m_OpPePaCodes = {"M", "N", "O", "P", "Q", "R", "S", "T",
                                      "U", "V", "W", "X"};
            // build dictionary for day codes
            String[] m_Days  ={ "1", "2", "3", "4", "5", "6", "7", "8", "9", 
                "10", "11", "12", "13", "14", "15", "16", "17", "18", 
                  "19", "20", "21", "22", "23", "24", "25", "26", "27", 
                    "28", "29", "30", "31" };
            // Days 1 to 26 map to "A" to "Z" and days 27 to 31 map to "1" to "5", so "28" gives
            // "2"; keys are unpadded, so "5" exists but "05" does not.
            String[] m_DayCodes ={ "A", "B", "C", "D", "E", "F", "G", "H",
                                   "I", "J", "K", "L", "M", "N", "O", "P", 
                                    "Q", "R", "S", "T", "U", "V", "W", "X", 
                                     "Y", "Z", "1", "2", "3", "4", "5" };
            for (int j = 0; j < m_Days.Length; j++)
            {
                m_DayList.Add(m_Days[j], m_DayCodes[j]);
            }
            
            for (int i = 0; i < m_Months.Length; i++)
            {
                m_FutureMonths.Add(m_Months[i], m_FutCodes[i]);
                m_OptionMonthsCECA.Add(m_Months[i], m_OpCeCaCodes[i]);
                m_OptionMonthsPEPA.Add(m_Months[i], m_OpPePaCodes[i]);
            }
            // Created here, not in ParseSymbol, so its entries survive later parses of other
            // exchanges.
            secCodeDictionary = new Dictionary<string, string>();
        }

        /// <summary>
        /// Reads AppPath + "/Config/symbol_list_" + lowercased exchange + csvname. Any exception,
        /// such as a missing file, a short row or a non-numeric sector id, is swallowed by the
        /// catch below; rows read before the failure stay loaded and the rest of the file is
        /// skipped.
        /// </summary>
        public void ParseSymbol(String Exchange)
        {
            string exchange = Exchange.ToLower();
            try
            {
                StreamReader FAOFile = new StreamReader(MdiTrading.AppPath + "/Config/symbol_list_" + exchange + MdiTrading.csvname);
               
                // Fresh collections on every call, so data from a previously parsed exchange is
                // dropped.
                m_SymbolDictionary = new Dictionary<string, FAOSymbol>();
                m_FUTIDXSymbols = new List<string>();
                m_FUTSTKSymbols = new List<string>();
                m_OPTIDXSymbols = new List<string>();
                m_OPTSTKSymbols = new List<string>();
                m_FUTCOMSymbols = new List<string>();
                m_COMDTYSymbols = new List<string>();
                m_CurrencySymbols = new List<string>();
                m_IRDCurrencySymbols = new List<string>();
                m_FUTMCXSX = new List<string>();
                m_Exchange = Exchange;
                while (!FAOFile.EndOfStream)
                {
                    strFaoSymbol = FAOFile.ReadLine();
                    
                    
                    // Empty lines and lines starting with '#' or '@' are skipped without being
                    // split.
                    if (strFaoSymbol.Length == 0 || strFaoSymbol[0] == '#' || strFaoSymbol[0] == '@')
                    {
                    }
                    else
                    {
                        // A plain split on commas; columns 0 and 4 are never read, and a data row
                        // needs at least 24 columns because index 23 is read, otherwise the index
                        // error ends the whole parse through the catch.
                        strEachFaoSymbol = strFaoSymbol.Split(',');
                        venueScripCode = strEachFaoSymbol[1].Trim();
                        instType = strEachFaoSymbol[2].Trim();
                        securityCode = strEachFaoSymbol[3].Trim();
                        securityName = strEachFaoSymbol[5].Trim();
                        // Expiry is trimmed and upper-cased before it is passed to SetStrike.
                        expDate = strEachFaoSymbol[6].Trim().ToUpper();
                        strikePrice = strEachFaoSymbol[7].Trim();
                        marketLot = strEachFaoSymbol[8].Trim();
                        callPut = strEachFaoSymbol[9].Trim();
                        active = strEachFaoSymbol[10].Trim();
                        status = strEachFaoSymbol[11].Trim();
                        // Only the first venue scrip code seen for a security name is kept; later
                        // rows with the same name do not replace it.
                        if (!secCodeDictionary.ContainsKey(securityName))
                        {
                            secCodeDictionary.Add(securityName, venueScripCode);
                        }
                        // sector and subSector are fields, not locals, so they are cleared for
                        // each row: an empty or unknown id leaves them null.
                        sector = null;
                        subSector = null;
                        if (!strEachFaoSymbol[12].Trim().Equals(""))
                        {
                            // Both sector ids are parsed as integers and resolved against the same
                            // SectorNames.m_SectorList table.
                            int secId = int.Parse(strEachFaoSymbol[12].Trim());
                            if (SectorNames.m_SectorList.ContainsKey(secId))
                            {
                                sector = SectorNames.m_SectorList[secId];
                            }
                        }
                        if (!strEachFaoSymbol[13].Trim().Equals(""))
                        {
                            int subsecId = int.Parse(strEachFaoSymbol[13].Trim());
                            if (SectorNames.m_SectorList.ContainsKey(subsecId))
                            {
                                subSector = SectorNames.m_SectorList[subsecId];
                            }
                        }
                        announcements = strEachFaoSymbol[21].Trim();
                        researchFlag = strEachFaoSymbol[22].Trim();
                        researchPath = strEachFaoSymbol[23].Trim();
                        // Company code is read from the same column as securityCode, so the two
                        // hold the same text.
                        comCode = strEachFaoSymbol[3].Trim();
                        // Sector, name, market lot and company code are taken only from the first
                        // row of a security code; later rows with that code do not update them.
                        if (!m_SymbolDictionary.ContainsKey(securityCode))
                        {
                            aFAOSymbol = new FAOSymbol();
                            m_SymbolDictionary.Add(securityCode, aFAOSymbol);
                            aFAOSymbol.m_sector = sector;
                            aFAOSymbol.m_subSector = subSector;
                            aFAOSymbol.m_securityCode = securityCode;
                            aFAOSymbol.m_securityName = securityName;
                            aFAOSymbol.m_marketLot = marketLot;
                            aFAOSymbol.m_CompanyCode = comCode;
                        }
                        else
                        {
                            aFAOSymbol = m_SymbolDictionary[securityCode];
                        }

                        // A row with any other instrument type is still stored and passed to
                        // SetStrike, but joins no type list, so GetSymbolList cannot return its
                        // code.
                        switch (instType)
                        {
                            case "FUTIDX":
                                // List.Contains is a linear scan; it keeps each type list free of
                                // repeated codes.
                                if (!m_FUTIDXSymbols.Contains(securityCode))
                                {
                                    m_FUTIDXSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "FUTSTK":
                                if (!m_FUTSTKSymbols.Contains(securityCode))
                                {
                                    m_FUTSTKSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "OPTIDX":
                                if (!m_OPTIDXSymbols.Contains(securityCode))
                                {
                                    m_OPTIDXSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "OPTSTK":
                                if (!m_OPTSTKSymbols.Contains(securityCode))
                                {
                                    m_OPTSTKSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "FUTCOM":
                                if (!m_FUTCOMSymbols.Contains(securityCode))
                                {
                                    m_FUTCOMSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "FUT":
                                if (!m_FUTMCXSX.Contains(securityCode))
                                {
                                    m_FUTMCXSX.Add(securityCode);

                                }
                                break;
                            case "COMDTY":
                                if (!m_COMDTYSymbols.Contains(securityCode))
                                {
                                    m_COMDTYSymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "FUTCUR":
                                if (!m_CurrencySymbols.Contains(securityCode))
                                {
                                    m_CurrencySymbols.Add(securityCode);
                                    
                                }
                                break;
                            case "FUTIRD":
                                if (!m_IRDCurrencySymbols.Contains(securityCode))
                                {
                                    m_IRDCurrencySymbols.Add(securityCode);
                                    
                                }
                                break;
                        }

                        // Every data row, new code or not, goes to SetStrike, so one FAOSymbol
                        // gathers the expiries and strikes of all rows sharing its code.
                        aFAOSymbol.SetStrike(instType, expDate, strikePrice,
                                                        marketLot);
                    }
                }
                FAOFile.Close();
                
            }
            catch
            {

            }
        }
        /// <summary>
        /// Replaces a_List with the internal list for the type, e.g. "FUTSTK" yields
        /// m_FUTSTKSymbols itself; an unknown type leaves a_List as the caller passed it.
        /// </summary>
        public void GetSymbolList(string instType, ref List<string> a_List)
        {
            if (instType == "FUTIDX")
                a_List = m_FUTIDXSymbols;
            else if (instType == "FUTSTK")
                a_List = m_FUTSTKSymbols;
            else if (instType == "OPTIDX")
                a_List = m_OPTIDXSymbols;
            else if (instType == "OPTSTK")
                a_List = m_OPTSTKSymbols;
            else if (instType == "FUTCOM")
                a_List = m_FUTCOMSymbols;
            else if (instType == "COMDTY")
                a_List = m_COMDTYSymbols;
            else if (instType == "FUTCUR")
                a_List = m_CurrencySymbols;
            else if (instType == "FUTIRD")
                a_List = m_IRDCurrencySymbols;
            else if (instType == "FUT")
                a_List = m_FUTMCXSX;

        }


        // sector types
        public void GetSymbolList(string instType, ref List<string> a_List,string sector)
        {
            // For types other than FUTSTK and OPTSTK the sector is ignored and the full internal
            // list is returned as in the other overload; for those two the result is a new list of
            // codes whose FAOSymbol sector equals the argument.
            List<string> tempFutstk = new List<string>();
            List<string> tempOptstk = new List<string>();
            List<string> SecurityNames = new List<string>();


            if (instType == "FUTIDX")
                a_List = m_FUTIDXSymbols;
            else if (instType == "OPTIDX")
                a_List = m_OPTIDXSymbols;
            else if (instType == "FUTCOM")
                a_List = m_FUTCOMSymbols;
            else if (instType == "COMDTY")
                a_List = m_COMDTYSymbols;
            else if (instType == "FUTCUR")
                a_List = m_CurrencySymbols;
            else if (instType == "FUTIRD")
                a_List = m_IRDCurrencySymbols;
            else if (instType == "FUT")
                a_List = m_FUTMCXSX;

            // sector type updates
            tempFutstk.Clear();
            tempOptstk.Clear();
            // Walks every parsed symbol in dictionary order; sector.Equals is called on the
            // argument, so a null sector throws, and symbols whose m_sector is null never match.
            foreach (FAOSymbol a_filtSymbol in m_SymbolDictionary.Values)
            {
                if (sector.Equals(a_filtSymbol.m_sector))
                {
                    if (instType == "FUTSTK")
                    {
                        if (m_FUTSTKSymbols.Contains(a_filtSymbol.m_securityCode))
                        {
                            tempFutstk.Add(a_filtSymbol.m_securityCode);
                        }
                        // a_List switches to the filtered list as soon as any symbol in the sector
                        // is seen, even one not of the requested type; if no symbol has that
                        // sector, a_List stays as passed. Example: sector "X" holding code A in
                        // FUTSTK and code B only in OPTSTK gives [A] for "FUTSTK".
                        a_List = tempFutstk;
                    }
                    if (instType == "OPTSTK")
                    {
                        if (m_OPTSTKSymbols.Contains(a_filtSymbol.m_securityCode))
                        {
                            tempOptstk.Add(a_filtSymbol.m_securityCode);
                        }
                        a_List = tempOptstk;
                    }
                }
            }
        }
       
        #region "Getter"

        /// <summary>
        /// Returns null for an unknown code; needs a prior ParseSymbol, since the dictionary is
        /// null before that.
        /// </summary>
        public FAOSymbol GetFAOSymbol(String symbol)
        {
            if (m_SymbolDictionary.ContainsKey(symbol))
                return m_SymbolDictionary[symbol];
            else
                return null;
        }

        public Dictionary<string, FAOSymbol> GetFAOSymbolList()
        {
            return m_SymbolDictionary;
        }

        public string GetExchange()
        {
            return m_Exchange;
        }

        /// <summary>
        /// No method of this class fills this dictionary; GetIndexNames returns this same instance
        /// rather than a copy.
        /// </summary>
        public Dictionary<string, string> IndexNamesAndRIC = new Dictionary<string, string>();

        public Dictionary<string, string> GetIndexNames()
        {
            return IndexNamesAndRIC;
        }



        #endregion

        /// <summary>
        /// Maps security name to the venue scrip code from column 1, keeping the first code seen
        /// per name across all parses.
        /// </summary>
        public Dictionary<string, string> secCodeDictionary;

    }
}
