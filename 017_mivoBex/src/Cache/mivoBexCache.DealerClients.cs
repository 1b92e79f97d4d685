/*
 * Keeps a local OLE DB database in step with the cache and with data sent by the server. It
 * rewrites each venue's security rows, replaces or adds a dealer's client rows in USERS, clears
 * trading tables when the end-of-day version changes, and answers client and order-history report
 * queries. Each method builds parameterized OleDbCommand objects and hands them to the shared
 * database object: executeCommand for one command or a list, getDataSet for queries,
 * getSingleString for a single value and bulkUpdate for the security rewrite. Each method catches
 * its own exceptions and logs them to Logger, so callers get false, 0 or error code 9000 in a
 * ReportResponse instead. refreshLocalDatabase and RevertEodVertion share a user's EODVersion row:
 * the first reports the old version through LastEodVersion, and the second can write it back.
 */
namespace mivoBex.Cache
{
    using mivoBex;
    using mivoBex.DataBase;
    using mivoBex.FBLogging;
    using OMSMessagingAPI.Messages;
    using OMSMessagingAPI.Messages.Order.Response;
    using OMSMessagingAPI.Messages.Report.Response;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.OleDb;
    using OleDbCommand = OleDbStandIn.OleDbCommand;
    using System.Text;

    public partial class mivoBexCache
    {
        /// <summary>
        /// Writes each venue list in symbollist to the SECURITY table through bulkUpdate. DBUpdated
        /// takes bulkUpdate's result, so a list whose write returns false is tried again on the
        /// next call, and a list that succeeded is skipped from then on.
        /// </summary>
        public void UpdateDatabaseSymbolList()
        {
            // The catch sits outside the loop, so one exception stops the pass and any lists after
            // the failing one wait for a later call.
            try
            {
                foreach (ExchangeSymbolList symbolList in this.symbollist.Values)
                {
                    // Skips lists that have ReadToDatabase set and lists an earlier call already
                    // wrote.
                    if (symbolList.ReadToDatabase == false && !symbolList.DBUpdated)
                    {                      
                        // Removes every stored security of this venue so that the inserted rows
                        // replace the old set rather than add to it.
                        OleDbCommand workingDeleteCommand = new OleDbCommand("DELETE FROM SECURITY WHERE VENUECODE=@VENUECODE");
                        workingDeleteCommand.Parameters.AddWithValue("@VENUECODE", symbolList.Venue);
                        // The SELECT is built as plain text with the venue placed inside quotes,
                        // which is why the venue goes through EscapeSqlLiteral instead of a
                        // parameter.
                        StringBuilder workingCommand = new StringBuilder();
                        OleDbCommand workingInsertCommand = new OleDbCommand();
                        // Records the list's major and minor file version for the venue. It is
                        // handed to bulkUpdate together with the row commands.
                        OleDbCommand workingUpdateCommand = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion" +
                            "  where venue=@venue");
                        workingUpdateCommand.Parameters.AddWithValue("@majorversion", symbolList.MajorFileVersion);
                        workingUpdateCommand.Parameters.AddWithValue("@minorversion", symbolList.MinorFileVersion);
                        workingUpdateCommand.Parameters.AddWithValue("@venue", symbolList.Venue);

                        // Lists with isFO set use the column set with expiry, strike, market lot
                        // and option type. Other lists use series, price band, face value, support
                        // and resistance levels, the 52-week range and pivot point.
                        if (symbolList.isFO)
                        {
                            // EscapeSqlLiteral doubles single quotes, so a venue O'X is written
                            // into the text as 'O''X'.
                            workingCommand.AppendFormat(@"SELECT VENUECODE,VENUESCRIPCODE,INSTRUMENTTYPE,SECURITYCODE,SECURITYNAME,
                                EXPIRATIONDATE,STRIKEPRICE,MARKETLOT,OPTIONTYPE,ACTIVE,STATUS,SECTORCODE,SUBSECTORCODE,
                                Announcement,ResearchDescBuyOrSell,ReasearchdescNewsPath,EXTSCRIPCODE3,CLOSINGRATE,Units,TickSize,ISIN 
                                FROM Security WHERE VENUECODE='{0}'", EscapeSqlLiteral(symbolList.Venue));

                            // The parameters below are added in the same order as the placeholders
                            // in this INSERT. Keep the two lists aligned if a column is added or
                            // removed.
                            workingInsertCommand.CommandText = @"INSERT INTO SECURITY(VENUECODE,VENUESCRIPCODE,INSTRUMENTTYPE,
                                SECURITYCODE,SECURITYNAME,EXPIRATIONDATE,STRIKEPRICE,MARKETLOT,OPTIONTYPE,ACTIVE,
                                STATUS,SECTORCODE,SUBSECTORCODE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,
                                REASEARCHDESCNEWSPATH,EXTSCRIPCODE3,CLOSINGRATE,Units,TickSize,ISIN) VALUES (
                                @VENUECODE,@VENUESCRIPCODE,@INSTRUMENTTYPE,@SECURITYCODE,@SECURITYNAME,@EXPIRATIONDATE,
                                @STRIKEPRICE,@MARKETLOT,@OPTIONTYPE,@ACTIVE,@STATUS,@SECTORCODE,@SUBSECTORCODE,
                                @ANNOUNCEMENT,@RESEARCHDESCBUYORSELL,@REASEARCHDESCNEWSPATH,@EXTSCRIPCODE3,@CLOSINGRATE,@Units,@TickSize,@ISIN)";
                            // The fourth argument names the source column whose value fills the
                            // parameter for each row. The size caps the VarChar length, e.g.
                            // OPTIONTYPE allows 2 characters and ACTIVE 1.
                            workingInsertCommand.Parameters.Add("@VENUECODE", OleDbType.VarChar, 20, "VENUECODE");
                            workingInsertCommand.Parameters.Add("@VENUESCRIPCODE", OleDbType.VarChar, 20, "VENUESCRIPCODE");
                            workingInsertCommand.Parameters.Add("@INSTRUMENTTYPE", OleDbType.VarChar, 50, "INSTRUMENTTYPE");
                            workingInsertCommand.Parameters.Add("@SECURITYCODE", OleDbType.VarChar, 20, "SECURITYCODE");
                            workingInsertCommand.Parameters.Add("@SECURITYNAME", OleDbType.VarChar, 100, "SECURITYNAME");
                            workingInsertCommand.Parameters.Add("@EXPIRATIONDATE", OleDbType.VarChar, 50, "EXPIRATIONDATE");
                            workingInsertCommand.Parameters.Add("@STRIKEPRICE", OleDbType.VarChar, 50, "STRIKEPRICE");
                            // MARKETLOT is the only Integer parameter in this branch. Fields that
                            // look numeric, such as STRIKEPRICE and CLOSINGRATE, are still passed
                            // as VarChar.
                            workingInsertCommand.Parameters.Add("@MARKETLOT", OleDbType.Integer, 50, "MARKETLOT");
                            workingInsertCommand.Parameters.Add("@OPTIONTYPE", OleDbType.VarChar, 2, "OPTIONTYPE");
                            workingInsertCommand.Parameters.Add("@ACTIVE", OleDbType.VarChar, 1, "ACTIVE");
                            workingInsertCommand.Parameters.Add("@STATUS", OleDbType.VarChar, 3, "STATUS");
                            workingInsertCommand.Parameters.Add("@SECTORCODE", OleDbType.VarChar, 50, "SECTORCODE");
                            workingInsertCommand.Parameters.Add("@SUBSECTORCODE", OleDbType.VarChar, 50, "SUBSECTORCODE");
                            workingInsertCommand.Parameters.Add("@ANNOUNCEMENT", OleDbType.VarChar, 50, "ANNOUNCEMENT");
                            workingInsertCommand.Parameters.Add("@RESEARCHDESCBUYORSELL", OleDbType.VarChar, 50, "RESEARCHDESCBUYORSELL");
                            workingInsertCommand.Parameters.Add("@REASEARCHDESCNEWSPATH", OleDbType.VarChar, 50, "REASEARCHDESCNEWSPATH");
                            workingInsertCommand.Parameters.Add("@EXTSCRIPCODE3", OleDbType.VarChar, 50, "EXTSCRIPCODE3");
                            workingInsertCommand.Parameters.Add("@CLOSINGRATE", OleDbType.VarChar, 50, "CLOSINGRATE");
                            workingInsertCommand.Parameters.Add("@Units", OleDbType.VarChar, 50, "Units");
                            workingInsertCommand.Parameters.Add("@TickSize", OleDbType.VarChar, 50, "TickSize");
                            workingInsertCommand.Parameters.Add("@ISIN", OleDbType.VarChar, 50, "ISIN");
                        }
                        else
                        {
                            // The WHERE clause limits the read to the same venue that
                            // workingDeleteCommand clears.
                            workingCommand.AppendFormat(@"SELECT VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FLOORPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,HIGH52WEEK,LOW52WEEK,EXTSCRIPCODE3,FLOORPRICE,CLOSINGRATE,Units,TickSize,PIVOTPoint,ISIN FROM  SECURITY WHERE VENUECODE='{0}'", EscapeSqlLiteral(symbolList.Venue));
                            
                            workingInsertCommand.CommandText = @"INSERT INTO SECURITY( VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,HIGH52WEEK,LOW52WEEK,EXTSCRIPCODE3,FLOORPRICE,CLOSINGRATE,Units,TickSize,PIVOTPoint,ISIN) VALUES(@VENUECODE,@VENUESCRIPCODE,@SECURITYCODE,@SERIES,@SECURITYNAME,@ACTIVE,@STATUS,@CEILINGPRICE,@FACEVALUE,@SECTORCODE,@SUBSECTORCODE,@FIRSTSUPPORT,@SECONDSUPPORT,@FIRSTRESISTANCE,@SECONDRESISTANCE,@ANNOUNCEMENT,@RESEARCHDESCBUYORSELL,@REASEARCHDESCNEWSPATH,@HIGH52WEEK,@LOW52WEEK,@EXTSCRIPCODE3,@FLOORPRICE,@CLOSINGRATE,@Units,@TickSize,@PIVOTPoint,ISIN)";
                            workingInsertCommand.Parameters.Add("@VENUECODE", OleDbType.VarChar, 0, "VENUECODE");
                            workingInsertCommand.Parameters.Add("@VENUESCRIPCODE", OleDbType.VarChar, 20, "VENUESCRIPCODE");
                            workingInsertCommand.Parameters.Add("@SECURITYCODE", OleDbType.VarChar, 20, "SECURITYCODE");
                            // SERIES is capped at 5 characters.
                            workingInsertCommand.Parameters.Add("@SERIES", OleDbType.VarChar, 5, "SERIES");
                            workingInsertCommand.Parameters.Add("@SECURITYNAME", OleDbType.VarChar, 100, "SECURITYNAME");
                            workingInsertCommand.Parameters.Add("@ACTIVE", OleDbType.VarChar, 1, "ACTIVE");
                            workingInsertCommand.Parameters.Add("@STATUS", OleDbType.VarChar, 3, "STATUS");
                            // Price-band and face-value fields are VarChar capped at 25
                            // characters.
                            workingInsertCommand.Parameters.Add("@CEILINGPRICE", OleDbType.VarChar, 25, "CEILINGPRICE");
                            workingInsertCommand.Parameters.Add("@FACEVALUE", OleDbType.VarChar, 25, "FACEVALUE");
                            workingInsertCommand.Parameters.Add("@SECTORCODE", OleDbType.VarChar, 50, "SECTORCODE");
                            workingInsertCommand.Parameters.Add("@SUBSECTORCODE", OleDbType.VarChar, 50, "SUBSECTORCODE");
                            // The support and resistance levels are each capped at 5 characters.
                            workingInsertCommand.Parameters.Add("@FIRSTSUPPORT", OleDbType.VarChar, 5, "FIRSTSUPPORT");
                            workingInsertCommand.Parameters.Add("@SECONDSUPPORT", OleDbType.VarChar, 5, "SECONDSUPPORT");
                            workingInsertCommand.Parameters.Add("@FIRSTRESISTANCE", OleDbType.VarChar, 5, "FIRSTRESISTANCE");
                            workingInsertCommand.Parameters.Add("@SECONDRESISTANCE", OleDbType.VarChar, 5, "SECONDRESISTANCE");
                            workingInsertCommand.Parameters.Add("@ANNOUNCEMENT", OleDbType.VarChar, 50, "ANNOUNCEMENT");
                            workingInsertCommand.Parameters.Add("@RESEARCHDESCBUYORSELL", OleDbType.VarChar, 50, "RESEARCHDESCBUYORSELL");
                            workingInsertCommand.Parameters.Add("@REASEARCHDESCNEWSPATH", OleDbType.VarChar, 50, "REASEARCHDESCNEWSPATH");
                            // The 52-week parameters take their values from source columns named
                            // 52WEEKHIGH and 52WEEKLOW, not HIGH52WEEK and LOW52WEEK. The row data
                            // must use those names.
                            workingInsertCommand.Parameters.Add("@HIGH52WEEK", OleDbType.VarChar, 25, "52WEEKHIGH");
                            workingInsertCommand.Parameters.Add("@LOW52WEEK", OleDbType.VarChar, 25, "52WEEKLOW");
                            workingInsertCommand.Parameters.Add("@EXTSCRIPCODE3", OleDbType.VarChar, 50, "EXTSCRIPCODE3");
                            workingInsertCommand.Parameters.Add("@FLOORPRICE", OleDbType.VarChar, 50, "FLOORPRICE");
                            workingInsertCommand.Parameters.Add("@CLOSINGRATE", OleDbType.VarChar, 50, "CLOSINGRATE");
                            workingInsertCommand.Parameters.Add("@Units", OleDbType.VarChar, 50, "Units");
                            workingInsertCommand.Parameters.Add("@TickSize", OleDbType.VarChar, 50, "TickSize");
                            workingInsertCommand.Parameters.Add("@PIVOTPoint", OleDbType.VarChar, 50, "PIVOTPoint");    
                            workingInsertCommand.Parameters.Add("@ISIN", OleDbType.VarChar, 50, "ISIN");
                        }
                        // bulkUpdate receives the SELECT text, the delete, insert and version
                        // commands and the list's symbols. Its bool result decides whether this
                        // venue is written again later.
                        symbolList.DBUpdated = database.bulkUpdate(workingCommand.ToString(), workingDeleteCommand, workingInsertCommand, workingUpdateCommand, symbolList.symbols);
                    }
                }
            }
            catch (Exception ex)
            {
                // Only logged: the method returns nothing, so a caller cannot tell that a pass
                // stopped early.
                Logger.WriteErrorLog(ex, "UpdateDatabaseSymbolList");
            }

        }

        /// <summary>
        /// Prepares a value for placement between single quotes in SQL text. Null becomes an empty
        /// string, and each ' becomes ''.
        /// </summary>
        private static string EscapeSqlLiteral(object value)
        {
            if (value == null)
            {
                return "";
            }
            return value.ToString().Replace("'", "''");
        }

        /// <summary>
        /// Empties NETPOSITION and then has messages refresh its message log. It returns true only
        /// when both steps finish without an exception. If the delete throws, the log refresh is
        /// not reached.
        /// </summary>
        public bool RefreshNetPosition()
        {
            try
            {
                OleDbCommand command = new OleDbCommand("DELETE FROM NETPOSITION");
                database.executeCommand(command);
                this.messages.RefreshMessagelog();
                return true;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "RefreshNetPosition");
                return false;
            }
        }

        /// <summary>
        /// Replaces the USERS table with the rows of dtDealerClient, giving every row DealerCode as
        /// its parent. The delete and all inserts go to executeCommand as one list, and its bool
        /// result is returned. An empty table gives a list holding only the delete, so USERS ends
        /// up empty.
        /// </summary>
        public bool UpdateDealerClient(DataTable dtDealerClient, string DealerCode)
        {
            try
            {
                List<OleDbCommand> Cmdlist;
                OleDbCommand command;

                Cmdlist = new List<OleDbCommand>();
                // Clears every user, not only this dealer's clients. It is first in the list so
                // the inserts come after it.
                command = new OleDbCommand("DELETE FROM USERS");
                Cmdlist.Add(command);

                foreach (DataRow row in dtDealerClient.Rows)
                {
                    // A new command is built for each row so each insert carries its own parameter
                    // values.
                    command = new OleDbCommand("INSERT INTO USERS(USERCODE,USERNAME,PARENTUSERCODE,CLIENTTYPE,CUSTODIANID,DECIMALSANDROUNDORTRUNCATE,BNPPCLIENTCODES,PHONENO,ROLEID,CLIENTSUBTYPE,EMAILID) " +
                        "VALUES(@USERCODE,@USERNAME,@PARENTUSERCODE,@CLIENTTYPE,@CUSTODIANID,@DECIMALSANDROUNDORTRUNCATE," +
                        "@BNPPCLIENTCODES,@PHONENO,@ROLEID,@CLIENTSUBTYPE,@EMAILID)");
                    // A column absent from the table gets a default: an empty string for most
                    // fields, 0 for CLIENTTYPE and "60" for ROLEID.
                    if (dtDealerClient.Columns.Contains("USERCODE")) { command.Parameters.AddWithValue("@USERCODE", row["USERCODE"]); } else { command.Parameters.AddWithValue("@USERCODE", ""); }
                    if (dtDealerClient.Columns.Contains("USERNAME")) { command.Parameters.AddWithValue("@USERNAME", row["USERNAME"] == null ? "" : row["USERNAME"]); } else { command.Parameters.AddWithValue("@USERNAME", ""); }
                    command.Parameters.AddWithValue("@PARENTUSERCODE", DealerCode);
                    if (dtDealerClient.Columns.Contains("CLIENTTYPE")) { command.Parameters.AddWithValue("@CLIENTTYPE", row["CLIENTTYPE"] == null ? ""  : row["CLIENTTYPE"]); } else { command.Parameters.AddWithValue("@CLIENTTYPE", 0); }
                    if (dtDealerClient.Columns.Contains("CUSTODIANID")) { command.Parameters.AddWithValue("@CUSTODIANID", row["CUSTODIANID"] == null ? "" : row["CUSTODIANID"]); } else { command.Parameters.AddWithValue("@CUSTODIANID", ""); }
                    // GetVal turns a DBNull cell into an empty string, e.g. a row with no phone
                    // number stores "" in PHONENO.
                    if (dtDealerClient.Columns.Contains("DECIMALSANDROUNDORTRUNCATE")) { command.Parameters.AddWithValue("@DECIMALSANDROUNDORTRUNCATE", GetVal(row,"DECIMALSANDROUNDORTRUNCATE", dtDealerClient)); } else { command.Parameters.AddWithValue("@DECIMALSANDROUNDORTRUNCATE", ""); }
                    if (dtDealerClient.Columns.Contains("BNPPCLIENTCODES")) { command.Parameters.AddWithValue("@BNPPCLIENTCODES", GetVal(row, "BNPPCLIENTCODES", dtDealerClient)); } else { command.Parameters.AddWithValue("@BNPPCLIENTCODES", ""); }
                    if (dtDealerClient.Columns.Contains("PHONENO")) { command.Parameters.AddWithValue("@PHONENO", GetVal(row, "PHONENO", dtDealerClient)); } else { command.Parameters.AddWithValue("@PHONENO", ""); }
                    // ROLEID becomes "60" when the cell is null or DBNull or converts to 0;
                    // otherwise its text is used, e.g. 5 gives "5". Convert.ToInt32 throws on
                    // non-numeric text, which sends control to the catch before any command runs,
                    // so USERS is left unchanged and false is returned.
                    if (dtDealerClient.Columns.Contains("ROLEID")) { command.Parameters.AddWithValue("@ROLEID", (row["ROLEID"] == null || row["ROLEID"] == DBNull.Value || Convert.ToInt32(row["ROLEID"]) == 0 ? "60" : row["ROLEID"].ToString())); } else {

                        command.Parameters.AddWithValue("@ROLEID", "60");
                    }
                    if (dtDealerClient.Columns.Contains("CLIENTSUBTYPE"))
                    {
                        command.Parameters.AddWithValue("@CLIENTSUBTYPE", (row["CLIENTSUBTYPE"] == null ? "" : row["CLIENTSUBTYPE"].ToString()));
                    }
                    else { command.Parameters.AddWithValue("@CLIENTSUBTYPE", ""); }
                    if (dtDealerClient.Columns.Contains("EMAILID"))
                    {
                        command.Parameters.AddWithValue("@EMAILID", (row["EMAILID"] == null ? "" : row["EMAILID"].ToString()));
                    }
                    else { command.Parameters.AddWithValue("@EMAILID", ""); }


                    Cmdlist.Add(command);
                }
                // Nothing is written until every row has been turned into a command.
                return database.executeCommand(Cmdlist);
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "UpdateDealerClient");
                return false;
            }
        }

        /// <summary>
        /// Replaces one client from a pipe-delimited record. Field 0 is the user code, followed by
        /// name, client type, custodian ids, the decimals setting, phone, e-mail and client subtype
        /// at positions 1 to 7. Returns executeCommand's value for the insert, or 0 after an
        /// exception. With fewer than eight fields, indexing throws after the delete has already
        /// run, so the old row is gone and 0 is returned.
        /// </summary>
        public int UpdateNewDealerClient(string NewClientDtl, string DealerCode)
        {
            try
            {
                string[] strColumnValue = NewClientDtl.Split(new char[] {'|'});
                OleDbCommand command;

                // Deleting first means that sending the same user code again replaces the row
                // instead of adding a second one. The delete's own result is not used.
                command = new OleDbCommand("DELETE * FROM USERS WHERE USERCODE=@USERCODE");
                command.Parameters.AddWithValue("@USERCODE", strColumnValue[0]);
                database.executeCommand(command);

                command = new OleDbCommand("INSERT INTO USERS(USERCODE,USERNAME,PARENTUSERCODE,CLIENTTYPE,CUSTODIANID,DECIMALSANDROUNDORTRUNCATE,PHONENO,ROLEID,EMAILID,CLIENTSUBTYPE)" +
                    "VALUES(@USERCODE,@USERNAME,@PARENTUSERCODE,@CLIENTTYPE,@CUSTODIANID,@DECIMALSANDROUNDORTRUNCATE,@PHONENO,@ROLEID,@EMAILID,@CLIENTSUBTYPE)");
                command.Parameters.AddWithValue("@USERCODE", strColumnValue[0]);
                command.Parameters.AddWithValue("@USERNAME", strColumnValue[1]);
                command.Parameters.AddWithValue("@PARENTUSERCODE", DealerCode);
                command.Parameters.AddWithValue("@CLIENTTYPE", strColumnValue[2]);
                // Commas in this field are stored as pipes, e.g. C1,C2 becomes C1|C2. The incoming
                // field cannot hold pipes because the record is split on them.
                command.Parameters.AddWithValue("@CUSTODIANID", strColumnValue[3].Replace(',', '|'));
                command.Parameters.AddWithValue("@DECIMALSANDROUNDORTRUNCATE", strColumnValue[4]);
                command.Parameters.AddWithValue("@PHONENO", strColumnValue[5]);
                // New clients always get role "60", the same default UpdateDealerClient uses.
                command.Parameters.AddWithValue("@ROLEID", "60");
                command.Parameters.AddWithValue("@EMAILID", strColumnValue[6]);
                command.Parameters.AddWithValue("@CLIENTSUBTYPE", strColumnValue[7].Replace(',', '|'));

                return  database.executeCommand(command);
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "UpdateNewDealerClient");
                return 0;
            }
        }

        /// <summary>
        /// Reads the same pipe-delimited record as UpdateNewDealerClient. Only records with more
        /// than eight fields cause a write: fields 8 and 9 set the two exclusion flags in
        /// USERDELAILS for the user in field 0. Otherwise 0 is returned. A record of exactly nine
        /// fields throws on field 9, and the catch returns 0.
        /// </summary>
        public int UpdateNewUserdetails(string NewClientDtl)
        {
            try
            {
                string[] strColumnValue = NewClientDtl.Split(new char[] { '|' });
                OleDbCommand command;

                if (strColumnValue.Length > 8) 
                {
                    command = new OleDbCommand("UPDATE USERDELAILS SET EXCLUDERMSUSERS=@EXCLUDERMSUSERS,EXCLUDERMSMESSAGEPOPUP=@EXCLUDERMSMESSAGEPOPUP WHERE USERCODE=@USERCODE");
                    command.Parameters.AddWithValue("@EXCLUDERMSUSERS", strColumnValue[8]);
                    command.Parameters.AddWithValue("@EXCLUDERMSMESSAGEPOPUP", strColumnValue[9]);
                    command.Parameters.AddWithValue("@USERCODE", strColumnValue[0]);

                    return database.executeCommand(command);
                }
                return 0;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "UpdateNewUserdetails");
                return 0;
            }
        }

        /// <summary>
        /// Returns 0 for every input and touches no table.
        /// </summary>
        public int UpdateNewMasterBlock(string NewClientDtl)
        {
            return 0;
        }

        /// <summary>
        /// Returns the cell's value, or an empty string when the column is missing or the cell
        /// holds DBNull.
        /// </summary>
        private Object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            Object val = null;
            string strMsg = "";
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
            {
                val = rw[fieldName];
            }
            else
            {
                val = strMsg;
            }
            return val;
        }

        /// <summary>
        /// Returns the clients whose parent is the requesting user, ordered by USERCODE, as a table
        /// named RESULT. The header carries error code 0 on success, or 9000 with no dataset set
        /// when the query throws.
        /// </summary>
        public ReportResponse getDealerClient(OMSMessagingAPI.Messages.Report.Request.DealerClientsRequest dealerClientsRequest)
        {
            OMSMessagingAPI.Messages.Report.Response.ReportResponse OrderResponse = new ReportResponse();
            try
            {
                OleDbCommand command = new OleDbCommand(
                    "SELECT USERCODE,USERNAME,CLIENTTYPE,CUSTODIANID,DECIMALSANDROUNDORTRUNCATE,BNPPCLIENTCODES,PHONENO,ROLEID,CLIENTSUBTYPE FROM USERS WHERE " +
                                                            "PARENTUSERCODE = @PARENTCODE ORDER BY USERCODE");
                command.Parameters.AddWithValue("@ParentCode", dealerClientsRequest.getUserCode());
                OrderResponse.setDataset(database.getDataSet(command, "RESULT"));
                OrderResponse.getDTOHeader().setErrorCode(0);
                return OrderResponse;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "getDealerClient");
                OrderResponse.getDTOHeader().setErrorCode(9000);
            }
            return OrderResponse;
        }

        /// <summary>
        /// Lists each distinct ordering user code found in ORD for orders entered by
        /// orderStatus.EnteringUserCode. orderStatus must hold the current entering user before the
        /// call.
        /// </summary>
        public ReportResponse getOrderClients()
        {
            OMSMessagingAPI.Messages.Report.Response.ReportResponse OrderResponse = new ReportResponse();
            try
            {
                OleDbCommand command = new OleDbCommand(
                    "SELECT DISTINCT ORDERINGUSERCODE FROM ORD Where EnteringUsercode=@EnteringUsercode");
                command.Parameters.AddWithValue("@EnteringUsercode", orderStatus.EnteringUserCode);
                OrderResponse.setDataset(database.getDataSet(command, "RESULT"));
                OrderResponse.getDTOHeader().setErrorCode(0);
                return OrderResponse;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "getOrderClients");
                // On failure the response keeps no dataset and carries 9000, the same code the
                // other report methods use.
                OrderResponse.getDTOHeader().setErrorCode(9000);
            }
            return OrderResponse;
        }

        /// <summary>
        /// Compares the user's stored end-of-day major version with majorVersion. LastEodVersion
        /// receives the stored value before any change, so RevertEodVertion can restore it. A
        /// mismatch, or b_EOD already true, clears ORD, ORDLOG, PORTFOLIO and NETPOSITION, stores
        /// the new version and resets MessageSlNo, then sets b_EOD and refreshes the message
        /// database. Example: stored 41 and majorVersion "42" clears the tables and sets
        /// LastEodVersion to 41. Returns true unless an exception is thrown.
        /// </summary>
        public bool refreshLocalDatabase(string majorVersion, string minorVersion, string Usercode, ref long LastEodVersion, ref bool b_EOD)
        {
            try
            {
                long dbMajorVersion = 0;
                long desMajorVersion = 0;
                List<OleDbCommand> Cmdlist;
                OleDbCommand command;

                command = new OleDbCommand("SELECT MAJORVERSION FROM EODVersion WHERE USERCODE=@USERCODE");
                command.Parameters.AddWithValue("@USERCODE", Usercode);
                // An empty or non-numeric result leaves dbMajorVersion at 0.
                long.TryParse(database.getSingleString(command), out dbMajorVersion);
                // Zero covers both a missing row and a stored 0. In either case a row with version
                // 0 is inserted.
                if (dbMajorVersion == 0)
                {
                    command = new OleDbCommand("INSERT INTO EODVersion(MAJORVERSION,MINORVERSION,USERCODE) Values(@MAJORVERSION,@MINORVERSION,@USERCODE)");
                    command.Parameters.AddWithValue("@MAJORVERSION", 0);
                    command.Parameters.AddWithValue("@MINORVERSION", 0);
                    command.Parameters.AddWithValue("@USERCODE", Usercode);
                    database.executeCommand(command);
                }
                // A non-numeric majorVersion also parses as 0, so it matches a stored 0 and clears
                // nothing unless b_EOD is already set.
                long.TryParse(majorVersion, out desMajorVersion);
                LastEodVersion = dbMajorVersion;
                if (dbMajorVersion != desMajorVersion || b_EOD)
                {
                    Cmdlist = new List<OleDbCommand>();
                    command = new OleDbCommand("DELETE FROM ORD");
                    Cmdlist.Add(command);
                    command = new OleDbCommand("DELETE FROM ORDLOG");
                    Cmdlist.Add(command);
                    command = new OleDbCommand("DELETE FROM PORTFOLIO");
                    Cmdlist.Add(command);
                    command = new OleDbCommand("DELETE FROM NETPOSITION");
                    Cmdlist.Add(command);
                    command = new OleDbCommand("UPDATE EODVersion SET MAJORVERSION=@MAJORVERSION WHERE USERCODE=@USERCODE");
                    // Stores majorVersion as received, not the parsed number.
                    command.Parameters.AddWithValue("@MAJORVERSION", majorVersion);
                    command.Parameters.AddWithValue("@USERCODE", Usercode);
                    Cmdlist.Add(command);
                    // Resets the message serial number together with the cleared tables.
                    command = new OleDbCommand("Update MessageSlNo Set SlNo=0");
                    Cmdlist.Add(command);
                    // The list's result is not checked: b_EOD is set and the message database
                    // refreshed either way.
                    database.executeCommand(Cmdlist);
                    b_EOD = true;
                    this.messages.RefreshMessageDB();
                }
                return true;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "refreshLocalDatabase");
                return false;
            }
        }

        /// <summary>
        /// Writes the given version back as the user's stored major version, such as the
        /// LastEodVersion value refreshLocalDatabase reported. Errors are only logged.
        /// </summary>
        public void RevertEodVertion(string Usercode, long OldEODVersion)
        {
            try
            {
                OleDbCommand command = new OleDbCommand("UPDATE EODVersion SET MAJORVERSION=@MAJORVERSION WHERE USERCODE=@USERCODE");
                command.Parameters.AddWithValue("@MAJORVERSION", OldEODVersion);
                command.Parameters.AddWithValue("@USERCODE", Usercode);
                database.executeCommand(command);
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "RevertEodVertion");
            }
        }

        /// <summary>
        /// Returns the ORDLOG history of one transaction, oldest first, as table RESULT. The IIf
        /// expressions blank columns by ORDERTYPE. Type '13' shows LASTEXECQTY and LASTEXECPRICE as
        /// QUANTITY and PRICE and blanks the entering user, price condition, trigger price, channel
        /// and disclosed quantity. Types '9', '10' and '11' give a Null quantity and blank most
        /// other columns. Example: a type '13' row with LASTEXECQTY 50 shows QUANTITY 50. ORDERTIME
        /// and LASTUPDATEDON are always returned unchanged.
        /// </summary>
        public ReportResponse GetOrderDetails(OMSMessagingAPI.Messages.Report.Request.OrderDetailsRequest OrddetailsReq)
        {
            OMSMessagingAPI.Messages.Report.Response.ReportResponse OrderResponse = new ReportResponse();
            try
            {
                OleDbCommand command = new OleDbCommand(
                    @"SELECT ORDERTYPE, VENUEEXECUTIONID,
                    IIf(ORDERTYPE='13',LASTEXECQTY,IIf(ORDERTYPE In ('9','10','11'),Null,A.QUANTITY)) AS QUANTITY,
                    IIf(ORDERTYPE='13',A.LASTEXECPRICE,IIf(A.ORDERTYPE In ('9','10','11'),'',A.PRICE)) AS PRICE, 
                    IIf(A.ORDERTYPE In ('9','10','11','13'),'',A.ENTERINGUSERCODE) AS ENTERINGUSERCODE, 
                    IIf(A.ORDERTYPE In ('9','10','11','13'),'',A.PRICECONDITION) AS PRICECONDITION, 
                    IIf(A.ORDERTYPE In ('9','10','11','13'),'',A.TRIGGERPRICE) AS TRIGGERPRICE, 
                    IIf(A.ORDERTYPE In ('9','10','11','13'),'',A.CHANNEL) AS CHANNEL, A.ORDERTIME, 
                    IIf(A.ORDERTYPE In ('9','10','11'),'',A.REMAININGQTY) AS REMAININGQTY, 
                    IIf(A.ORDERTYPE In ('9','10','11'),'',A.VENUEERRORMESSAGE) AS VENUEERRORMESSAGE, 
                    IIf(A.ORDERTYPE In ('9','10','11'),'',A.VENUEERRORCODE) AS VENUEERRORCODE, 
                    IIf(ORDERTYPE In ('9','10','11','13'),'',A.DISCLOSEDQUANTITY) AS DISCLOSEDQUANTITY,
                    IIf(A.ORDERTYPE In ('9','10','11'),'',A.ECMESSAGECODE) AS ECMESSAGECODE, 
                    IIf(A.ORDERTYPE In ('9','10','11'),'',A.ECMESSAGE) AS ECMESSAGE,  
                    A.LASTUPDATEDON FROM ORDLOG AS A WHERE TRANSID=@TRANSID ORDER BY LASTUPDATEDON");
                // Selects the transaction's rows by TRANSID from the request.
                command.Parameters.AddWithValue("@TRANSID", OrddetailsReq.getTransID());
                OrderResponse.setDataset(database.getDataSet(command, "RESULT"));
                OrderResponse.getDTOHeader().setErrorCode(0);
                return OrderResponse;
            }
            catch (Exception exception)
            {
                Logger.WriteErrorLog(exception, "GetOrderDetails");
                // On failure the response carries error code 9000 and no dataset.
                OrderResponse.getDTOHeader().setErrorCode(9000);
            }
            return OrderResponse;
        }
    }
}
