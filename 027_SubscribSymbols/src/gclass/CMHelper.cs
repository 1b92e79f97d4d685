/*
 * Loads the sector table and one exchange's symbol list from text files in the application's
 * Config folder into in-memory lookups, and collects option strikes and future expiry dates for
 * one underlying. SectorNames.ParseSector fills the static m_SectorList, which
 * CMHelper.ParseSymbols reads to turn numeric sector columns into names, so ParseSector has to run
 * first. ParseSymbols builds a Symbol per matching CSV row, keyed by symbol name, plus a sorted
 * name-to-InstrId list and a list of distinct series. The getters return those same collections,
 * not copies. Both parsers stop at the first row that throws, log it and keep what was read, while
 * an IOException ends the process.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Windows.Forms;

namespace SubscribSymbols.gclass
{
    public class SectorNames
    {
        /// <summary>
        /// Every sector and subsector code from the file, mapped to its trimmed name. ParseSymbols
        /// looks codes up here.
        /// </summary>
        public static SortedList<int, string> m_SectorList;
        /// <summary>
        /// Reverse map from name to code, holding only codes below 1000.
        /// </summary>
        public static SortedList<string, int> Mainsector;

        /// <summary>
        /// Expects lines of the form code|name. Lines starting with '#', empty lines and lines
        /// whose first field is empty are skipped.
        /// </summary>
        public static void ParseSector()
        {
            // Mainsector is replaced before the file is opened, but m_SectorList only after the
            // open succeeds.
            Mainsector = new SortedList<string, int>();

            string appPath = MdiTrading.AppPath;
            try
            {
                String fileInLine;
                String[] fileLineList;

                StreamReader ssymbols = new StreamReader(appPath + @"/Config/SecuritySector_Subsector.txt");
                m_SectorList = new SortedList<int, string>();

                while (!ssymbols.EndOfStream)
                {
                    fileInLine = ssymbols.ReadLine();

                    // Empty lines are skipped like comments, as in ParseSymbols.
                    if (fileInLine.Length == 0 || fileInLine[0] == '#') continue;

       
                    // Only the first two fields are used. A line without '|' throws on index 1 and
                    // ends the parse in the general catch.
                    fileLineList = fileInLine.Split(new Char[] { '|' });
                    if (!fileLineList[0].Equals(""))
                    {
                        Int32 pSectCode;
                        String pSectName;

                        // A non-numeric code throws FormatException, which also ends the parse.
                        // Rows already added stay.
                        pSectCode = Int32.Parse(fileLineList[0].ToString());
                        pSectName = fileLineList[1].Trim();
                        // SortedList.Add throws on a code seen before, so a duplicate code stops
                        // parsing at that line. The same holds for a duplicate name among codes
                        // under 1000 in Mainsector.
                        m_SectorList.Add(pSectCode, pSectName);

                        // For example "12|Energy" lands in both lists, while "1201|Oil" goes only
                        // into m_SectorList.
                        if (pSectCode < 1000)
                        {
                            Mainsector.Add(pSectName, pSectCode);
                        }
                    }
                }

                ssymbols.Close();
            }
            catch (IOException io)
            {
                // FileNotFoundException and DirectoryNotFoundException derive from IOException, so
                // a missing file also lands here and ends the process after the message and log
                // line.
                MessageBox.Show("One of the file needed by Flip is used by another process.\r\nPlease close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol IO processing cmhelper class"+io.ToString());
                
                System.Environment.Exit(0);
            }
            catch (Exception e)
            {
                // Any other exception is only logged. The lists keep whatever was added before the
                // failing line.
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol processing cmhelper class"+e.ToString());
            }
        }
    }

    /// <summary>
    /// Holds one row of the symbol file as trimmed strings. No field is converted to a number.
    /// </summary>
    public class Symbol
    {
        public string Exchange;
        public string InstrType;
        public string InstrId;
        public string SymbolName;
        public string Series;
        public string SymbolFullName;
        public string Active;
        public string Status;
        public string Ceiling;
        public string Floor;
        public string Facevalue;
        public string Sector;
        public string SubSector;
        public string FirstSupport;
        public string SecondSupport;
        public string FirstResistance;
        public string SecondResistance;
        public string Announcement;
        public string ResearchStatus;
        public string ResearchDeskUrl;
        public string m_52WeekHigh, m_52WeekLow, m_CompanyCode;
        public string m_Pivot, m_Margin, m_AppSpan;

        public string m_SecurityCodeARB;
        public string m_SecurityNameARB;

        public string ExpirationDate;
        public string StrikePrice;
        public string MarketLot;
        public string CallPut;
        public string ComCode;

        /// <summary>
        /// Sets most fields to "", so unfilled columns read as empty strings. ExpirationDate,
        /// StrikePrice, MarketLot, CallPut and ComCode are not set here and stay null.
        /// </summary>
        public Symbol()
        {
            Exchange = "";
            InstrId = "";
            InstrType = "";
            SymbolName = "";
            Series = "";
            SymbolFullName = "";
            Active = "";
            Status = "";
            Ceiling = "";
            Floor = "";
            Facevalue = "";
            Sector = "";
            SubSector = "";
            FirstSupport = "";
            SecondSupport = "";
            FirstResistance = "";
            SecondResistance = "";
            Announcement = "";
            ResearchStatus = "";
            ResearchDeskUrl = "";
            m_52WeekHigh = "";
            m_52WeekLow = "";
            m_CompanyCode = "";

            m_Pivot="";
            m_Margin="";
            m_AppSpan="";

            m_SecurityCodeARB = "";
            m_SecurityNameARB = "";
        }
    }
    public class CMHelper
    {
        /// <summary>
        /// Set to a fresh Symbol for every data line read, including lines for other exchanges.
        /// After parsing it holds the last one created.
        /// </summary>
        public Symbol nNewSymbol;

        /// <summary>
        /// Replaced by each ParseSymbols call and null until the first one.
        /// </summary>
        public Dictionary<string, Symbol> m_SymbolDictionary;
        /// <summary>
        /// Maps symbol name to InstrId. Unlike m_SymbolDictionary, it is created once per instance
        /// and keeps entries across ParseSymbols calls, as does m_SymbolSeries.
        /// </summary>
        public SortedList<string, string> m_SymbolList = new SortedList<string, string>();
        public List<string> m_SymbolSeries = new List<string>();

        public string m_Exchange;

        public Dictionary<string, string> IndexNamesAndRIC = new Dictionary<string, string>();


        /// <summary>
        /// Reads Config/symbol_list_ plus the lower-cased exchange plus MdiTrading.csvname, and
        /// keeps only rows whose first column matches szExchange ignoring case.
        /// </summary>
        public void ParseSymbols(String szExchange)
        {
            string appPath = MdiTrading.AppPath;
            m_Exchange = szExchange;
            String lexch = szExchange.ToLower();

            try
            {
                String fileInLine;
                String[] fileLineList;

                StreamReader ssymbols = new StreamReader(appPath + @"/Config/symbol_list_" + lexch + MdiTrading.csvname);
                m_SymbolDictionary = new Dictionary<string, Symbol>();

                MdiTrading.pLogger.WriteLine(LogType.Info, lexch + "- ParseSymbolFiles starts..");
                while (!ssymbols.EndOfStream)
                {
                    fileInLine = ssymbols.ReadLine();

                    // Lines starting with '#' or '@', and empty lines, carry no symbol.
                    if (fileInLine.Length == 0 || fileInLine[0] == '#') continue;
                    if (fileInLine[0] == '@') continue;

                    nNewSymbol = new Symbol();
                    // Columns are read by fixed index up to 36. A row with fewer than 37 fields
                    // throws IndexOutOfRangeException, and the general catch ends parsing there
                    // while earlier rows stay.
                    fileLineList = fileInLine.Split(new Char[] { ',' });

                    if (fileLineList[0].Trim().ToUpper().Equals(szExchange.ToUpper()))
                    {

                        nNewSymbol.Exchange = fileLineList[0].Trim();
                        nNewSymbol.InstrId = fileLineList[1].Trim();
                        nNewSymbol.InstrType = fileLineList[2].Trim();
                        nNewSymbol.SymbolName = fileLineList[3].Trim();
                        nNewSymbol.Series = fileLineList[4].Trim();
                        nNewSymbol.SymbolFullName = fileLineList[5].Trim();
                        // Columns 6 to 9, 27 to 32 and 34 are not read.
                        nNewSymbol.Active = fileLineList[10].Trim();
                        nNewSymbol.Status = fileLineList[11].Trim();
                        nNewSymbol.Ceiling = fileLineList[14].Trim();
                        nNewSymbol.Floor = fileLineList[15].Trim();
                        nNewSymbol.Facevalue = fileLineList[16].Trim();

                        // Columns 12 and 13 hold numeric codes that are resolved through
                        // SectorNames.m_SectorList. An unknown code leaves the name "", while a
                        // non-numeric code, or a list that ParseSector never filled, throws and
                        // ends parsing.
                        if (!fileLineList[12].Trim().Equals(""))
                        {
                            int nSector = Int32.Parse(fileLineList[12].Trim());
                            if (SectorNames.m_SectorList.ContainsKey(nSector))
                            {
                                nNewSymbol.Sector = SectorNames.m_SectorList[nSector];
                            }

                        }
                        if (!fileLineList[13].Trim().Equals(""))
                        {
                            int nSubSector = Int32.Parse(fileLineList[13].Trim());
                            if (SectorNames.m_SectorList.ContainsKey(nSubSector))
                            {
                                nNewSymbol.SubSector = SectorNames.m_SectorList[nSubSector];
                            }
                        }

                        nNewSymbol.FirstSupport = fileLineList[17].Trim();
                        nNewSymbol.SecondSupport = fileLineList[18].Trim();
                        nNewSymbol.FirstResistance = fileLineList[19].Trim();
                        nNewSymbol.SecondResistance = fileLineList[20].Trim();
                        nNewSymbol.Announcement = fileLineList[21].Trim();
                        nNewSymbol.ResearchStatus = fileLineList[22].Trim();
                        nNewSymbol.ResearchDeskUrl = fileLineList[23].Trim();
                        nNewSymbol.m_52WeekHigh = fileLineList[24].Trim();
                        nNewSymbol.m_52WeekLow = fileLineList[25].Trim();
                        nNewSymbol.m_CompanyCode = fileLineList[26].Trim();
                        nNewSymbol.m_Pivot = fileLineList[33].Trim();
                        nNewSymbol.m_Margin = fileLineList[35].Trim();
                        nNewSymbol.m_AppSpan = fileLineList[36].Trim();

                        // These copy the same columns 23 and 24 that were already stored in
                        // ResearchDeskUrl and m_52WeekHigh.
                        if (fileLineList[23] != null)
                        {
                            nNewSymbol.m_SecurityCodeARB = fileLineList[23].Trim();
                        }
                        if (fileLineList[24] != null)
                        {
                            nNewSymbol.m_SecurityNameARB = fileLineList[24].Trim();
                        }

                        // The series is recorded even when the symbol name turns out to be a
                        // duplicate.
                        if (!m_SymbolSeries.Contains(nNewSymbol.Series)) m_SymbolSeries.Add(nNewSymbol.Series);
                        // The first row for a symbol name wins. Later rows with that name are left
                        // out of both collections.
                        if (!m_SymbolDictionary.ContainsKey(nNewSymbol.SymbolName))
                        {
                            m_SymbolDictionary.Add(nNewSymbol.SymbolName, nNewSymbol);
                            m_SymbolList.Add(nNewSymbol.SymbolName, nNewSymbol.InstrId);
                        }
                    }
                }

                ssymbols.Close();
            }
            catch (IOException io)
            {
                // As in ParseSector, a missing or locked file ends the process.
                MessageBox.Show("One of the file needed by Flip is used by another process.\r\nPlease close the file and restart application", MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol IO processing cmhelper class"+io.ToString());
                System.Environment.Exit(0);
            }
            catch (Exception e)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error  in symbol processing cmhelper class" + e.ToString());
            }
        }

        /// <summary>
        /// Returns the live dictionary, so changes made by callers affect later GetSymbol lookups.
        /// </summary>
        public Dictionary<string, Symbol> GetSymbolList()
        {
            return m_SymbolDictionary;
        }

        public List<string> GetSeries()
        {
            return m_SymbolSeries;
        }

        public SortedList<string, string> GetSymbolNames()
        {
            return m_SymbolList;
        }

        /// <summary>
        /// Returns null for an unknown name and throws if ParseSymbols has not yet created the
        /// dictionary. Matching uses the default case-sensitive string comparison.
        /// </summary>
        public Symbol GetSymbol(String SymbolName)
        {
            if (m_SymbolDictionary.ContainsKey(SymbolName))
                return m_SymbolDictionary[SymbolName];

            return null;
        }

        public String GetExchange()
        {
            return m_Exchange;
        }

        public Dictionary<string, string> GetIndexNames()
        {
            return IndexNamesAndRIC;
        }
    }

    /// <summary>
    /// Accumulates, for one underlying, the option strikes per expiry date and the future expiry
    /// dates, fed one contract at a time through SetStrike.
    /// </summary>
    public class FAOSymbol
    {
        public string m_Exg;
        public string m_instType;
        public string m_securityCode;
        public string m_securityName;
        public string m_expDate;
        public string m_strikePrice;
        public string m_marketLot;
        public string m_callPut;

        public string m_active;
        public string m_status;
        public string m_sector;
        public string m_subSector;
        public string m_announcements;
        public string m_researchFlag;
        public string m_researchPath;

        
        /// <summary>
        /// Keyed by expiry date string. Each list holds distinct strikes in the order first seen.
        /// </summary>
        public Dictionary<string, List<string>> m_OptionStrikes;
        private List<string> m_FutureDates;

        public string LotSize;

        public string m_CompanyCode;
        
        public FAOSymbol()
        {
            m_OptionStrikes = new Dictionary<string, List<string>>();
            m_FutureDates = new List<string>();
        }

        /// <summary>
        /// Only OPTIDX, OPTSTK and instrument types starting with "FUT" are recorded, and any other
        /// type is ignored. Dates and strikes are compared as exact strings, so "100" and "100.00"
        /// count as different strikes.
        /// </summary>
        public void SetStrike(string InstType, string date, string strike_price, string lot)
        {
            if ((InstType == "OPTIDX") || (InstType == "OPTSTK"))
            {
                if (m_OptionStrikes.ContainsKey(date))
                {
                    if (!m_OptionStrikes[date].Contains(strike_price)) m_OptionStrikes[date].Add(strike_price);
                }
                else
                {
                    List<string> listStrikes = new List<string>();

                    listStrikes.Add(strike_price);
                    m_OptionStrikes.Add(date, listStrikes);
                }

                if (LotSize != "")
                {
                    LotSize = lot;
                }

            }
            else if (InstType.StartsWith("FUT"))
            {
                // Each future date is stored once, in arrival order.
                if (!m_FutureDates.Contains(date)) m_FutureDates.Add(date);
                LotSize = "";
            }
        }

        /// <summary>
        /// For futures, the caller's variable is pointed at the internal list, so adding to or
        /// clearing it changes this object's dates. For options, the caller's own list is cleared
        /// and refilled with the option dates in dictionary order. Other types leave the caller's
        /// list untouched.
        /// </summary>
        public void GetDates(string InstType, ref List<string> m_ListDate)
        {
            if (InstType.StartsWith("FUT"))
            {
                m_ListDate = m_FutureDates;
            }
            else if ((InstType == "OPTIDX") || (InstType == "OPTSTK"))
            {
                m_ListDate.Clear();
                foreach (String key in m_OptionStrikes.Keys)
                {
                    if (!m_ListDate.Contains(key)) m_ListDate.Add(key);
                }
            }
        }

        /// <summary>
        /// For a known date the caller receives the internal strike list itself. For an unknown
        /// date the caller's list is left as it was.
        /// </summary>
        public void GetStrikes(string date, ref List<string> m_ListStrike)
        {
            if (m_OptionStrikes.ContainsKey(date))
            {
                m_ListStrike = m_OptionStrikes[date];
            }
        }
    }
}
