/*
 * Moves user and client data into the local database through one OledbDatabse that is static and
 * shared. UpdateUserDetailsFromMsgLog bulk-copies every row of a source named by path into
 * USERDELAILS. UpdateClientInfo builds one INSERT into USERS per row of a table, putting an empty
 * string in each field whose column is absent, and submits all of them in one list. getClientInfo
 * reads back the USERS rows for one user code. Errors are logged and turned into false or null
 * results.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;

using mivoBex.DataBase;
using mivoBex.FBLogging;
using mivoBex.Cache;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        #region Variables

        /// <summary>
        /// One connection wrapper is shared by every mivoBexCache instance, since the field is
        /// static.
        /// </summary>
        private static OledbDatabse database = new OledbDatabse();
        #endregion


        /// <summary>
        /// To load User details from MsgLog file to LocalDB
        /// </summary>
        /// <param name="path"></param>
        public void UpdateUserDetailsFromMsgLog(string path)
        {
            try
            {
                Logger.WriteLog("Loading userdetails to localDB started");
                OleDbCommand command = new OleDbCommand();
                // path is appended directly into the SQL text as the FROM source, and "select *"
                // must yield the same number of columns, in the same order, as the list given
                // here.
                command = new OleDbCommand("INSERT INTO USERDELAILS (USERCODE,CASHLEDGER,FAOLEDGER,CLIENTTYPE,COMPANYID,LOCATION,REGION,BOCLIENTTYPE,EXCLUDERMSUSERS,BANKCASHDEPOSIT,BANKCASHWITHRAW,BANKFAODEPOSIT,BANKFAOWITHDRAW,BANKCOMDEPOSIT,BANKCOMWITHDRAW,ADDMARGINNSEFO,ADDMARGINNSECD,ADDMARGINNMCE,ADDMARGINNCDEX,ADDMARGINMCX,ADDMARGINMCXSX,ADDMARGINDGCX,SPANMARGINNMCE,SPANMARGINMCX,SPANMARGINNSEFO,SPANMARGINNSECD,SPANMARGINNCDEX,SPANMARGINMCXSX,SPANMARGINDGCX,COMLedger,ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY,ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO,SPANMARGINBSEFO,CASHSALES,BTSTMARGINBOOKED,BTSTMARGINRELEASED,MTFMARGINBOOKED,MTFMARGINRELEASED,MARGINPANDL,CASHPANDL,FAOPANDL,COMPANDL,BTSTPANDL,MTFPANDL,CASHPURCHASE,PREMIUMBOOKED,MARGINPURCHASE,MARGINSALES,PREMIUMRELESED,ADDMGNMCXSXINTRADAY,CDLEDGER,ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO,PENDINGCHECK,BP,PLEDGEVALUE,ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT)"
                                                   + "select * from " + path + "");
                database.executeCommand(command);
                Logger.WriteLog("Loading userdetails to localDB Completed");
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex,"UpdateUserDetailsFromMsgLog");
            }
        }

        /// <summary>
        /// Returns what executeCommand reports for the batch, false when the table has no rows, or
        /// false on an exception.
        /// </summary>
        public bool UpdateClientInfo(DataTable dtDealerClient)
        {
            try
            {
                List<OleDbCommand> commandList = new List<OleDbCommand>();
                OleDbCommand cmd = null;

                // Each row gets a new command with its own parameters; nothing is sent until the
                // loop ends.
                foreach (DataRow dr in dtDealerClient.Rows)
                {
                    cmd = new OleDbCommand(@"INSERT INTO USERS(USERCODE,CUSTODIANID,PHONENO,CLIENTSUBTYPE,EMAILID)VALUES
                        (@USERCODE,@CUSTODIANID,@PHONENO,@CLIENTSUBTYPE,@EMAILID)");
                    // Columns are checked against the table once per row; a missing column still
                    // supplies a parameter, so each INSERT always has five values in the order
                    // named.
                    if (dtDealerClient.Columns.Contains("USERCODE"))
                    {
                        cmd.Parameters.AddWithValue("@USERCODE", dr["USERCODE"]);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@USERCODE", "");
                    }

                    if (dtDealerClient.Columns.Contains("CUSTODIANID"))
                    {
                        cmd.Parameters.AddWithValue("@CUSTODIANID", dr["CUSTODIANID"] == null ? "" : dr["CUSTODIANID"]);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@CUSTODIANID", "");
                    }

                    if (dtDealerClient.Columns.Contains("PHONENO"))
                    {
                        cmd.Parameters.AddWithValue("@PHONENO", GetVal(dr, "PHONENO",dtDealerClient));
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@PHONENO", "");
                    }

                    if (dtDealerClient.Columns.Contains("CLIENTSUBTYPE"))
                    {
                        // CLIENTSUBTYPE is passed as a string via ToString, while USERCODE,
                        // CUSTODIANID and EMAILID are passed as the raw column values.
                        cmd.Parameters.AddWithValue("@CLIENTSUBTYPE", dr["CLIENTSUBTYPE"] == null ? "" : dr["CLIENTSUBTYPE"].ToString());
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@CLIENTSUBTYPE", "");
                    }

                    if (dtDealerClient.Columns.Contains("EMAILID"))
                    {
                        cmd.Parameters.AddWithValue("@EMAILID", dr["EMAILID"]);
                    }
                    else
                    {
                        cmd.Parameters.AddWithValue("@EMAILID", "");
                    }
                    commandList.Add(cmd);
                }

                // An empty table returns false without contacting the database.
                if (commandList.Count > 0)
                {
                    return database.executeCommand(commandList);
                }
                else
                { return false; }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "UpdateClientInfo");
                return false;
            }
        }

        /// <summary>
        /// To return clientInfo for the client from LocalDB
        /// </summary>
        /// <param name="usercode"></param>
        /// <returns></returns>        
        public DataTable getClientInfo(string usercode)
        {
            // Stays null and is returned as null when the query throws.
            DataTable dt = null;
            try
            {
                List<OleDbCommand> commandList = new List<OleDbCommand>();
                OleDbCommand cmd = new OleDbCommand();
                // The user code is passed as a parameter, and every column of each matching USERS
                // row is returned.
                cmd = new OleDbCommand("SELECT * FROM USERS WHERE USERCODE=@USERCODE ");
                cmd.Parameters.AddWithValue("@USERCODE", usercode);
                dt = database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "getClientInfo");
            }
            return dt;
        }
    }
}
