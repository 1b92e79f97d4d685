/*
 * Builds and runs the report queries behind the intraday position views, and keeps the local
 * database's symbol and schema tables in step with files on disk. The two position methods build
 * OleDb SQL text step by step, adding a clause and a bound value for each request filter. They
 * hand the command to the shared database object and wrap the DataSet in a ReportResponse whose
 * header error code is 0 on success and 9000 on any exception. The symbol list methods walk the
 * shared symbollist map, read each venue file's header line into that entry's version and
 * trade-to-trade fields, and write a fileversion row; ReadSymbolList also reloads the venue's
 * SECURITY rows from the file. UpdateLocalDBSchema applies a two-group script file and then
 * records the new schema version.
 */
using System;
using System.Collections.Generic;
using System.Text;
using OMSMessagingAPI.Messages.Report.Request;
using System.Data.OleDb;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Messages;
using mivoBex.FBLogging;
using System.IO;

namespace mivoBex.Cache
{
    public partial class mivoBexCache
    {
        #region GetIntraDayPosition

        /// <summary>
        /// Returns one row per user, scrip, venue, strike, units and price-factor combination, and
        /// per product type unless Misc2 is "ALL". Each row merges executed order totals from ORD
        /// with carried values from PORTFOLIO. Every filter set on the request is applied to both
        /// sources.
        /// </summary>
        public ReportResponse GetIntraDayPosition(UserPositionRequest userPosRequest)
        {
            ReportResponse response = new ReportResponse();
            StringBuilder sbUnion = new StringBuilder();
            OleDbCommand cmdOpening = new OleDbCommand();
            try
            {
                // Each order value is EXECAVGRATE × EXECQTY × LOTSIZE × PRICENUM/PRICEDEN ×
                // GENNUM/GENDEN, with every zero factor replaced by 1. Rate 100, quantity 2, lot
                // size 0, PRICENUM 1, PRICEDEN 100 and GENNUM/GENDEN 0 give 100×2×1×0.01×1 = 2.
                // BookedPandL is min(bought, sold) × (average sell − average buy): bought 10 for
                // 1000 and sold 6 for 660 gives 6 × (110 − 100) = 60. The outer sums multiply by
                // UNITS only when LOTSIZE is 0.
                OleDbCommand cmdIntraDay = new OleDbCommand("SELECT I.ORDERINGUSERCODE, I.STRIKEPRICE, " +
                    ((userPosRequest.getMisc2() != null && userPosRequest.getMisc2().Equals("ALL")) ? "0 as PRODUCTTYPE ," : "I.PRODUCTTYPE ,")+
                    " I.VENUESCRIPCODE,I.UNITS ,I.LOTSIZE, I.PRICENUM,I.PRICEDEN,I.GENNUM,I.GENDEN, I.VenueCode, SUM(I.BOUGHTQTY) AS BOUGHTQTY, SUM(I.SOLDQTY) AS SOLDQTY, SUM(I.PENDINGBOUGHTQTY) AS PENDINGBOUGHTQTY, SUM(I.PENDINGSOLDQTY) AS PENDINGSOLDQTY, SUM(I.BUYVAL* (IIf(I.LOTSIZE=0,I.UNITS,1))) AS BUYVALNEW, SUM(I.SELLVAL* (IIf(I.LOTSIZE=0,I.UNITS,1))) AS SELLVALNEW, SUM(I.BookedPandL* (IIf(I.LOTSIZE=0,I.UNITS,1))) AS BookedPandL," +
                    " SUM(I.CONVERTEDBUYQTY) AS CONVERTEDBUYQTY,  SUM(I.CONVERTEDBUYVAL) AS CONVERTEDBUYVAL , SUM(I.CONVERTEDSELLQTY) AS CONVERTEDSELLQTY, SUM(I.CONVERTEDSELLVAL) AS CONVERTEDSELLVAL, SUM(I.RECEIVEDBUYQTY) AS RECEIVEDBUYQTY, SUM(I.RECEIVEDBUYVAL) AS RECEIVEDBUYVAL, SUM(I.RECEIVEDSELLQTY) AS RECEIVEDSELLQTY, SUM(I.RECEIVEDSELLVAL) AS RECEIVEDSELLVAL, max(I.CLOSINGRATE)AS LastTradePrice ,U.USERNAME" +
                    " FROM((SELECT ORDERINGUSERCODE, PRODUCTTYPE,VenueCode, STRIKEPRICE,UNITS, LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN, VENUESCRIPCODE,BOUGHTQTY,SOLDQTY,PENDINGBOUGHTQTY, PENDINGSOLDQTY, BUYVAL, SELLVAL, IIf(BOUGHTQTY>SOLDQTY,SOLDQTY,BOUGHTQTY)*((SELLVAL/IIf(SOLDQTY=0,1,SOLDQTY))-(BUYVAL/IIf(BOUGHTQTY=0,1,BOUGHTQTY))) AS BookedPandL, 0 AS CONVERTEDBUYQTY, 0 AS CONVERTEDBUYVAL,0 AS CONVERTEDSELLQTY,0 AS CONVERTEDSELLVAL ,0 AS RECEIVEDBUYQTY, 0 AS RECEIVEDBUYVAL,0 AS RECEIVEDSELLQTY, 0 AS RECEIVEDSELLVAL,0 AS CLOSINGRATE" +
                    " FROM (SELECT ORD.ORDERINGUSERCODE,ORD.PRODUCTTYPE AS PRODUCTTYPE, ORD.VENUECODE AS VENUECODE,ORD.STRIKEPRICE,ORD.UNITS, ORD.LOTSIZE,ORD.PRICENUM,ORD.PRICEDEN,ORD.GENNUM,ORD.GENDEN,ORD.VENUESCRIPCODE AS VENUESCRIPCODE, Sum(IIf(ORD.BUYORSELL=1,ORD.EXECQTY,0)) AS BOUGHTQTY ,Sum(IIf(ORD.BUYORSELL=2, ORD.EXECQTY,0)) AS SOLDQTY,Sum(IIf(ORD.BUYORSELL=1,ORD.QUANTITY-ORD.EXECQTY,0)) AS PENDINGBOUGHTQTY ,Sum(IIf(ORD.BUYORSELL=2,ORD.QUANTITY-ORD.EXECQTY,0))AS PENDINGSOLDQTY, Sum(IIf(ORD.BUYORSELL=1,(ORD.EXECAVGRATE)*(ORD.EXECQTY)*(IIf(ORD.LOTSIZE=0,1,ORD.LOTSIZE))*(IIF(ORD.PRICENUM=0,1,ORD.PRICENUM)/IIF(ORD.PRICEDEN=0,1,ORD.PRICEDEN))*(IIF(ORD.GENNUM=0,1,ORD.GENNUM)/IIF(ORD.GENDEN=0,1,ORD.GENDEN)),0))AS BUYVAL , Sum(IIf(ORD.BUYORSELL=2,(ORD.EXECAVGRATE)*(ORD.EXECQTY)*(IIf(ORD.LOTSIZE=0,1,ORD.LOTSIZE))*(IIF(ORD.PRICENUM=0,1,ORD.PRICENUM)/IIF(ORD.PRICEDEN=0,1,ORD.PRICEDEN))* (IIF(ORD.GENNUM=0,1,ORD.GENNUM)/IIF(ORD.GENDEN=0,1,ORD.GENDEN)),0))AS SELLVAL  FROM ORD WHERE 1=1 ");
                
                // An empty user code adds no user filter. A null one throws in Equals, so the
                // request fails with error code 9000.
                if (!userPosRequest.getUserCode().Equals(string.Empty))
                {
                    cmdIntraDay.CommandText += " AND ORD.ORDERINGUSERCODE=p_ORDERINGUSERCODE ";
                    cmdIntraDay.Parameters.AddWithValue("p_ORDERINGUSERCODE", userPosRequest.getUserCode());

                    cmdOpening.CommandText += " AND ORDERINGUSERCODE=p_ORDERINGUSERCODE ";
                    cmdOpening.Parameters.AddWithValue("p_ORDERINGUSERCODE", userPosRequest.getUserCode());
                }
                // Empty strings skip the venue and security filters. The text filters further down
                // are skipped only when null.
                if (userPosRequest.getVenueCode() != "")
                {
                    cmdIntraDay.CommandText += " AND ORD.VENUECODE=@P_VENUE ";
                    cmdIntraDay.Parameters.AddWithValue("@P_VENUE", userPosRequest.getVenueCode());

                    cmdOpening.CommandText += " AND VENUECODE=@P_VENUE ";
                    cmdOpening.Parameters.AddWithValue("@P_VENUE", userPosRequest.getVenueCode());
                }
                if (userPosRequest.getSecurityCode() != "")
                {
                    cmdIntraDay.CommandText += " AND ORD.SECURITYCODE=@SECURITYCODE ";
                    cmdIntraDay.Parameters.AddWithValue("@SECURITYCODE", userPosRequest.getSecurityCode());
                    cmdOpening.CommandText += " AND SECURITYCODE=@SECURITYCODE ";
                    cmdOpening.Parameters.AddWithValue("@SECURITYCODE", userPosRequest.getSecurityCode());
                }
                if (userPosRequest.getInstrumentType() != null)
                {
                    cmdIntraDay.CommandText += " AND ORD.INSTRUMENTTYPE=@INSTRUMENTTYPE ";
                    cmdIntraDay.Parameters.AddWithValue("@INSTRUMENTTYPE", userPosRequest.getInstrumentType());
                    cmdOpening.CommandText += " AND INSTRUMENTTYPE=@INSTRUMENTTYPE ";
                    cmdOpening.Parameters.AddWithValue("@INSTRUMENTTYPE", userPosRequest.getInstrumentType());
                }
                if (userPosRequest.getCallPut() != null)
                {
                    cmdIntraDay.CommandText += " AND ORD.CALLPUT=@CALLPUT ";
                    cmdIntraDay.Parameters.AddWithValue("@CALLPUT", userPosRequest.getCallPut());
                    cmdOpening.CommandText += " AND CALLPUT=@CALLPUT ";
                    cmdOpening.Parameters.AddWithValue("@CALLPUT", userPosRequest.getCallPut());
                }
                if (userPosRequest.getStyle() != null)
                {
                    cmdIntraDay.CommandText += " AND ORD.STYLE=@STYLE ";
                    cmdIntraDay.Parameters.AddWithValue("@STYLE", userPosRequest.getStyle());
                    cmdOpening.CommandText += " AND STYLE=@STYLE ";
                    cmdOpening.Parameters.AddWithValue("@STYLE", userPosRequest.getStyle());
                }
                // The expiry filter applies only when a date is present and it is not
                // DateTime.MinValue. A null date or MinValue means any expiry.
                if (userPosRequest.getExpirationDate().HasValue)
                {
                    string strDate = "";
                    if (userPosRequest.getExpirationDate().Value != DateTime.MinValue)
                    {
                        DateTime dtExpiration = userPosRequest.getExpirationDate().Value;
                        // The stored expiry text is the day without padding, then the MonthType
                        // enum name of the month, then the last two digits of the year. For 5
                        // March 2024 that is "5", the name for 3, and "24".
                        strDate = dtExpiration.Day.ToString() + (SubscribSymbols.Order.MonthType)dtExpiration.Month + dtExpiration.Year.ToString().Substring(2, 2);
                        cmdIntraDay.CommandText += " AND ORD.EXPIRATIONDATE=@EXPIRATIONDATE ";
                        cmdIntraDay.Parameters.AddWithValue("@EXPIRATIONDATE", strDate);
                        cmdOpening.CommandText += " AND EXPIRATIONDATE=@EXPIRATIONDATE ";
                        cmdOpening.Parameters.AddWithValue("@EXPIRATIONDATE", strDate);
                    }
                }
                // A strike price of exactly 0 means any strike.
                if (!userPosRequest.getStrikePrice().Equals(0.00))
                {
                    cmdIntraDay.CommandText += " AND ORD.STRIKEPRICE=@STRIKEPRICE ";
                    cmdIntraDay.Parameters.AddWithValue("@STRIKEPRICE", userPosRequest.getStrikePrice());
                    cmdOpening.CommandText += " AND STRIKEPRICE=@STRIKEPRICE ";
                    cmdOpening.Parameters.AddWithValue("@STRIKEPRICE", userPosRequest.getStrikePrice());
                }
                if (userPosRequest.getVenueScripCode() != null)
                {
                    cmdIntraDay.CommandText += " AND ORD.VENUESCRIPCODE=@VENUESCRIPCODE ";
                    cmdIntraDay.Parameters.AddWithValue("@VENUESCRIPCODE", userPosRequest.getVenueScripCode());
                    cmdOpening.CommandText += " AND VENUESCRIPCODE=@VENUESCRIPCODE ";
                    cmdOpening.Parameters.AddWithValue("@VENUESCRIPCODE", userPosRequest.getVenueScripCode());
                }
                // A product type of 0 or less means all product types.
                if (userPosRequest.getProductType() > 0)
                {
                    cmdIntraDay.CommandText += " AND ORD.PRODUCTTYPE=@PRODUCTTYPE ";
                    cmdIntraDay.Parameters.AddWithValue("@PRODUCTTYPE", userPosRequest.getProductType());
                    cmdOpening.CommandText += " AND PRODUCTTYPE=@PRODUCTTYPE ";
                    cmdOpening.Parameters.AddWithValue("@PRODUCTTYPE", userPosRequest.getProductType());
                }
                // This clause is applied to both branches whatever the request holds. Only rows
                // entered by, or ordered for, the loginID held by
                // SubscribSymbols.gclass.MdiTrading are reported.
                cmdIntraDay.CommandText += " AND (ORD.ENTERINGUSERCODE=@ENTERINGUSERCODE OR ORD.ORDERINGUSERCODE = @ENTERINGUSERCODE)";
                cmdIntraDay.Parameters.AddWithValue("@ENTERINGUSERCODE", SubscribSymbols.gclass.MdiTrading.loginID);
                cmdOpening.CommandText += " AND (ENTERINGUSERCODE=@ENTERINGUSERCODE OR ORDERINGUSERCODE = @ENTERINGUSERCODE)";
                cmdOpening.Parameters.AddWithValue("@ENTERINGUSERCODE", SubscribSymbols.gclass.MdiTrading.loginID);
                // The order branch keeps only orders with a nonzero EXECQTY, so pending quantities
                // come only from orders that are partly or fully filled. The PORTFOLIO branch
                // fills the order columns with zeros. UNION ALL matches columns by position, so
                // both column lists must keep the same order. Order rows carry a CLOSINGRATE of 0,
                // so LastTradePrice is 0 for a position that has no portfolio row.
                cmdIntraDay.CommandText += "AND EXECQTY<>0 GROUP BY ORD.ORDERINGUSERCODE,ORD.PRODUCTTYPE, ORD.VENUECODE, ORD.VENUESCRIPCODE, ORD.STRIKEPRICE,ORD.UNITS,ORD.LOTSIZE,ORD.PRICENUM,ORD.PRICEDEN,ORD.GENNUM,ORD.GENDEN)" +
                    "UNION  ALL SELECT  ORDERINGUSERCODE,PRODUCTTYPE,VenueCode,STRIKEPRICE,UNITS,LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN,VENUESCRIPCODE, 0 AS BOUGHTQTY, 0 AS SOLDQTY, 0 AS PENDINGBOUGHTQTY,0 AS PENDINGSOLDQTY, 0 AS BUYVAL, 0 AS  SELLVAL, 0 AS BookedPandL, CONVERTEDBUYQTY,CONVERTEDBUYVAL,CONVERTEDSELLQTY, CONVERTEDSELLVAL,RECEIVEDBUYQTY,RECEIVEDBUYVAL,RECEIVEDSELLQTY ,RECEIVEDSELLVAL,CLOSINGRATE FROM PORTFOLIO WHERE 1=1 " + cmdOpening.CommandText +
                    " ) AS I  LEFT JOIN USERS AS U ON (I.ORDERINGUSERCODE=U.USERCODE)) ";

                // With Misc2 "ALL", the select list emits a constant 0 as PRODUCTTYPE and this
                // GROUP BY leaves that column out, so a position held under several product types
                // becomes one row. The two Misc2 checks must agree, or the query would select a
                // column that is neither grouped nor aggregated.
                if (userPosRequest.getMisc2() != null && userPosRequest.getMisc2().Equals("ALL"))
                {
                    cmdIntraDay.CommandText += " GROUP BY I.ORDERINGUSERCODE ,I.VENUESCRIPCODE, I.VENUECODE,I.STRIKEPRICE, I.UNITS,I.LOTSIZE,I.PRICENUM,I.PRICEDEN,I.GENNUM,I.GENDEN, U.USERNAME;";
                }
                else
                {
                    cmdIntraDay.CommandText += " GROUP BY I.ORDERINGUSERCODE , I.PRODUCTTYPE, I.VENUESCRIPCODE, I.VENUECODE,I.STRIKEPRICE, I.UNITS,I.LOTSIZE,I.PRICENUM,I.PRICEDEN,I.GENNUM,I.GENDEN, U.USERNAME;";
                }
                cmdIntraDay.CommandType = System.Data.CommandType.Text;
                // getDataSet names the result table "INTRADAY". The error code is set to 0 only
                // after the fetch returns without throwing.
                response.setDataset(database.getDataSet(cmdIntraDay, "INTRADAY"));
                response.getDTOHeader().setErrorCode(0);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetIntraDayPosition");
                // On any failure the response carries error code 9000 and no dataset is set.
                response.getDTOHeader().setErrorCode(9000);
            }
            return response;
        }
        #endregion GetIntraDayPosition

        #region GetAllIntraDayPosition

        /// <summary>
        /// Totals per ordering user across all their executed orders: buy value, sell value, their
        /// sum and difference, MTM and booked P and L. An empty OrderingUserCode means all users.
        /// MTMType "L" or "P" filters users by their total MTM.
        /// </summary>
        public ReportResponse GetAllIntraDayPosition(string OrderingUserCode, string MTMType, double MTM)
        {
            ReportResponse response = new ReportResponse();
            try
            {
                // BOOKEDPL groups ORD by user, product, venue, scrip, strike, units and custodian.
                // It prices each fill at EXECAVGRATE + STRIKEPRICE and treats UNITS 0 as 1. MTM is
                // 0 when bought equals sold, otherwise (sell − buy) − (sold − bought) × closing
                // rate. Bought 10 for 1000, sold 4 for 440 and closing 105 give −560 + 630 = 70.
                // With UNITS 1 that row books min(10, 4) × (110 − 100) = 40.
                OleDbCommand cmdIntradyPosition = new OleDbCommand("SELECT INTRADAY.ORDERINGUSERCODE,SUM(INTRADAY.BUYVAL) AS BUYVAL,SUM(INTRADAY.SELLVAL) AS SELLVAL,SUM(INTRADAY.BUYVAL)+SUM(INTRADAY.SELLVAL) AS TOTALVAL,SUM(INTRADAY.SELLVAL)-SUM(INTRADAY.BUYVAL) AS NETVAL,SUM(INTRADAY.MTM) AS MTM, SUM(INTRADAY.BookedPandL) AS BookedPandL " +
                    "FROM (SELECT BOOKEDPL.ORDERINGUSERCODE,BOOKEDPL.VenueCode AS VenueCode,(BOOKEDPL.BUYVAL*BOOKEDPL.UNITS) as BUYVAL,(BOOKEDPL.SELLVAL*BOOKEDPL.UNITS) as SELLVAL," +
                    "IIF(BOOKEDPL.BOUGHTQTY=BOOKEDPL.SOLDQTY,0,(BOOKEDPL.SELLVAL-BOOKEDPL.BUYVAL)-((BOOKEDPL.SOLDQTY-BOOKEDPL.BOUGHTQTY)*BOOKEDPL.CLOSINGRATE)) as MTM," +
                    " IIF(BOOKEDPL.BOUGHTQTY>BOOKEDPL.SOLDQTY,BOOKEDPL.SOLDQTY,BOOKEDPL.BOUGHTQTY)* " +
                    "((BOOKEDPL.SELLVAL/IIF(BOOKEDPL.SOLDQTY=0,1,BOOKEDPL.SOLDQTY))- " +
                    "(BOOKEDPL.BUYVAL/IIF(BOOKEDPL.BOUGHTQTY=0,1,BOOKEDPL.BOUGHTQTY)))* BOOKEDPL.UNITS As BookedPandL,BOOKEDPL.CLOSINGRATE as LastTradePrice,U.USERNAME As USERNAME " +
                    " From (" +
                    "SELECT  ORD.ORDERINGUSERCODE,U.USERCODE,U.USERNAME,ORD.STRIKEPRICE,ORD.PRODUCTTYPE AS PRODUCTTYPE, ORD.VENUECODE AS VENUECODE,ORD.VENUESCRIPCODE AS VENUESCRIPCODE,IIf(ORD.UNITS=0,1,ORD.UNITS)AS UNITS, Sum(IIf(ORD.BUYORSELL=1,ORD.EXECQTY,0)) AS BOUGHTQTY, Sum(IIf(ORD.BUYORSELL=2,ORD.EXECQTY,0)) AS SOLDQTY, Sum(IIf(ORD.BUYORSELL=1,(ORD.EXECAVGRATE+ORD.STRIKEPRICE)*ORD.EXECQTY,0)) AS BUYVAL,Sum(IIf(ORD.BUYORSELL=2,(ORD.EXECAVGRATE+ORD.STRIKEPRICE)*ORD.EXECQTY,0)) AS SELLVAL, ORD.CUSTODIANID AS CUSTODIANID,max(ORD.CLOSINGRATE) as CLOSINGRATE " +
                    "FROM ORD LEFT OUTER JOIN USERS U ON ORD.ORDERINGUSERCODE=U.USERCODE WHERE 1=1 AND EXECQTY<>0 GROUP BY ORD.ORDERINGUSERCODE,ORD.PRODUCTTYPE, ORD.VENUECODE, ORD.VENUESCRIPCODE,ORD.STRIKEPRICE,ORD.UNITS,ORD.CUSTODIANID,U.USERCODE,U.USERNAME) BOOKEDPL) AS INTRADAY WHERE 1=1 ");
                // This filters on the outer INTRADAY alias. An empty code returns one row per
                // user.
                if (!OrderingUserCode.Equals(string.Empty))
                {
                    cmdIntradyPosition.CommandText += " AND INTRADAY.ORDERINGUSERCODE=@ORDERINGUSERCODE ";
                    cmdIntradyPosition.Parameters.AddWithValue("@ORDERINGUSERCODE", OrderingUserCode);
                }

                // The HAVING clauses appended below must follow this GROUP BY, so this append has
                // to come before them.
                cmdIntradyPosition.CommandText += " GROUP BY INTRADAY.ORDERINGUSERCODE ";

                if (!MTM.Equals(string.Empty))
                {
                    // "L" negates the threshold and keeps users whose total MTM is below it: MTM
                    // 5000 becomes HAVING SUM(INTRADAY.MTM) < −5000. "P" keeps totals above 5000.
                    // Any other MTMType adds no HAVING clause.
                    if (MTMType.Equals("L"))
                    {
                        MTM = (-1) * MTM;
                        cmdIntradyPosition.CommandText += " HAVING SUM(INTRADAY.MTM) < @MTM ";
                    }
                    else if (MTMType.Equals("P"))
                    {
                        cmdIntradyPosition.CommandText += " HAVING SUM(INTRADAY.MTM) > @MTM ";
                    }
                    cmdIntradyPosition.Parameters.AddWithValue("@MTM", MTM);
                }
                cmdIntradyPosition.CommandType = System.Data.CommandType.Text;
                // The result table is named "INTRADAYALL". The error code is 0 only after a
                // successful fetch; the catch sets 9000 otherwise.
                response.setDataset(database.getDataSet(cmdIntradyPosition, "INTRADAYALL"));
                response.getDTOHeader().setErrorCode(0);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetAllIntraDayPosition");
                response.getDTOHeader().setErrorCode(9000);
            }
            return response;
        }
        #endregion GetAllIntraDayPosition

        #region For Live Positions

        /// <summary>
        /// Refreshes version data for each symbollist entry flagged ReadToDatabase, reading the
        /// header of symbol_list_&lt;Venue&gt;_1.csv in symbolListFolder. Unlike ReadSymbolList, it
        /// does not touch SECURITY rows, and it leaves ReadToDatabase set.
        /// </summary>
        public void ReadnewSymbolList()
        {
            try
            {
                List<OleDbCommand> cmdlist = new List<OleDbCommand>();
                foreach (ExchangeSymbolList item in symbollist.Values)
                {
                    // Each venue has its own try block. A missing file or bad header for one venue
                    // is logged, sets that entry's DBUpdated to false, and the loop moves on to
                    // the next venue.
                    try
                    {
                        if (item.ReadToDatabase)
                        {
                            Logger.WriteLog(item.Venue + " : Symbol List Updation Started");
                            // The list is shared across venues, so clearing it keeps each
                            // executeCommand call to this venue's single update.
                            cmdlist.Clear();
                            StreamReader readsymbol = new StreamReader(symbolListFolder + "\\symbol_list_" + item.Venue + "_1.csv");
                            // Header fields are split on '|'. Field 1 is "major.minor", and an
                            // optional field 2 is a '~'-separated trade-to-trade list: "X|3.7|A~B"
                            // gives major "3", minor "7" and the list [A, B]. A header with fewer
                            // than two fields, or a version without '.', throws and lands in the
                            // catch.
                            string[] dummy = readsymbol.ReadLine().Split('|');
                            string[] version = dummy[1].Split('.');
                            // The entry's version fields are set before the database write, so
                            // they hold the file's values even when DBUpdated ends up false.
                            item.MajorFileVersion = version[0];
                            item.MinorFileVersion = version[1];
                            if (dummy.Length > 2) item.TradetoTrade = new List<string>(dummy[2].Split(new char[] { '~' }, StringSplitOptions.RemoveEmptyEntries));
                            readsymbol.Close();

                            OleDbCommand cmdversion = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion,TradeToTrade=@TradeToTrade  where venue=@venue");
                            cmdversion.Parameters.AddWithValue("@majorversion", item.MajorFileVersion);
                            cmdversion.Parameters.AddWithValue("@minorversion", item.MinorFileVersion);
                            // With no trade-to-trade field, an empty string is stored, and the
                            // in-memory TradetoTrade list keeps its previous contents.
                            cmdversion.Parameters.AddWithValue("@TradeToTrade", dummy.Length > 2 ? dummy[2] : "");
                            cmdversion.Parameters.AddWithValue("@venue", item.Venue);
                            cmdlist.Add(cmdversion);

                            // DBUpdated records whether database.executeCommand reported success
                            // for this venue's command list.
                            item.DBUpdated = database.executeCommand(cmdlist);
                            if (item.DBUpdated) Logger.WriteLog(item.Venue + " : Symbol List Updation completed");
                        }                        
                    }
                    catch (Exception ex)
                    {
                        Logger.WriteLog("Exception inside " + item.Venue + " Symbol list parse " + ex.ToString());
                        item.DBUpdated = false;
                    }
                }                
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "ReadnewSymbolList");
            }
        }

        /// <summary>
        /// Performs the same header read and fileversion update as ReadnewSymbolList, but for the
        /// one exchange Exg, trimmed for the map lookup and the file name. An exchange not in
        /// symbollist does nothing. After a run with no exception, ReadToDatabase is cleared
        /// whether or not the write succeeded, so later flagged-only passes skip this venue.
        /// </summary>
        public void WriteNewSymbolVersions(string Exg)
        {
            List<OleDbCommand> cmdlist = new List<OleDbCommand>();
            try
            {
                if (symbollist.ContainsKey(Exg.Trim()))
                {
                    Logger.WriteLog(Exg + " : Symbol List Updation Started");
                    StreamReader readsymbol = new StreamReader(symbolListFolder + "\\symbol_list_" + Exg.Trim() + "_1.csv");
                    string[] dummy = readsymbol.ReadLine().Split('|');                    
                    string[] version = dummy[1].Split('.');
                    symbollist[Exg.Trim()].MajorFileVersion = version[0];
                    symbollist[Exg.Trim()].MinorFileVersion = version[1];
                    if (dummy.Length > 2) symbollist[Exg.Trim()].TradetoTrade = new List<string>(dummy[2].Split(new char[] { '~' }, StringSplitOptions.RemoveEmptyEntries));                    
                    readsymbol.Close();

                    OleDbCommand cmdversion = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion,TradeToTrade=@TradeToTrade  where venue=@venue");
                    cmdversion.Parameters.AddWithValue("@majorversion", symbollist[Exg.Trim()].MajorFileVersion);
                    cmdversion.Parameters.AddWithValue("@minorversion", symbollist[Exg.Trim()].MinorFileVersion);
                    cmdversion.Parameters.AddWithValue("@TradeToTrade", dummy.Length > 2 ? dummy[2] : "");
                    cmdversion.Parameters.AddWithValue("@venue", Exg);
                    cmdlist.Add(cmdversion);

                    symbollist[Exg.Trim()].DBUpdated = database.executeCommand(cmdlist);
                    if (symbollist[Exg.Trim()].DBUpdated) Logger.WriteLog(Exg + " : Symbol List Updation completed");
                    symbollist[Exg.Trim()].ReadToDatabase = false;
                }
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside " + Exg + " Symbol list parse1 " + ex.ToString());
                // When this catch runs, ReadToDatabase keeps its value, so a venue still flagged
                // will be picked up again by the next ReadnewSymbolList or ReadSymbolList pass.
                symbollist[Exg.Trim()].DBUpdated = false;
            }
        }

        /// <summary>
        /// Does a full reload for flagged venues from symbol_list_&lt;Venue&gt;.csv. It parses the
        /// header as ReadnewSymbolList does, then sends three commands to executeCommand in this
        /// order: a delete of the venue's SECURITY rows, a bulk insert read from the CSV, and the
        /// fileversion update. There is no per-venue try, so an exception for one venue ends the
        /// whole pass, and ReadToDatabase is not cleared.
        /// </summary>
        public void ReadSymbolList()
        {
            try
            {
                List<OleDbCommand> cmdlist = new List<OleDbCommand>();
                foreach (ExchangeSymbolList item in symbollist.Values)
                {
                    if (item.ReadToDatabase)
                    {
                        Logger.WriteLog(item.Venue + " : Symbol List Updation Started");
                        cmdlist.Clear();
                        StreamReader readsymbol = new StreamReader(symbolListFolder + "\\symbol_list_" + item.Venue + ".csv");
                        string[] dummy = readsymbol.ReadLine().Split('|');
                        string[] version = dummy[1].Split('.');
                        item.MajorFileVersion = version[0];
                        item.MinorFileVersion = version[1];
                        if (dummy.Length > 2) item.TradetoTrade = new List<string>(dummy[2].Split(new char[] { '~' }, StringSplitOptions.RemoveEmptyEntries));
                        readsymbol.Close();

                        // Deleting first means codes dropped from the file do not remain in
                        // SECURITY; the insert below then refills the venue.
                        OleDbCommand cmdDelete = new OleDbCommand("DELETE FROM SECURITY WHERE VENUECODE=@VENUECODE");
                        cmdDelete.Parameters.AddWithValue("@VENUECODE", item.Venue);
                        cmdlist.Add(cmdDelete);

                        if (!item.isFO)
                        {
                            StringBuilder strbuild = new StringBuilder();
                            // Venues with isFO false load the equity column set. The folder and
                            // file name are formatted into the text-driver source rather than
                            // bound as parameters. [#VENUECODE], [52WEEKHIGH] and [52WEEKLOW] need
                            // brackets because those names start with a symbol or a digit.
                            strbuild.AppendFormat(@"INSERT INTO SECURITY(VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,
                                SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,
                                SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,
                                REASEARCHDESCNEWSPATH,HIGH52WEEK,LOW52WEEK,EXTSCRIPCODE3,FLOORPRICE,ClosingRate,Units,TickSize,PivotPoint,ISIN)
                                SELECT  [#VENUECODE],VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,
                                CEILINGPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,
                                FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,
                                [52WEEKHIGH],[52WEEKLOW],EXTSCRIPCODE3,FLOORPRICE,ClosingRate,Units,TickSize,PIVOTPoint,ISIN FROM 
                                [text;HDR=YES;DATABASE={0}].{1}", symbolListFolder, "symbol_list_" + item.Venue + ".csv");
                            cmdDelete = new OleDbCommand(strbuild.ToString());
                        }
                        else
                        {
                            StringBuilder strbuild = new StringBuilder();
                            // F&O venues load the derivative columns, such as instrument type,
                            // expiry, strike, market lot and option type, in place of the
                            // equity-only fields.
                            strbuild.AppendFormat(@"INSERT INTO SECURITY(VENUECODE, VENUESCRIPCODE, INSTRUMENTTYPE,
                                SECURITYCODE, SECURITYNAME, EXPIRATIONDATE, STRIKEPRICE, MARKETLOT, OPTIONTYPE, ACTIVE, 
                                STATUS, SECTORCODE, SUBSECTORCODE, ANNOUNCEMENT, RESEARCHDESCBUYORSELL, 
                                REASEARCHDESCNEWSPATH, EXTSCRIPCODE3,ClosingRate,Units,TickSize,ISIN)
                                SELECT [#VENUECODE], VENUESCRIPCODE, INSTRUMENTTYPE, SECURITYCODE, SECURITYNAME, 
                                EXPIRATIONDATE, STRIKEPRICE, MARKETLOT, OPTIONTYPE, ACTIVE, STATUS, SECTORCODE,
                                SUBSECTORCODE, ANNOUNCEMENT, RESEARCHDESCBUYORSELL, REASEARCHDESCNEWSPATH, EXTSCRIPCODE3,ClosingRate,Units,TickSize,ISIN
                                FROM [text;HDR=YES;DATABASE={0}].{1}", symbolListFolder, "symbol_list_" + item.Venue + ".csv");
                            cmdDelete = new OleDbCommand(strbuild.ToString());
                        }
                        cmdlist.Add(cmdDelete);

                        OleDbCommand cmdversion = new OleDbCommand("update fileversion set Majorversion=@majorversion,minorversion=@minorversion,TradeToTrade=@TradeToTrade  where venue=@venue");
                        cmdversion.Parameters.AddWithValue("@majorversion", item.MajorFileVersion);
                        cmdversion.Parameters.AddWithValue("@minorversion", item.MinorFileVersion);
                        cmdversion.Parameters.AddWithValue("@TradeToTrade", dummy.Length > 2 ? dummy[2] : "");
                        cmdversion.Parameters.AddWithValue("@venue", item.Venue);
                        cmdlist.Add(cmdversion);

                        item.DBUpdated = database.executeCommand(cmdlist);
                        if (item.DBUpdated) Logger.WriteLog(item.Venue + " : Symbol List Updation completed");
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "ReadSymbolList");
            }
        }

        #endregion For Live Positions

        #region Repair & Migration

        /// <summary>
        /// Passes "mivoBex" to database.CompactAccessDB and returns its result.
        /// </summary>
        public bool RepairLocalDatabase()
        {
            return database.CompactAccessDB("mivoBex");            
        }

        /// <summary>
        /// Applies a script file whose lines are tagged group 1 or group 2, then sets SchemaVersion
        /// to version. It returns false if a step reports failure or anything throws.
        /// </summary>
        public bool UpdateLocalDBSchema(string schemaFile, long version)
        {
            try
            {
                List<OleDbCommand> scriptCommandsa = new List<OleDbCommand>(), scriptCommands = new List<OleDbCommand>();
                StreamReader sr = new StreamReader(schemaFile);
                while (!sr.EndOfStream)
                {
                    string line = sr.ReadLine();
                    // Empty fields are dropped, and only lines that split into exactly two fields
                    // are used, so blank lines and any SQL containing '|' are skipped. Tag "1"
                    // goes to scriptCommands, tag "2" goes to scriptCommandsa, and other tags are
                    // ignored. "1|ALTER TABLE T ADD COLUMN C TEXT" becomes a group 1 command.
                    string[] strvalues = line.Split(new char[] { '|' },System.StringSplitOptions.RemoveEmptyEntries);
                    if (strvalues.Length == 2)
                    {
                        OleDbCommand cmd = new OleDbCommand(strvalues[1]);

                        if (strvalues[0] == "1") scriptCommands.Add(cmd);
                        else if (strvalues[0] == "2") scriptCommandsa.Add(cmd);
                    }
                }

                // The version row is updated last, on its own, so the version moves only if both
                // groups succeed.
                OleDbCommand updateSchema = new OleDbCommand("Update SchemaVersion Set Version=@Version");
                updateSchema.Parameters.AddWithValue("@Version", version);

                // Group 2 runs only after group 1 succeeds. If group 2 fails, the version stays
                // where it was (group 1's changes stay committed).
                if (database.executeCommand(scriptCommands))
                {
                    // Group 2 runs through messages.database rather than database. Because of the
                    // && short-circuit, the version update is tried only when group 2 reports
                    // success.
                    return messages.database.executeCommand(scriptCommandsa) && database.executeCommand(new List<OleDbCommand> { updateSchema });
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "UpdateLocalDBSchema");
                return false;
            }
        }

        #endregion Repair & Migration
    }
}
