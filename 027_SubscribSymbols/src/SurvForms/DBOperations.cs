/*
 * Runs stored procedures for offline securities, offline orders, daily member limits and active
 * venues, and returns each result as a DataTable. Each method builds a DBCommand with a procedure
 * name, turns AddLanguageInSP off, adds named parameters and runs it through the static IDB. An
 * instance must be built with the IDBOperation constructor before any method is called, because
 * the parameterless constructor leaves IDB unset. Any exception, including one from a null IDB, is
 * shown in a message box, and the method then returns an empty table instead of throwing.
 */
namespace SubscribSymbols.SurvForms
{
    using System;
    using System.Data;
    using System.Windows.Forms;
    using DBTransactionFrameWork;

    public class DBOperations
    {
        /// <summary>
        /// Static, so every DBOperations instance shares this one connection object, whichever
        /// constructor built it.
        /// </summary>
        public static IDBOperation IDB;
        /// <summary>
        /// Overwrites the shared IDB, so the most recent instance built this way decides what all
        /// existing instances use.
        /// </summary>
        public DBOperations(IDBOperation IDBTemp)
        {
            IDB = IDBTemp;
        }

        /// <summary>
        /// Leaves IDB as it is, so this only works after the other constructor has run at least
        /// once.
        /// </summary>
        public DBOperations()
        {
        }
       
        /// <summary>
        /// Calls SpUpdateOfflineSecuritis with type "U". Exchange, scrip code and symbol are always
        /// sent, and the descriptive fields are sent only when they hold something.
        /// </summary>
        public DataTable UpdateOfflineSecurities(gclass.SelectedSymbol a_Select)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable();
            try
            {
                objDbCommandNew.SPName = "SpUpdateOfflineSecuritis";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_Type", "U", DbType.String);
                objDbCommandNew.AddParam("P_Venue", a_Select.strExchange, DbType.String);
                objDbCommandNew.AddParam("p_ScripCode", a_Select.strVenuScripCode, DbType.String);
                objDbCommandNew.AddParam("P_symbol", a_Select.strSymbol, DbType.String);

                // Each field equal to "" is left out, so the procedure gets no parameter for it. A
                // null field is not equal to "", so it is still added.
                if (a_Select.strSeries != "")
                    objDbCommandNew.AddParam("P_Series", a_Select.strSeries, DbType.String);
                if (a_Select.strCompanyName != "")
                    objDbCommandNew.AddParam("p_COMPNAYNAME", a_Select.strCompanyName, DbType.String);
                if (a_Select.strSector != "")
                    objDbCommandNew.AddParam("p_SECTORNAME", a_Select.strSector, DbType.String);
                if (a_Select.strInstType != "")
                    objDbCommandNew.AddParam("p_INSTRUMENTTYPE", a_Select.strInstType, DbType.String);
                if (a_Select.strExpDate != "")
                    objDbCommandNew.AddParam("p_EXPIRYDATE", a_Select.strExpDate, DbType.String);
                if (a_Select.strStrike != "")
                    objDbCommandNew.AddParam("p_STRIKEPRICE", a_Select.strStrike, DbType.String);
                if (a_Select.strOptType != "")
                    objDbCommandNew.AddParam("p_OPTTYPE", a_Select.strOptType, DbType.String);

                // Replaces the empty table with the procedure's result. If any earlier step
                // throws, the original empty table is returned.
                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                // The caller cannot tell failure from an empty result: both come back as a table
                // with no rows.
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }

        /// <summary>
        /// Uses the same procedure as the update, but with type "D" and only the exchange, scrip
        /// code and symbol parameters.
        /// </summary>
        public DataTable DeleteofflineSecuritis(gclass.SelectedSymbol a_Select)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable();
            try
            {
                objDbCommandNew.SPName = "SpUpdateOfflineSecuritis";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_Type", "D", DbType.String);
                objDbCommandNew.AddParam("P_Venue", a_Select.strExchange, DbType.String);
                objDbCommandNew.AddParam("p_ScripCode", a_Select.strVenuScripCode, DbType.String);
                objDbCommandNew.AddParam("P_symbol", a_Select.strSymbol, DbType.String);
              
                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }


       /// <summary>
       /// Type "GET" filters by exchange only. Scrip code, symbol and series are sent as a single
       /// space rather than left out.
       /// </summary>
       public DataTable GetOfflineSecuritis(gclass.SelectedSymbol a_Select)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable();
            try
            {
                objDbCommandNew.SPName = "SpUpdateOfflineSecuritis";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_Type", "GET", DbType.String);
                objDbCommandNew.AddParam("P_Venue", a_Select.strExchange, DbType.String);
                objDbCommandNew.AddParam("p_ScripCode", " ", DbType.String);
                objDbCommandNew.AddParam("P_symbol", " ", DbType.String);
                objDbCommandNew.AddParam("P_Series", " ", DbType.String);
                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }

       /// <summary>
       /// Reads from spGetOfflineOrders, with the operation type supplied by the caller.
       /// </summary>
       public DataTable GetOfflineSecurities(string Type, SubscribSymbols.gclass.SelectedSymbol a_Select)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable("OfflineOrders");
            try
            {
                objDbCommandNew.SPName = "spGetOfflineOrders";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_Type", Type, DbType.String);
                // Appends "%" to exchange and symbol. For example, an exchange of "AB" is sent as
                // "AB%", and an empty symbol is sent as just "%".
                objDbCommandNew.AddParam("P_Venue", a_Select.strExchange + "%", DbType.String);
                objDbCommandNew.AddParam("P_symbol", a_Select.strSymbol + "%", DbType.String);
                // Key, status and transaction ID are zero placeholders typed Int16 here, while
                // UpdateOfflineOrd sends them as Int32 and Int64.
                objDbCommandNew.AddParam("P_Key", 0, DbType.Int16);
                objDbCommandNew.AddParam("P_Status", 0, DbType.Int16);
                objDbCommandNew.AddParam("P_TransID", 0, DbType.Int16);
                objDbCommandNew.AddParam("p_ErrorCode", "", DbType.String);

                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }

        /// <summary>
        /// Calls spGetOfflineOrders with type "UPDATE", passing the order's key, new status,
        /// transaction ID and error code.
        /// </summary>
        public DataTable UpdateOfflineOrd(int Key, int Status, Int64 TransID, string ErrorCode)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable("UpdateOfflineOrd");
            try
            {
                objDbCommandNew.SPName = "spGetOfflineOrders";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_Type", "UPDATE", DbType.String);
                objDbCommandNew.AddParam("P_Key", Key, DbType.Int32);
                objDbCommandNew.AddParam("P_Status", Status, DbType.Int32);
                objDbCommandNew.AddParam("P_TransID", TransID, DbType.Int64);
                objDbCommandNew.AddParam("p_ErrorCode", ErrorCode, DbType.String);
                // Venue and symbol are sent as empty strings, so this call passes the same
                // parameter names as GetOfflineSecurities.
                objDbCommandNew.AddParam("P_Venue", "", DbType.String);
                objDbCommandNew.AddParam("P_symbol", "", DbType.String);

                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }

        /// <summary>
        /// The int flags are widened and sent as Int64. The buy and sell limits are sent as
        /// doubles, together with the broker ID.
        /// </summary>
        public DataTable SPUPDATEDAILYMEMBERLIMIT(string UserID, int BFlag, int SFlag, double Buy, double Sell)
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable();
            try
            {
                objDbCommandNew.SPName = "SPUPDATEDAILYMEMBERLIMIT";
                objDbCommandNew.AddLanguageInSP = false;
                objDbCommandNew.AddParam("P_BrokerID", UserID, DbType.String);
                objDbCommandNew.AddParam("P_BCheckFlag", BFlag, DbType.Int64);
                objDbCommandNew.AddParam("P_SCheckFlag", SFlag, DbType.Int64);
                objDbCommandNew.AddParam("P_BuyLimit", Buy, DbType.Double);
                objDbCommandNew.AddParam("P_SellLimit", Sell, DbType.Double);
                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;
        }


        /// <summary>
        /// Takes no parameters. The table named "GetActiveVenue" is only returned when the call
        /// fails, because a successful call replaces it with GetDT's table.
        /// </summary>
        public DataTable GetActiveVenue()
        {
            DBCommand objDbCommandNew = new DBCommand();
            DataTable objTable = new DataTable("GetActiveVenue");
            try
            {
                objDbCommandNew.SPName = "spGetActiveVenue";
                objDbCommandNew.AddLanguageInSP = false;
                objTable = IDB.GetDT(objDbCommandNew);
            }
            catch (Exception e1)
            {
                MessageBox.Show(e1.Message.ToString(), "FLIP_Surveillance", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            return objTable;


        }
    }


}
