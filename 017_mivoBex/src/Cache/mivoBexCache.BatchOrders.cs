/*
 * Stores, edits and reads batch orders, and answers a few order and position reports, by running
 * OleDb commands against the order database held in the shared `database` field. Each method
 * builds its SQL text step by step, often starting from `WHERE 1=1` so every optional filter can
 * be appended as `AND ...`, and adds a parameter for each placeholder as it goes. OleDb binds
 * parameters by position, not by name, so each method adds its values in the same order as the
 * placeholders appear in the text. Every method catches its own exceptions and logs them under its
 * own name through `Logger.WriteErrorLog`. Callers then get 0, null, an unchanged table or error
 * code 9000 instead of an exception. The report queries also read the entering user code from the
 * shared `orderStatus` field.
 */
using System;
using System.Data;
using System.Data.OleDb;
using OMSMessagingAPI.Messages.Order.Response;
using SubscribSymbols.gclass;
using OMSMessagingAPI.Messages.Report.Response;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        /// <summary>
        /// Reads the schema version, creating a row with version 0 when the table has none. A
        /// result of -1 from `getSingleLong` is taken to mean that no row exists. In that case the
        /// insert runs and 0 is returned, so the next call reads 0 instead of -1.
        /// </summary>
        public long GetSchemaVersion()
        {
            long ver = 0;
            try {
                OleDbCommand dbcmd = new OleDbCommand("Select Version from SchemaVersion");
                ver = database.getSingleLong (dbcmd);

                if (ver == -1) {
                    dbcmd = new OleDbCommand("Insert into SchemaVersion(Version) Values(@Version)");
                    dbcmd.Parameters.AddWithValue ("@Version", 0);
                    database.executeCommand (dbcmd);
                    ver = 0;
                }
            } catch (Exception ex) {
                // If the read or the insert throws, the value returned is whatever `ver` held at
                // that point: 0 if the read failed, or -1 if only the insert failed.
                mivoBex.FBLogging.Logger.WriteErrorLog (ex,"GetSchemaVersion");
            }
            return ver;
        }

        /// <summary>
        /// Lists the distinct ordering client codes that have any executed quantity among the
        /// orders entered by the current entering user. The rows come back in a data set table
        /// named RESULT, with error code 0 on success.
        /// </summary>
        public ReportResponse getTradedIntradayClients()
        {
            ReportResponse response=new ReportResponse();
            try{
                OleDbCommand dbcmd =new OleDbCommand("SELECT DISTINCT ORDERINGUSERCODE FROM ORD Where EXECQTY>0 and EnteringUsercode=@EnteringUsercode");
                // The entering user comes from the shared `orderStatus` field, not from a caller
                // argument, so the result depends on which user that field holds when this is
                // called.
                dbcmd.Parameters.AddWithValue("@EnteringUsercode",orderStatus.EnteringUserCode);
                response.setDataset(database.getDataSet(dbcmd,"RESULT"));
                response.getDTOHeader().setErrorCode(0);
            }catch(Exception e){
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"getTradedIntradayClients");
                // On any failure the response still returns, with no data set set here and error
                // code 9000, so callers must check the header code before reading rows.
                response.getDTOHeader().setErrorCode(9000);

            }
            return response;
        }
        /// <summary>
        /// Returns every client with traded activity. The first half takes this entering user's
        /// clients with executed quantity in ORD. The second half takes NETPOSITION clients with a
        /// positive previous sold or bought quantity who have no executed ORD order under any
        /// entering user. Because the second half excludes everyone the first half could return,
        /// `UNION ALL` adds no duplicates between the two halves.
        /// </summary>
        public ReportResponse getTradedClients(OrderInfo m_OrderInfo)
        {
            ReportResponse response=new ReportResponse();
            try
            {
                OleDbCommand dbcmd = new OleDbCommand();
                // This parameter is added before the text is built because its placeholder comes
                // first in the SQL. The venue parameters added later by `AddListParameters` sit
                // after it, which keeps the positional order correct.
                dbcmd.Parameters.AddWithValue("@EnteringUsercode",orderStatus.EnteringUserCode);
                string cmd = "(SELECT distinct O.ORDERINGUSERCODE FROM ORD O WHERE O.EnteringUsercode=@EnteringUsercode AND O.EXECQTY>0) UNION ALL " +
                                            "(SELECT  distinct ORDERINGUSERCODE FROM NETPOSITION P WHERE  P.ORDERINGUSERCODE " +
                                            "NOT IN (SELECT distinct O.Orderingusercode FROM ORD O WHERE O.EXECQTY>0 ) and";

                // The venue filter is added only when the exchange is non-empty. It applies only
                // to the NETPOSITION half of the union and holds one parameter per listed venue.
                if (m_OrderInfo.SetGetExchange != null && m_OrderInfo.SetGetExchange != "")
                {
                    cmd = cmd + " VenueCode in (" + AddListParameters(dbcmd, m_OrderInfo.SetGetExchange, "@VenueCode") + ") and";
                }
                // CLng converts the stored previous quantities to long integers before they are
                // tested, and the IS NOT NULL checks keep null quantities out of the conversion.
                cmd = cmd + "(( PreviousSoldQty IS NOT NULL and CLng(P.PreviousSoldQty)>0 )or " +
                                 "(PreviousBoughtQty IS NOT NULL and CLng( P.PreviousBoughtQty))))";
                dbcmd.CommandText = cmd;
                response.setDataset(database.getDataSet(dbcmd,"RESULT"));
                response.getDTOHeader().setErrorCode(0);
            }catch(Exception e){
                 mivoBex.FBLogging.Logger.WriteErrorLog(e,"getTradedClients");
                response.getDTOHeader().setErrorCode(9000);

            }
            return response;
        }
        private static string AddListParameters(OleDbCommand dbcmd, string list, string prefix)
        {
            string names = "";
            string[] items = list.Split(',');
            for (int i = 0; i < items.Length; i++)
            {
                // Surrounding spaces are removed first and then single quotes, so both `'B'` and `
                // B ` become B. Quotes inside the value are kept.
                string item = items[i].Trim().Trim('\'');
                if (item.Length == 0)
                    continue;
                string name = prefix + i;
                names += (names.Length > 0 ? "," : "") + name;
                dbcmd.Parameters.AddWithValue(name, item);
            }
            return names;
        }
        /// <summary>
        /// Applies a new quantity, price or both to every batch order that matches the filters
        /// taken from the order info. When `all` is false, venue and buy/sell filters are used as
        /// well. When `all` is true, only the entering user, symbol, client and remarks filters are
        /// used.
        /// </summary>
        public void updateBatchOrder(OrderInfo a_OrdInfo, string price, string qty, bool all)
        {
            try
            {
                OleDbCommand dbcmd = null;
                double Qty = 0;
                double PRC = 0;
                dbcmd = new OleDbCommand("UPDATE BATCHORDER ");
                if (!all)
                {
                    // Only the first matching case runs: both values, then quantity alone, then
                    // price alone. A value that fails to parse as a double is written as 0, so a
                    // quantity of "abc" sets QUANTITY to 0. A null `qty` or `price` throws here,
                    // the error is logged and no update runs.
                    if (!qty.Equals("") && !price.Equals(""))
                    {
                        dbcmd.CommandText += ("SET QUANTITY=@QUANTITY ,PRICE=@PRICE ");
                        Double.TryParse(qty, out Qty);
                        Double.TryParse(price, out PRC);
                        dbcmd.Parameters.AddWithValue("@QUANTITY", Qty);
                        dbcmd.Parameters.AddWithValue("@PRICE", PRC);
                    }
                    else if (!qty.Equals(""))
                    {
                        Double.TryParse(qty, out Qty);
                        dbcmd.CommandText += ("SET QUANTITY=@QUANTITY");
                        dbcmd.Parameters.AddWithValue("@QUANTITY", Qty);
                    }
                    else if (!price.Equals(""))
                    {
                        Double.TryParse(price, out PRC);
                        dbcmd.CommandText += ("SET PRICE=@PRICE  ");
                        dbcmd.Parameters.AddWithValue("@PRICE", PRC);
                    }
                    // `1=1` lets each filter below start with AND whatever mix of filters is
                    // present. When none is present, every row in BATCHORDER is updated.
                    dbcmd.CommandText += (" WHERE 1=1 ");
                    if (a_OrdInfo.SetGetLogin_id != null && !a_OrdInfo.SetGetLogin_id.Equals(""))
                    {
                        dbcmd.CommandText += (" AND ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", a_OrdInfo.SetGetLogin_id);
                    }

                    if (a_OrdInfo.SetGetLookup_symbol != null && !a_OrdInfo.SetGetLookup_symbol.Equals(""))
                    {
                        dbcmd.CommandText += (" AND SECURITYCODE=@SECURITYCODE ");
                        dbcmd.Parameters.AddWithValue("@SECURITYCODE", a_OrdInfo.SetGetLookup_symbol);
                    }
                    // The leading % makes venue a suffix match. For example, exchange "X" matches
                    // the venues "X" and "AX", but not "XA". The client filter below works the
                    // same way.
                    if (a_OrdInfo.SetGetExchange != null && !a_OrdInfo.SetGetExchange.Equals(""))
                    {
                        dbcmd.CommandText += (" AND VENUECODE LIKE @VENUECODE ");
                        dbcmd.Parameters.AddWithValue("@VENUECODE", "%" + a_OrdInfo.SetGetExchange);
                    }
                    if (a_OrdInfo.SetGetOrdering_client_id != null && !a_OrdInfo.SetGetOrdering_client_id.Equals(""))
                    {
                        dbcmd.CommandText += (" AND ORDERINGUSERCODE LIKE @ORDERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "%" + a_OrdInfo.SetGetOrdering_client_id);
                    }
                    if (a_OrdInfo.SetGetBuy_sell != null && !a_OrdInfo.SetGetBuy_sell.Equals(""))
                    {
                        dbcmd.CommandText += (" AND BUYORSELL=@BUYORSELL ");
                        dbcmd.Parameters.AddWithValue("@BUYORSELL", a_OrdInfo.SetGetBuy_sell.ToString());
                    }
                    if (a_OrdInfo.SetGetRemarks != null && !a_OrdInfo.SetGetRemarks.Equals(""))
                    {
                        dbcmd.CommandText += (" AND REMARKS=@REMARKS ");
                        dbcmd.Parameters.AddWithValue("@REMARKS", a_OrdInfo.SetGetRemarks);
                    }

                }
                else
                {
                    // This branch builds the same SET clause as the one above, but it leaves out
                    // the venue and buy/sell filters. It can therefore reach orders on every venue
                    // and on both sides for the given client, symbol and remarks.
                    if (!qty.Equals("") && !price.Equals(""))
                    {
                        dbcmd.CommandText += ("SET QUANTITY=@QUANTITY ,PRICE=@PRICE ");
                        Double.TryParse(qty, out Qty);
                        Double.TryParse(price, out PRC);
                        dbcmd.Parameters.AddWithValue("@QUANTITY", Qty);
                        dbcmd.Parameters.AddWithValue("@PRICE", PRC);
                    }
                    else if (!qty.Equals(""))
                    {
                        Double.TryParse(qty, out Qty);
                        dbcmd.CommandText += ("SET QUANTITY=@QUANTITY");
                        dbcmd.Parameters.AddWithValue("@QUANTITY", Qty);
                    }
                    else if (!price.Equals(""))
                    {
                        Double.TryParse(price, out PRC);
                        dbcmd.CommandText += ("SET PRICE=@PRICE  ");
                        dbcmd.Parameters.AddWithValue("@PRICE", PRC);
                    }
                    dbcmd.CommandText += (" WHERE 1=1 ");
                    if (a_OrdInfo.SetGetLogin_id != null && !a_OrdInfo.SetGetLogin_id.Equals(""))
                    {
                        dbcmd.CommandText += (" AND ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", a_OrdInfo.SetGetLogin_id);
                    }

                    if (a_OrdInfo.SetGetLookup_symbol != null && !a_OrdInfo.SetGetLookup_symbol.Equals(""))
                    {
                        dbcmd.CommandText += (" AND SECURITYCODE=@SECURITYCODE ");
                        dbcmd.Parameters.AddWithValue("@SECURITYCODE", a_OrdInfo.SetGetLookup_symbol);
                    }
                    if (a_OrdInfo.SetGetOrdering_client_id != null && !a_OrdInfo.SetGetOrdering_client_id.Equals(""))
                    {
                        dbcmd.CommandText += (" AND ORDERINGUSERCODE LIKE @ORDERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "%" + a_OrdInfo.SetGetOrdering_client_id);
                    }
                    if (a_OrdInfo.SetGetRemarks != null && !a_OrdInfo.SetGetRemarks.Equals(""))
                    {
                        dbcmd.CommandText += (" AND REMARKS=@REMARKS ");
                        dbcmd.Parameters.AddWithValue("@REMARKS", a_OrdInfo.SetGetRemarks);
                    }

                }
                  // Both branches share this single execution, so an error in either of them is
                  // logged once under "updateBatchOrder".
                  database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"updateBatchOrder");
            }
        }
        /// <summary>
        /// Overwrites every editable column of the single batch order whose ID equals the order
        /// info's batch order id. Null text fields are written as empty strings, and a missing or
        /// non-positive trading session is written as market phase 1.
        /// </summary>
        public void EditOrder(OrderInfo a_OrdInfo)
        {
            try
            {
                OleDbCommand dbcmd = null;
                double ID = 0;
                // An id that does not parse leaves ID at 0, and the update then targets ID 0.
                Double.TryParse(a_OrdInfo.SetGetBatchOrdID, out ID);
                dbcmd = new OleDbCommand("UPDATE BATCHORDER ");
                // The parameters below must be added in exactly this SET order, with ID last for
                // the WHERE clause, because OleDb ignores the names and binds by position.
                dbcmd.CommandText += ("SET QUANTITY=@QUANTITY ,PRICE=@PRICE,PRICECONDITION=@PRICECONDITION,TIMECOND=@TIMECOND,IOC=@IOC,DISCQTY=@DISCQTY,TRIGGERPRICE=@TRIGGERPRICE,PRODUCTTYPE=@PRODUCTTYPE,SECURITYCODE=@SECURITYCODE,ORDERINGUSERCODE=@ORDERINGUSERCODE,SERIES=@SERIES,LOT=@LOT,REMARKS=@REMARKS,EXPDATE=@EXPDATE,INSTTYPE=@INSTTYPE,BUYORSELL=@BUYORSELL,MARKETPHASE=@MARKETPHASE");

                // Quantity is bound as the text form of its value and has no null check. A null
                // quantity would throw here, and the edit would be logged and skipped.
                dbcmd.Parameters.AddWithValue("@QUANTITY", a_OrdInfo.SetGetQty.ToString());
                if (a_OrdInfo.SetGetPrice != null)
                {
                    dbcmd.Parameters.AddWithValue("@PRICE", a_OrdInfo.SetGetPrice.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@PRICE", "");
                }

                dbcmd.Parameters.AddWithValue("@PRICECONDITION", a_OrdInfo.SetGetPrice_cond.ToString());
                // Both branches bind IOC from the same value; only TIMECOND changes, becoming ""
                // when the time condition is null.
                if (a_OrdInfo.SetGetTime_cond != null)
                {
                    dbcmd.Parameters.AddWithValue("@TIMECOND", a_OrdInfo.SetGetTime_cond);
                    dbcmd.Parameters.AddWithValue("@IOC", a_OrdInfo.SetGetbIOC.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@TIMECOND", "");
                    dbcmd.Parameters.AddWithValue("@IOC", a_OrdInfo.SetGetbIOC.ToString());
                }
                if (a_OrdInfo.SetGetDiscQty != null)
                {
                    dbcmd.Parameters.AddWithValue("@DISCQTY", a_OrdInfo.SetGetDiscQty);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@DISCQTY", "");
                }

                if (a_OrdInfo.SetGetTriggerPrice != null)
                {
                    dbcmd.Parameters.AddWithValue("@TRIGGERPRICE", a_OrdInfo.SetGetTriggerPrice);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@TRIGGERPRICE", "");
                }
                if (a_OrdInfo.SetGetProduct_type != null)
                {
                    dbcmd.Parameters.AddWithValue("@PRODUCTTYPE", a_OrdInfo.SetGetProduct_type.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@PRODUCTTYPE", "");
                }
                if (a_OrdInfo.SetGetLookup_symbol != null)
                {
                    dbcmd.Parameters.AddWithValue("@SECURITYCODE", a_OrdInfo.SetGetLookup_symbol.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@SECURITYCODE","");
                }
                if (a_OrdInfo.SetGetOrdering_client_id != null)
                {
                    dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", a_OrdInfo.SetGetOrdering_client_id.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "");
                }
                if (a_OrdInfo.SetGetSeries != null)
                {
                    dbcmd.Parameters.AddWithValue("@SERIES", a_OrdInfo.SetGetSeries.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@SERIES", "");
                }
                if (a_OrdInfo.SetGetLot != null)
                {
                    dbcmd.Parameters.AddWithValue("@LOT", a_OrdInfo.SetGetLot);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@LOT", "");
                }
                if (a_OrdInfo.SetGetRemarks != null)
                {
                    dbcmd.Parameters.AddWithValue("@REMARKS", a_OrdInfo.SetGetRemarks.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@REMARKS", "");
                }
                if (a_OrdInfo.SetGetExpDate != null)
                {
                    dbcmd.Parameters.AddWithValue("@EXPDATE", a_OrdInfo.SetGetExpDate.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@EXPDATE", "");
                }
                if (a_OrdInfo.SetGetInstType != null)
                {
                    dbcmd.Parameters.AddWithValue("@INSTTYPE", a_OrdInfo.SetGetInstType.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@INSTTYPE", "");
                }
                if (a_OrdInfo.SetGetBuy_sell != null)
                {
                    dbcmd.Parameters.AddWithValue("@BUYORSELL",  a_OrdInfo.SetGetBuy_sell.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@BUYORSELL","");
                }
                // Convert.ToInt32 turns a null into 0, so null, 0 or a negative session all store
                // market phase 1. A value that is not numeric throws, and the edit is logged and
                // skipped.
                if (Convert.ToInt32(a_OrdInfo.SetGetTradingSession) > 0)
                {
                    dbcmd.Parameters.AddWithValue("@MARKETPHASE", a_OrdInfo.SetGetTradingSession);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@MARKETPHASE", 1);
                }

                // ID is bound last because its placeholder follows all 17 SET placeholders.
                dbcmd.CommandText += (" WHERE ID=@ID");
                dbcmd.Parameters.AddWithValue("@ID",ID);
                database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"EditOrder");
            }
        }
        /// <summary>
        /// Inserts one batch order row built from the order info. The 29 values are bound in the
        /// same order as the column list, because OleDb binds them by position.
        /// </summary>
        public void InsertBatchOrderTable(OrderInfo a_OrdInfo)
        {
            try
            {
                OleDbCommand dbcmd = null;
                dbcmd = new OleDbCommand("INSERT INTO BATCHORDER(BUYORSELL,QUANTITY,PRICE,ENTERINGUSERCODE,ORDERINGUSERCODE,PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,VENUESCRIPCODE,SECURITYCODE,SERIES,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,CHANNEL,TIFCD,TIFDATE,STRIKEPRICE,EXPDATE,INSTTYPE,CALLPUT,STYLE,DISCQTY,TIMECOND,CLIENTTYPE,REMARKS,LOT,MARKETPHASE)VALUES(@BUYORSELL,@QUANTITY,@PRICE,@ENTERINGUSERCODE,@ORDERINGUSERCODE,@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@VENUESCRIPCODE,@SECURITYCODE,@SERIES,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,@CHANNEL,@TIFCD,@TIFDATE,@STRIKEPRICE,@EXPDATE,@INSTTYPE,@CALLPUT,@STYLE,@DISCQTY,@TIMECOND,@CLIENTTYPE,@REMARKS,@LOT,@MARKETPHASE)");
                // These first 18 values are bound without null checks, so a null in a field whose
                // ToString is called here throws, and no row is inserted. Only the remaining 11
                // fields fall back to "" when null.
                dbcmd.Parameters.AddWithValue("@BUYORSELL", a_OrdInfo.SetGetBuy_sell.ToString());
                dbcmd.Parameters.AddWithValue("@QUANTITY", a_OrdInfo.SetGetQty.ToString());
                dbcmd.Parameters.AddWithValue("@PRICE", a_OrdInfo.SetGetPrice.ToString());
                // The entering user column is filled from the ordering user id, while the filters
                // in `updateBatchOrder` compare this column with the login id.
                dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", a_OrdInfo.SetGetOrdering_User_id);
                dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", a_OrdInfo.SetGetOrdering_client_id);
                dbcmd.Parameters.AddWithValue("@PRODUCTTYPE", a_OrdInfo.SetGetProduct_type.ToString());
                dbcmd.Parameters.AddWithValue("@SEGMENT", a_OrdInfo.SetGetSegment );
                dbcmd.Parameters.AddWithValue("@VENUECODE", a_OrdInfo.SetGetExchange);
                dbcmd.Parameters.AddWithValue("@PRICECONDITION", a_OrdInfo.SetGetPrice_cond.ToString());
                dbcmd.Parameters.AddWithValue("@VENUESCRIPCODE", a_OrdInfo.SetGetScripCode);
                dbcmd.Parameters.AddWithValue("@SECURITYCODE",a_OrdInfo.SetGetLookup_symbol );
                dbcmd.Parameters.AddWithValue("@SERIES", a_OrdInfo.SetGetSeries);
                dbcmd.Parameters.AddWithValue("@IOC", a_OrdInfo.SetGetbIOC.ToString());
                dbcmd.Parameters.AddWithValue("@DISCLOSEDQUANTITY", a_OrdInfo.SetGetReducedQty);
                dbcmd.Parameters.AddWithValue("@TRIGGERPRICE", a_OrdInfo.SetGetTriggerPrice );
                // Channel is stored as its integer value.
                dbcmd.Parameters.AddWithValue("@CHANNEL", (int)a_OrdInfo.SetGetChannel);
                dbcmd.Parameters.AddWithValue("@TIFCD", a_OrdInfo.SetGetTime_cond.ToString());
                dbcmd.Parameters.AddWithValue("@TIFDATE",a_OrdInfo.SetGetTifdate );
                if (a_OrdInfo.SetGetStrikePrice !=null)
                {
                    dbcmd.Parameters.AddWithValue("@STRIKEPRICE", a_OrdInfo.SetGetStrikePrice.ToString());
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@STRIKEPRICE","");
                }
                if (a_OrdInfo.SetGetExpDate != null)
                {
                    dbcmd.Parameters.AddWithValue("@EXPDATE",  a_OrdInfo.SetGetExpDate);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@EXPDATE","");
                }
                if (a_OrdInfo.SetGetInstType != null)
                {
                    dbcmd.Parameters.AddWithValue("@INSTTYPE",a_OrdInfo.SetGetInstType );
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@INSTTYPE","");
                }
                if (a_OrdInfo.SetGetCallPut != null)
                {
                    dbcmd.Parameters.AddWithValue("@CALLPUT",a_OrdInfo.SetGetCallPut );
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@CALLPUT","");
                }
                if (a_OrdInfo.SetGetStyle != null)
                {
                    dbcmd.Parameters.AddWithValue("@STYLE", a_OrdInfo.SetGetStyle);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@STYLE","");
                }
                if (a_OrdInfo.SetGetDiscQty != null)
                {
                    dbcmd.Parameters.AddWithValue("@DISCQTY",  a_OrdInfo.SetGetDiscQty);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@DISCQTY","");
                }
                if (a_OrdInfo.SetGetTime_cond != null)
                {
                    dbcmd.Parameters.AddWithValue("@TIMECOND",a_OrdInfo.SetGetTime_cond );
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@TIMECOND","");
                }
                if (a_OrdInfo.SetGetClient_type != null)
                {
                    dbcmd.Parameters.AddWithValue("@CLIENTTYPE",a_OrdInfo.SetGetClient_type );
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@CLIENTTYPE","");
                }
                if (a_OrdInfo.SetGetRemarks != null)
                {
                    dbcmd.Parameters.AddWithValue("@REMARKS", a_OrdInfo.SetGetRemarks);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@REMARKS","");
                }

                if (a_OrdInfo.SetGetLot != null)
                {
                    // Binding is positional, so the differently cased name still fills the LOT
                    // column, as the 28th of the 29 values.
                    dbcmd.Parameters.AddWithValue("@Lot", a_OrdInfo.SetGetLot);
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@Lot","");
                }
                // The same rule as in `EditOrder` applies: a null, 0 or negative trading session
                // stores market phase 1.
                if (Convert.ToInt32(a_OrdInfo.SetGetTradingSession) > 0)
                {
                    dbcmd.Parameters.AddWithValue("@MARKETPHASE",a_OrdInfo.SetGetTradingSession );
                }
                else
                {
                    dbcmd.Parameters.AddWithValue("@MARKETPHASE",1);
                }
                database.executeCommand(dbcmd);

            }catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"InsertBatchOrderTable");
            }
        }
        /// <summary>
        /// Returns all columns of the batch order rows whose ID matches. The table is empty when
        /// none match, and null is returned if the query throws, so callers must handle both cases.
        /// </summary>
        public DataTable GetBatchOrderByID(double ID)
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd = new OleDbCommand("SELECT * FROM BATCHORDER WHERE 1=1 ");
                dbcmd.CommandText += (" AND ID=@ID ");
                dbcmd.Parameters.AddWithValue("@ID", ID);
                batchorder = database.getDataTable(dbcmd);
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"GetBatchOrderByID");
                return null;
            }
        }
         /// <summary>
         /// Returns a one-row, one-column table holding the largest batch order ID. When BATCHORDER
         /// has no rows, that cell is null rather than 0. Null is returned if the query fails.
         /// </summary>
         public DataTable GetLastId()
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd = new OleDbCommand("SELECT MAX(ID) FROM BATCHORDER WHERE 1=1 ");
                batchorder = database.getDataTable(dbcmd);
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"GetLastId");
                return null;
            }
        }
        
        /// <summary>
        /// Returns all batch orders entered by the given dealer, or every batch order when the
        /// dealer code is null or empty. Null is returned on error.
        /// </summary>
        public DataTable GetBatchOrderAll(string dealercode)
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd=new OleDbCommand("SELECT * FROM BATCHORDER");
                if(dealercode!=null && dealercode!="")
                {
                dbcmd.CommandText += (" WHERE ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", dealercode);
                }
                batchorder=database.getDataTable(dbcmd);
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"GetBatchOrderAll");
                return null;
            }
        }
          /// <summary>
          /// Counts batch orders the same way `GetBatchOrderAll` selects them, so a null or empty
          /// dealer code counts the whole table.
          /// </summary>
          public long TotalBatchOrders(string dealercode)
        {
            try
            {
                OleDbCommand dbcmd;
                long batchorder =0;
                DataTable dbtable=new DataTable();
                dbcmd=new OleDbCommand("SELECT COUNT(*) FROM BATCHORDER ");
                if(dealercode!=null && dealercode!="")
                {
                dbcmd.CommandText += (" WHERE ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", dealercode);
                }
                batchorder=database.getSingleLong(dbcmd);
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"TotalBatchOrders");
                // 0 is returned on error as well, so a failure cannot be told apart from having no
                // batch orders.
                return 0;
            }
        }
         /// <summary>
         /// Counts ORD rows of order subtype 25 that have any executed quantity, optionally for a
         /// single entering user. COUNT(STATUS) skips rows whose STATUS is null. The result is 0 on
         /// error.
         /// </summary>
         public long ExcBatchOrdersNo(string dealercode)
        {
            try
            {
                OleDbCommand dbcmd;
                long batchorder =0;
                DataTable dbtable=new DataTable();
                dbcmd=new OleDbCommand("SELECT COUNT(STATUS) FROM ORD WHERE ORDERSUBTYPE=25 AND EXECQTY >0");
                if(dealercode!=null && dealercode!="")
                {
                dbcmd.CommandText += (" AND ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", dealercode);
                }
                batchorder=database.getSingleLong(dbcmd); 
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"ExcBatchOrdersNo");
                return 0;
            }
        }
        /// <summary>
        /// This is the same count as `ExcBatchOrdersNo` without the executed-quantity condition, so
        /// it is always at least that method's result for the same dealer. Subtracting one from the
        /// other gives the subtype-25 orders with no execution.
        /// </summary>
        public long TotalSubmitBatch(string dealercode)
        {
            try
            {
                OleDbCommand dbcmd;
                long batchorder =0;
                DataTable dbtable=new DataTable();
                dbcmd=new OleDbCommand("SELECT COUNT(STATUS) FROM ORD WHERE ORDERSUBTYPE=25 ");
                if(dealercode!=null && dealercode!="")
                {
                dbcmd.CommandText += (" AND ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", dealercode);
                }
               batchorder=database.getSingleLong(dbcmd);
                return batchorder;
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"TotalSubmitBatch");
                return 0;
            }
        }
        /// <summary>
        /// Selects batch orders for a dealer, narrowed by client, symbol, exchange and remarks (the
        /// batchId). When `all` is false, rows are also restricted to the given buy/sell side. When
        /// `all` is true, both sides are returned.
        /// </summary>
        public DataTable GetBatchOrder(string exchange, string clientid, string symbol, string batchId, string buyorsell, string dealercode, bool all)
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd = new OleDbCommand("SELECT * FROM BATCHORDER WHERE  1=1 ");
                if (dealercode != null && dealercode != "")
                {
                    dbcmd.CommandText += (" AND ENTERINGUSERCODE=@ENTERINGUSERCODE ");
                    dbcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", dealercode);
                }
                if (!all)
                {

                    // The side filter is added even when `buyorsell` is empty, so an empty side
                    // matches only rows whose BUYORSELL equals that empty value.
                    dbcmd.CommandText += (" AND BUYORSELL=@BUYORSELL ");
                    dbcmd.Parameters.AddWithValue("@BUYORSELL", buyorsell );
                    // The filter strings are compared with Equals without a null check, so a null
                    // client, symbol, exchange or batch id throws and the method returns null.
                    if (!clientid.Equals(""))
                    {
                        // This is a suffix match like the other client filters. For example,
                        // client "7" matches "17" and "7", but not "71".
                        dbcmd.CommandText += (" AND ORDERINGUSERCODE LIKE @ORDERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "%" + clientid);
                    }
                    if (!symbol.Equals(""))
                    {
                        dbcmd.CommandText += (" AND SECURITYCODE=@SECURITYCODE ");
                        dbcmd.Parameters.AddWithValue("@SECURITYCODE",symbol);
                    }
                    if (!exchange.Equals(""))
                    {
                        dbcmd.CommandText += (" AND VENUECODE =@VENUECODE");
                        dbcmd.Parameters.AddWithValue("@VENUECODE",exchange);
                    }
                    if (!batchId.Equals(""))
                    {
                        dbcmd.CommandText += (" AND REMARKS=@REMARKS ");
                        dbcmd.Parameters.AddWithValue("@REMARKS",batchId);
                    }
                }
                else
                {
                    // Apart from the side filter, this branch applies the same filters as the one
                    // above, with exact venue equality instead of the suffix match used in the
                    // update and delete methods.
                    if (!clientid.Equals(""))
                    {
                        dbcmd.CommandText += (" AND ORDERINGUSERCODE LIKE @ORDERINGUSERCODE ");
                        dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "%" + clientid);
                    }
                    if (!symbol.Equals(""))
                    {
                        dbcmd.CommandText += (" AND SECURITYCODE=@SECURITYCODE ");
                        dbcmd.Parameters.AddWithValue("@SECURITYCODE",symbol);
                    }
                    if (!exchange.Equals(""))
                    {
                    dbcmd.CommandText += (" AND VENUECODE =@VENUECODE");
                    dbcmd.Parameters.AddWithValue("@VENUECODE", exchange);
                    }
                    if (!batchId.Equals(""))
                    {
                        dbcmd.CommandText += (" AND REMARKS=@REMARKS ");
                        dbcmd.Parameters.AddWithValue("@REMARKS", batchId);
                    }
                }
                batchorder = database.getDataTable(dbcmd);
                return batchorder;
            }
            catch (Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"GetBatchOrder");
                return null;
            }
        }
        /// <summary>
        /// Deletes one batch order by ID. When `b_All` is true, or when ID is 0 or negative, no ID
        /// filter is added and every row in BATCHORDER is deleted. For example,
        /// `DeleteBatchOrder(false, 0)` empties the table.
        /// </summary>
        public void DeleteBatchOrder(bool b_All, long ID)
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd = new OleDbCommand("DELETE FROM BATCHORDER  WHERE 1=1");
                if (!b_All && ID>0)
                {
                    dbcmd.CommandText += (" AND ID=@ID ");
                    dbcmd.Parameters.AddWithValue("@ID",ID);
                }
                database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"DeleteBatchOrder");
            }
        }
        public void DeleteBulkOrder(string Query)
        {
         try
            {
                OleDbCommand dbcmd;
                dbcmd = new OleDbCommand();
                string ids = "";
                string[] items = Query.Split(',');
                for (int i = 0; i < items.Length; i++)
                {
                    double id;
                    if (Double.TryParse(items[i].Trim().Trim('\''), out id))
                    {
                        string name = "@ID" + i;
                        ids += (ids.Length > 0 ? "," : "") + name;
                        dbcmd.Parameters.AddWithValue(name, id);
                    }
                }
                // When no item parses, the method returns before running anything. Without this
                // check, an empty IN () list would be sent to the database.
                if (ids.Length == 0)
                    return;
                dbcmd.CommandText = "DELETE  FROM BATCHORDER WHERE ID IN (" + ids + ")";
                database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"DeleteBulkOrder");
            }
        }
        /// <summary>
        /// Deletes the batch orders that match every non-empty filter in the order info: symbol,
        /// venue suffix, client suffix, side and remarks. It does not filter by entering user, so
        /// the match can cover orders from any dealer.
        /// </summary>
        public void DeleteBatchOrder(OrderInfo a_OrdInfo)
        {
            try
            {
                OleDbCommand dbcmd;
                DataTable batchorder = new DataTable();
                dbcmd = new OleDbCommand("DELETE FROM BATCHORDER  WHERE 1=1");
                if (a_OrdInfo.SetGetLookup_symbol != null && !a_OrdInfo.SetGetLookup_symbol.Equals(""))
                {
                    dbcmd.CommandText += (" AND SECURITYCODE=@SECURITYCODE ");
                    dbcmd.Parameters.AddWithValue("@SECURITYCODE", a_OrdInfo.SetGetLookup_symbol);
                }
                if (a_OrdInfo.SetGetExchange != null && !a_OrdInfo.SetGetExchange.Equals(""))
                {
                    dbcmd.CommandText += (" AND VENUECODE LIKE @VENUECODE ");
                    dbcmd.Parameters.AddWithValue("@VENUECODE", "%" + a_OrdInfo.SetGetExchange);
                }
                if (a_OrdInfo.SetGetOrdering_client_id != null && !a_OrdInfo.SetGetOrdering_client_id.Equals(""))
                {
                    dbcmd.CommandText += (" AND ORDERINGUSERCODE LIKE @ORDERINGUSERCODE ");
                    dbcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", "%" + a_OrdInfo.SetGetOrdering_client_id);
                }
                if (a_OrdInfo.SetGetBuy_sell != null && !a_OrdInfo.SetGetBuy_sell.Equals(""))
                {
                    dbcmd.CommandText += (" AND BUYORSELL=@BUYORSELL ");
                    dbcmd.Parameters.AddWithValue("@BUYORSELL", a_OrdInfo.SetGetBuy_sell.ToString());
                }
                if (a_OrdInfo.SetGetRemarks != null && !a_OrdInfo.SetGetRemarks.Equals(""))
                {
                    dbcmd.CommandText += (" AND REMARKS=@REMARKS ");
                    dbcmd.Parameters.AddWithValue("@REMARKS", a_OrdInfo.SetGetRemarks);
                }

                // When every filter field is null or empty, the statement is left as `WHERE 1=1`,
                // and every batch order is deleted.
                database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"DeleteBatchOrder");
            }
        }
        /// <summary>
        /// Removes every row from the USERS table. Errors are logged and not passed on, so callers
        /// cannot tell whether the delete ran.
        /// </summary>
        public void DeleteUsersTable()
        {
            try
            {
                OleDbCommand dbcmd = new OleDbCommand("DELETE FROM USERS");
                database.executeCommand(dbcmd);
            }
            catch(Exception e)
            {
                  mivoBex.FBLogging.Logger.WriteErrorLog(e,"DeleteUsersTable");
            }
        }
    }

}
