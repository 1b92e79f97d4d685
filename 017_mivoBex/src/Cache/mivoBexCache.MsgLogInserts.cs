/*
 * Copies rows from message-log tables into the cache tables USERDELAILS and NETPOSITION through
 * the shared `database` helper. InsertUserDetailsFromMsgLog handles one row at a time: it looks up
 * the user code, picks UPDATE or INSERT, binds the row's values and runs the command right away.
 * InsertExpiryContracts builds a single INSERT whose parameters are mapped to source columns and
 * passes the whole table to `bulkUpdate`. Both methods log any exception under their own name and
 * swallow it, so callers never see a failure.
 */
using System;
using System.Data;
using mivoBex.DataBase;
using mivoBex.FBLogging;
using System.Collections.Generic;
using System.Data.OleDb;

namespace mivoBex.Cache
{
    /// <summary>
    /// Cached
    /// </summary>
    public partial class mivoBexCache
    {
        //to insert the userdetails in logsreuqest to cache
        public void InsertUserDetailsFromMsgLog(DataTable dtDetails)
        {
            // Every row in the loop runs inside this one try block, so an exception on any row
            // ends the loop. Rows already executed keep their writes, and the rows after the
            // failing one are skipped.
            try
            {             
                List<OleDbCommand> lstCommand = new List<OleDbCommand>();
                OleDbCommand cmdINdiv;
                DataTable dtUserInDB;
                int usercount = 0;

                // Every row must have every column read below, including ORDERINGUSERCODE and the
                // mixed-case columns such as cashSales. A missing column makes the DataRow indexer
                // throw, and that exception lands in the catch.
                foreach (DataRow dr in dtDetails.Rows)
                {                                   
                    // These resets clear the previous row's lookup before this row's query
                    // replaces it.
                    dtUserInDB = null;
                    cmdINdiv = new OleDbCommand();
                    usercount = 0;

                    // The query is used only to count the rows that match this user code. That
                    // count decides between the UPDATE and INSERT statements below.
                    cmdINdiv = new OleDbCommand("SELECT * FROM USERDELAILS WHERE USERCODE=@USERCODE ");
                    // The code is passed as a string. A DBNull code becomes an empty string
                    // through ToString, so it is looked up as "" and not as NULL.
                    cmdINdiv.Parameters.AddWithValue("@USERCODE", dr["ORDERINGUSERCODE"].ToString());
                    dtUserInDB = database.getDataTable(cmdINdiv);
                    usercount = dtUserInDB.Rows.Count;

                    // Any match, whether one row or several, takes the UPDATE path, which sets
                    // every row with that USERCODE. Zero matches takes the INSERT path. For
                    // example, if two stored rows have code "A1", usercount is 2 and both get the
                    // new values.
                    if (usercount > 0)
                    {
                        // OleDb binds parameters by the order they are added, not by name. The Add
                        // calls below follow the order of the SET list, with @USERCODE last to
                        // fill the WHERE clause.
                        cmdINdiv = new OleDbCommand("UPDATE USERDELAILS SET CASHLEDGER=@CASHLEDGER,FAOLEDGER=@FAOLEDGER,CLIENTTYPE=@CLIENTTYPE,COMPANYID=@COMPANYID,LOCATION=@LOCATION,REGION=@REGION,BOCLIENTTYPE=@BOCLIENTTYPE,EXCLUDERMSUSERS=@EXCLUDERMSUSERS,BANKCASHDEPOSIT=@BANKCASHDEPOSIT,BANKCASHWITHRAW=@BANKCASHWITHRAW,BANKFAODEPOSIT=@BANKFAODEPOSIT,BANKFAOWITHDRAW=@BANKFAOWITHDRAW,BANKCOMDEPOSIT=@BANKCOMDEPOSIT,BANKCOMWITHDRAW=@BANKCOMWITHDRAW,ADDMARGINNSEFO=@ADDMARGINNSEFO,ADDMARGINNSECD=@ADDMARGINNSECD,ADDMARGINNMCE=@ADDMARGINNMCE,ADDMARGINNCDEX=@ADDMARGINNCDEX,ADDMARGINMCX=@ADDMARGINMCX,ADDMARGINMCXSX=@ADDMARGINMCXSX,ADDMARGINDGCX=@ADDMARGINDGCX,SPANMARGINNMCE=@SPANMARGINNMCE,SPANMARGINMCX=@SPANMARGINMCX,SPANMARGINNSEFO=@SPANMARGINNSEFO,SPANMARGINNSECD=@SPANMARGINNSECD,SPANMARGINNCDEX=@SPANMARGINNCDEX,SPANMARGINMCXSX=@SPANMARGINMCXSX,SPANMARGINDGCX=@SPANMARGINDGCX,COMLedger=@COMLedger,ADDMARGINDGCXINTRADAY=@ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY=@ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY=@ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY=@ADDMARGINNMCEINTRADAY,ADDMARGINBSEFOINTRADAY=@ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY=@ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY=@ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO=@ADDMARGINBSEFO,SPANMARGINBSEFO=@SPANMARGINBSEFO,CASHSALES=@CASHSALES,BTSTMARGINBOOKED=@BTSTMARGINBOOKED,BTSTMARGINRELEASED=@BTSTMARGINRELEASED,MTFMARGINBOOKED=@MTFMARGINBOOKED,MTFMARGINRELEASED=@MTFMARGINRELEASED,MARGINPANDL=@MARGINPANDL,CASHPANDL=@CASHPANDL,FAOPANDL=@FAOPANDL,COMPANDL=@COMPANDL,BTSTPANDL=@BTSTPANDL,MTFPANDL=@MTFPANDL,CASHPURCHASE=@CASHPURCHASE,PREMIUMBOOKED=@PREMIUMBOOKED,MARGINPURCHASE=@MARGINPURCHASE,MARGINSALES=@MARGINSALES,PREMIUMRELESED=@PREMIUMRELESED,ADDMGNMCXSXINTRADAY=@ADDMGNMCXSXINTRADAY,CDLEDGER=@CDLEDGER,ADDMGNMCXSXFO=@ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY=@ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO=@SPANMARGINMCXSXFO,PENDINGCHECK=@PENDINGCHECK,BP=@BP,PLEDGEVALUE=@PLEDGEVALUE,ACTUALHOLDINGVALUE=@ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP=@EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT=@ADMINDEPOSIT WHERE USERCODE=@USERCODE");
                    }
                    else
                    {
                        // The column list matches the SET list of the UPDATE, with USERCODE moved
                        // to the end. This lets one shared run of Add calls serve both statements
                        // in the same order.
                        cmdINdiv = new OleDbCommand("INSERT INTO USERDELAILS (CASHLEDGER,FAOLEDGER,CLIENTTYPE,COMPANYID,LOCATION,REGION,BOCLIENTTYPE,EXCLUDERMSUSERS,BANKCASHDEPOSIT,BANKCASHWITHRAW,BANKFAODEPOSIT,BANKFAOWITHDRAW,BANKCOMDEPOSIT,BANKCOMWITHDRAW,ADDMARGINNSEFO,ADDMARGINNSECD,ADDMARGINNMCE,ADDMARGINNCDEX,ADDMARGINMCX,ADDMARGINMCXSX,ADDMARGINDGCX,SPANMARGINNMCE,SPANMARGINMCX,SPANMARGINNSEFO,SPANMARGINNSECD,SPANMARGINNCDEX,SPANMARGINMCXSX,SPANMARGINDGCX,COMLedger,ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY,ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO,SPANMARGINBSEFO,CASHSALES,BTSTMARGINBOOKED,BTSTMARGINRELEASED,MTFMARGINBOOKED,MTFMARGINRELEASED,MARGINPANDL,CASHPANDL,FAOPANDL,COMPANDL,BTSTPANDL,MTFPANDL,CASHPURCHASE,PREMIUMBOOKED,MARGINPURCHASE,MARGINSALES,PREMIUMRELESED,ADDMGNMCXSXINTRADAY,CDLEDGER,ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO,PENDINGCHECK,BP,PLEDGEVALUE,ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT,USERCODE) VALUES (@CASHLEDGER,@FAOLEDGER,@CLIENTTYPE,@COMPANYID,@LOCATION,@REGION,@BOCLIENTTYPE,@EXCLUDERMSUSERS,@BANKCASHDEPOSIT,BANKCASHWITHRAW,@BANKFAODEPOSIT,@BANKFAOWITHDRAW,@BANKCOMDEPOSIT,@BANKCOMWITHDRAW,@ADDMARGINNSEFO,@ADDMARGINNSECD,@ADDMARGINNMCE,@ADDMARGINNCDEX,@ADDMARGINMCX,@ADDMARGINMCXSX,@ADDMARGINDGCX,@SPANMARGINNMCE,@SPANMARGINMCX,@SPANMARGINNSEFO,@SPANMARGINNSECD,@SPANMARGINNCDEX,@SPANMARGINMCXSX,@SPANMARGINDGCX,@COMLedger,@ADDMARGINDGCXINTRADAY,@ADDMARGINMCXINTRADAY,@ADDMARGINNCDEXINTRADAY,@ADDMARGINNMCEINTRADAY,@ADDMARGINBSEFOINTRADAY,@ADDMARGINNSECDINTRADAY,@ADDMARGINNSEFOINTRADAY,@ADDMARGINBSEFO,@SPANMARGINBSEFO,@CASHSALES,@BTSTMARGINBOOKED,@BTSTMARGINRELEASED,@MTFMARGINBOOKED,@MTFMARGINRELEASED,@MARGINPANDL,@CASHPANDL,@FAOPANDL,@COMPANDL,@BTSTPANDL,@MTFPANDL,@CASHPURCHASE,@PREMIUMBOOKED,@MARGINPURCHASE,@MARGINSALES,@PREMIUMRELESED,@ADDMGNMCXSXINTRADAY,@CDLEDGER,@ADDMGNMCXSXFO,@ADDMGNMCXSXFOINTRADAY,@SPANMARGINMCXSXFO,@PENDINGCHECK,@BP,@PLEDGEVALUE,@ACTUALHOLDINGVALUE,@EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT,@USERCODE)");
                    }
                    // Several parameter names differ from their source columns, so a renamed
                    // column must be changed here, not only in the SQL. For example, @CASHLEDGER
                    // reads CMledger, @EXCLUDERMSUSERS reads EXCLUDEDRMSUSER, and @BANKCASHWITHRAW
                    // reads BANKCASHWITHDRAW.
                    cmdINdiv.Parameters.AddWithValue("@CASHLEDGER", dr["CMledger"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@FAOLEDGER", dr["FAOLedger"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@CLIENTTYPE", dr["CLIENTTYPE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@COMPANYID", dr["COMPANYID"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@LOCATION", dr["LOCATION"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@REGION", dr["REGION"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BOCLIENTTYPE", dr["BOCLIENTTYPE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@EXCLUDERMSUSERS", dr["EXCLUDEDRMSUSER"].ToString());
                    // Values up to @SPANMARGINBSEFO go through ToString, so each reaches the
                    // database as text. A DBNull cell becomes an empty string, not NULL.
                    cmdINdiv.Parameters.AddWithValue("@BANKCASHDEPOSIT", dr["BANKCASHDEPOSIT"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BANKCASHWITHRAW", dr["BANKCASHWITHDRAW"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BANKFAODEPOSIT", dr["BANKFAODEPOSIT"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BANKFAOWITHDRAW", dr["BANKFAOWITHDRAW"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BANKCOMDEPOSIT", dr["BANKCOMDEPOSIT"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BANKCOMWITHDRAW", dr["BANKCOMWITHDRAW"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNSEFO", dr["ADDMARGINNSEFO"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNSECD", dr["ADDMARGINNSECD"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNMCE", dr["ADDMARGINNMCE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNCDEX", dr["ADDMARGINNCDEX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINMCX", dr["ADDMARGINMCX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINMCXSX", dr["ADDMARGINMCXSX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINDGCX", dr["ADDMARGINDGCX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINNMCE", dr["SPANMARGINNMCE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINMCX", dr["SPANMARGINMCX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINNSEFO", dr["SPANMARGINNSEFO"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINNSECD", dr["SPANMARGINNSECD"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINNCDEX", dr["SPANMARGINNCDEX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINMCXSX", dr["SPANMARGINMCXSX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINDGCX", dr["SPANMARGINDGCX"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@COMLedger", dr["COMLedger"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINDGCXINTRADAY", dr["ADDMARGINDGCXINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINMCXINTRADAY", dr["ADDMARGINMCXINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNCDEXINTRADAY", dr["ADDMARGINNCDEXINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNMCEINTRADAY", dr["ADDMARGINNMCEINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINBSEFOINTRADAY", dr["ADDMARGINBSEFOINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNSECDINTRADAY", dr["ADDMARGINNSECDINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINNSEFOINTRADAY", dr["ADDMARGINNSEFOINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMARGINBSEFO", dr["ADDMARGINBSEFO"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINBSEFO", dr["SPANMARGINBSEFO"].ToString());
                    // From @CASHSALES to @CDLEDGER the raw cell objects are passed without
                    // ToString. These keep their DataTable type, and a DBNull cell goes through as
                    // a database NULL, not as "".
                    cmdINdiv.Parameters.AddWithValue("@CASHSALES", dr["cashSales"]);
                    cmdINdiv.Parameters.AddWithValue("@BTSTMARGINBOOKED", dr["btstMarginBooked"]);
                    cmdINdiv.Parameters.AddWithValue("@BTSTMARGINRELEASED", dr["btstMarginReleased"]);
                    cmdINdiv.Parameters.AddWithValue("@MTFMARGINBOOKED", dr["mtfMarginBooked"]);
                    cmdINdiv.Parameters.AddWithValue("@MTFMARGINRELEASED", dr["mtfMarginReleased"]);
                    cmdINdiv.Parameters.AddWithValue("@MARGINPANDL", dr["marginPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@CASHPANDL", dr["cashPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@FAOPANDL", dr["faoPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@COMPANDL", dr["comPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@BTSTPANDL", dr["btstPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@MTFPANDL", dr["mtfPandL"]);
                    cmdINdiv.Parameters.AddWithValue("@CASHPURCHASE", dr["cashPurchase"]);
                    cmdINdiv.Parameters.AddWithValue("@PREMIUMBOOKED", dr["premiumBooked"]);
                    cmdINdiv.Parameters.AddWithValue("@MARGINPURCHASE", dr["marginPurchase"]);
                    cmdINdiv.Parameters.AddWithValue("@MARGINSALES", dr["marginSales"]);
                    cmdINdiv.Parameters.AddWithValue("@PREMIUMRELESED", dr["PREMIUMRELESED"]);
                    cmdINdiv.Parameters.AddWithValue("@ADDMGNMCXSXINTRADAY", dr["ADDMGNMCXSXINTRADAY"]);
                    cmdINdiv.Parameters.AddWithValue("@CDLEDGER", dr["CDLEDGER"]);
                    // From here on ToString is used again, so empty cells in these columns become
                    // empty strings.
                    cmdINdiv.Parameters.AddWithValue("@ADDMGNMCXSXFO", dr["ADDMGNMCXSXFO"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADDMGNMCXSXFOINTRADAY", dr["ADDMGNMCXSXFOINTRADAY"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@SPANMARGINMCXSXFO", dr["SPANMARGINMCXSXFO"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@PENDINGCHECK", dr["PENDINGCHECK"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@BP", dr["BP"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@PLEDGEVALUE", dr["PLEDGEVALUE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ACTUALHOLDINGVALUE", dr["ACTUALHOLDINGVALUE"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@EXCLUDERMSMESSAGEPOPUP", dr["EXCLUDERMSMESSAGEPOPUP"].ToString());
                    cmdINdiv.Parameters.AddWithValue("@ADMINDEPOSIT", dr["ADMINDEPOSIT"].ToString());
                    // @USERCODE is added last so it sits in the final position, which is the WHERE
                    // clause of the UPDATE and the last VALUES slot of the INSERT.
                    cmdINdiv.Parameters.AddWithValue("@USERCODE", dr["ORDERINGUSERCODE"].ToString());
                    // Each row's command runs on its own before the next row is read, so nothing
                    // is batched or wrapped in a shared transaction here.
                    database.executeCommand(cmdINdiv);
                }              
            }
            catch (Exception ex)
            {
                // The exception is logged with the method name and then dropped. The method
                // returns normally even when only part of the table was written.
                Logger.WriteErrorLog(ex, "InsertUserDetailsFromMsgLog");
            }
        }

        //to insert the net position to cache
        public void InsertExpiryContracts(DataTable dtNet)
        {           
            
            // An empty table returns without touching the database. This check sits outside the
            // try, so a null dtNet throws to the caller instead of being logged.
            if (dtNet.Rows.Count > 0)
            {
                try
                {                    
                    // Unlike the user-details path, this statement only inserts. There is no
                    // lookup for existing NETPOSITION rows, so sending the same position twice
                    // inserts it twice.
                    OleDbCommand OLECmd = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,PREVIOUSBOUGHTQTY,PREVIOUSSOLDQTY,PREVIOUSBOUGHTVALUE,PREVIOUSSOLDVALUE,DPQTY,DPVAL) VALUES (@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@BOUGHTQTY,@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@PREVIOUSBOUGHTQTY,@PREVIOUSSOLDQTY,@PREVIOUSBOUGHTVALUE,@PREVIOUSSOLDVALUE,@DPQTY,@DPVAL)");

                    // The four-argument Add sets type, size and SourceColumn. SourceColumn names
                    // the dtNet column that fills the parameter for each row, so no values are
                    // bound here. The order of these Add calls matches the placeholders in the
                    // VALUES list.
                    OLECmd.Parameters.Add("@ORDERINGUSERCODE", OleDbType.VarChar, 200, "ORDERINGUSERCODE");
                    OLECmd.Parameters.Add("@VENUECODE", OleDbType.VarChar, 200, "VENUECODE");
                    OLECmd.Parameters.Add("@VENUESCRIPCODE", OleDbType.VarChar, 200, "VENUESCRIPCODE");
                    OLECmd.Parameters.Add("@PRODUCTTYPE", OleDbType.VarChar, 200, "PRODUCTTYPE");
                    OLECmd.Parameters.Add("@SECURITYCODE", OleDbType.VarChar, 200, "SECURITYCODE");
                    OLECmd.Parameters.Add("@SERIES", OleDbType.VarChar, 200, "SERIES");
                    OLECmd.Parameters.Add("@INSTRUMENTTYPE", OleDbType.VarChar, 200, "INSTRUMENTTYPE");
                    // Every parameter, including dates, prices and quantities, is declared VarChar
                    // with size 200. Values are sent as text, and the database column types decide
                    // how they are stored.
                    OLECmd.Parameters.Add("@EXPIRATIONDATE", OleDbType.VarChar, 200, "EXPIRATIONDATE");
                    OLECmd.Parameters.Add("@STRIKEPRICE", OleDbType.VarChar, 200, "STRIKEPRICE");
                    OLECmd.Parameters.Add("@CALLPUT", OleDbType.VarChar, 200, "CALLPUT");
                    OLECmd.Parameters.Add("@STYLE", OleDbType.VarChar, 200, "STYLE");
                    OLECmd.Parameters.Add("@BOUGHTQTY", OleDbType.VarChar, 200, "BOUGHTQTY");
                    OLECmd.Parameters.Add("@SOLDQTY", OleDbType.VarChar, 200, "SOLDQTY");
                    // The parameter names and source columns differ here: @BUYVALNEW and
                    // @SELLVALNEW read BUYVALUE and SELLVALUE. The received and converted value
                    // parameters below likewise read columns ending in VALUE, not VAL.
                    OLECmd.Parameters.Add("@BUYVALNEW", OleDbType.VarChar, 200, "BUYVALUE");
                    OLECmd.Parameters.Add("@SELLVALNEW", OleDbType.VarChar, 200, "SELLVALUE");
                    OLECmd.Parameters.Add("@RECEIVEDBUYQTY", OleDbType.VarChar, 200, "RECEIVEDBUYQTY");
                    OLECmd.Parameters.Add("@RECEIVEDSELLQTY", OleDbType.VarChar, 200, "RECEIVEDSELLQTY");
                    OLECmd.Parameters.Add("@RECEIVEDBUYVAL", OleDbType.VarChar, 200, "RECEIVEDBUYVALUE");
                    OLECmd.Parameters.Add("@RECEIVEDSELLVAL", OleDbType.VarChar, 200, "RECEIVEDSELLVALUE");
                    OLECmd.Parameters.Add("@CONVERTEDBUYQTY", OleDbType.VarChar, 200, "CONVERTEDBUYQTY");
                    OLECmd.Parameters.Add("@CONVERTEDSELLQTY", OleDbType.VarChar, 200, "CONVERTEDSELLQTY");
                    OLECmd.Parameters.Add("@CONVERTEDBUYVAL", OleDbType.VarChar, 200, "CONVERTEDBUYVALUE");
                    OLECmd.Parameters.Add("@CONVERTEDSELLVAL", OleDbType.VarChar, 200, "CONVERTEDSELLVALUE");
                    OLECmd.Parameters.Add("@BOOKEDPANDL", OleDbType.VarChar, 200, "BOOKEDPANDL");
                    // The last trade price is filled from the ClOSINGRATE column, spelled as
                    // shown. dtNet must carry a column with exactly that name, although DataTable
                    // column lookup is case-insensitive unless it finds more than one match.
                    OLECmd.Parameters.Add("@LASTTRADEPRICE", OleDbType.VarChar, 200, "ClOSINGRATE");
                    OLECmd.Parameters.Add("@PRICENUM", OleDbType.VarChar, 200, "PRICENUM");
                    OLECmd.Parameters.Add("@PRICEDEN", OleDbType.VarChar, 200, "PRICEDEN");
                    OLECmd.Parameters.Add("@GENNUM", OleDbType.VarChar, 200, "GENNUM");
                    OLECmd.Parameters.Add("@GENDEN", OleDbType.VarChar, 200, "GENDEN");
                    OLECmd.Parameters.Add("@LOTSIZE", OleDbType.VarChar, 200, "LOTSIZE");
                    OLECmd.Parameters.Add("@PREVIOUSBOUGHTQTY", OleDbType.VarChar, 200, "PREVIOUSBOUGHTQTY");
                    OLECmd.Parameters.Add("@PREVIOUSSOLDQTY", OleDbType.VarChar, 200, "PREVIOUSSOLDQTY");
                    OLECmd.Parameters.Add("@PREVIOUSBOUGHTVALUE", OleDbType.VarChar, 200, "PREVIOUSBOUGHTVALUE");
                    OLECmd.Parameters.Add("@PREVIOUSSOLDVALUE", OleDbType.VarChar, 200, "PREVIOUSSOLDVALUE");
                    OLECmd.Parameters.Add("@DPQTY", OleDbType.VarChar, 200, "DPQTY");
                    OLECmd.Parameters.Add("@DPVAL", OleDbType.VarChar, 200, "DPVAL");

                    // The whole table and the mapped command go to the database helper together.
                    // Per-row values come from the SourceColumn mappings set above, not from
                    // values set in this method.
                    database.bulkUpdate(dtNet, OLECmd);
                }
                catch (Exception ex)
                {
                    // Failures are logged under this method's name and swallowed, as in
                    // InsertUserDetailsFromMsgLog, so the caller cannot tell whether any rows were
                    // inserted.
                    Logger.WriteErrorLog(ex, "InsertExpiryContracts");
                }
            }
        }
    }
}
