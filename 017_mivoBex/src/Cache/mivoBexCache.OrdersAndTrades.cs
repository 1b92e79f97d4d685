/*
 * Builds and runs three parameterized report queries over an OLE DB database: the order book from
 * ORD, per-execution trade details from Ord_Ordlog, and a per-order trade summary from ORD. Each
 * result set is wrapped in a ReportResponse. Each method starts from a fixed SELECT and appends
 * one " AND ..." condition for each request field that is set. It always limits rows to those
 * entered or ordered by the code in the class's orderStatus.EnteringUserCode, then sorts by reply
 * time and hands the command to the shared database object. On success the result set is stored
 * through setDataset with error code 0; any exception is logged under the method's name and
 * reported as error code 9000 with no dataset set.
 */
using System;
using System.Data;
using System.Data.OleDb;
using SubscribSymbols.gclass;
using mivoBex.DataBase;
using OMSMessagingAPI.Messages;

using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using mivoBex.FBLogging;


namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {

        /// <summary>
        /// Returns orders from ORD joined to USERS, filtered by whichever request fields are set.
        /// The response object is never null: it carries error code 0 on success, or 9000 after a
        /// logged failure.
        /// </summary>
        public ReportResponse GetOrderBook(OrderBookRequest orderBookRequest)
        {
            // Created before the try so the catch block can still set an error code on it, and the
            // same object is returned on both paths.
            ReportResponse reportResponse = new ReportResponse();

            try
            {

                // "WHERE 1=1" is always true, so every later filter can be appended the same way
                // with a leading " AND ", whether or not an earlier filter was added. The LEFT
                // OUTER JOIN keeps orders whose ordering user code has no USERS row; USERCODE and
                // USERNAME are then null. PENDINGQTY is computed in the query as QUANTITY minus
                // EXECQTY: 100 ordered and 40 executed gives 60.
                OleDbCommand selcmd = new OleDbCommand("SELECT O.TRANSID AS TRANSID,O.ORDERID AS ORDERID,U.USERCODE,U.USERNAME,O.ENTERINGUSERCODE AS ENTERINGUSERCODE," +
                   "O.ORDERINGUSERCODE AS ORDERINGUSERCODE,O.PRODUCTTYPE+0 AS PRODUCTTYPE,O.PRICECONDITION+0 AS PRICECONDITION,O.SEGMENT+0 AS SEGMENT,"+
                   "O.VENUECODE AS VENUECODE,O.VENUESCRIPCODE AS VENUESCRIPCODE,O.SECURITYCODE AS SECURITYCODE,O.INSTRUMENTTYPE AS INSTRUMENTTYPE," +
                    "O.SERIES AS SERIES,O.STRIKEPRICE AS STRIKEPRICE,O.EXPIRATIONDATE AS EXPIRATIONDATE," +
                    "O.CALLPUT AS CALLPUT, O.STYLE AS STYLE,O.IOC+0 AS IOC,O.TRIGGERPRICE AS TRIGGERPRICE,O.QUANTITY AS QUANTITY,O.PRICE AS PRICE," +
                   "O.BOOKEDPRICE AS BOOKEDPRICE,O.BUYORSELL+0 AS BUYORSELL,O.EXECAVGRATE AS EXECAVGRATE,O.EXECQTY AS EXECQTY,(O.QUANTITY-O.EXECQTY) AS PENDINGQTY,O.REDUCEDQTY AS REDUCEDQTY," +
                   "O.STATUS+0 AS STATUS,O.ORDERREPLYTIME AS ORDERREPLYTIME,O.CURRENCYCODE AS CURRENCYCODE,O.CHANNEL+0 AS CHANNEL,O.TIFCD AS TIFCD,O.TIFDATE AS TIFDATE,"+ 
           "O.CUSTODIANID AS CUSTODIANID,O.LEGNO+0 AS LEGNO,O.ORDERTYPE+0 AS ORDERTYPE,O.DISCLOSEDQUANTITY AS DISCLOSEDQUANTITY,O.EXTERNALTRANSID AS EXTERNALTRANSID," +
           "O.MISC3 AS MISC3,O.MISC4 AS MISC4,O.ORDERSUBTYPE AS ORDERSUBTYPE,O.ORDERSOURCE AS ORDERSOURCE,O.PURCHASETYPE AS PURCHASETYPE,O.DEPOSITORYSETTLEMENT AS DEPOSITORYSETTLEMENT,"+ 
           "O.DPID AS DPID,O.DPCLIENTCODE AS DPCLIENTCODE,O.ORDERINGUSERCODE2 AS ORDERINGUSERCODE2,O.ORDERINGUSERCODE3 AS ORDERINGUSERCODE3,O.FOLIONO AS FOLIONO,O.MOH AS MOH,"+ 
           "O.PROCLIENT AS CLIENTTYPE,O.MARKETPHASE AS MARKETPHASE,O.REMARKS AS REMARKS,O.SEQUENCEID,O.DNC,O.FREQUENCY AS FREQUENCY,"+ 
           "O.DAYSORDATES AS DAYSORDATES,O.PERIODICITY AS PERIODICITY,O.MONTHCOMBINATION AS MONTHCOMBINATION FROM ORD O " +
                                             "LEFT OUTER JOIN USERS U ON O.ORDERINGUSERCODE=U.USERCODE WHERE 1=1");
                // An empty string means no filter on this field. A null from the getter would
                // throw here and end in error code 9000.
                if (!orderBookRequest.getOrderingUserCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.ORDERINGUSERCODE=@ORDERINGUSERCODE";
                    // OLE DB binds parameters by position and ignores their names, so each Add
                    // must stay right after its own text fragment. Moving a fragment without its
                    // Add shifts every later value onto the wrong placeholder.
                    selcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", orderBookRequest.getOrderingUserCode());
                }

                // Applied on every call, whatever the request asks for: rows are limited to orders
                // entered by, or placed for, the user code held in orderStatus.EnteringUserCode.
                selcmd.CommandText = selcmd.CommandText + " AND (O.ENTERINGUSERCODE=@ENTERINGUSERCODE OR O.ORDERINGUSERCODE = @ENTERINGUSERCODE) ";
                selcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", orderStatus.EnteringUserCode);
                
                // Venue code and security code follow the same rule as the ordering user code: an
                // empty string adds no condition.
                if (!orderBookRequest.getVenueCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.VENUECODE=@VENUECODE";
                    selcmd.Parameters.AddWithValue("@VENUECODE", orderBookRequest.getVenueCode());
                }
                if (!orderBookRequest.getSecurityCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.SECURITYCODE=@SECURITYCODE";
                    selcmd.Parameters.AddWithValue("@SECURITYCODE", orderBookRequest.getSecurityCode());
                }
                // ProductType.Select here, and Channel.Select below, act as "any" and add no
                // condition.
                if (!((ReportRequest)orderBookRequest).getProductType().Equals(ProductType.Select))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.PRODUCTTYPE=@PRODUCTTYPE";
                    selcmd.Parameters.AddWithValue("@PRODUCTTYPE", ((ReportRequest)orderBookRequest).getProductType());
                }
                if (!orderBookRequest.getChannel().Equals(Channel.Select))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.CHANNEL=@CHANNEL";
                    selcmd.Parameters.AddWithValue("@CHANNEL", orderBookRequest.getChannel());
                }
                // For instrument type, call/put, style and venue scrip code, null means no filter,
                // and any non-null value is matched exactly.
                if (orderBookRequest.getInstrumentType() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.INSTRUMENTTYPE=@INSTRUMENTTYPE ";
                    selcmd.Parameters.AddWithValue("@INSTRUMENTTYPE", orderBookRequest.getInstrumentType());
                }
                if (orderBookRequest.getCallPut() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.CALLPUT=@CALLPUT ";
                    selcmd.Parameters.AddWithValue("@CALLPUT", orderBookRequest.getCallPut());

                }
                if (orderBookRequest.getStyle() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.STYLE=@STYLE ";
                    selcmd.Parameters.AddWithValue("@STYLE", orderBookRequest.getStyle());

                }
                // The expiry filter is applied only when a value is present and is not
                // DateTime.MinValue, so both null and MinValue leave expiry unfiltered.
                if (orderBookRequest.getExpirationDate().HasValue)
                {
                    string strExpDt = "";
                    if (orderBookRequest.getExpirationDate() != DateTime.MinValue)
                    {
                        DateTime dtExpDt = (DateTime)orderBookRequest.getExpirationDate();
                        // Builds the stored text form of the expiry: the day without padding, then
                        // the name of the MonthType value for the month number, then the last two
                        // digits of the year. For example, day 5 of month 3 in 2024 gives "5",
                        // then MonthType 3's name, then "24". A year below 1000 has fewer than
                        // four digits, so Substring throws and the call ends in error 9000.
                        strExpDt = dtExpDt.Day.ToString() + ((SubscribSymbols.Order.MonthType)dtExpDt.Month).ToString() + dtExpDt.Year.ToString().Substring(2, 2);
                        selcmd.CommandText = selcmd.CommandText + " AND O.EXPIRATIONDATE=@EXPIRATIONDATE ";
                        selcmd.Parameters.AddWithValue("@EXPIRATIONDATE", strExpDt);
                    }
                }

                // A strike price of zero adds no condition, so zero is treated as "any strike" and
                // can't itself be searched for.
                if (!orderBookRequest.getStrikePrice().Equals(0.0))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.STRIKEPRICE=@STRIKEPRICE ";
                    selcmd.Parameters.AddWithValue("@STRIKEPRICE", orderBookRequest.getStrikePrice());
                }
                if (orderBookRequest.getVenueScripCode() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.VENUESCRIPCODE=@VENUESCRIPCODE ";
                    selcmd.Parameters.AddWithValue("@VENUESCRIPCODE", orderBookRequest.getVenueScripCode()); 
                }
                // The order-status filter takes one of three forms. Executed keeps any order with
                // some executed quantity, partial fills included. Pending keeps the two stored
                // status codes 3 and 5. Any other value except All must equal the stored STATUS
                // exactly. All adds nothing.
                if (orderBookRequest.getOrderStatus().Equals(OrderStatusForQuery.Executed))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.EXECQTY >0";
                }
                else if (orderBookRequest.getOrderStatus().Equals(OrderStatusForQuery.Pending))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND (O.STATUS = 3 OR O.STATUS = 5)";
                }
                else if (!orderBookRequest.getOrderStatus().Equals(OrderStatusForQuery.All))
                {
                    // The request's enum value is passed directly as the parameter, so this branch
                    // only matches when that enum's values line up with the values stored in
                    // STATUS.
                    selcmd.CommandText = selcmd.CommandText + " AND O.STATUS =@STATUS";
                    selcmd.Parameters.AddWithValue("@STATUS", orderBookRequest.getOrderStatus());
                }
                // OrderSide.Unassigned means both buy and sell orders are returned.
                if (!orderBookRequest.getBuySell().Equals(OrderSide.Unassigned))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.BUYORSELL =@BUYORSELL";
                    // The parameter name's case differs from the placeholder in the text, but
                    // binding is by position, so only the order of the Add calls matters.
                    selcmd.Parameters.AddWithValue("@Buyorsell", orderBookRequest.getBuySell());
                }

                // Appended last because ORDER BY must follow every WHERE condition. Rows come back
                // oldest reply time first.
                selcmd.CommandText = selcmd.CommandText + " ORDER BY O.OrderReplyTime ";
                
                // Runs the finished command through the shared database object. The result table
                // is named RESULT. If this or any earlier filter step throws, the success code
                // below is skipped.
                reportResponse.setDataset(database.getDataSet(selcmd, "RESULT"));
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(0);


            }
            catch (Exception exc)
            {
                // Reached by any exception, such as a null returned by a request getter or a
                // database error. The dataset stays unset, and 9000 marks the failure to the
                // caller.
                Logger.WriteErrorLog(exc, "GetOrderBook");
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(9000);
                
            }
            // Returned on both paths; callers tell success from failure by the header's error
            // code.
            return reportResponse;
        }

        

        /// <summary>
        /// Returns one row per logged execution from Ord_Ordlog. In each row, ExecQty is that
        /// entry's LASTEXECQTY and TOTEXECQTY is the order's executed quantity as stored in that
        /// log row. It applies the same user restriction and error codes as GetOrderBook, but has
        /// no channel, order-status or buy/sell filters.
        /// </summary>
        public ReportResponse GetTradeDetails(TradeSummaryRequest TradeSummaryRequest)
        {
            ReportResponse reportResponse = new ReportResponse();
            try
            {
                DataSet ResultDS;

                DataTable o_DataTable = new DataTable(); 

                // CStr turns the transaction ID into text and CLng turns the quantities into long
                // integers. The condition LASTExecQty > 0 keeps only log entries that recorded a
                // fill, and it also serves as the base clause that later " AND " filters extend.
                // The Price column comes from BOOKEDPRICE. The embedded CR/LF pairs are plain
                // whitespace inside the SQL text.
                OleDbCommand selcmd = new OleDbCommand("SELECT Ord_Ordlog.UNITS, USERS.USERNAME, Ord_Ordlog.ORDERID,Ord_Ordlog.VENUEEXECUTIONID,\r\n" +
                
                "Ord_Ordlog.ENTERINGUSERCODE, CStr(Ord_Ordlog.TRANSID) AS TRANSID,\r\n" +
                "Ord_Ordlog.ORDERINGUSERCODE, ORD_ORDLOG.ProductType+0 AS ProductType,\r\n" +
                "ORD_ORDLOG.PriceCondition+0 AS PriceCondition, ORD_ORDLOG.Segment+0 AS Segment, \r\n" +
                "Ord_Ordlog.VENUECODE AS VenueCode, Ord_Ordlog.VENUESCRIPCODE AS VenueScripCode,\r\n" +
               "Ord_Ordlog.SECURITYCODE AS SecurityCode, Ord_Ordlog.INSTRUMENTTYPE AS InstrumentType, \r\n" +
                "Ord_Ordlog.SERIES AS Series, Ord_Ordlog.STRIKEPRICE AS StrikePrice,\r\n" +
                "Ord_Ordlog.EXPIRATIONDATE AS ExpirationDate, Ord_Ordlog.CALLPUT AS CallPut, Ord_Ordlog.STYLE AS Style,\r\n" +
                "ORD_ORDLOG.IOC+0 AS IOC, Ord_Ordlog.TRIGGERPRICE AS TriggerPrice, \r\n" +
                "CLng(ORD_ORDLOG.Quantity) AS Quantity, Ord_Ordlog.BOOKEDPRICE AS Price, \r\n" +
                "ORD_ORDLOG.BuyorSell+0 AS BuyorSell, Ord_Ordlog.EXECAVGRATE AS ExecAvgRate, \r\n" +
                "CLng(ORD_ORDLOG.LASTEXECQTY) AS ExecQty, CLng(ORD_ORDLOG.ReducedQty) AS ReducedQty, \r\n" +
                "ORD_ORDLOG.Status+0 AS Status, Ord_Ordlog.ORDERREPLYTIME AS OrderReplyTime, \r\n" +
                "Ord_Ordlog.CURRENCYCODE AS CurrencyCode, ORD_ORDLOG.Channel+0 AS Channel, \r\n" +
                "ORD_ORDLOG.LegNo+0 AS LegNo, ORD_ORDLOG.OrderType+0 AS OrderType,\r\n" +
                "CLng(ORD_ORDLOG.DisclosedQuantity) AS DisclosedQuantity, ORD_ORDLOG.ExecQty AS TOTEXECQTY,\r\n" +
                "Ord_Ordlog.LOTSIZE,Ord_Ordlog.PRICENUM,Ord_Ordlog.PRICEDEN,Ord_Ordlog.GENNUM,Ord_Ordlog.GENDEN,Ord_Ordlog.SEQUENCEID,\r\n" +
                "Ord_Ordlog.PROCLIENT AS CLIENTTYPE\r\n" +
                
                "FROM Ord_Ordlog LEFT JOIN USERS ON Ord_Ordlog.ORDERINGUSERCODE = USERS.USERCODE\r\n" +
                "WHERE ORD_ORDLOG.LASTExecQty > 0");


                // An empty ordering user code adds no condition. Each Add below follows its own
                // fragment, because OLE DB binds by position.
                if (!TradeSummaryRequest.getOrderingUserCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.ORDERINGUSERCODE=@ORDERINGUSERCODE";
                    selcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", TradeSummaryRequest.getOrderingUserCode());
                }

                // The same unconditional user restriction as in GetOrderBook, applied to the log
                // table's columns.
                selcmd.CommandText = selcmd.CommandText + " AND (ORD_ORDLOG.ENTERINGUSERCODE=@ENTERINGUSERCODE OR ORD_ORDLOG.ORDERINGUSERCODE = @ENTERINGUSERCODE)";
                selcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", orderStatus.EnteringUserCode);
                
                if (!TradeSummaryRequest.getVenueCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.VENUECODE=@VENUECODE";
                    selcmd.Parameters.AddWithValue("@VENUECODE", TradeSummaryRequest.getVenueCode());
                }
                if (!TradeSummaryRequest.getSecurityCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.SECURITYCODE=@SECURITYCODE";
                    selcmd.Parameters.AddWithValue("@SECURITYCODE", TradeSummaryRequest.getSecurityCode());
                }
                if (!((ReportRequest)TradeSummaryRequest).getProductType().Equals(ProductType.Select))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.PRODUCTTYPE=@PRODUCTTYPE";
                    selcmd.Parameters.AddWithValue("@PRODUCTTYPE", ((ReportRequest)TradeSummaryRequest).getProductType());
                }
                // A null instrument type, call/put, style or venue scrip code adds no condition. A
                // non-null value must match exactly.
                if (TradeSummaryRequest.getInstrumentType() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.INSTRUMENTTYPE=@INSTRUMENTTYPE ";
                    selcmd.Parameters.AddWithValue("@INSTRUMENTTYPE", TradeSummaryRequest.getInstrumentType());
                }
                if (TradeSummaryRequest.getCallPut() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.CALLPUT=@CALLPUT ";
                    selcmd.Parameters.AddWithValue("@CALLPUT", TradeSummaryRequest.getCallPut());

                }
                if (TradeSummaryRequest.getStyle() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.STYLE=@STYLE ";
                    selcmd.Parameters.AddWithValue("@STYLE", TradeSummaryRequest.getStyle());

                }
                // Expiry is filtered only when a date is present and is not DateTime.MinValue.
                if (TradeSummaryRequest.getExpirationDate().HasValue)
                {
                    string strExpDt = "";
                    if (TradeSummaryRequest.getExpirationDate() != DateTime.MinValue)
                    {
                        DateTime dtExpDt = (DateTime)TradeSummaryRequest.getExpirationDate();
                        // The date text is built the same way as in GetOrderBook: unpadded day,
                        // MonthType name, two-digit year. For example, day 12 of month 7 in 2025
                        // gives "12", then MonthType 7's name, then "25".
                        strExpDt = dtExpDt.Day.ToString() + ((SubscribSymbols.Order.MonthType)dtExpDt.Month).ToString() + dtExpDt.Year.ToString().Substring(2, 2);
                        selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.EXPIRATIONDATE=@EXPIRATIONDATE ";
                        selcmd.Parameters.AddWithValue("@EXPIRATIONDATE", strExpDt);
                    }

                }
                // A zero strike price adds no strike filter.
                if (!TradeSummaryRequest.getStrikePrice().Equals(0.0))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.STRIKEPRICE=@STRIKEPRICE ";
                    selcmd.Parameters.AddWithValue("@STRIKEPRICE", TradeSummaryRequest.getStrikePrice());
                }

                if (TradeSummaryRequest.getVenueScripCode() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND ORD_ORDLOG.VENUESCRIPCODE=@VENUESCRIPCODE ";
                    selcmd.Parameters.AddWithValue("@VENUESCRIPCODE", TradeSummaryRequest.getVenueScripCode());
                }
                
                // Orders the logged executions by ascending reply time, after all WHERE
                // conditions.
                selcmd.CommandText = selcmd.CommandText + " ORDER BY ORD_ORDLOG.OrderReplyTime";
                
                // The result table is named TrdSum, the same name GetTradeSummary uses.
                ResultDS = database.getDataSet(selcmd, "TrdSum");
               
                // Stores the result set before the success code is set; if the query throws,
                // neither step runs.
                reportResponse.setDataset(ResultDS);
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(0);

              }

            catch (Exception exc)
            {
                // Any failure is logged under this method's name and reported as 9000, with no
                // dataset set.
                Logger.WriteErrorLog(exc, "GetTradeDetails");
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(9000);
               
            }
            // The response is returned whether or not the query succeeded.
            return reportResponse;

        }

        /// <summary>
        /// Returns one row per order in ORD that has any executed quantity. Where GetTradeDetails
        /// gives one row per execution, this gives one row per order. It also returns the user's
        /// PHONENO and supports a buy/sell filter, but has no channel or order-status filter.
        /// </summary>
        public ReportResponse GetTradeSummary(TradeSummaryRequest TradeSummaryRequest)
        {
            ReportResponse reportResponse = new ReportResponse();
            try
            {
                DataSet ResultDS;

                DataTable o_DataTable = new DataTable();
                
                // iif replaces a null Quantity or ExecQty with 0 before subtracting, so PendingQty
                // is a number even for orders with nothing recorded. For example, Quantity 100
                // with ExecQty null gives 100, and with ExecQty 30 gives 70. The base condition
                // EXECQTY > 0 keeps only orders with at least one fill.
                OleDbCommand selcmd = new OleDbCommand("SELECT O.UNITS, O.TransID AS TransID,U.USERCODE,U.USERNAME,U.PHONENO," +
                                                       "O.OrderID AS OrderID,O.EnteringUserCode AS EnteringUserCode," +
                                                       "O.OrderingUserCode AS OrderingUserCode, O.ProductType+0 AS ProductType," +
                                                       "O.PriceCondition+0 AS PriceCondition, O.Segment+0 AS Segment," +
                                                       "O.VenueCode AS VenueCode, O.VenueScripCode AS VenueScripCode, O.SecurityCode AS SecurityCode," +
                                                       "O.InstrumentType AS InstrumentType, O.Series AS Series,O.StrikePrice AS StrikePrice," +
                                                       "O.ExpirationDate AS ExpirationDate,O.CallPut AS CallPut, O.Style AS Style,O.IOC+0 AS IOC," +
                                                       "O.TriggerPrice AS TriggerPrice,Clng(O.Quantity) AS Quantity, O.BookedPrice AS Price," +
                                                       "O.BuyorSell+0 AS BuyorSell,O.ExecAvgRate AS ExecAvgRate,clng(O.ExecQty) AS ExecQty," +
                                                       "clng(iif(O.Quantity is null,0,O.Quantity)-iif(O.ExecQty is null,0,O.ExecQty)) AS PendingQty,clng(O.ReducedQty) AS ReducedQty," +
                                                       "O.Status+0 AS Status,O.OrderReplyTime AS OrderReplyTime,O.CurrencyCode AS CurrencyCode," +
                                                       "O.Channel+0 AS Channel,O.LegNo+0 AS LegNo, O.OrderType+0 AS OrderType,clng(O.DisclosedQuantity) AS DisclosedQuantity," +
                                                       "O.LOTSIZE AS LOTSIZE,O.PRICENUM AS PRICENUM,O.PRICEDEN AS PRICEDEN,O.GENNUM AS GENNUM,O.GENDEN AS GENDEN,O.SEQUENCEID AS SEQUENCEID,"+
                                                       "O.PROCLIENT AS CLIENTTYPE\r\n" +
                                                       "FROM ORD O " +
                                                       "LEFT JOIN USERS U ON O.ORDERINGUSERCODE=U.USERCODE WHERE O.EXECQTY > 0");
              
                // An empty ordering user code adds no condition.
                if (!TradeSummaryRequest.getOrderingUserCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.ORDERINGUSERCODE=@ORDERINGUSERCODE";
                    selcmd.Parameters.AddWithValue("@ORDERINGUSERCODE", TradeSummaryRequest.getOrderingUserCode());
                }

                // Rows are always limited to orders entered by, or placed for,
                // orderStatus.EnteringUserCode.
                selcmd.CommandText = selcmd.CommandText + " AND (O.ENTERINGUSERCODE=@ENTERINGUSERCODE OR O.ORDERINGUSERCODE = @ENTERINGUSERCODE)";
                selcmd.Parameters.AddWithValue("@ENTERINGUSERCODE", orderStatus.EnteringUserCode);
                
                if (!TradeSummaryRequest.getVenueCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.VENUECODE=@VENUECODE";
                    selcmd.Parameters.AddWithValue("@VENUECODE", TradeSummaryRequest.getVenueCode());
                }
                if (!TradeSummaryRequest.getSecurityCode().Equals(""))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.SECURITYCODE=@SECURITYCODE";
                    selcmd.Parameters.AddWithValue("@SECURITYCODE", TradeSummaryRequest.getSecurityCode());
                }
                if (!((ReportRequest)TradeSummaryRequest).getProductType().Equals(ProductType.Select))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.PRODUCTTYPE=@PRODUCTTYPE";
                    selcmd.Parameters.AddWithValue("@PRODUCTTYPE", ((ReportRequest)TradeSummaryRequest).getProductType());
                }
                // A null instrument type, call/put, style or venue scrip code skips that filter.
                if (TradeSummaryRequest.getInstrumentType() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.INSTRUMENTTYPE=@INSTRUMENTTYPE ";
                    selcmd.Parameters.AddWithValue("@INSTRUMENTTYPE", TradeSummaryRequest.getInstrumentType());
                }
                if (TradeSummaryRequest.getCallPut() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.CALLPUT=@CALLPUT ";
                    selcmd.Parameters.AddWithValue("@CALLPUT", TradeSummaryRequest.getCallPut());

                }
                if (TradeSummaryRequest.getStyle() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.STYLE=@STYLE ";
                    selcmd.Parameters.AddWithValue("@STYLE", TradeSummaryRequest.getStyle());

                }
                // Both a missing expiry and DateTime.MinValue leave expiry unfiltered.
                if (TradeSummaryRequest.getExpirationDate().HasValue)
                {
                    string strExpDt = "";
                    if (TradeSummaryRequest.getExpirationDate() != DateTime.MinValue)
                    {
                        DateTime dtExpDt = (DateTime)TradeSummaryRequest.getExpirationDate();
                        // The same day, MonthType name and two-digit year text as the other two
                        // queries. A year below 1000 makes Substring throw, which ends in error
                        // 9000.
                        strExpDt = dtExpDt.Day.ToString() + ((SubscribSymbols.Order.MonthType)dtExpDt.Month).ToString() + dtExpDt.Year.ToString().Substring(2, 2);
                        selcmd.CommandText = selcmd.CommandText + " AND O.EXPIRATIONDATE=@EXPIRATIONDATE ";
                        selcmd.Parameters.AddWithValue("@EXPIRATIONDATE", strExpDt);
                    }

                }
                // A zero strike price adds no strike filter.
                if (!TradeSummaryRequest.getStrikePrice().Equals(0.0))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.STRIKEPRICE=@STRIKEPRICE ";
                    selcmd.Parameters.AddWithValue("@STRIKEPRICE", TradeSummaryRequest.getStrikePrice());
                }

                if (TradeSummaryRequest.getVenueScripCode() != null)
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.VENUESCRIPCODE=@VENUESCRIPCODE ";
                    selcmd.Parameters.AddWithValue("@VENUESCRIPCODE", TradeSummaryRequest.getVenueScripCode());
                }
                // OrderSide.Unassigned returns both sides. Any other value is matched against
                // BUYORSELL.
                if (!TradeSummaryRequest.getBuySell().Equals(OrderSide.Unassigned))
                {
                    selcmd.CommandText = selcmd.CommandText + " AND O.BUYORSELL =@BUYORSELL";
                    // The name's case differs from the placeholder, but binding is by position, so
                    // this Add must remain the last one added.
                    selcmd.Parameters.AddWithValue("@Buyorsell", TradeSummaryRequest.getBuySell());
                }

                // The ORDER BY clause goes after every filter; rows are sorted by ascending reply
                // time.
                selcmd.CommandText = selcmd.CommandText + " ORDER BY O.OrderReplyTime";
                
                // The result table is named TrdSum, matching GetTradeDetails.
                ResultDS = database.getDataSet(selcmd, "TrdSum");
               
                reportResponse.setDataset(ResultDS);
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(0);

            }
            catch (Exception exc)
            {
                // A failure in building or running the query is logged under this method's name
                // and reported as error 9000.
                Logger.WriteErrorLog(exc, "GetTradeSummary");
                ((OMSDTO)reportResponse).getDTOHeader().setErrorCode(9000);
               
            }
            // Always returns the response created at the start, with its error code set on both
            // paths.
            return reportResponse;

        }


    }
}
