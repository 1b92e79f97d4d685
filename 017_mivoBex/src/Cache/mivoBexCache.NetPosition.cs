/*
 * Keeps the NETPOSITION table in step with position figures, one row per ordering user, venue,
 * venue scrip code and product type. Both methods follow the same path. A SELECT on those four
 * keys decides between an UPDATE of the found row and an INSERT of a new one, then the chosen
 * command's parameters are filled and the command is run through the class's database member.
 * InsertNetPosition takes its figures from an OrderInfo and acts only on certain cancel-type
 * replies, while UpdateProductConversion takes them from a DataRow whose TO-prefixed columns hold
 * the target product's figures. On update, most quantity and value columns are passed through
 * IsValid against the stored row, and the stored value is kept when the incoming one is not
 * accepted.
 */
using System;
using System.Data;
using System.Security.Cryptography;
using OMSMessagingAPI.Messages;
using System.Data.OleDb;



using mivoBex.FBLogging;
using SubscribSymbols.gclass;
using mivoBex.DataBase;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        /// <summary>
        /// Writes the position figures carried by an order reply into NETPOSITION, but only when
        /// the reply's Misc3 field is the string "1" and its reply type is one of five
        /// cancel-related kinds. Any other reply returns without touching the database. Database
        /// failures inside the try block are logged and swallowed, so the caller gets no signal
        /// that the write did not happen.
        /// </summary>
        public void InsertNetPosition(OrderInfo m_orderinfo)
        {
            // This conversion sits outside the try block, so a reply type that Convert.ToInt32
            // cannot handle throws to the caller instead of being logged.
            int ordertype = Convert.ToInt32(m_orderinfo.SetGetOrderReply_type);
            // The comparison is an exact, case-sensitive string match; null or any other text
            // skips the whole method.
            if (m_orderinfo.SetGetMisc3 == "1")
            {
                // Only AUTO_CANCEL, CANCEL_FAIL, CANCEL_NOT_FOUND, CANCEL_REJECTED and CANCELLED
                // replies get past here; every other reply type is ignored by this method.
                if ((ordertype == (int)OrderReplyType.AUTO_CANCEL) || (ordertype == (int)OrderReplyType.CANCEL_FAIL) || (ordertype == (int)OrderReplyType.CANCEL_NOT_FOUND) || (ordertype == (int)OrderReplyType.CANCEL_REJECTED) || (ordertype == (int)OrderReplyType.CANCELLED))
                {
                    try
                    {
                        DataTable ndatatable = null;
                        OleDbCommand ncomment;

                        // Holds the number of rows matching the four key columns. Zero selects the
                        // INSERT path and anything above zero selects the UPDATE path, and every
                        // later branch tests it again to decide which parameters to add.
                        int iexist = 0;

                        // The four key values are bound in the same order as they appear in the
                        // WHERE clause. OleDbCommand binds text-command parameters by position
                        // rather than by name, so for every command in this file the order of
                        // AddWithValue calls must match the order of placeholders in the SQL.
                        ncomment = new OleDbCommand("SELECT * FROM NETPOSITION WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE  AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                        ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", m_orderinfo.SetGetOrdering_User_id.ToString());
                        ncomment.Parameters.AddWithValue("@VENUECODE", m_orderinfo.SetGetExchange.ToString());
                        ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", m_orderinfo.SetGetScripCode.ToString());
                        ncomment.Parameters.AddWithValue("@PRODUCTTYPE", (int)m_orderinfo.SetGetProduct_type);
                        ndatatable = database.getDataTable(ncomment);
                        // When several rows share the key, only Rows[0] is used for the
                        // comparisons below, while the UPDATE's WHERE clause still reaches all of
                        // the matching rows.
                        iexist = ndatatable.Rows.Count;
                        // Both statements use the same four key placeholders, but in the UPDATE
                        // they come last, inside WHERE, and in the INSERT they come first. That is
                        // why the key parameters are added at the start for an insert and at the
                        // very end for an update.
                        if (iexist > 0)
                            ncomment = new OleDbCommand("UPDATE NETPOSITION SET BOUGHTQTY=@BOUGHTQTY,SOLDQTY=@SOLDQTY,BUYVALNEW=@BUYVALNEW,SELLVALNEW=@SELLVALNEW,PENDINGBOUGHTQTY=@PENDINGBOUGHTQTY,PENDINGSOLDQTY=@PENDINGSOLDQTY,RECEIVEDBUYQTY=@RECEIVEDBUYQTY,RECEIVEDSELLQTY=@RECEIVEDSELLQTY,RECEIVEDBUYVAL=@RECEIVEDBUYVAL,RECEIVEDSELLVAL=@RECEIVEDSELLVAL,CONVERTEDBUYQTY=@CONVERTEDBUYQTY,CONVERTEDSELLQTY=@CONVERTEDSELLQTY,CONVERTEDBUYVAL=@CONVERTEDBUYVAL,CONVERTEDSELLVAL=@CONVERTEDSELLVAL,BOOKEDPANDL=@BOOKEDPANDL,LASTTRADEPRICE=@LASTTRADEPRICE" + " ,ORDERREPLYTYPE=@ORDERREPLYTYPE " + " WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE " +
                                                           "");
                        else
                            ncomment = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE) VALUES (@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@ENTERINGUSERCODE,@BOUGHTQTY,@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@PENDINGBOUGHTQTY,@PENDINGSOLDQTY,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@ORDERREPLYTYPE)");

                        // These descriptive columns are insert-only. The UPDATE statement never
                        // sets them, so an existing row keeps the security code, series, expiry,
                        // strike, call/put, style and entering user it was created with.
                        if (iexist <= 0)
                        {
                            ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", m_orderinfo.SetGetOrdering_User_id.ToString());
                            ncomment.Parameters.AddWithValue("@VENUECODE", m_orderinfo.SetGetExchange.ToString());
                            ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", m_orderinfo.SetGetScripCode.ToString());
                            ncomment.Parameters.AddWithValue("@PRODUCTTYPE", (int)m_orderinfo.SetGetProduct_type);
                            ncomment.Parameters.AddWithValue("@SECURITYCODE", m_orderinfo.SetGetLookup_symbol);
                            ncomment.Parameters.AddWithValue("@SERIES", m_orderinfo.SetGetSeries);
                            ncomment.Parameters.AddWithValue("@INSTRUMENTTYPE", m_orderinfo.SetGetInstType);
                            // Either check yields an empty expiration string. Because the ToString
                            // forms are compared, an expiry equal to DateTime.MinValue is treated
                            // the same as no expiry.
                            if (m_orderinfo.SetGetExpDate.ToString() == DateTime.MinValue.ToString() || m_orderinfo.SetGetExpDate.ToString() == "")
                            {
                                ncomment.Parameters.AddWithValue("@EXPIRATIONDATE", "");
                            }
                            else
                            {
                                // The format gives a two-digit day, the current culture's
                                // abbreviated month name and a two-digit year, with no separators
                                // between them.
                                ncomment.Parameters.AddWithValue("@EXPIRATIONDATE", Convert.ToDateTime(m_orderinfo.SetGetExpDate).ToString("ddMMMyy"));
                            }

                            ncomment.Parameters.AddWithValue("@STRIKEPRICE", m_orderinfo.SetGetStrikePrice);
                            ncomment.Parameters.AddWithValue("@CALLPUT", m_orderinfo.SetGetCallPut);
                            ncomment.Parameters.AddWithValue("@STYLE", m_orderinfo.SetGetStyle);
                            ncomment.Parameters.AddWithValue("@ENTERINGUSERCODE", m_orderinfo.SetGetLogin_id);
                        }
                        // On the update path, each cumulative figure is offered to IsValid
                        // together with the value already stored in the row. When IsValid accepts
                        // it, the incoming value is written; otherwise the stored value is written
                        // back, so a rejected figure leaves that column as it was.
                        if (iexist > 0)
                        {
                            // For example, with a stored BOUGHTQTY of 100 and a reply BoughtQty of
                            // 120, the parameter becomes 120 if IsValid accepts the pair and stays
                            // 100 if it does not. The following figures are added in the same
                            // order as the SET clause.
                            if (IsValid(m_orderinfo.SetGetBoughtQty, ndatatable.Rows[0]["BOUGHTQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@BOUGHTQTY", m_orderinfo.SetGetBoughtQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@BOUGHTQTY", ndatatable.Rows[0]["BOUGHTQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetSoldQty, ndatatable.Rows[0]["SOLDQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@SOLDQTY", m_orderinfo.SetGetSoldQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@SOLDQTY", ndatatable.Rows[0]["SOLDQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetBuyVal, ndatatable.Rows[0]["BUYVALNEW"]))
                            {
                                ncomment.Parameters.AddWithValue("@BUYVALNEW", m_orderinfo.SetGetBuyVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@BUYVALNEW", ndatatable.Rows[0]["BUYVALNEW"]);
                            }
                            if (IsValid(m_orderinfo.SetGetSellVal, ndatatable.Rows[0]["SELLVALNEW"]))
                            {
                                ncomment.Parameters.AddWithValue("@SELLVALNEW", m_orderinfo.SetGetSellVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@SELLVALNEW", ndatatable.Rows[0]["SELLVALNEW"]);
                            }
                            // Pending quantities bypass IsValid and are always overwritten from
                            // the reply, so a reply carrying zero pending quantities sets the
                            // stored ones to zero.
                            ncomment.Parameters.AddWithValue("@PENDINGBOUGHTQTY", m_orderinfo.SetGetPendingBoughtQty);
                            ncomment.Parameters.AddWithValue("@PENDINGSOLDQTY", m_orderinfo.SetGetPendingSoldQty);
                            if (IsValid(m_orderinfo.SetGetReceivedBuyQty, ndatatable.Rows[0]["RECEIVEDBUYQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", m_orderinfo.SetGetReceivedBuyQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", ndatatable.Rows[0]["RECEIVEDBUYQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetReceivedSellQty, ndatatable.Rows[0]["RECEIVEDSELLQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", m_orderinfo.SetGetReceivedSellQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", ndatatable.Rows[0]["RECEIVEDSELLQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetReceivedBuyVal, ndatatable.Rows[0]["RECEIVEDBUYVAL"]))
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", m_orderinfo.SetGetReceivedBuyVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", ndatatable.Rows[0]["RECEIVEDBUYVAL"]);
                            }
                            if (IsValid(m_orderinfo.SetGetReceivedSellVal, ndatatable.Rows[0]["RECEIVEDSELLVAL"]))
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", m_orderinfo.SetGetReceivedSellVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", ndatatable.Rows[0]["RECEIVEDSELLVAL"]);
                            }
                            if (IsValid(m_orderinfo.SetGetConvertedBuyQty, ndatatable.Rows[0]["CONVERTEDBUYQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", m_orderinfo.SetGetConvertedBuyQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", ndatatable.Rows[0]["CONVERTEDBUYQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetConvertedSellQty, ndatatable.Rows[0]["CONVERTEDSELLQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", m_orderinfo.SetGetConvertedSellQty);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", ndatatable.Rows[0]["CONVERTEDSELLQTY"]);
                            }
                            if (IsValid(m_orderinfo.SetGetConvertedBuyVal, ndatatable.Rows[0]["CONVERTEDBUYVAL"]))
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", m_orderinfo.SetGetConvertedBuyVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", ndatatable.Rows[0]["CONVERTEDBUYVAL"]);
                            }
                            if (IsValid(m_orderinfo.SetGetConvertedSellVal, ndatatable.Rows[0]["CONVERTEDSELLVAL"]))
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", m_orderinfo.SetGetConvertedSellVal);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", ndatatable.Rows[0]["CONVERTEDSELLVAL"]);
                            }
                            // Booked P&L is not compared on its own; it follows the quantities.
                            // The reply's value is taken when IsValid accepts either the sold or
                            // the bought quantity, and the stored value is kept only when both are
                            // rejected.
                            if (IsValid(m_orderinfo.SetGetSoldQty, ndatatable.Rows[0]["SOLDQTY"]) || IsValid(m_orderinfo.SetGetBoughtQty, ndatatable.Rows[0]["BOUGHTQTY"]))
                            {
                                ncomment.Parameters.AddWithValue("@BOOKEDPANDL", m_orderinfo.SetGetBookedPandL);
                            }
                            else
                            {
                                ncomment.Parameters.AddWithValue("@BOOKEDPANDL", ndatatable.Rows[0]["BOOKEDPANDL"]);
                            }
                            // Last trade price and reply type are always taken from the reply.
                            // They fill the final two SET placeholders before the WHERE keys.
                            ncomment.Parameters.AddWithValue("@LASTTRADEPRICE", m_orderinfo.SetGetLastExecRate);
                            ncomment.Parameters.AddWithValue("@ORDERREPLYTYPE", m_orderinfo.SetGetOrderReply_type);
                        }
                        else
                        {
                            // On the insert path there is no stored row to compare against, so
                            // every figure comes straight from the reply, in the INSERT column
                            // order that follows ENTERINGUSERCODE.
                            ncomment.Parameters.AddWithValue("@BOUGHTQTY", m_orderinfo.SetGetBoughtQty);
                            ncomment.Parameters.AddWithValue("@SOLDQTY", m_orderinfo.SetGetSoldQty);
                            ncomment.Parameters.AddWithValue("@BUYVALNEW", m_orderinfo.SetGetBuyVal);
                            ncomment.Parameters.AddWithValue("@SELLVALNEW", m_orderinfo.SetGetSellVal);
                            ncomment.Parameters.AddWithValue("@PENDINGBOUGHTQTY", m_orderinfo.SetGetPendingBoughtQty);
                            ncomment.Parameters.AddWithValue("@PENDINGSOLDQTY", m_orderinfo.SetGetPendingSoldQty);
                            ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", m_orderinfo.SetGetReceivedBuyQty);
                            ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", m_orderinfo.SetGetReceivedSellQty);
                            ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", m_orderinfo.SetGetReceivedBuyVal);
                            ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", m_orderinfo.SetGetReceivedSellVal);
                            ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", m_orderinfo.SetGetConvertedBuyQty);
                            ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", m_orderinfo.SetGetConvertedSellQty);
                            ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", m_orderinfo.SetGetConvertedBuyVal);
                            ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", m_orderinfo.SetGetConvertedSellVal);
                            ncomment.Parameters.AddWithValue("@BOOKEDPANDL", m_orderinfo.SetGetBookedPandL);
                            ncomment.Parameters.AddWithValue("@LASTTRADEPRICE", m_orderinfo.SetGetLastExecRate);
                        }

                        // The INSERT continues with the price and general numerators and
                        // denominators, the lot size and the reply type, which end its VALUES
                        // list. These columns are not part of the UPDATE and keep their stored
                        // values there.
                        if (iexist <= 0)
                        {
                            ncomment.Parameters.AddWithValue("@PRICENUM", m_orderinfo.SetGetPriceNumerator);
                            ncomment.Parameters.AddWithValue("@PRICEDEN", m_orderinfo.SetGetPriceDenominator);
                            ncomment.Parameters.AddWithValue("@GENNUM", m_orderinfo.SetGetGeneralNumerator);
                            ncomment.Parameters.AddWithValue("@GENDEN", m_orderinfo.SetGetGeneralDenominator);
                            ncomment.Parameters.AddWithValue("@LOTSIZE", m_orderinfo.SetGetLotSize);
                            ncomment.Parameters.AddWithValue("@ORDERREPLYTYPE", m_orderinfo.SetGetOrderReply_type);
                        }
                        else
                        {

                            // These are the same four key values as in the SELECT. They are added
                            // last because they fill the WHERE placeholders after the SET list,
                            // and adding them any earlier would shift every positional binding.
                            ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", m_orderinfo.SetGetOrdering_User_id.ToString());
                            ncomment.Parameters.AddWithValue("@VENUECODE", m_orderinfo.SetGetExchange.ToString());
                            ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", m_orderinfo.SetGetScripCode.ToString());
                            ncomment.Parameters.AddWithValue("@PRODUCTTYPE", (int)m_orderinfo.SetGetProduct_type);
                        }
                        // Runs the chosen UPDATE or INSERT; an exception from here or from the
                        // SELECT lands in the catch below.
                        database.executeCommand(ncomment);
                    }
                    catch (Exception ex)
                    {
                        // The error is logged under the method's name and not rethrown, so the
                        // caller returns normally whether or not the row was written.
                        Logger.WriteErrorLog(ex, "InsertNetPosition");
                    }
                }
            }
        }

        /// <summary>
        /// Writes figures into the NETPOSITION row for the target product type of a conversion,
        /// using a DataRow whose key columns are ORDERINGUSERCODE, VENUECODE, VENUESCRIPCODE and
        /// TOPRODUCTTYPE and whose TO-prefixed columns carry the new figures. It has no filter and
        /// no try block, so it runs for every row passed in, and a missing column, a failed query
        /// or a failed write throws to the caller. Only the row for the TO product type is read or
        /// written here.
        /// </summary>
        public void UpdateProductConversion(DataRow drow)
        {
            DataTable ndatatable = null;
            OleDbCommand ncomment;

            int iexist = 0;

            // Looks for an existing row for the target product, using the same positional key
            // binding as InsertNetPosition.
            ncomment = new OleDbCommand("SELECT * FROM NETPOSITION WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE  AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
            ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", drow["ORDERINGUSERCODE"].ToString());
            ncomment.Parameters.AddWithValue("@VENUECODE", drow["VENUECODE"].ToString());
            ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", drow["VENUESCRIPCODE"].ToString());
            // The product type is bound as the string form of TOPRODUCTTYPE, whereas
            // InsertNetPosition binds an int, so the row found is the one for the TO product type.
            ncomment.Parameters.AddWithValue("@PRODUCTTYPE", drow["TOPRODUCTTYPE"].ToString());
            ndatatable = database.getDataTable(ncomment);
            iexist = ndatatable.Rows.Count;
            // This is the same statement pair as in InsertNetPosition, with the same ordering
            // rule: key placeholders come first for INSERT and last for UPDATE.
            if (iexist > 0)
                ncomment = new OleDbCommand("UPDATE NETPOSITION SET BOUGHTQTY=@BOUGHTQTY,SOLDQTY=@SOLDQTY,BUYVALNEW=@BUYVALNEW,SELLVALNEW=@SELLVALNEW,PENDINGBOUGHTQTY=@PENDINGBOUGHTQTY,PENDINGSOLDQTY=@PENDINGSOLDQTY,RECEIVEDBUYQTY=@RECEIVEDBUYQTY,RECEIVEDSELLQTY=@RECEIVEDSELLQTY,RECEIVEDBUYVAL=@RECEIVEDBUYVAL,RECEIVEDSELLVAL=@RECEIVEDSELLVAL,CONVERTEDBUYQTY=@CONVERTEDBUYQTY,CONVERTEDSELLQTY=@CONVERTEDSELLQTY,CONVERTEDBUYVAL=@CONVERTEDBUYVAL,CONVERTEDSELLVAL=@CONVERTEDSELLVAL,BOOKEDPANDL=@BOOKEDPANDL,LASTTRADEPRICE=@LASTTRADEPRICE" +
                "" + ",ORDERREPLYTYPE=@ORDERREPLYTYPE" + " WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE " +
                "");

            else
                ncomment = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE) VALUES (@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@ENTERINGUSERCODE,@BOUGHTQTY,@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@PENDINGBOUGHTQTY,@PENDINGSOLDQTY,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@ORDERREPLYTYPE)");

            // Every descriptive column for a new row is copied as text from the DataRow.
            // EXPIRATIONDATE is passed in its ToString form without the ddMMMyy reformatting that
            // InsertNetPosition applies, so the stored text depends on what the row already holds.
            if (iexist <= 0)
            {
                ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", drow["ORDERINGUSERCODE"].ToString());
                ncomment.Parameters.AddWithValue("@VENUECODE", drow["VENUECODE"].ToString());
                ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", drow["VENUESCRIPCODE"].ToString());
                ncomment.Parameters.AddWithValue("@PRODUCTTYPE", drow["TOPRODUCTTYPE"].ToString());
                ncomment.Parameters.AddWithValue("@SECURITYCODE", drow["SECURITYCODE"].ToString());
                ncomment.Parameters.AddWithValue("@SERIES", drow["SERIES"].ToString());
                ncomment.Parameters.AddWithValue("@INSTRUMENTTYPE", drow["INSTRUMENTTYPE"].ToString());
                ncomment.Parameters.AddWithValue("@EXPIRATIONDATE", drow["EXPIRATIONDATE"].ToString());
                ncomment.Parameters.AddWithValue("@STRIKEPRICE", drow["STRIKEPRICE"].ToString());
                ncomment.Parameters.AddWithValue("@CALLPUT", drow["CALLPUT"].ToString());
                ncomment.Parameters.AddWithValue("@STYLE", drow["STYLE"].ToString());
                ncomment.Parameters.AddWithValue("@ENTERINGUSERCODE", drow["ENTERINGUSERCODE"].ToString());
            }
            // On the update path, the TO-prefixed figures go through IsValid against the stored
            // row column by column, and the stored value is kept whenever a figure is rejected.
            if (iexist > 0)
            {
                // For instance, with a stored BOUGHTQTY of 100 and a TOBOUGHTQTY of 150, the
                // parameter is 150 if IsValid accepts the pair and 100 if it does not.
                if (IsValid(drow["TOBOUGHTQTY"], ndatatable.Rows[0]["BOUGHTQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@BOUGHTQTY", drow["TOBOUGHTQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@BOUGHTQTY", ndatatable.Rows[0]["BOUGHTQTY"]);
                }
                if (IsValid(drow["TOSOLDQTY"], ndatatable.Rows[0]["SOLDQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@SOLDQTY", drow["TOSOLDQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@SOLDQTY", ndatatable.Rows[0]["SOLDQTY"]);
                }
                if (IsValid(drow["TOBUYVALUE"], ndatatable.Rows[0]["BUYVALNEW"]))
                {
                    ncomment.Parameters.AddWithValue("@BUYVALNEW", drow["TOBUYVALUE"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@BUYVALNEW", ndatatable.Rows[0]["BUYVALNEW"]);
                }
                if (IsValid(drow["TOSELLVALUE"], ndatatable.Rows[0]["SELLVALNEW"]))
                {
                    ncomment.Parameters.AddWithValue("@SELLVALNEW", drow["TOSELLVALUE"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@SELLVALNEW", ndatatable.Rows[0]["SELLVALNEW"]);
                }
                // Pending quantities are written from the DataRow without any IsValid check.
                ncomment.Parameters.AddWithValue("@PENDINGBOUGHTQTY", drow["TOPENDINGBOUGHTQTY"]);
                ncomment.Parameters.AddWithValue("@PENDINGSOLDQTY", drow["TOPENDINGSOLDQTY"]);
                if (IsValid(drow["TORECEIVEDBUYQTY"], ndatatable.Rows[0]["RECEIVEDBUYQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", drow["TORECEIVEDBUYQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", ndatatable.Rows[0]["RECEIVEDBUYQTY"]);
                }
                if (IsValid(drow["TORECEIVEDSELLQTY"], ndatatable.Rows[0]["RECEIVEDSELLQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", drow["TORECEIVEDSELLQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", ndatatable.Rows[0]["RECEIVEDSELLQTY"]);
                }
                if (IsValid(drow["TORECEIVEDBUYVAL"], ndatatable.Rows[0]["RECEIVEDBUYVAL"]))
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", drow["TORECEIVEDBUYVAL"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", ndatatable.Rows[0]["RECEIVEDBUYVAL"]);
                }
                if (IsValid(drow["TORECEIVEDSELLVAL"], ndatatable.Rows[0]["RECEIVEDSELLVAL"]))
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", drow["TORECEIVEDSELLVAL"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", ndatatable.Rows[0]["RECEIVEDSELLVAL"]);
                }
                if (IsValid(drow["TOCONVERTEDBUYQTY"], ndatatable.Rows[0]["CONVERTEDBUYQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", drow["TOCONVERTEDBUYQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", ndatatable.Rows[0]["CONVERTEDBUYQTY"]);
                }
                if (IsValid(drow["TOCONVERTEDSELLQTY"], ndatatable.Rows[0]["CONVERTEDSELLQTY"]))
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", drow["TOCONVERTEDSELLQTY"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", ndatatable.Rows[0]["CONVERTEDSELLQTY"]);
                }
                if (IsValid(drow["TOCONVERTEDBUYVAL"], ndatatable.Rows[0]["CONVERTEDBUYVAL"]))
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", drow["TOCONVERTEDBUYVAL"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", ndatatable.Rows[0]["CONVERTEDBUYVAL"]);
                }
                if (IsValid(drow["TOCONVERTEDSELLVAL"], ndatatable.Rows[0]["CONVERTEDSELLVAL"]))
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", drow["TOCONVERTEDSELLVAL"]);
                }
                else
                {
                    ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", ndatatable.Rows[0]["CONVERTEDSELLVAL"]);
                }
                // Unlike InsertNetPosition, booked P&L here is always taken from TOBOOKEDPANDL,
                // even when both quantity checks above kept the stored values.
                ncomment.Parameters.AddWithValue("@BOOKEDPANDL", drow["TOBOOKEDPANDL"]);
                ncomment.Parameters.AddWithValue("@LASTTRADEPRICE", drow["LASTTRADEPRICE"]);
                ncomment.Parameters.AddWithValue("@ORDERREPLYTYPE", drow["ORDERREPLYTYPE"]);
            }
            else
            {
                // On the insert path, every figure comes directly from the TO-prefixed columns,
                // with no comparison.
                ncomment.Parameters.AddWithValue("@BOUGHTQTY", drow["TOBOUGHTQTY"]);
                ncomment.Parameters.AddWithValue("@SOLDQTY", drow["TOSOLDQTY"]);
                ncomment.Parameters.AddWithValue("@BUYVALNEW", drow["TOBUYVALUE"]);
                ncomment.Parameters.AddWithValue("@SELLVALNEW", drow["TOSELLVALUE"]);
                ncomment.Parameters.AddWithValue("@PENDINGBOUGHTQTY", drow["TOPENDINGBOUGHTQTY"]);
                ncomment.Parameters.AddWithValue("@PENDINGSOLDQTY", drow["TOPENDINGSOLDQTY"]);
                ncomment.Parameters.AddWithValue("@RECEIVEDBUYQTY", drow["TORECEIVEDBUYQTY"]);
                ncomment.Parameters.AddWithValue("@RECEIVEDSELLQTY", drow["TORECEIVEDSELLQTY"]);
                ncomment.Parameters.AddWithValue("@RECEIVEDBUYVAL", drow["TORECEIVEDBUYVAL"]);
                ncomment.Parameters.AddWithValue("@RECEIVEDSELLVAL", drow["TORECEIVEDSELLVAL"]);
                ncomment.Parameters.AddWithValue("@CONVERTEDBUYQTY", drow["TOCONVERTEDBUYQTY"]);
                ncomment.Parameters.AddWithValue("@CONVERTEDSELLQTY", drow["TOCONVERTEDSELLQTY"]);
                ncomment.Parameters.AddWithValue("@CONVERTEDBUYVAL", drow["TOCONVERTEDBUYVAL"]);
                ncomment.Parameters.AddWithValue("@CONVERTEDSELLVAL", drow["TOCONVERTEDSELLVAL"]);
                ncomment.Parameters.AddWithValue("@BOOKEDPANDL", drow["TOBOOKEDPANDL"]);
                ncomment.Parameters.AddWithValue("@LASTTRADEPRICE", drow["LASTTRADEPRICE"]);
            }

            // The remaining INSERT values come from the DataRow unchanged. The UPDATE instead gets
            // its four WHERE keys appended after ORDERREPLYTYPE, again with TOPRODUCTTYPE as the
            // product type.
            if (iexist <= 0)
            {
                ncomment.Parameters.AddWithValue("@PRICENUM", drow["PRICENUM"]);
                ncomment.Parameters.AddWithValue("@PRICEDEN", drow["PRICEDEN"]);
                ncomment.Parameters.AddWithValue("@GENNUM", drow["GENNUM"]);
                ncomment.Parameters.AddWithValue("@GENDEN", drow["GENDEN"]);
                ncomment.Parameters.AddWithValue("@LOTSIZE", drow["LOTSIZE"]);
                ncomment.Parameters.AddWithValue("@ORDERREPLYTYPE", drow["ORDERREPLYTYPE"]);
            }
            else
            {

                ncomment.Parameters.AddWithValue("@ORDERINGUSERCODE", drow["ORDERINGUSERCODE"].ToString());
                ncomment.Parameters.AddWithValue("@VENUECODE", drow["VENUECODE"].ToString());
                ncomment.Parameters.AddWithValue("@VENUESCRIPCODE", drow["VENUESCRIPCODE"].ToString());
                ncomment.Parameters.AddWithValue("@PRODUCTTYPE", drow["TOPRODUCTTYPE"].ToString());
            }
            // Executes the chosen statement; unlike in InsertNetPosition, any exception propagates
            // to the caller.
            database.executeCommand(ncomment);
        }
    }
}
