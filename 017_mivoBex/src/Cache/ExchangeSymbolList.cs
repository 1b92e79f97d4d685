/*
 * Holds the state of one venue's symbol list: the venue name, its major and minor file versions, a
 * table of symbols, a list of strings, and three flags. Assigning a new symbols table clears
 * ReadToDatabase, so after every new table that flag reads false until a caller sets it again. All
 * other members store whatever is assigned, with no checks.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;

using mivoBex.DataBase;
using mivoBex.FBLogging;

namespace mivoBex.Cache
{
    /// <summary>
    /// Properties of Exchange Symbols list
    /// </summary>
    public class ExchangeSymbolList
    {
        private string strVenue, strMajorFileversion, strMinorFileversion;
        private DataTable dtsymbols;
        List<string> tradetoTrade = new List<string>();
        private bool bReadToDataBase;
        private bool bLocalDBUpdateSuccess;
        private bool bisFO;

        public string Venue
        {
            get { return strVenue; }
            set { strVenue = value; }
        }

        public string MajorFileVersion
        {
            get { return strMajorFileversion; }
            set { strMajorFileversion = value; }
        }

        public string MinorFileVersion
        {
            get { return strMinorFileversion; }
            set { strMinorFileversion = value; }
        }

        public DataTable symbols
        {
            get { return dtsymbols; }
            set
            {
                // Replacing the table also resets the flag below, marking the new data as not yet
                // written.
                dtsymbols = value;
                bReadToDataBase = false;
            }
        }

        public bool ReadToDatabase
        {
            get { return bReadToDataBase; }
            set { bReadToDataBase = value; }
        }

        public bool isFO
        {
            get { return bisFO; }
            set { bisFO = value; }
        }

        public List<string> TradetoTrade
        {
            get { return tradetoTrade; }
            set { tradetoTrade = value; }
        }
        public bool DBUpdated
        {
            get { return bLocalDBUpdateSuccess; }
            set { bLocalDBUpdateSuccess = value; }
        }
    }

}
