/*
 * Reads and maintains the local order and net-position tables through the shared database object
 * of the partial mivoBexCache class. GetSquareOffOrders totals executed quantities from ORD into
 * bought, sold and net figures per user and scrip and wraps them in a ReportResponse.
 * ClearOrdTable deletes order history either completely or only for rows whose LASTUPDATEDON
 * starts with a given date string. InsertNetPosition takes a DataTable of net-position rows and
 * keeps only certain reply and filter types. It then inserts or updates each one in NETPOSITION,
 * keyed by user, venue, scrip and product, choosing between incoming and stored figures column by
 * column.
 */
using System;
using System.Data;
using System.Data.OleDb;
using mivoBex.DataBase;
using mivoBex.FBLogging;

using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Messages.RMS.Request;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        /// <summary>
        /// Builds a ReportResponse whose dataset holds one row per user, scrip, security, venue and
        /// product, with total executed buy quantity, total executed sell quantity and their
        /// difference. The error code is set to 0 only after the dataset is attached. If the query
        /// throws, the same response object comes back without reaching that call, and the
        /// exception is swallowed.
        /// </summary>
        public ReportResponse GetSquareOffOrders()
        {
            ReportResponse report = new ReportResponse();
            try
            {
                // Two-level aggregation: the inner query sums EXECQTY per side and drops rows with
                // EXECQTY of 0 or below, then the outer query folds the sides together, with IIF
                // routing side 1 into BOUGHTQTY and side 2 into SOLDQTY. Example: one user buys
                // 100 then 50 and sells 30 of one scrip under one product. The inner query yields
                // 150 for side 1 and 30 for side 2, and the outer row reads BOUGHTQTY 150, SOLDQTY
                // 30, NET 120. Side values other than 1 or 2 add nothing to either column.
                OleDbCommand cmd = new OleDbCommand("select ORDERINGUSERCODE,VENUESCRIPCODE,SECURITYCODE,VENUECODE,SUM(IIF(BUYORSELL=1,SIGNEDQTY,0))AS BOUGHTQTY, SUM(IIF(BUYORSELL=2,SIGNEDQTY,0)) as SOLDQTY,BOUGHTQTY-SOLDQTY as NET,PRODUCTTYPE FROM ( SELECT ORDERINGUSERCODE,BUYORSELL, VENUESCRIPCODE,SECURITYCODE,VENUECODE, SUM(EXECQTY) AS SIGNEDQTY,PRODUCTTYPE FROM ORD  where EXECQTY >0 GROUP BY VENUESCRIPCODE,ORDERINGUSERCODE,BUYORSELL,SECURITYCODE,VENUECODE,PRODUCTTYPE) as A    GROUP BY   VENUESCRIPCODE,ORDERINGUSERCODE,SECURITYCODE,VENUECODE,PRODUCTTYPE");
                cmd.CommandType = CommandType.Text;
                // The result is loaded under the table name RESULT in the dataset handed to the
                // report.
                report.setDataset(database.getDataSet(cmd, "RESULT"));  
                report.getDTOHeader().setErrorCode(0);
                return report;
            }
            catch
            {
                return report;
            }
        }

        /// <summary>
        /// strDBClearAll picks the mode: exactly "Y" empties ORD, ORDLOG and MessageSlNo, and
        /// exactly "N" removes only the ORD and ORDLOG rows for strDate. Any other value, including
        /// lowercase or null, deletes nothing. strDate is read only in the "N" mode.
        /// </summary>
        public void ClearOrdTable(string strDate, string strDBClearAll)
        {            
            try
            {
                if (strDBClearAll == "Y")
                {
                    // The deletes are issued as separate commands in this order, so an exception
                    // from one skips every delete after it.
                    OleDbCommand updateOrdCmd = new OleDbCommand("DELETE FROM ORD");
                    database.executeCommand(updateOrdCmd);
                    OleDbCommand updateOrdLogCmd = new OleDbCommand("DELETE FROM ORDLOG");
                    database.executeCommand(updateOrdLogCmd);
                    OleDbCommand updateMsgSlNoCmd = new OleDbCommand("DELETE FROM MessageSlNo");
                    database.executeCommand(updateMsgSlNoCmd);
                }
                else
                    if (strDBClearAll == "N")
                    {
                        OleDbCommand updateOrdCmd = new OleDbCommand("DELETE FROM ORD");
                        // Prefix match on the stored text: LIKE with strDate followed by % keeps
                        // only rows whose LASTUPDATEDON begins with strDate, so strDate must match
                        // how that column writes its leading characters. MessageSlNo is not
                        // cleared in this mode.
                        updateOrdCmd.CommandText = updateOrdCmd.CommandText + " WHERE LASTUPDATEDON LIKE @LASTUPDATEDON";
                        updateOrdCmd.Parameters.AddWithValue("@LASTUPDATEDON", strDate + "%");
                        database.executeCommand(updateOrdCmd);
                        OleDbCommand updateOrdLogCmd = new OleDbCommand("DELETE FROM ORDLOG");
                        updateOrdLogCmd.CommandText = updateOrdLogCmd.CommandText + " WHERE LASTUPDATEDON LIKE @LASTUPDATEDON";
                        updateOrdLogCmd.Parameters.AddWithValue("@LASTUPDATEDON", strDate + "%");
                        database.executeCommand(updateOrdLogCmd);
                    }
            }
            catch (Exception ex)
            {
                // Errors are logged and not rethrown, so callers cannot tell whether any deletion
                // happened.
                Logger.WriteLog("Exception inside Delete  client Comments." + ex.ToString());
            }
        }

        /// <summary>
        /// dtNet must not be null, because Rows is read after the start log line. An empty table
        /// writes only the two log lines.
        /// </summary>
        public void InsertNetPosition(DataTable dtNet)
        {
            Logger.WriteLog("Info: Initial upload of net position to localdb started");
            if (dtNet.Rows.Count > 0)
            {
                int filterType;
                int orderReply;
                
                foreach (DataRow item in dtNet.Rows)
                {
                    // Both conversions run outside the per-row try. A FILTERTYPE or ORDERREPLYTYPE
                    // that Convert.ToInt32 cannot handle, such as DBNull, therefore throws out of
                    // the whole method and leaves the remaining rows unprocessed.
                    filterType = Convert.ToInt32(item["FILTERTYPE"]);
                    orderReply = Convert.ToInt32(item["ORDERREPLYTYPE"]);
                    // Only reply types 9 through 13, or filter type 7 with any reply type, are
                    // written. All other rows are skipped without logging.
                    if (orderReply == 9 || orderReply == 10 || orderReply == 11 || orderReply == 12 || orderReply==13 || filterType == 7)
                    {
                        // Per-row try: a failure on one row is logged and the loop moves to the
                        // next, so rows already written stay written.
                        try
                        {
                            DataTable dt = null;
                            int iRowCount = 0;
                            // Looks up an existing position for the four-part key. Its presence
                            // decides between UPDATE and INSERT, and its first row supplies the
                            // fallback values for the update. Key values are passed as strings via
                            // ToString.
                            OleDbCommand cmd = new OleDbCommand("SELECT * FROM NETPOSITION WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE  AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");


                            cmd.Parameters.AddWithValue("@ORDERINGUSERCODE", item["ORDERINGUSERCODE"].ToString());
                            cmd.Parameters.AddWithValue("@VENUECODE", item["VENUECODE"].ToString());
                            cmd.Parameters.AddWithValue("@VENUESCRIPCODE", item["VENUESCRIPCODE"].ToString());
                            cmd.Parameters.AddWithValue("@PRODUCTTYPE", item["PRODUCTTYPE"].ToString());

                            dt = database.getDataTable(cmd);
                            iRowCount = dt.Rows.Count;
                            // The command object is replaced here, so the lookup parameters above
                            // do not carry over, and every parameter of the new statement is added
                            // below.
                            if (iRowCount > 0)
                                cmd = new OleDbCommand("UPDATE NETPOSITION SET BOUGHTQTY=@BOUGHTQTY,SOLDQTY=@SOLDQTY,BUYVALNEW=@BUYVALNEW,SELLVALNEW=@SELLVALNEW,PENDINGBOUGHTQTY=@PENDINGBOUGHTQTY,PENDINGSOLDQTY=@PENDINGSOLDQTY,RECEIVEDBUYQTY=@RECEIVEDBUYQTY,RECEIVEDSELLQTY=@RECEIVEDSELLQTY,RECEIVEDBUYVAL=@RECEIVEDBUYVAL,RECEIVEDSELLVAL=@RECEIVEDSELLVAL,CONVERTEDBUYQTY=@CONVERTEDBUYQTY,CONVERTEDSELLQTY=@CONVERTEDSELLQTY,CONVERTEDBUYVAL=@CONVERTEDBUYVAL,CONVERTEDSELLVAL=@CONVERTEDSELLVAL,BOOKEDPANDL=@BOOKEDPANDL,LASTTRADEPRICE=@LASTTRADEPRICE,ORDERREPLYTYPE=@ORDERREPLYTYPE WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                            else
                                cmd = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE) VALUES (@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@ENTERINGUSERCODE,@BOUGHTQTY,@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@PENDINGBOUGHTQTY,@PENDINGSOLDQTY,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@ORDERREPLYTYPE)");


                            // OleDb binds parameters by position, not by name, so the adds below
                            // are split into blocks that follow each statement's placeholder
                            // order. For INSERT, the key and descriptive columns come first, then
                            // quantities and values, then the price and lot fields. For UPDATE,
                            // the SET values come first and the four WHERE keys last. Reordering
                            // any add shifts values into the wrong columns.
                            if (iRowCount <= 0)
                            {
                                cmd.Parameters.AddWithValue("@ORDERINGUSERCODE", item["ORDERINGUSERCODE"].ToString());
                                cmd.Parameters.AddWithValue("@VENUECODE", item["VENUECODE"].ToString());
                                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", item["VENUESCRIPCODE"].ToString());
                                cmd.Parameters.AddWithValue("@PRODUCTTYPE", item["PRODUCTTYPE"].ToString());
                                cmd.Parameters.AddWithValue("@SECURITYCODE", item["SECURITYCODE"].ToString());
                                cmd.Parameters.AddWithValue("@SERIES", item["SERIES"].ToString());
                                cmd.Parameters.AddWithValue("@INSTRUMENTTYPE", item["INSTRUMENTTYPE"].ToString());
                                cmd.Parameters.AddWithValue("@EXPIRATIONDATE", item["EXPIRATIONDATE"].ToString());
                                cmd.Parameters.AddWithValue("@STRIKEPRICE", item["STRIKEPRICE"].ToString());
                                cmd.Parameters.AddWithValue("@CALLPUT", item["CALLPUT"].ToString());
                                cmd.Parameters.AddWithValue("@STYLE", item["STYLE"].ToString());
                                cmd.Parameters.AddWithValue("@ENTERINGUSERCODE", item["ENTERINGUSERCODE"].ToString());
                            }
                            if (iRowCount > 0)
                            {
                                // For each checked column, IsValid compares the incoming value
                                // with the stored one. If it accepts, the incoming value is
                                // written; otherwise the stored value is written back unchanged.
                                // Example: with stored BOUGHTQTY 100 and incoming 150, acceptance
                                // writes 150 and rejection keeps 100.
                                if (IsValid(item["BOUGHTQTY"], dt.Rows[0]["BOUGHTQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@BOUGHTQTY", item["BOUGHTQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@BOUGHTQTY", dt.Rows[0]["BOUGHTQTY"]);
                                }
                                if (IsValid(item["SOLDQTY"], dt.Rows[0]["SOLDQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@SOLDQTY", item["SOLDQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@SOLDQTY", dt.Rows[0]["SOLDQTY"]);
                                }
                                // The incoming BUYVALUE and SELLVALUE land in the BUYVALNEW and
                                // SELLVALNEW columns.
                                if (IsValid(item["BUYVALUE"], dt.Rows[0]["BUYVALNEW"]))
                                {
                                    cmd.Parameters.AddWithValue("@BUYVALNEW", item["BUYVALUE"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@BUYVALNEW", dt.Rows[0]["BUYVALNEW"]);
                                }
                                if (IsValid(item["SELLVALUE"], dt.Rows[0]["SELLVALNEW"]))
                                {
                                    cmd.Parameters.AddWithValue("@SELLVALNEW", item["SELLVALUE"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@SELLVALNEW", dt.Rows[0]["SELLVALNEW"]);
                                }
                                // Pending quantities are not checked, so the incoming values
                                // always overwrite the stored ones.
                                cmd.Parameters.AddWithValue("@PENDINGBOUGHTQTY", item["PENDINGBOUGHTQTY"]);
                                cmd.Parameters.AddWithValue("@PENDINGSOLDQTY", item["PENDINGSOLDQTY"]);
                                if (IsValid(item["RECEIVEDBUYQTY"], dt.Rows[0]["RECEIVEDBUYQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDBUYQTY", item["RECEIVEDBUYQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDBUYQTY", dt.Rows[0]["RECEIVEDBUYQTY"]);
                                }
                                if (IsValid(item["RECEIVEDSELLQTY"], dt.Rows[0]["RECEIVEDSELLQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDSELLQTY", item["RECEIVEDSELLQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDSELLQTY", dt.Rows[0]["RECEIVEDSELLQTY"]);
                                }
                                if (IsValid(item["RECEIVEDBUYVAL"], dt.Rows[0]["RECEIVEDBUYVAL"]))
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDBUYVAL", item["RECEIVEDBUYVAL"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDBUYVAL", dt.Rows[0]["RECEIVEDBUYVAL"]);
                                }
                                if (IsValid(item["RECEIVEDSELLVAL"], dt.Rows[0]["RECEIVEDSELLVAL"]))
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDSELLVAL", item["RECEIVEDSELLVAL"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@RECEIVEDSELLVAL", dt.Rows[0]["RECEIVEDSELLVAL"]);
                                }
                                if (IsValid(item["CONVERTEDBUYQTY"], dt.Rows[0]["CONVERTEDBUYQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDBUYQTY", item["CONVERTEDBUYQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDBUYQTY", dt.Rows[0]["CONVERTEDBUYQTY"]);
                                }
                                if (IsValid(item["CONVERTEDSELLQTY"], dt.Rows[0]["CONVERTEDSELLQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDSELLQTY", item["CONVERTEDSELLQTY"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDSELLQTY", dt.Rows[0]["CONVERTEDSELLQTY"]);
                                }
                                if (IsValid(item["CONVERTEDBUYVAL"], dt.Rows[0]["CONVERTEDBUYVAL"]))
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDBUYVAL", item["CONVERTEDBUYVAL"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDBUYVAL", dt.Rows[0]["CONVERTEDBUYVAL"]);
                                }
                                if (IsValid(item["CONVERTEDSELLVAL"], dt.Rows[0]["CONVERTEDSELLVAL"]))
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDSELLVAL", item["CONVERTEDSELLVAL"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@CONVERTEDSELLVAL", dt.Rows[0]["CONVERTEDSELLVAL"]);
                                }
                                // BOOKEDPANDL has no check of its own. It takes the incoming value
                                // when either the bought or the sold quantity check accepted, and
                                // keeps the stored value only when both rejected.
                                if (IsValid(item["BOUGHTQTY"], dt.Rows[0]["BOUGHTQTY"]) || IsValid(item["SOLDQTY"], dt.Rows[0]["SOLDQTY"]))
                                {
                                    cmd.Parameters.AddWithValue("@BOOKEDPANDL", item["BOOKEDPANDL"]);
                                }
                                else
                                {
                                    cmd.Parameters.AddWithValue("@BOOKEDPANDL", dt.Rows[0]["BOOKEDPANDL"]);
                                }

                                // Last trade price and reply type are always overwritten on
                                // update. The descriptive columns and the price and lot fields set
                                // on insert are not changed by the update.
                                cmd.Parameters.AddWithValue("@LASTTRADEPRICE", item["LASTTRADEPRICE"]);
                                cmd.Parameters.AddWithValue("@ORDERREPLYTYPE", item["ORDERREPLYTYPE"]);
                            }
                            else
                            {
                                // A new position takes every figure from the incoming row as it
                                // is, with no comparison.
                                cmd.Parameters.AddWithValue("@BOUGHTQTY", item["BOUGHTQTY"]);
                                cmd.Parameters.AddWithValue("@SOLDQTY", item["SOLDQTY"]);
                                cmd.Parameters.AddWithValue("@BUYVALNEW", item["BUYVALUE"]);
                                cmd.Parameters.AddWithValue("@SELLVALNEW", item["SELLVALUE"]);
                                cmd.Parameters.AddWithValue("@PENDINGBOUGHTQTY", item["PENDINGBOUGHTQTY"]);
                                cmd.Parameters.AddWithValue("@PENDINGSOLDQTY", item["PENDINGSOLDQTY"]);
                                cmd.Parameters.AddWithValue("@RECEIVEDBUYQTY", item["RECEIVEDBUYQTY"]);
                                cmd.Parameters.AddWithValue("@RECEIVEDSELLQTY", item["RECEIVEDSELLQTY"]);
                                cmd.Parameters.AddWithValue("@RECEIVEDBUYVAL", item["RECEIVEDBUYVAL"]);
                                cmd.Parameters.AddWithValue("@RECEIVEDSELLVAL", item["RECEIVEDSELLVAL"]);
                                cmd.Parameters.AddWithValue("@CONVERTEDBUYQTY", item["CONVERTEDBUYQTY"]);
                                cmd.Parameters.AddWithValue("@CONVERTEDSELLQTY", item["CONVERTEDSELLQTY"]);
                                cmd.Parameters.AddWithValue("@CONVERTEDBUYVAL", item["CONVERTEDBUYVAL"]);
                                cmd.Parameters.AddWithValue("@CONVERTEDSELLVAL", item["CONVERTEDSELLVAL"]);
                                cmd.Parameters.AddWithValue("@BOOKEDPANDL", item["BOOKEDPANDL"]);
                                cmd.Parameters.AddWithValue("@LASTTRADEPRICE", item["LASTTRADEPRICE"]);
                            }

                            if (iRowCount <= 0)
                            {
                                cmd.Parameters.AddWithValue("@PRICENUM", item["PRICENUM"]);
                                cmd.Parameters.AddWithValue("@PRICEDEN", item["PRICEDEN"]);
                                cmd.Parameters.AddWithValue("@GENNUM", item["GENNUM"]);
                                cmd.Parameters.AddWithValue("@GENDEN", item["GENDEN"]);
                                cmd.Parameters.AddWithValue("@LOTSIZE", item["LOTSIZE"]);
                                cmd.Parameters.AddWithValue("@ORDERREPLYTYPE", item["ORDERREPLYTYPE"]);
                            }
                            else
                            {
                                // These four fill the WHERE placeholders, which come last in the
                                // UPDATE text.
                                cmd.Parameters.AddWithValue("@ORDERINGUSERCODE", item["ORDERINGUSERCODE"].ToString());
                                cmd.Parameters.AddWithValue("@VENUECODE", item["VENUECODE"].ToString());
                                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", item["VENUESCRIPCODE"].ToString());
                                cmd.Parameters.AddWithValue("@PRODUCTTYPE", item["PRODUCTTYPE"].ToString());
                            }

                            database.executeCommand(cmd);
                            // UpdateProductConversion runs only for filter type 7, and only after
                            // the position write succeeded. An exception from it is caught and
                            // logged by the same per-row handler.
                            if (filterType == 7)
                            {
                                UpdateProductConversion(item);
                            }
                        }
                        catch (Exception ex)
                        {
                            // Logs under the method name, and the loop continues with the next
                            // row.
                            FBLogging.Logger.WriteErrorLog(ex, "InsertNetPosition");
                        }
                    }
                }
            }
            // Written whether or not individual rows failed, so it marks the end of the loop
            // rather than the success of every row.
            FBLogging.Logger.WriteLog("Info: Initial upload of net position to localdb Completed");
        }
    }
}
