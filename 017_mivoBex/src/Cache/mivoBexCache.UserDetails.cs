/*
 * The code copies per-user detail rows between a DataTable and the USERDELAILS table, empties that
 * table, reads all NETPOSITION rows, and compares two values as numbers. Every database call goes
 * through the shared `database` object. InsertUserDetails passes dtDetails to database.bulkUpdate
 * with a parameterized INSERT whose parameters take their values from named DataTable columns.
 * GetUSERDETAILS reads the table back and renames CASHLEDGER to CMledger, the same column name the
 * insert reads from. Each database method catches its own exceptions and logs them through
 * Logger.WriteErrorLog, so callers get an empty table, false, or, for the insert, no signal at
 * all.
 */
using System;
using System.Linq;
using mivoBex.FBLogging;
using System.Data.OleDb;
using System.Data;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        #region UserDetails

       public void InsertUserDetails(DataTable dtDetails)
        {

            try
            {

                // The command gets no connection here. It is handed, together with dtDetails, to
                // database.bulkUpdate, which runs it.
                OleDbCommand insertcommand = new OleDbCommand();
                // OleDbCommand matches parameters to placeholders by position, not by name. The
                // column list, the VALUES list and the order of the Parameters.Add calls below
                // must therefore stay aligned one to one. Inserting a field in only one of them
                // shifts every later value into the wrong column.
                insertcommand.CommandText = "INSERT INTO USERDELAILS (USERCODE,CASHLEDGER,FAOLEDGER,CLIENTTYPE,COMPANYID,LOCATION,REGION, " +
                    "BOCLIENTTYPE,EXCLUDERMSUSERS,BANKCASHDEPOSIT,BANKCASHWITHRAW," +
                    "BANKFAODEPOSIT,BANKFAOWITHDRAW,BANKCOMDEPOSIT," +
                    "BANKCOMWITHDRAW,ADDMARGINNSEFO,ADDMARGINNSECD," +
                    "ADDMARGINNMCE,ADDMARGINNCDEX,ADDMARGINMCX," +
                    "ADDMARGINMCXSX,ADDMARGINDGCX,SPANMARGINNMCE," +
                    "SPANMARGINMCX,SPANMARGINNSEFO,SPANMARGINNSECD," +
                    "SPANMARGINNCDEX,SPANMARGINMCXSX,SPANMARGINDGCX,COMLedger,ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY,ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO,SPANMARGINBSEFO," +
                    "CASHSALES, BTSTMARGINBOOKED, BTSTMARGINRELEASED, MTFMARGINBOOKED, MTFMARGINRELEASED," +
                    "MARGINPANDL, CASHPANDL, FAOPANDL, COMPANDL, BTSTPANDL, MTFPANDL, CASHPURCHASE, PREMIUMBOOKED, MARGINPURCHASE, MARGINSALES,PREMIUMRELESED,ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO,PENDINGCHECK," +
                    "BP,PLEDGEVALUE,ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT) " +
                    "VALUES (@USERCODE,@CASHLEDGER,@FAOLEDGER,@CLIENTTYPE,@COMPANYID,@LOCATION,@REGION,@BOCLIENTTYPE,@EXCLUDERMSUSERS,@BANKCASHDEPOSIT,@BANKCASHWITHRAW," +
                    "@BANKFAODEPOSIT,@BANKFAOWITHDRAW,@BANKCOMDEPOSIT," +
                    "@BANKCOMWITHDRAW,@ADDMARGINNSEFO,@ADDMARGINNSECD," +
                    "@ADDMARGINNMCE,@ADDMARGINNCDEX,@ADDMARGINMCX," +
                    "@ADDMARGINMCXSX,@ADDMARGINDGCX,@SPANMARGINNMCE," +
                    "@SPANMARGINMCX,@SPANMARGINNSEFO,@SPANMARGINNSECD," +
                    "@SPANMARGINNCDEX,@SPANMARGINMCXSX,@SPANMARGINDGCX,@COMLedger,@ADDMARGINDGCXINTRADAY,@ADDMARGINMCXINTRADAY,@ADDMARGINNCDEXINTRADAY,@ADDMARGINNMCEINTRADAY,@ADDMARGINBSEFOINTRADAY,@ADDMARGINNSECDINTRADAY,@ADDMARGINNSEFOINTRADAY,@ADDMARGINBSEFO,@SPANMARGINBSEFO,"+
                    "@CASHSALES,@BTSTMARGINBOOKED,@BTSTMARGINRELEASED,@MTFMARGINBOOKED,@MTFMARGINRELEASED,"+
                    "@MARGINPANDL,@CASHPANDL,"+
                    "@FAOPANDL,@COMPANDL,@BTSTPANDL,@MTFPANDL,@CASHPURCHASE,@PREMIUMBOOKED,@MARGINPURCHASE,@MARGINSALES,@PREMIUMRELESED,@ADDMGNMCXSXFO,@ADDMGNMCXSXFOINTRADAY,@SPANMARGINMCXSXFO,@PENDINGCHECK,"+
                    "@BP,@PLEDGEVALUE,@ACTUALHOLDINGVALUE,@EXCLUDERMSMESSAGEPOPUP,@ADMINDEPOSIT)";

                // Every parameter is declared as LongVarChar with size 20, whatever the type of
                // the source column in dtDetails.
                insertcommand.Parameters.Add("@USERCODE", OleDbType.LongVarChar, 20, "USERCODE");
                insertcommand.Parameters.Add("@CASHLEDGER", OleDbType.LongVarChar, 20, "CMledger");
                insertcommand.Parameters.Add("@FAOLEDGER", OleDbType.LongVarChar, 20, "FAOLedger");
                insertcommand.Parameters.Add("@CLIENTTYPE", OleDbType.LongVarChar, 20, "CLIENTTYPE");
                insertcommand.Parameters.Add("@COMPANYID", OleDbType.LongVarChar, 20, "COMPANYID");
                insertcommand.Parameters.Add("@LOCATION", OleDbType.LongVarChar, 20, "LOCATION");
                insertcommand.Parameters.Add("@REGION", OleDbType.LongVarChar, 20, "REGION");
                insertcommand.Parameters.Add("@BOCLIENTTYPE", OleDbType.LongVarChar, 20, "BOCLIENTTYPE");
                // The source column name EXCLUDEDRMSUSER differs from the target field
                // EXCLUDERMSUSERS. Renaming either side breaks the mapping for this value only.
                insertcommand.Parameters.Add("@EXCLUDERMSUSERS", OleDbType.LongVarChar, 20, "EXCLUDEDRMSUSER");
                insertcommand.Parameters.Add("@BANKCASHDEPOSIT", OleDbType.LongVarChar, 20, "BANKCASHDEPOSIT");
                // The target field is spelled BANKCASHWITHRAW, matching the INSERT text, while the
                // source column is BANKCASHWITHDRAW.
                insertcommand.Parameters.Add("@BANKCASHWITHRAW", OleDbType.LongVarChar, 20, "BANKCASHWITHDRAW");
                insertcommand.Parameters.Add("@BANKFAODEPOSIT", OleDbType.LongVarChar, 20, "BANKFAODEPOSIT");
                insertcommand.Parameters.Add("@BANKFAOWITHDRAW", OleDbType.LongVarChar, 20, "BANKFAOWITHDRAW");
                insertcommand.Parameters.Add("@BANKCOMDEPOSIT", OleDbType.LongVarChar, 20, "BANKCOMDEPOSIT");
                insertcommand.Parameters.Add("@BANKCOMWITHDRAW", OleDbType.LongVarChar, 20, "BANKCOMWITHDRAW");
                insertcommand.Parameters.Add("@ADDMARGINNSEFO", OleDbType.LongVarChar, 20, "ADDMARGINNSEFO");
                insertcommand.Parameters.Add("@ADDMARGINNSECD", OleDbType.LongVarChar, 20, "ADDMARGINNSECD");
                insertcommand.Parameters.Add("@ADDMARGINNMCE", OleDbType.LongVarChar, 20, "ADDMARGINNMCE");
                insertcommand.Parameters.Add("@ADDMARGINNCDEX", OleDbType.LongVarChar, 20, "ADDMARGINNCDEX");
                insertcommand.Parameters.Add("@ADDMARGINMCX", OleDbType.LongVarChar, 20, "ADDMARGINMCX");
                insertcommand.Parameters.Add("@ADDMARGINMCXSX", OleDbType.LongVarChar, 20, "ADDMARGINMCXSX");
                insertcommand.Parameters.Add("@ADDMARGINDGCX", OleDbType.LongVarChar, 20, "ADDMARGINDGCX");
                insertcommand.Parameters.Add("@SPANMARGINNMCE", OleDbType.LongVarChar, 20, "SPANMARGINNMCE");
                insertcommand.Parameters.Add("@SPANMARGINMCX", OleDbType.LongVarChar, 20, "SPANMARGINMCX");
                insertcommand.Parameters.Add("@SPANMARGINNSEFO", OleDbType.LongVarChar, 20, "SPANMARGINNSEFO");
                insertcommand.Parameters.Add("@SPANMARGINNSECD", OleDbType.LongVarChar, 20, "SPANMARGINNSECD");
                insertcommand.Parameters.Add("@SPANMARGINNCDEX", OleDbType.LongVarChar, 20, "SPANMARGINNCDEX");
                insertcommand.Parameters.Add("@SPANMARGINMCXSX", OleDbType.LongVarChar, 20, "SPANMARGINMCXSX");
                insertcommand.Parameters.Add("@SPANMARGINDGCX", OleDbType.LongVarChar, 20, "SPANMARGINDGCX");

                // COMLedger sits between SPANMARGINDGCX and ADDMARGINDGCXINTRADAY in both SQL
                // lists, and this call must keep that same position.
                insertcommand.Parameters.Add("@COMLedger", OleDbType.LongVarChar, 20, "COMLedger");

              
                insertcommand.Parameters.Add("@ADDMARGINDGCXINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINDGCXINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINMCXINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINMCXINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINNCDEXINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINNCDEXINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINNMCEINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINNMCEINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINBSEFOINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINBSEFOINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINNSECDINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINNSECDINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINNSEFOINTRADAY", OleDbType.LongVarChar, 20, "ADDMARGINNSEFOINTRADAY");
                insertcommand.Parameters.Add("@ADDMARGINBSEFO", OleDbType.LongVarChar, 20, "ADDMARGINBSEFO");
                insertcommand.Parameters.Add("@SPANMARGINBSEFO", OleDbType.LongVarChar, 20, "SPANMARGINBSEFO");

                // From here on, the parameters follow the second half of the VALUES list in the
                // same order, ending with @ADMINDEPOSIT.
                insertcommand.Parameters.Add("@CASHSALES", OleDbType.LongVarChar, 20, "CASHSALES");
                insertcommand.Parameters.Add("@BTSTMARGINBOOKED", OleDbType.LongVarChar, 20, "BTSTMARGINBOOKED");
                insertcommand.Parameters.Add("@BTSTMARGINRELEASED", OleDbType.LongVarChar, 20, "BTSTMARGINRELEASED");
                insertcommand.Parameters.Add("@MTFMARGINBOOKED", OleDbType.LongVarChar, 20, "MTFMARGINBOOKED");
                insertcommand.Parameters.Add("@MTFMARGINRELEASED", OleDbType.LongVarChar, 20, "MTFMARGINRELEASED");
                insertcommand.Parameters.Add("@MARGINPANDL", OleDbType.LongVarChar, 20, "MARGINPANDL");
                insertcommand.Parameters.Add("@CASHPANDL", OleDbType.LongVarChar, 20, "CASHPANDL");

                insertcommand.Parameters.Add("@FAOPANDL", OleDbType.LongVarChar, 20, "FAOPANDL");
                insertcommand.Parameters.Add("@COMPANDL", OleDbType.LongVarChar, 20, "COMPANDL");
                insertcommand.Parameters.Add("@BTSTPANDL", OleDbType.LongVarChar, 20, "BTSTPANDL");
                insertcommand.Parameters.Add("@MTFPANDL", OleDbType.LongVarChar, 20, "MTFPANDL");
                insertcommand.Parameters.Add("@CASHPURCHASE", OleDbType.LongVarChar, 20, "CASHPURCHASE");
                insertcommand.Parameters.Add("@PREMIUMBOOKED", OleDbType.LongVarChar, 20, "PREMIUMBOOKED");
                insertcommand.Parameters.Add("@MARGINPURCHASE", OleDbType.LongVarChar, 20, "MARGINPURCHASE");
                insertcommand.Parameters.Add("@MARGINSALES", OleDbType.LongVarChar, 20, "MARGINSALES");
                insertcommand.Parameters.Add("@PREMIUMRELESED", OleDbType.LongVarChar, 20, "PREMIUMRELESED");
                insertcommand.Parameters.Add("@ADDMGNMCXSXFO", OleDbType.LongVarChar, 20, "ADDMGNMCXSXFO");
                insertcommand.Parameters.Add("@ADDMGNMCXSXFOINTRADAY", OleDbType.LongVarChar, 20, "ADDMGNMCXSXFOINTRADAY");
                insertcommand.Parameters.Add("@SPANMARGINMCXSXFO", OleDbType.LongVarChar, 20, "SPANMARGINMCXSXFO");
                insertcommand.Parameters.Add("@PENDINGCHECK", OleDbType.LongVarChar, 20, "PENDINGCHECK");
                insertcommand.Parameters.Add("@BP", OleDbType.LongVarChar, 20, "BP");
                insertcommand.Parameters.Add("@PLEDGEVALUE", OleDbType.LongVarChar, 20, "PLEDGEVALUE");
                insertcommand.Parameters.Add("@ACTUALHOLDINGVALUE", OleDbType.LongVarChar, 20, "ACTUALHOLDINGVALUE");
                insertcommand.Parameters.Add("@EXCLUDERMSMESSAGEPOPUP", OleDbType.LongVarChar, 20, "EXCLUDERMSMESSAGEPOPUP");
                insertcommand.Parameters.Add("@ADMINDEPOSIT", OleDbType.LongVarChar, 20, "ADMINDEPOSIT");


                // How rows are applied, and whether all of them are written on a partial failure,
                // is decided inside database.bulkUpdate.
                database.bulkUpdate(dtDetails, insertcommand);
            }
            catch (Exception ex)
            {
                // The method only logs the error and returns nothing, so a caller cannot tell a
                // failed insert from a successful one.
                Logger.WriteErrorLog(ex, "InsertUserDetails");
            }
        }

        /// <summary>
        /// Returns every USERDELAILS row with no filter, or an empty DataTable if the query fails.
        /// </summary>
        public DataTable GetUSERDETAILS()
        {
            // Created before the try block so that the catch path has a table to return. That
            // table has no columns and no rows.
            DataTable dtUSERDETAILS = new DataTable();
            try
            {
                // CASHLEDGER is aliased to CMledger, the name InsertUserDetails reads for
                // @CASHLEDGER, so a table read here can feed the insert for that column. The
                // select also reads ADDMGNMCXSXINTRADAY and CDLEDGER, which the insert does not
                // supply.
                OleDbCommand commandvar = new OleDbCommand("select USERCODE,CASHLEDGER as CMledger,FAOLEDGER as FAOLEDGER,CLIENTTYPE,COMPANYID,LOCATION,REGION," +
                    "BOCLIENTTYPE,EXCLUDERMSUSERS,BANKCASHDEPOSIT,BANKCASHWITHRAW," +
                    "BANKFAODEPOSIT,BANKFAOWITHDRAW,BANKCOMDEPOSIT," +
                    "BANKCOMWITHDRAW,ADDMARGINNSEFO,ADDMARGINNSECD," +
                    "ADDMARGINNMCE,ADDMARGINNCDEX,ADDMARGINMCX," +
                    "ADDMARGINMCXSX,ADDMARGINDGCX,SPANMARGINNMCE," +
                    "SPANMARGINMCX,SPANMARGINNSEFO,SPANMARGINNSECD," +
                    "SPANMARGINNCDEX,SPANMARGINMCXSX,SPANMARGINDGCX,COMLedger," +
                    "ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY," +
                    "ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO,SPANMARGINBSEFO," +
                    "CASHSALES,BTSTMARGINBOOKED,BTSTMARGINRELEASED,MTFMARGINBOOKED,MTFMARGINRELEASED," +
                    "MARGINPANDL,CASHPANDL,FAOPANDL,COMPANDL,BTSTPANDL,MTFPANDL,CASHPURCHASE," +
                    "PREMIUMBOOKED,MARGINPURCHASE,MARGINSALES,PREMIUMRELESED,ADDMGNMCXSXINTRADAY,CDLEDGER,ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO,PENDINGCHECK,BP,PLEDGEVALUE,ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT" +
                    " from USERDELAILS");
                // If getDataTable throws, this assignment never happens and dtUSERDETAILS keeps
                // the empty table made above.
                dtUSERDETAILS = database.getDataTable(commandvar);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetUSERDETAILS");
                // Both exits return the same variable, so on failure the caller receives the empty
                // table rather than null.
                return dtUSERDETAILS;
            }
            return dtUSERDETAILS;

        }
        #endregion

        #region Archieve

        /// <summary>
        /// Removes all rows from USERDELAILS and returns true only when both the delete and the
        /// message-log refresh complete.
        /// </summary>
        public bool DeleteUSERDELAILS()
        {
            try
            {
                OleDbCommand deletecommand = new OleDbCommand("DELETE FROM USERDELAILS");
                // The DELETE has no WHERE clause, so every user's details are removed, not just
                // one user's.
                database.executeCommand(deletecommand);
                // Runs only after the delete has succeeded. If it throws, the catch returns false
                // even though the rows are already gone.
                messages.RefreshMessagelog();
                return true;
            }
            catch (Exception ex)
            {
                // Any exception from the delete or the refresh is logged under this method's name,
                // and false is returned.
                Logger.WriteErrorLog(ex, "DeleteUSERDELAILS");
                return false;
            }
        }
        #endregion
 
        #region Extension
        /// <summary>
        /// Returns true only when obj is strictly greater than cmpObj and also strictly greater
        /// than zero. A null on either side counts as 0. For example, obj 5 with cmpObj null gives
        /// 5 &gt; 0 and 5 &gt; 0, so true. obj -1 with cmpObj -3 passes the first test but fails
        /// the second, so false. Equal values such as 3 and 3 give false.
        /// </summary>
        public bool IsValid(object obj, object cmpObj)
        {
            if (obj == null)
            {
                // Only a null reference is replaced here. A value Convert.ToDecimal cannot
                // convert, such as DBNull.Value or non-numeric text, throws from the comparison
                // below, and nothing in this method catches it.
                obj = 0;
            }
            if (cmpObj == null)
            {
                cmpObj = 0;
            }
            // Convert.ToDecimal runs three times on the same inputs. Comparing as decimal lets
            // strings and any numeric types be compared as one value type.
            if (Convert.ToDecimal(obj) > Convert.ToDecimal(cmpObj) && Convert.ToDecimal(obj) > 0)
            {
                return true;
            }
            return false;

        }
        #endregion

        #region NetPosition

        /// <summary>
        /// Reads every NETPOSITION row with a fixed list of columns and no filter. On a query
        /// failure it returns an empty DataTable instead of throwing.
        /// </summary>
        public DataTable GetNetPosition()
        {
            DataTable dtNetPosition = new DataTable();
            try
            {
                // Only the listed columns are read, so a caller that needs another NETPOSITION
                // field requires it to be added to this select.
                OleDbCommand commandvar = new OleDbCommand("SELECT ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE," +
                    "EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW," +
                    "PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,"+
                    "PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE,PREVIOUSBOUGHTQTY,PREVIOUSSOLDQTY,PREVIOUSBOUGHTVALUE,PREVIOUSSOLDVALUE,DPQTY,DPVAL FROM NETPOSITION ");
                dtNetPosition = database.getDataTable(commandvar);
            }
            catch (Exception ex)
            {
                // The failure is logged under "GetNetPosition", and the empty table created above
                // is returned, with no columns.
                Logger.WriteErrorLog(ex,"GetNetPosition");
                return dtNetPosition;
            }
            return dtNetPosition;

        }
        #endregion
    }
 }
