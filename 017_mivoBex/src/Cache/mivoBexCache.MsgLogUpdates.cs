/*
 * Keeps account and message-log bookkeeping for the cache in a local OLE DB store through the
 * shared `database` helper. User details taken from an OrderInfo, or from a table of bank-transfer
 * rows, are written to USERDELAILS, keyed by USERCODE. Only the full refresh inserts a row for an
 * unknown user; the bank-transfer updates skip such users. Message-log serial numbers are stored
 * in MESSAGELOGSLNO, one at a time or in bulk, read back above a floor, and cleared. Auto
 * square-off messages go into AUTOSQUAREOFFINFO, whose highest UniqueID can be passed to
 * GetMarginviolatedDetails to fetch only later rows. Most methods log and swallow their own
 * exceptions, so callers see only a default return value.
 */
using System;
using System.Collections.Generic;
using SubscribSymbols.gclass;
using System.Data;
using System.Data.OleDb;
using mivoBex.Cache;
using mivoBex.DataBase;
using mivoBex.FBLogging;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        /// <summary>
        /// Writes every user-detail column for the ordering user as one upsert. A lookup by
        /// USERCODE chooses between an UPDATE and an INSERT, and then a single parameter block
        /// fills whichever statement was chosen. Any failure in the lookup or the write is logged
        /// under this method's name and not rethrown.
        /// </summary>
        public void UpdateUserDetailsFromMsgLog(OrderInfo v_Orderinfo)
        {
            try
            {
                  DataTable dt = null;
                  OleDbCommand sqlComm = new OleDbCommand();
                  int Count = 0;
                  // The lookup has its own command object. The parameter added for it is not
                  // carried over when sqlComm is replaced below, which is why @USERCODE is added
                  // again at the end of the shared block.
                  sqlComm = new OleDbCommand("SELECT * FROM USERDELAILS " + "WHERE USERCODE=@USERCODE ");
                  sqlComm.Parameters.AddWithValue("@USERCODE", v_Orderinfo.SetGetOrdering_User_id.ToString());
                  dt = database.getDataTable(sqlComm);
                  Count = dt.Rows.Count;
                  // With one or more rows, the user exists and is updated. If several rows share
                  // the code, the UPDATE's WHERE changes all of them.
                  if (Count > 0)
                  {
                      // @USERCODE appears only in the WHERE clause, after all the SET
                      // placeholders. This keeps it last, matching its place in the INSERT below.
                      sqlComm = new OleDbCommand("UPDATE USERDELAILS SET " + "CASHLEDGER=@CASHLEDGER, FAOLEDGER=@FAOLEDGER, CLIENTTYPE=@CLIENTTYPE, COMPANYID=@COMPANYID,  LOCATION=@LOCATION,  REGION=@REGION,  BOCLIENTTYPE=@BOCLIENTTYPE,  EXCLUDERMSUSERS=@EXCLUDERMSUSERS,  BANKCASHDEPOSIT=@BANKCASHDEPOSIT,  BANKCASHWITHRAW=@BANKCASHWITHRAW,  BANKFAODEPOSIT=@BANKFAODEPOSIT,  BANKFAOWITHDRAW=@BANKFAOWITHDRAW,  BANKCOMDEPOSIT=@BANKCOMDEPOSIT,  BANKCOMWITHDRAW=@BANKCOMWITHDRAW,  ADDMARGINNSEFO=@ADDMARGINNSEFO,  ADDMARGINNSECD=@ADDMARGINNSECD,  ADDMARGINNMCE=@ADDMARGINNMCE,  ADDMARGINNCDEX=@ADDMARGINNCDEX,  ADDMARGINMCX=@ADDMARGINMCX,  ADDMARGINMCXSX=@ADDMARGINMCXSX,  ADDMARGINDGCX=@ADDMARGINDGCX,  SPANMARGINNMCE=@SPANMARGINNMCE,  SPANMARGINMCX=@SPANMARGINMCX,  SPANMARGINNSEFO=@SPANMARGINNSEFO,  SPANMARGINNSECD=@SPANMARGINNSECD,  SPANMARGINNCDEX=@SPANMARGINNCDEX,  SPANMARGINMCXSX=@SPANMARGINMCXSX,  SPANMARGINDGCX=@SPANMARGINDGCX,  COMLedger=@COMLedger,  ADDMARGINDGCXINTRADAY=@ADDMARGINDGCXINTRADAY,  ADDMARGINMCXINTRADAY=@ADDMARGINMCXINTRADAY,  ADDMARGINNCDEXINTRADAY=@ADDMARGINNCDEXINTRADAY,  ADDMARGINNMCEINTRADAY=@ADDMARGINNMCEINTRADAY,  ADDMARGINBSEFOINTRADAY=@ADDMARGINBSEFOINTRADAY,  ADDMARGINNSECDINTRADAY=@ADDMARGINNSECDINTRADAY,  ADDMARGINNSEFOINTRADAY=@ADDMARGINNSEFOINTRADAY,  ADDMARGINBSEFO=@ADDMARGINBSEFO,  SPANMARGINBSEFO=@SPANMARGINBSEFO,  CASHSALES=@CASHSALES,  BTSTMARGINBOOKED=@BTSTMARGINBOOKED,  BTSTMARGINRELEASED=@BTSTMARGINRELEASED,  MTFMARGINBOOKED=@MTFMARGINBOOKED,  MTFMARGINRELEASED=@MTFMARGINRELEASED,  MARGINPANDL=@MARGINPANDL,  CASHPANDL=@CASHPANDL,  FAOPANDL=@FAOPANDL,  COMPANDL=@COMPANDL,  BTSTPANDL=@BTSTPANDL,  MTFPANDL=@MTFPANDL,  CASHPURCHASE=@CASHPURCHASE,  PREMIUMBOOKED=@PREMIUMBOOKED, MARGINPURCHASE=@MARGINPURCHASE,  MARGINSALES=@MARGINSALES,  PREMIUMRELESED=@PREMIUMRELESED,  ADDMGNMCXSXINTRADAY=@ADDMGNMCXSXINTRADAY,  CDLEDGER=@CDLEDGER,  ADDMGNMCXSXFO=@ADDMGNMCXSXFO,  ADDMGNMCXSXFOINTRADAY=@ADDMGNMCXSXFOINTRADAY,  SPANMARGINMCXSXFO=@SPANMARGINMCXSXFO,  PENDINGCHECK=@PENDINGCHECK,  BP=@BP,  PLEDGEVALUE=@PLEDGEVALUE,  ACTUALHOLDINGVALUE=@ACTUALHOLDINGVALUE,  EXCLUDERMSMESSAGEPOPUP=@EXCLUDERMSMESSAGEPOPUP,  ADMINDEPOSIT=@ADMINDEPOSIT " +
                          "WHERE USERCODE=@USERCODE");

                  }
                  else
                  {
                      // USERCODE is the last column here, and the other columns follow the same
                      // order as the UPDATE's SET list. That shared order lets one run of
                      // AddWithValue calls serve both statements.
                      sqlComm = new OleDbCommand("INSERT INTO USERDELAILS(CASHLEDGER,FAOLEDGER,CLIENTTYPE,COMPANYID,LOCATION,REGION,BOCLIENTTYPE,EXCLUDERMSUSERS,BANKCASHDEPOSIT,BANKCASHWITHRAW,BANKFAODEPOSIT,BANKFAOWITHDRAW,BANKCOMDEPOSIT,BANKCOMWITHDRAW,ADDMARGINNSEFO,ADDMARGINNSECD,ADDMARGINNMCE,ADDMARGINNCDEX,ADDMARGINMCX,ADDMARGINMCXSX,ADDMARGINDGCX,SPANMARGINNMCE,SPANMARGINMCX,SPANMARGINNSEFO,SPANMARGINNSECD,SPANMARGINNCDEX,SPANMARGINMCXSX,SPANMARGINDGCX,COMLedger,ADDMARGINDGCXINTRADAY,ADDMARGINMCXINTRADAY,ADDMARGINNCDEXINTRADAY,ADDMARGINNMCEINTRADAY,ADDMARGINBSEFOINTRADAY,ADDMARGINNSECDINTRADAY,ADDMARGINNSEFOINTRADAY,ADDMARGINBSEFO,SPANMARGINBSEFO,CASHSALES,BTSTMARGINBOOKED,BTSTMARGINRELEASED,MTFMARGINBOOKED,MTFMARGINRELEASED,MARGINPANDL,CASHPANDL,FAOPANDL,COMPANDL,BTSTPANDL,MTFPANDL,CASHPURCHASE,PREMIUMBOOKED,MARGINPURCHASE,MARGINSALES,PREMIUMRELESED,ADDMGNMCXSXINTRADAY,CDLEDGER,ADDMGNMCXSXFO,ADDMGNMCXSXFOINTRADAY,SPANMARGINMCXSXFO,PENDINGCHECK,BP,PLEDGEVALUE,ACTUALHOLDINGVALUE,EXCLUDERMSMESSAGEPOPUP,ADMINDEPOSIT,USERCODE)VALUES" +
                          "(@CASHLEDGER,@FAOLEDGER,@CLIENTTYPE,@COMPANYID,@LOCATION,@REGION,@BOCLIENTTYPE,@EXCLUDERMSUSERS,@BANKCASHDEPOSIT,@BANKCASHWITHRAW,@BANKFAODEPOSIT,@BANKFAOWITHDRAW,@BANKCOMDEPOSIT,@BANKCOMWITHDRAW,@ADDMARGINNSEFO,@ADDMARGINNSECD,@ADDMARGINNMCE,@ADDMARGINNCDEX,@ADDMARGINMCX,@ADDMARGINMCXSX,@ADDMARGINDGCX,@SPANMARGINNMCE,@SPANMARGINMCX,@SPANMARGINNSEFO,@SPANMARGINNSECD,@SPANMARGINNCDEX,@SPANMARGINMCXSX,@SPANMARGINDGCX,@COMLedger,@ADDMARGINDGCXINTRADAY,@ADDMARGINMCXINTRADAY,@ADDMARGINNCDEXINTRADAY,@ADDMARGINNMCEINTRADAY,@ADDMARGINBSEFOINTRADAY,@ADDMARGINNSECDINTRADAY,@ADDMARGINNSEFOINTRADAY,@ADDMARGINBSEFO,@SPANMARGINBSEFO,@CASHSALES,@BTSTMARGINBOOKED,@BTSTMARGINRELEASED,@MTFMARGINBOOKED,@MTFMARGINRELEASED,@MARGINPANDL,@CASHPANDL,@FAOPANDL,@COMPANDL,@BTSTPANDL,@MTFPANDL,@CASHPURCHASE,@PREMIUMBOOKED,@MARGINPURCHASE,@MARGINSALES,@PREMIUMRELESED,@ADDMGNMCXSXINTRADAY,@CDLEDGER,@ADDMGNMCXSXFO,@ADDMGNMCXSXFOINTRADAY,@SPANMARGINMCXSXFO,@PENDINGCHECK,@BP,@PLEDGEVALUE,@ACTUALHOLDINGVALUE,@EXCLUDERMSMESSAGEPOPUP,@ADMINDEPOSIT,@USERCODE)");

                  }

                  // OleDb binds parameters by the order they are added, not by their names. Each
                  // AddWithValue below must therefore stay in the same position as its placeholder
                  // in both SQL strings. Inserting a column in one place only would shift every
                  // later value into the wrong column.
                  sqlComm.Parameters.AddWithValue("@CASHLEDGER", v_Orderinfo.SetGetCASHLEDGER);
                  sqlComm.Parameters.AddWithValue("@FAOLEDGER", v_Orderinfo.SetGetFAOLEDGER);
                  sqlComm.Parameters.AddWithValue("@CLIENTTYPE", v_Orderinfo.SetGetClient_type);
                  sqlComm.Parameters.AddWithValue("@COMPANYID", v_Orderinfo.SetGetCOMPANYID);
                  sqlComm.Parameters.AddWithValue("@LOCATION", v_Orderinfo.SetGetLOCATION);
                  sqlComm.Parameters.AddWithValue("@REGION", v_Orderinfo.SetGetREGION);
                  sqlComm.Parameters.AddWithValue("@BOCLIENTTYPE", v_Orderinfo.SetGetBOCLIENTTYPE);
                  sqlComm.Parameters.AddWithValue("@EXCLUDERMSUSERS", v_Orderinfo.SetGetEXCLUDERMSUSERS);
                  sqlComm.Parameters.AddWithValue("@BANKCASHDEPOSIT", v_Orderinfo.SetGetBANKCASHDEPOSIT);
                  sqlComm.Parameters.AddWithValue("@BANKCASHWITHRAW", v_Orderinfo.SetGetBANKCASHWITHRAW);
                  sqlComm.Parameters.AddWithValue("@BANKFAODEPOSIT", v_Orderinfo.SetGetBANKFAODEPOSIT);
                  sqlComm.Parameters.AddWithValue("@BANKFAOWITHDRAW", v_Orderinfo.SetGetBANKFAOWITHDRAW);
                  sqlComm.Parameters.AddWithValue("@BANKCOMDEPOSIT", v_Orderinfo.SetGetBANKCOMDEPOSIT);
                  sqlComm.Parameters.AddWithValue("@BANKCOMWITHDRAW", v_Orderinfo.SetGetBANKCOMWITHDRAW);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNSEFO", v_Orderinfo.SetGetADDMARGINNSEFO);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNSECD", v_Orderinfo.SetGetADDMARGINNSECD);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNMCE", v_Orderinfo.SetGetADDMARGINNMCE);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNCDEX", v_Orderinfo.SetGetADDMARGINNCDEX);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINMCX", v_Orderinfo.SetGetADDMARGINMCX);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINMCXSX", v_Orderinfo.SetGetADDMARGINMCXSX);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINDGCX", v_Orderinfo.SetGetADDMARGINDGCX);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINNMCE", v_Orderinfo.SetGetSPANMARGINNMCE);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINMCX", v_Orderinfo.SetGetSPANMARGINMCX);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINNSEFO", v_Orderinfo.SetGetSPANMARGINNSEFO);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINNSECD", v_Orderinfo.SetGetSPANMARGINNSECD);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINNCDEX", v_Orderinfo.SetGetSPANMARGINNCDEX);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINMCXSX", v_Orderinfo.SetGetSPANMARGINMCXSX);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINDGCX", v_Orderinfo.SetGetSPANMARGINDGCX);
                  sqlComm.Parameters.AddWithValue("@COMLedger", v_Orderinfo.SetGetCOMLedger);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINDGCXINTRADAY", v_Orderinfo.SetGetADDMARGINDGCXINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINMCXINTRADAY", v_Orderinfo.SetGetADDMARGINMCXINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNCDEXINTRADAY", v_Orderinfo.SetGetADDMARGINNCDEXINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNMCEINTRADAY", v_Orderinfo.SetGetADDMARGINNMCEINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINBSEFOINTRADAY", v_Orderinfo.SetGetADDMARGINBSEFOINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNSECDINTRADAY", v_Orderinfo.SetGetADDMARGINNSECDINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINNSEFOINTRADAY", v_Orderinfo.SetGetADDMARGINNSEFOINTRADAY);
                  sqlComm.Parameters.AddWithValue("@ADDMARGINBSEFO", v_Orderinfo.SetGetADDMARGINBSEFO);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINBSEFO", v_Orderinfo.SetGetSPANMARGINBSEFO);
                  sqlComm.Parameters.AddWithValue("@CASHSALES", v_Orderinfo.SetGetcashSales);
                  sqlComm.Parameters.AddWithValue("@BTSTMARGINBOOKED", v_Orderinfo.SetGetbtstMarginBooked);
                  sqlComm.Parameters.AddWithValue("@BTSTMARGINRELEASED", v_Orderinfo.SetGetbtstMarginReleased);
                  sqlComm.Parameters.AddWithValue("@MTFMARGINBOOKED", v_Orderinfo.SetGetmtfMarginBooked);
                  sqlComm.Parameters.AddWithValue("@MTFMARGINRELEASED", v_Orderinfo.SetGetmtfMarginReleased);
                  sqlComm.Parameters.AddWithValue("@MARGINPANDL", v_Orderinfo.SetGetmarginPandL);
                  sqlComm.Parameters.AddWithValue("@CASHPANDL", v_Orderinfo.SetGetcashPandL);
                  sqlComm.Parameters.AddWithValue("@FAOPANDL", v_Orderinfo.SetGetfaoPandL);
                  sqlComm.Parameters.AddWithValue("@COMPANDL", v_Orderinfo.SetGetcomPandL);
                  sqlComm.Parameters.AddWithValue("@BTSTPANDL", v_Orderinfo.SetGetbtstPandL);
                  sqlComm.Parameters.AddWithValue("@MTFPANDL", v_Orderinfo.SetGetmtfPandL);
                  sqlComm.Parameters.AddWithValue("@CASHPURCHASE", v_Orderinfo.SetGetcashPurchase);
                  sqlComm.Parameters.AddWithValue("@PREMIUMBOOKED", v_Orderinfo.SetGetpremiumBooked);
                  sqlComm.Parameters.AddWithValue("@MARGINPURCHASE", v_Orderinfo.SetGetmarginPurchase);
                  sqlComm.Parameters.AddWithValue("@MARGINSALES", v_Orderinfo.SetGetmarginSales);
                  sqlComm.Parameters.AddWithValue("@PREMIUMRELESED", v_Orderinfo.SetGetPREMIUMRELESED);
                  sqlComm.Parameters.AddWithValue("@ADDMGNMCXSXINTRADAY", v_Orderinfo.SetGetAddmgnMcxsxIntraday);
                  sqlComm.Parameters.AddWithValue("@CDLEDGER", v_Orderinfo.SetGetCdLedger);
                  sqlComm.Parameters.AddWithValue("@ADDMGNMCXSXFO", v_Orderinfo.SetGetAddmgnmcxsxfo);
                  sqlComm.Parameters.AddWithValue("@ADDMGNMCXSXFOINTRADAY", v_Orderinfo.SetGetAddmgnmcxsxfoIntraday);
                  sqlComm.Parameters.AddWithValue("@SPANMARGINMCXSXFO", v_Orderinfo.SetGetSpanmarginmcxsxfo);
                  sqlComm.Parameters.AddWithValue("@PENDINGCHECK", v_Orderinfo.SetGetPENDINGCHECK);
                  sqlComm.Parameters.AddWithValue("@BP", v_Orderinfo.SetGetABP);
                  sqlComm.Parameters.AddWithValue("@PLEDGEVALUE", v_Orderinfo.SetGetPLEDGEVALUE);
                  sqlComm.Parameters.AddWithValue("@ACTUALHOLDINGVALUE", v_Orderinfo.SetGetACTUALHOLDINGVALUE);
                  sqlComm.Parameters.AddWithValue("@EXCLUDERMSMESSAGEPOPUP", v_Orderinfo.SetGetEXCLUDERMSMESSAGEPOPUP);
                  sqlComm.Parameters.AddWithValue("@ADMINDEPOSIT", v_Orderinfo.SetGetADMINDEPOSIT);
                  // The user id is converted to a string here, just as in the lookup. The UPDATE's
                  // WHERE and the inserted key therefore hold the same text form.
                  sqlComm.Parameters.AddWithValue("@USERCODE", v_Orderinfo.SetGetOrdering_User_id.ToString());
                  database.executeCommand(sqlComm);

              }
              catch (Exception ex)
              {
                  Logger.WriteErrorLog(ex, "UpdateUserDetailsFromMsgLog");
              }
        }

        /// <summary>
        /// Inserts one MESSAGELOGSLNO row per serial number held in dtNet, using the helper's bulk
        /// path instead of one command per value.
        /// </summary>
        public void InsertSLNO(DataTable dtNet)
        {
            // The check sits outside the try. An empty table skips the database entirely, while a
            // null table throws to the caller instead of being logged.
            if (dtNet.Rows.Count > 0)
            {
                try
                {
                   
                   OleDbCommand sqlComm = new OleDbCommand("INSERT INTO MESSAGELOGSLNO(SLNO) VALUES(@SLNO)");

                    // The fourth argument is the parameter's source column. For each row, @SLNO
                    // takes its value from dtNet's "SerialNO" column, so dtNet must have a column
                    // by that name. The value is bound as VarChar up to 200 characters.
                    sqlComm.Parameters.Add("@SLNO", OleDbType.VarChar, 200, "SerialNO");
                    
                    database.bulkUpdate(dtNet, sqlComm);

                }
                catch (Exception ex)
                {
                    Logger.WriteErrorLog(ex, "InsertSLNO");
                }
            }
        }

        /// <summary>
        /// Returns the stored serial numbers above minslno, in ascending order, but leaves out the
        /// ten highest positions below the current maximum.
        /// </summary>
        public DataTable Getserialno(decimal minslno)
        {
            DataTable dt = null;
            try
            {
                System.DateTime.Now.ToString("dd/MM/yyyy");
                // Worked example: the table holds 1 to 50 and minslno is 20. MAX is 50, so the
                // bound is 40, and the result is 21 through 39. Both comparisons are strict, so
                // neither 20 nor 40 is returned. On an empty table MAX yields NULL, the comparison
                // matches nothing, and the result has no rows.
                OleDbCommand sqlComm = new OleDbCommand("SELECT SLNO FROM MESSAGELOGSLNO where SLNO<(SELECT MAX(SLNO) FROM MESSAGELOGSLNO)-10 AND SLNO>@MINSLNO ORDER BY SLNO");
                sqlComm.Parameters.AddWithValue("@MINSLNO", minslno);
                dt = database.getDataTable(sqlComm);

            }
            catch
            {
                // On failure the method returns whatever dt holds, which is null if the query
                // never completed. Nothing is logged on this path.
                return dt;
            }
            return dt;
        }

        /// <summary>
        /// Single-value overload of InsertSLNO. It binds the number as an Int64 and runs the insert
        /// at once, logging any error.
        /// </summary>
        public void InsertSLNO(Int64 SLNO)
        {
            try
            {
                OleDbCommand sqlComm = new OleDbCommand("INSERT INTO MESSAGELOGSLNO(SLNO) VALUES(@SLNO)");
                sqlComm.Parameters.AddWithValue("@SLNO", SLNO);
                database.executeCommand(sqlComm);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "InsertSLNO");
            }
        }

        /// <summary>
        /// Empties MESSAGELOGSLNO. Until new numbers are inserted, Getserialno returns no rows
        /// whatever floor it is given.
        /// </summary>
        public void DeleteMSGSlNO()
        {
            try
            {
                OleDbCommand sqlComm = new OleDbCommand("DELETE FROM MESSAGELOGSLNO");
                database.executeCommand(sqlComm);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "DeleteMSGSlNO");
            }
        }

        /// <summary>
        /// Adds one AUTOSQUAREOFFINFO row per call from the order's reply data. It always inserts
        /// and never looks for an existing row with the same UniqueID.
        /// </summary>
        public void UpdateMessageToLocalDB(OrderInfo objOrderInfo)
        {
            try
            {
             OleDbCommand sqlComm = new OleDbCommand();

                 // As above, the parameters are bound by position, so the AddWithValue calls below
                 // follow this column list exactly.
                 sqlComm = new OleDbCommand("INSERT INTO AUTOSQUAREOFFINFO (UniqueID,Lastupdatedon,Message,Quantity,MTMViolationPCT,MarginVoilationPCT,Usercode,Enteringusercode,Type)" +
                 "VALUES (@UniqueID,@Lastupdatedon,@Message,@Quantity,@MTMViolationPCT,@MarginVoilationPCT,@Usercode,@Enteringusercode,@Type)");
           
            // UniqueID comes from the request id. GetUnqueId and GetMarginviolatedDetails compare
            // against these values.
            sqlComm.Parameters.AddWithValue("@UniqueID", objOrderInfo.SetGetReqId);
            sqlComm.Parameters.AddWithValue("@Lastupdatedon", objOrderInfo.SetGetOrderReplyTime);
            sqlComm.Parameters.AddWithValue("@Message", objOrderInfo.SetGetRemarks);
            sqlComm.Parameters.AddWithValue("@Quantity", objOrderInfo.SetGetQty);
            sqlComm.Parameters.AddWithValue("@MTMViolationPCT", objOrderInfo.SetGetMTMvoilation);
            sqlComm.Parameters.AddWithValue("@MarginVoilationPCT", objOrderInfo.SetGetMarginvoilation);
            // Usercode stores the client id and Enteringusercode stores the user id, so the two
            // fields are not interchangeable when reading these rows back.
            sqlComm.Parameters.AddWithValue("@Usercode", objOrderInfo.SetGetOrdering_client_id);
            sqlComm.Parameters.AddWithValue("@Enteringusercode", objOrderInfo.SetGetOrdering_User_id);
            sqlComm.Parameters.AddWithValue("@Type", objOrderInfo.SetGetType);
            database.executeCommand(sqlComm);

            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "UpdateMessageToLocalDB");
            }
        }

        /// <summary>
        /// Returns the largest UniqueID in AUTOSQUAREOFFINFO. A caller can keep this as a
        /// high-water mark and later pass it to GetMarginviolatedDetails to fetch only newer rows.
        /// </summary>
        public Int64 GetUnqueId()
        {
            Int64 UNiqueId = 0;
            try
            {
                    OleDbCommand sqlComm = new OleDbCommand();

                    sqlComm = new OleDbCommand("SELECT MAX(UniqueID) FROM AUTOSQUAREOFFINFO ");

                    UNiqueId = database.getSingleLong(sqlComm);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetUnqueId");
                // On failure the result is 0. GetMarginviolatedDetails treats 0 as "no filter" and
                // returns every row.
                UNiqueId = 0;
            }
            return UNiqueId;
        }

        /// <summary>
        /// Removes every AUTOSQUAREOFFINFO row. After this, GetMarginviolatedDetails returns an
        /// empty table for any id until UpdateMessageToLocalDB adds rows again.
        /// </summary>
        public void DeleteUnqueId()
        {
            try
            {
                OleDbCommand sqlComm = new OleDbCommand();

                sqlComm = new OleDbCommand("DELETE FROM AUTOSQUAREOFFINFO ");

                database.executeCommand(sqlComm);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "DeleteUnqueId");
               
            }
        }

        /// <summary>
        /// Reads square-off rows, optionally only those after a given id. The two percentage
        /// columns are aliased to MTMVOILATIONPCT and MARGINVOILATIONPCT, so callers must read them
        /// under those names. There is no ORDER BY, so row order is whatever the store returns.
        /// </summary>
        public DataTable GetMarginviolatedDetails(int UNIQUEID)
        {
            // The table is created up front. If the query throws, the caller gets an empty table
            // instead of null.
            DataTable dt = new DataTable();
            try
            {
                System.DateTime.Now.ToString("dd/MM/yyyy");
               OleDbCommand sqlComm = new OleDbCommand(@"SELECT UniqueID, Lastupdatedon,Message,Quantity,MTMViolationPCT as MTMVOILATIONPCT,MarginVoilationPCT as MARGINVOILATIONPCT,
                                                                      Usercode,Enteringusercode,Type  FROM AUTOSQUAREOFFINFO ");
               // Only a positive id adds the filter, so the parameter is added only when its
               // placeholder exists. For example, 120 returns rows with UniqueID 121 and above,
               // while 0 or a negative value returns all rows.
               if (UNIQUEID > 0)
               {
                   sqlComm.CommandText += " Where UNIQUEID>@UNIQUEID";
                   sqlComm.Parameters.AddWithValue("@UNIQUEID", UNIQUEID);
               }
               dt = database.getDataTable(sqlComm);
               
            }
            catch(Exception ex)
            {
                  Logger.WriteErrorLog(ex, "GetMarginviolatedDetails");
              return dt ;
          }  
              return dt;
        }

        /// <summary>
        /// Applies bank-transfer and deposit figures from each row of dtDetails to the matching
        /// user. Users with no existing row are skipped without an insert.
        /// </summary>
        public void UpdateBankTranseferDetailsFromMsgLog(DataTable dtDetails)
        {
            try
            {
                List<OleDbCommand> v_sqlcomm = new List<OleDbCommand>();
                // The try wraps the whole loop. If a row is missing one of the named columns, the
                // exception ends processing at that row. Rows already written stay written, and
                // later rows are not applied.
                foreach (DataRow row in dtDetails.Rows)
                {
                    DataTable dt = null;
                    OleDbCommand sqlComm = new OleDbCommand();
                    int Count = 0;
                    sqlComm = new OleDbCommand("SELECT * FROM USERDELAILS " + "WHERE USERCODE=@USERCODE ");
                    // The user is matched on the ORDERINGUSERCODE column of the incoming row,
                    // converted to text as in the other user lookups.
                    sqlComm.Parameters.AddWithValue("@USERCODE", row["ORDERINGUSERCODE"].ToString());
                    dt = database.getDataTable(sqlComm);
                    Count = dt.Rows.Count;
                    // There is no else branch, so a code not already in USERDELAILS is ignored
                    // rather than inserted.
                    if (Count > 0)
                    {
                        sqlComm = new OleDbCommand("UPDATE USERDELAILS SET " + "BANKCASHDEPOSIT=@BANKCASHDEPOSIT,  BANKCASHWITHRAW=@BANKCASHWITHRAW,  BANKFAODEPOSIT=@BANKFAODEPOSIT,  BANKFAOWITHDRAW=@BANKFAOWITHDRAW,  BANKCOMDEPOSIT=@BANKCOMDEPOSIT,  BANKCOMWITHDRAW=@BANKCOMWITHDRAW,  PENDINGCHECK=@PENDINGCHECK,  ADMINDEPOSIT=@ADMINDEPOSIT " +
                      "WHERE USERCODE=@USERCODE");
                        // Every value is sent as a string from the row. The placeholders follow
                        // the SET order, with USERCODE last, because OleDb binds by position.
                        sqlComm.Parameters.AddWithValue("@BANKCASHDEPOSIT", row["BANKCASHDEPOSIT"].ToString());
                        // The source column is BANKCASHWITHDRAW, while the target placeholder and
                        // column are BANKCASHWITHRAW. Both spellings must stay as they are.
                        sqlComm.Parameters.AddWithValue("@BANKCASHWITHRAW", row["BANKCASHWITHDRAW"].ToString());
                        sqlComm.Parameters.AddWithValue("@BANKFAODEPOSIT", row["BANKFAODEPOSIT"].ToString());
                        sqlComm.Parameters.AddWithValue("@BANKFAOWITHDRAW", row["BANKFAOWITHDRAW"].ToString());
                        sqlComm.Parameters.AddWithValue("@BANKCOMDEPOSIT", row["BANKCOMDEPOSIT"].ToString());
                        sqlComm.Parameters.AddWithValue("@BANKCOMWITHDRAW", row["BANKCOMWITHDRAW"].ToString());
                        sqlComm.Parameters.AddWithValue("@PENDINGCHECK", row["PENDINGCHECK"].ToString());
                        sqlComm.Parameters.AddWithValue("@ADMINDEPOSIT", row["ADMINDEPOSIT"].ToString());
                        sqlComm.Parameters.AddWithValue("@USERCODE", row["ORDERINGUSERCODE"].ToString());
                        database.executeCommand(sqlComm);

                    }
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "UpdateBankTranseferDetailsFromMsgLog");
            }
        }

        /// <summary>
        /// Single-user overload of the bank-transfer update. It reads the same eight figures from
        /// an OrderInfo and, like the table version, updates only a user that already exists.
        /// </summary>
        public void UpdateBankTranseferDetailsFromMsgLog(OrderInfo v_Orderinfo)
        {
            try
            {
                List<OleDbCommand> v_sqlcomm = new List<OleDbCommand>();
                DataTable dt = null;
                OleDbCommand sqlComm = new OleDbCommand();
                int Count = 0;
                sqlComm = new OleDbCommand("SELECT * FROM USERDELAILS " + "WHERE USERCODE=@USERCODE ");
                sqlComm.Parameters.AddWithValue("@USERCODE", v_Orderinfo.SetGetOrdering_User_id.ToString());
                dt = database.getDataTable(sqlComm);
                Count = dt.Rows.Count;
                // Unlike UpdateUserDetailsFromMsgLog, a missing user produces no insert here, so
                // nothing is written for that user.
                if (Count > 0)
                {
                    sqlComm = new OleDbCommand("UPDATE USERDELAILS SET " + "BANKCASHDEPOSIT=@BANKCASHDEPOSIT,  BANKCASHWITHRAW=@BANKCASHWITHRAW,  BANKFAODEPOSIT=@BANKFAODEPOSIT,  BANKFAOWITHDRAW=@BANKFAOWITHDRAW,  BANKCOMDEPOSIT=@BANKCOMDEPOSIT,  BANKCOMWITHDRAW=@BANKCOMWITHDRAW,  PENDINGCHECK=@PENDINGCHECK,  ADMINDEPOSIT=@ADMINDEPOSIT " +
                        "WHERE USERCODE=@USERCODE");
                    sqlComm.Parameters.AddWithValue("@BANKCASHDEPOSIT", v_Orderinfo.SetGetBANKCASHDEPOSIT);
                    sqlComm.Parameters.AddWithValue("@BANKCASHWITHRAW", v_Orderinfo.SetGetBANKCASHWITHRAW);
                    sqlComm.Parameters.AddWithValue("@BANKFAODEPOSIT", v_Orderinfo.SetGetBANKFAODEPOSIT);
                    sqlComm.Parameters.AddWithValue("@BANKFAOWITHDRAW", v_Orderinfo.SetGetBANKFAOWITHDRAW);
                    sqlComm.Parameters.AddWithValue("@BANKCOMDEPOSIT", v_Orderinfo.SetGetBANKCOMDEPOSIT);
                    sqlComm.Parameters.AddWithValue("@BANKCOMWITHDRAW", v_Orderinfo.SetGetBANKCOMWITHDRAW);
                    sqlComm.Parameters.AddWithValue("@PENDINGCHECK", v_Orderinfo.SetGetPENDINGCHECK);
                    // ADMINDEPOSIT is converted to a string, while the other amounts are passed in
                    // their own property types.
                    sqlComm.Parameters.AddWithValue("@ADMINDEPOSIT", v_Orderinfo.SetGetADMINDEPOSIT.ToString());
                    sqlComm.Parameters.AddWithValue("@USERCODE", v_Orderinfo.SetGetOrdering_User_id.ToString());
                    database.executeCommand(sqlComm);
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "UpdateBankTranseferDetailsFromMsgLog");
            }
        }

        /// <summary>
        /// Returns the number of rows in USERDELAILS.
        /// </summary>
        public Int64 GetCountUserdetails()
        {
            Int64 Count= 0;
            try
            {

                OleDbCommand sqlComm = new OleDbCommand();

                sqlComm = new OleDbCommand("SELECT COUNT(*) FROM USERDELAILS ");

                Count = database.getSingleLong(sqlComm);
             
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetCountUserdetails");
                // A failure also yields 0, so a zero result cannot tell an empty table from a
                // failed query.
                Count = 0;
             
            }
            return Count;
        }
    }
}
