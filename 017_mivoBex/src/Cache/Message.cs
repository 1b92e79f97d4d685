/*
 * Stores and queries trading messages, user comments, research notes and an order message log in
 * an Access database reached through the Jet OLE DB provider. Incoming messages are written
 * asynchronously: insertMessage appends to a static queue shared by every instance and wakes or
 * starts a background thread, which writes queued items one at a time in arrival order. The other
 * methods run their SQL synchronously through the database helper, adding parameters in the same
 * order as their placeholders because OLE DB binds them by position. Most methods log failures and
 * return false, null, zero or an empty table, while GetMessages and GetResearchMessages rethrow
 * after logging.
 */
using System;
using System.Text;
using System.Data.OleDb;
using System.Data;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using System.Threading;
using System.Collections.Generic;
using System.Collections;
using mivoBex.FBLogging;
using mivoBex.DataBase;

namespace mivoBex.Cache
{
    /// <summary>
    /// Each instance has its own connection settings and processor thread, but the queue is static,
    /// so a message queued through one instance may be drained by another instance's thread and
    /// written with that instance's database.
    /// </summary>
    public class Message
    {
        /// <summary>
        /// Static, so shared by all instances; it is also the lock object that Monitor uses in both
        /// insertMessage and the processor loop.
        /// </summary>
        private static Queue<MsgStruct> MessageQ = new Queue<MsgStruct>();
        private Thread messageQProcessorThread;
        internal OledbDatabse database = new OledbDatabse();

        public Message(string DatabaseFilePath, string UserName, string Password)
        {
            // The thread is only created here, not started; an unstarted thread reports IsAlive
            // false, so the first insertMessage call replaces it with a new, started thread.
            messageQProcessorThread = new Thread(MessageQProcessor);
            // A background thread, so this endless loop does not keep the process alive when the
            // foreground threads end.
            messageQProcessorThread.IsBackground = true;

            // Jet provider with the given file and credentials, in read-write mode so the deletes
            // and inserts below can run.
            database.SetConnectionString("Microsoft.Jet.OLEDB.4.0", UserName, Password, DatabaseFilePath, "ReadWrite");

        }

        /// <summary>
        /// Empties the message, research message and message log tables in that order. There is no
        /// catch or transaction, so if one delete throws, the tables after it are left as they were
        /// and the exception reaches the caller.
        /// </summary>
        internal void RefreshMessageDB()
        {
            OleDbCommand cmd = new OleDbCommand("Delete from Message");
            database.executeCommand(cmd);
            cmd = new OleDbCommand("Delete from ResearchMessage");
            database.executeCommand(cmd);
            cmd = new OleDbCommand("Delete from MESSAGELOG");
            database.executeCommand(cmd);

        }

        /// <summary>
        /// Clears only the order message log; Message and ResearchMessage rows stay in place.
        /// </summary>
        internal void RefreshMessagelog()
        {
            OleDbCommand cmd = new OleDbCommand("Delete from MESSAGELOG");
            database.executeCommand(cmd);
        }

        public static long TempSerialNo = 0;
        /// <summary>
        /// Runs forever on the background thread: under the queue lock it takes the oldest item,
        /// writes it with insertMessageToDatabase and removes it, then loops; when the queue is
        /// empty it releases the lock and sleeps. The lock is held during the database write, so
        /// insertMessage callers wait while a row is being written.
        /// </summary>
        private void MessageQProcessor()
        {
            while (true)
            {
                try
                {
                    Monitor.Enter(MessageQ);
                    if (MessageQ.Count < 1)
                    {
                        Monitor.Exit(MessageQ);
                        // Timeout.Infinite sleeps with no limit. The thread only wakes when
                        // insertMessage calls Interrupt, which surfaces as
                        // ThreadInterruptedException in the catch below.
                        Thread.Sleep(Timeout.Infinite);
                    }
                    // The item is only peeked here. It is dequeued after the insert attempt; a
                    // failed write is logged by insertMessageToDatabase and dropped, so later items
                    // are not held back, and queue order is preserved.
                    MsgStruct msgData = MessageQ.Peek();
                    insertMessageToDatabase(msgData);
                    MessageQ.Dequeue();
                    Monitor.Exit(MessageQ);

                }
                catch (ThreadInterruptedException)
                {
                    // After logging, the loop goes round again and re-checks the queue, which is
                    // how a wake-up from insertMessage leads to the next write.
                    Logger.WriteLog("Thread Interrupt");
                }
                catch (Exception ex)
                {
                    Monitor.Exit(MessageQ);
                    Logger.WriteErrorLog(ex, "MessageQProcessor");
                }
            }
        }


        /// <summary>
        /// Producer side: queues the message under the shared lock and returns at once, and the
        /// write happens later on the processor thread. True means the message was queued and the
        /// thread signalled, not that it was stored; false only if queuing or signalling throws.
        /// </summary>
        public bool insertMessage(MsgStruct msg)
        {
            try
            {
                Monitor.Enter(MessageQ);
                MessageQ.Enqueue(msg);
                Monitor.Exit(MessageQ);
                // If the processor is alive, Interrupt wakes it from its infinite sleep; if it is
                // busy writing, the interrupt stays pending and ends its next sleep at once, so a
                // message queued mid-write is still picked up. A thread that was never started or
                // has ended is replaced by a fresh one.
                if (messageQProcessorThread.IsAlive)
                {
                    messageQProcessorThread.Interrupt();
                }
                else
                {
                    messageQProcessorThread = new Thread(MessageQProcessor);
                    messageQProcessorThread.IsBackground = true;
                    messageQProcessorThread.Start();
                }

            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "InsertMessage");
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns false instead of throwing; MessageQProcessor dequeues the item either way.
        /// </summary>
        private bool insertMessageToDatabase(MsgStruct msg)
        {
            try
            {
                // Only title, text and time are stored; MessageTime receives msg.Time as given,
                // and GetMessages later reads it back with GetString.
                OleDbCommand cmd = new OleDbCommand("INSERT INTO MESSAGE(MessageTitle,Message,MessageTime)VALUES(@MessageTitle,@Message,@MessageTime)");
                cmd.Parameters.AddWithValue("@MessageTitle", msg.MsgTitle);
                cmd.Parameters.AddWithValue("@Message", msg.Msg);
                cmd.Parameters.AddWithValue("@MessageTime", msg.Time);
                database.executeCommand(cmd);
                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "insertMessage");
                return false;
            }
        }

        /// <summary>
        /// Reads stored messages into MsgStruct objects. "ALL" is matched case-insensitively and
        /// returns every row; any other value must equal MessageTitle exactly, e.g.
        /// "Admin-Message". Errors are logged and rethrown, so callers must handle them.
        /// </summary>
        public List<MsgStruct> GetMessages(string msgtype)
        {
            List<MsgStruct> msgList = new List<MsgStruct>();
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT MessageTitle,Message,MessageTime From Message ");
                if (!msgtype.ToUpper().Equals("ALL"))
                {
                    cmd.CommandText += " WHERE MessageTitle=@MessageTitle";
                    cmd.Parameters.AddWithValue("@MessageTitle", msgtype);
                }
                // The using block disposes the reader even if a column read throws. GetString
                // needs text values, so a null or non-text value in any of the three columns
                // throws and ends the whole read.
                using (OleDbDataReader dr = database.getDataReader(cmd))
                {
                    while (dr.Read())
                    {
                        MsgStruct msg = new MsgStruct();
                        msg.MsgTitle = dr.GetString(dr.GetOrdinal("MessageTitle"));
                        msg.Msg = dr.GetString(dr.GetOrdinal("Message"));
                        msg.Time = dr.GetString(dr.GetOrdinal("MessageTime"));
                        msgList.Add(msg);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetMessages");
                throw ex;
            }
            return msgList;
        }

        internal bool CompactAccessDB()
        {
            // Delegates compaction to the database helper, passing the name shown; what that name
            // selects is decided there.
            return database.CompactAccessDB("flipMessages");
        }

      
        /// <summary>
        /// Despite the name, this appends one new comment row and changes no existing one. It logs
        /// any failure and returns false.
        /// </summary>
        public bool UpdateclientComments(CommentsStruct cmtStruct)
        {
            try
            {
                DateTime dt1 = cmtStruct.CommentDate;
                // The date becomes text: month, day and year without zero padding, separated by
                // slashes, then a space and the current culture's long time string, so the stored
                // text varies with the machine's regional settings.
                string strDT1 = dt1.Month + "/" + dt1.Day + "/" + dt1.Year + " " + dt1.ToLongTimeString();
                OleDbCommand cmd = new OleDbCommand("INSERT INTO COMMENTS(USERCODE,VENUECODE,SECURITYCODE,VENUESCRIPCODE,SERIES,COMMENTS,COMMENTDATE,WORKSPACENAME)VALUES(@USERCODE,@VENUECODE,@SECURITYCODE,@VENUESCRIPCODE,@SERIES,@COMMENTS,@COMMENTDATE,@WORKSPACENAME)");
                cmd.Parameters.AddWithValue("@USERCODE", cmtStruct.UserCode);
                cmd.Parameters.AddWithValue("@VENUECODE", cmtStruct.Venuecode);
                cmd.Parameters.AddWithValue("@SECURITYCODE", cmtStruct.SecurityCode);
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", cmtStruct.VenueScripCode);
                cmd.Parameters.AddWithValue("@SERIES", cmtStruct.Series);
                cmd.Parameters.AddWithValue("@COMMENTS", cmtStruct.strComments);
                cmd.Parameters.AddWithValue("@COMMENTDATE", strDT1);
                cmd.Parameters.AddWithValue("@WORKSPACENAME", cmtStruct.WorkspaceName);

                database.executeCommand(cmd);
                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside Update client Comments." + ex.ToString());
                return false;
            }
        }


        /// <summary>
        /// Returns the comments for one user, venue and venue scrip code, oldest first by
        /// COMMENTDATE. A failed query returns null instead of throwing, so callers must check for
        /// null.
        /// </summary>
        public DataTable GetUserComments(string strUserCode, string strExchange, string strVenueScripCode, string strWorkspaceName)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT SERIALNO,USERCODE,VENUECODE,SECURITYCODE,VENUESCRIPCODE,SERIES,COMMENTS,COMMENTDATE,WORKSPACENAME FROM COMMENTS");
                cmd.CommandText += " WHERE USERCODE=@USERCODE";
                cmd.Parameters.AddWithValue("@USERCODE", strUserCode);
                cmd.CommandText += " AND VENUECODE=@VENUECODE";
                cmd.Parameters.AddWithValue("@VENUECODE", strExchange);
                cmd.CommandText += "  AND VENUESCRIPCODE=@VENUESCRIPCODE";
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", strVenueScripCode);
                cmd.CommandText += " ORDER BY COMMENTDATE ASC";
                

                return database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside select client Comments." + ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Removes every comment that matches all three keys: user, venue and venue scrip code.
        /// Failures are logged and swallowed, so the caller gets no signal.
        /// </summary>
        public void DeleteAllUserComments(string strUserCode, string strExchange, string strVenueScripCode, string strWorkspaceName)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand("DELETE FROM COMMENTS");
                cmd.CommandText += " WHERE USERCODE=@USERCODE";
                cmd.Parameters.AddWithValue("@USERCODE", strUserCode);
                cmd.CommandText += " AND VENUECODE=@VENUECODE";
                cmd.Parameters.AddWithValue("@VENUECODE", strExchange);
                cmd.CommandText += "  AND VENUESCRIPCODE=@VENUESCRIPCODE";
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", strVenueScripCode);
                
                database.executeCommand(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside Delete all client Comments." + ex.ToString());
            }
        }

        /// <summary>
        /// Deletes a single comment by SERIALNO, the key included in the tables from
        /// GetUserComments and SearchComments. A serial number with no row deletes nothing.
        /// </summary>
        public void DeleteComments(int SerialNo)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand("DELETE FROM COMMENTS");
                cmd.CommandText += " WHERE SERIALNO=@SERIALNO";
                cmd.Parameters.AddWithValue("@SERIALNO", SerialNo);
                
                database.executeCommand(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside Delete  client Comments." + ex.ToString());
            }
        }

        /// <summary>
        /// Same filter and columns as GetUserComments but with no ORDER BY, so rows come back in
        /// whatever order the provider returns; null on failure.
        /// </summary>
        public DataTable SearchComments(string strUserCode, string strExchange, string strVenueScripCode)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT SERIALNO,USERCODE,VENUECODE,SECURITYCODE,VENUESCRIPCODE,SERIES,COMMENTS,COMMENTDATE,WORKSPACENAME FROM COMMENTS");
                cmd.CommandText += " WHERE USERCODE=@USERCODE";
                cmd.Parameters.AddWithValue("@USERCODE", strUserCode);
                cmd.CommandText += " AND VENUECODE=@VENUECODE";
                cmd.Parameters.AddWithValue("@VENUECODE", strExchange);
                cmd.CommandText += "  AND VENUESCRIPCODE=@VENUESCRIPCODE";
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", strVenueScripCode);

                return database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside Search Comments." + ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Adds one research message row; failures are logged and reported as false.
        /// </summary>
        public bool InsertReserachMessage(ResearchWorkspaceStruct cmtStruct)
        {
            try
            {
                DateTime dt1 = cmtStruct.LastUpdatedOn;
                OleDbCommand cmd = new OleDbCommand("INSERT INTO ResearchMessage(USERCODE,VENUECODE,SECURITYCODE,MESSAGE,VENUESCRIPCODE,INSTRUMENTTYPE,STRIKEPRICE,LASTUPDATEDON,VALIDUPTO,BUYSELL,SEQUENCENO,TREND,MARKETPOINTER)VALUES(@USERCODE,@VENUECODE,@SECURITYCODE,@MESSAGE,@VENUESCRIPCODE,@INSTRUMENTTYPE,@STRIKEPRICE,@LASTUPDATEDON,@VALIDUPTO,@BUYSELL,@SEQUENCENO,@TREND,@MARKETPOINTER)");
                cmd.Parameters.AddWithValue("@USERCODE", cmtStruct.UserCode);
                cmd.Parameters.AddWithValue("@VENUECODE", cmtStruct.Venuecode);
                cmd.Parameters.AddWithValue("@SECURITYCODE", cmtStruct.SecurityCode);
                cmd.Parameters.AddWithValue("@MESSAGE", cmtStruct.Message);
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", cmtStruct.VenueScripCode);
                cmd.Parameters.AddWithValue("@INSTRUMENTTYPE", cmtStruct.InstrumentType);
                cmd.Parameters.AddWithValue("@STRIKEPRICE", cmtStruct.StrikePrice);
                // LASTUPDATEDON is bound with an explicit Date type, so it is stored as a real
                // date that GetResearchMessages compares against a day window and reads back with
                // GetDateTime.
                cmd.Parameters.Add("@LASTUPDATEDON", OleDbType.Date).Value = dt1;
                cmd.Parameters.AddWithValue("@VALIDUPTO", cmtStruct.ValidUpto);
                cmd.Parameters.AddWithValue("@BUYSELL", cmtStruct.BuyOrSell);
                cmd.Parameters.AddWithValue("@SEQUENCENO", cmtStruct.SequenceNo);
                cmd.Parameters.AddWithValue("@TREND", cmtStruct.Trend);
                cmd.Parameters.AddWithValue("@MARKETPOINTER", cmtStruct.MarketPointer);
                database.executeCommand(cmd);
                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside Update client Comments." + ex.ToString());
                return false;
            }
        }

        /// <summary>
        /// Lists each distinct venue, security, venue scrip code and series combination the user
        /// has commented on, one row per combination however many comments it has; null on failure.
        /// </summary>
        public DataTable GetDistinctComment(string strUserCode)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT distinct VENUECODE,SECURITYCODE,VENUESCRIPCODE,SERIES FROM COMMENTS");
                cmd.CommandText += " WHERE USERCODE=@USERCODE";
                cmd.Parameters.AddWithValue("@USERCODE", strUserCode);
                return database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside GetDistinctComment." + ex.ToString());
                return null;
            }
        }

        /// <summary>
        /// Returns the highest SEQUENCENO in the research table, not the next free one. IIF maps a
        /// maximum of zero or less to 1, and on an empty table MAX yields Null, the comparison is
        /// Null and IIF takes the false branch, so that also gives 1. Example: a largest sequence
        /// of 42 returns 42. An exception returns 0, which differs from the empty-table 1.
        /// </summary>
        public long GetResearchMsgSeqNo()
        {
            long iSeqNo = 0;
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT IIF(max(SEQUENCENO)>0,max(SEQUENCENO),1) AS MAXIMUM FROM RESEARCHMESSAGE");
                iSeqNo = database.getSingleLong(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside getting Research sequence no." + ex.ToString());
                return 0;
            }
            return iSeqNo;
        }

        /// <summary>
        /// Looks up one sequence number. For a matching row with a positive SEQUENCENO the query
        /// yields that number, and for zero or negative it yields 0; an exception is logged and
        /// also gives 0. What an empty result becomes is decided by getSingleLong.
        /// </summary>
        public long CheckResearchMsgSeqNoExists(string SEQUENCENO)
        {
            long iSeqNo = 0;
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT IIF((SEQUENCENO)>0,SEQUENCENO,0) AS SEQUENCENO FROM RESEARCHMESSAGE WHERE SEQUENCENO=@SEQUENCENO");
                cmd.Parameters.AddWithValue("@SEQUENCENO", SEQUENCENO);
                iSeqNo = database.getSingleLong(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Exception inside getting Research sequence exists check." + ex.ToString());
                return 0;
            }
            return iSeqNo;
        }

        /// <summary>
        /// Reads the research messages for one market pointer from the last limit days. Only the
        /// exact text "MktPointer-Comm" selects COMMODITY; every other msgtype selects CASH. Each
        /// result carries the requested msgtype as its title rather than a stored column. Errors
        /// are logged and rethrown.
        /// </summary>
        public List<MsgStruct> GetResearchMessages(string msgtype,int limit)
        {
            List<MsgStruct> msgList = new List<MsgStruct>();
            try
            {
                string marketpointer;
                OleDbCommand cmd;

                if (msgtype.Equals("MktPointer-Comm"))
                {
                    marketpointer = "COMMODITY";
                    cmd = new OleDbCommand("SELECT Message,LASTUPDATEDON From ResearchMessage ");
                    cmd.CommandText += " WHERE MARKETPOINTER =  @MARKETPOINTER";
                    cmd.Parameters.AddWithValue("@MARKETPOINTER", marketpointer);
                    // DateAdd subtracts limit days from today and format turns the result into
                    // month/day/two-digit-year text for the comparison. With limit 7 this keeps
                    // rows updated on or after the day seven days ago; limit 0 keeps today's rows.
                    // @LIMIT is added after @MARKETPOINTER to match placeholder order.
                    cmd.CommandText += " AND   LASTUPDATEDON >= format(DateAdd('d',-@LIMIT,date()),'MM/dd/yy')";
                    cmd.Parameters.AddWithValue("@LIMIT", limit);
                }
                else
                {
                    marketpointer = "CASH";
                    cmd = new OleDbCommand("SELECT Message,LASTUPDATEDON From ResearchMessage ");
                    cmd.CommandText += " WHERE MARKETPOINTER = @MARKETPOINTER";
                    cmd.Parameters.AddWithValue("@MARKETPOINTER", marketpointer);
                    cmd.CommandText += " AND   LASTUPDATEDON >= format(DateAdd('d',-@LIMIT,date()),'MM/dd/yy')";
                    cmd.Parameters.AddWithValue("@LIMIT", limit);
                }
                using (OleDbDataReader dr = database.getDataReader(cmd))
                {
                    while (dr.Read())
                    {
                        MsgStruct msg = new MsgStruct();
                        msg.MsgTitle = msgtype;
                        msg.Msg = dr.GetString(dr.GetOrdinal("Message"));
                        // DateTime.ToString formats the time, so its layout follows the current
                        // culture.
                        msg.Time = dr.GetDateTime(dr.GetOrdinal("LASTUPDATEDON")).ToString();
                        msgList.Add(msg);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetResearchMessages");
                throw ex;
            }
            return msgList;
        }

        //This function is used to get Messagelog from Messagelog Table
        public DataTable GetMessagelog(OrderFilterClass objOrderfilter)
        {
            // Builds a filtered query on the message log, newest first. A filter is added only
            // when its value is set: empty and "ALL" skip the exchange and symbol filters, empty
            // and "0" skip buy/sell, product type and message type, and empty skips the rest. Any
            // failure is logged and the empty table created here is returned.
            DataTable dt = new DataTable();
            try
            {
                OleDbCommand cmd = new OleDbCommand();
                cmd.CommandText = "SELECT ";
                // When TOP is positive it is appended as a literal number; with the descending
                // sort it keeps the N newest matching rows, so 100 gives the latest 100. Zero or
                // less returns every matching row.
                if (objOrderfilter.SetGetTotalRecords > 0)
                {
                    cmd.CommandText += " TOP " + objOrderfilter.SetGetTotalRecords;
                }

                // Rows whose remarks are null are left out. The aliases such as Time, Symbol and
                // ScripCode match the column names GetExchangeMessages produces from the Message
                // table.
                cmd.CommandText += "  LASTUPDATEDON as [Time],REMARKS as Message,OrderingUsercode AS UserCode, Enteringusercode AS EUser , VenueCode as Venue,producttype as Product,BuyORSell ,SecurityCode as Symbol ,VenueScripCode as ScripCode ,Series,ExpirationDate  ,Style,CallPut,StrikePrice,Quantity,Price,Channel,TransId,InstrumentType  FROM   messagelog a where a.remarks is not null ";

                if (objOrderfilter.SetGetExchange.ToString() != "" && objOrderfilter.SetGetExchange != "ALL" && objOrderfilter.SetGetExchange.ToString() != null)
                {
                    try
                    {
                        string m_exch = objOrderfilter.SetGetExchange.ToString();

                        // The exchange may be a comma list. Each part is trimmed of spaces, then
                        // of single quotes, and the parts are OR-ed: "'A', 'B'" gives (Venuecode =
                        // @Venuecode0 or Venuecode=@Venuecode1) bound to A and B. Split always
                        // yields at least one part.
                        string[] m_venuecode = m_exch.Split(',');
                        if (m_venuecode.Length > 0)
                        {
                            cmd.CommandText = cmd.CommandText + " And (Venuecode = @Venuecode0";
                            cmd.Parameters.AddWithValue("@Venuecode0", m_venuecode[0].Trim().Trim('\''));

                            for (int i = 1; i < m_venuecode.Length; i++)
                            {
                                cmd.CommandText = cmd.CommandText + " or Venuecode=@Venuecode" + i;
                                cmd.Parameters.AddWithValue("@Venuecode" + i, m_venuecode[i].Trim().Trim('\''));
                            }
                            cmd.CommandText += " )";
                        }
                    }
                    catch (Exception ex) { }
                }

                if (objOrderfilter.SetGetBuySell.ToString() != "" && objOrderfilter.SetGetBuySell.ToString() != "0" && objOrderfilter.SetGetBuySell.ToString() != null)
                {
                    cmd.CommandText += " And BuyOrSell=@buyorsell ";
                    cmd.Parameters.AddWithValue("@buyorsell", objOrderfilter.SetGetBuySell.ToString());
                }

                if (objOrderfilter.SetGetProductType.ToString() != "" && objOrderfilter.SetGetProductType.ToString() != "0" && objOrderfilter.SetGetProductType.ToString() != null)
                {
                    cmd.CommandText += " And ProductType=@ProductType ";
                    cmd.Parameters.AddWithValue("@ProductType", objOrderfilter.SetGetProductType.ToString());
                }

                // Dealer code filters the entering user and user code filters the ordering user,
                // the columns InsertMessagelog fills from the login id and the ordering user id.
                if (objOrderfilter.SetGetDealerCode.ToString() != "" && objOrderfilter.SetGetDealerCode != null)
                {
                    cmd.CommandText += " And EnteringUsercode=@EnteringUsercode ";
                    cmd.Parameters.AddWithValue("@EnteringUsercode", objOrderfilter.SetGetDealerCode);
                }

                if (objOrderfilter.SetGetUserCode.ToString() != "" && objOrderfilter.SetGetUserCode != null)
                {
                    cmd.CommandText += " And OrderingUsercode=@OrderingUsercode ";
                    cmd.Parameters.AddWithValue("@OrderingUsercode", objOrderfilter.SetGetUserCode);
                }

                if (objOrderfilter.SetGetScripCode.ToString() != "" && objOrderfilter.SetGetScripCode.ToString() != null)
                {
                    cmd.CommandText += " And VenueScripCode=@venuescripcode ";
                    cmd.Parameters.AddWithValue("@venuescripcode", objOrderfilter.SetGetScripCode);
                }

                // Symbol is compared with SecurityCode, which InsertMessagelog fills from the
                // order's lookup symbol.
                if (objOrderfilter.SetGetSymbol.ToString() != "" && objOrderfilter.SetGetSymbol != "ALL" && objOrderfilter.SetGetSymbol.ToString() != null)
                {
                    cmd.CommandText += " And SecurityCode=@SecurityCode ";
                    cmd.Parameters.AddWithValue("@SecurityCode", objOrderfilter.SetGetSymbol);
                }

                if (objOrderfilter.SetGetMessageType.ToString() != "" && objOrderfilter.SetGetMessageType.ToString() != null && objOrderfilter.SetGetMessageType.ToString() != "0")
                {
                    // The message type filter applies to FilterType, which InsertMessagelog fills
                    // from SetGetMisc3.
                    cmd.CommandText += " And FilterType=@FilterType ";
                    cmd.Parameters.AddWithValue("@FilterType", objOrderfilter.SetGetMessageType);
                }

                if (objOrderfilter.SetGetStrikePrice.ToString() != "" && objOrderfilter.SetGetStrikePrice.ToString() != null)
                {
                    cmd.CommandText += " And Strikeprice=@Strikeprice ";
                    cmd.Parameters.AddWithValue("@Strikeprice", objOrderfilter.SetGetStrikePrice);
                }

                // The expiry is compared as stored; rows written by InsertMessagelog hold it as
                // upper-case ddMMMyy text or an empty string.
                if (objOrderfilter.SetGetExpdate.ToString() != "" && objOrderfilter.SetGetExpdate.ToString() != null)
                {
                    cmd.CommandText += " And Expirationdate=@Expirationdate ";
                    cmd.Parameters.AddWithValue("@Expirationdate", objOrderfilter.SetGetExpdate);
                }

                if (objOrderfilter.SetGetSeries.ToString() != "" && objOrderfilter.SetGetSeries.ToString() != null)
                {
                    cmd.CommandText += " And Series=@Series ";
                    cmd.Parameters.AddWithValue("@Series", objOrderfilter.SetGetSeries);
                }

                if (objOrderfilter.SetGetOptType.ToString() != "" && objOrderfilter.SetGetOptType.ToString() != null)
                {
                    // In Jet SQL & concatenates text, so the option type is matched against
                    // CallPut followed by Style: CallPut "C" and Style "E" match only "CE".
                    cmd.CommandText += " And Callput&Style=@optiontype ";
                    cmd.Parameters.AddWithValue("@optiontype", objOrderfilter.SetGetOptType);
                }

                cmd.CommandText += " Order By lastupdatedon Desc ";

                dt = database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetMessagelog");
            }
            return dt;
        }

        //This function is used to get Exchange messages from Message Table
        public DataTable GetExchangeMessages(OrderFilterClass objOrderfilter)
        {
            // Reads the Message table in the same column shape as GetMessagelog, with empty
            // strings for the order-only columns. The listed specific types select rows with
            // exactly that title, and "ExchangeMessage" selects the remaining exchange titles.
            // Failures are logged and give the empty table created here.
            DataTable dt = new DataTable();
            try
            {
                OleDbCommand cmd = new OleDbCommand();
                cmd.CommandText = "SELECT ";
                // These types are stored as MessageTitle values, so the filter is a plain equality
                // on the requested type.
                if (objOrderfilter.SetGetMessageType.ToString() == "MktPointer-Cash" || objOrderfilter.SetGetMessageType.ToString() == "MktPointer-Comm" || objOrderfilter.SetGetMessageType.ToString() == "Admin-Message" || objOrderfilter.SetGetMessageType.ToString() == "Other Messages" || objOrderfilter.SetGetMessageType == "Square-Off-MTM" || objOrderfilter.SetGetMessageType == "Square-Off-Margin" || objOrderfilter.SetGetMessageType == "Call-MTM" || objOrderfilter.SetGetMessageType == "Call-Margin")
                {
                    if (objOrderfilter.SetGetTotalRecords > 0)
                    {
                        cmd.CommandText += " TOP " + objOrderfilter.SetGetTotalRecords;
                    }

                    cmd.CommandText += " MessageTime as [Time],Message,'' as UserCode,'' as EUser,'' as Venue,'' as Product,'' as BuyORSell,'' as Symbol,'' as ScripCode,'' as Series,'' as ExpirationDate,'' as Style,'' as CallPut,'' as StrikePrice,'' as Quantity,'' as Price,'' as Channel,'' as TransId FROM Message a where a.Message is not null ";
                    cmd.CommandText += " And MessageTitle=@MessageTitle ";
                    cmd.Parameters.AddWithValue("@MessageTitle", objOrderfilter.SetGetMessageType);
                }
                else if (objOrderfilter.SetGetMessageType.ToString() == "ExchangeMessage")
                {
                    if (objOrderfilter.SetGetTotalRecords > 0)
                    {
                        cmd.CommandText += " TOP " + objOrderfilter.SetGetTotalRecords;
                    }

                    cmd.CommandText += " MessageTime as [Time],Message,'' as UserCode,'' as EUser,'' as Venue,'' as Product,'' as BuyORSell,'' as Symbol,'' as ScripCode,'' as Series,'' as ExpirationDate,'' as Style,'' as CallPut,'' as StrikePrice,'' as Quantity,'' as Price,'' as Channel,'' as TransId FROM Message a where a.Message is not null ";
                    // Here the comma list is compared with MessageTitle rather than a venue
                    // column; each part is trimmed of spaces and single quotes and the parts are
                    // OR-ed together.
                    if (objOrderfilter.SetGetExchange.ToString() != "" && objOrderfilter.SetGetExchange != "ALL" && objOrderfilter.SetGetExchange.ToString() != null)
                    {
                        try
                        {
                            string m_exch = objOrderfilter.SetGetExchange.ToString();

                            string[] m_venuecode = m_exch.Split(',');
                            if (m_venuecode.Length > 0)
                            {
                                cmd.CommandText = cmd.CommandText + " And (MessageTitle = @MessageTitle0";
                                cmd.Parameters.AddWithValue("@MessageTitle0", m_venuecode[0].Trim().Trim('\''));

                                for (int i = 1; i < m_venuecode.Length; i++)
                                {
                                    cmd.CommandText = cmd.CommandText + " or MessageTitle=@MessageTitle" + i;
                                    cmd.Parameters.AddWithValue("@MessageTitle" + i, m_venuecode[i].Trim().Trim('\''));
                                }
                                cmd.CommandText += " )";
                                // These exclusions drop order, admin, other-message,
                                // market-pointer and margin titles even when an exchange list is
                                // given, so none of those titles can appear as an exchange
                                // message.
                                cmd.CommandText += " And MessageTitle<>'Order' AND MessageTitle<>'Admin-Message' And MessageTitle<>'Other Messages' And MessageTitle<>'MktPointer-Cash' And MessageTitle<>'MktPointer-Comm'  And MessageTitle<>'Square-Off-Margin' And MessageTitle<>'Call-Margin'";
                            }
                        }
                        catch (Exception ex) { mivoBex.FBLogging.Logger.WriteErrorLog(ex, "GetExchangeMessage"); }
                    }
                    else
                    {
                        // With no exchange filter, every title is returned except the same
                        // excluded ones.
                        cmd.CommandText += " And MessageTitle<>'Order' AND MessageTitle<>'Admin-Message' And MessageTitle<>'Other Messages' And MessageTitle<>'MktPointer-Cash' And MessageTitle<>'MktPointer-Comm'  And MessageTitle<>'Square-Off-Margin' And MessageTitle<>'Call-Margin'";
                    }
                }

                cmd.CommandText += " Order By MessageTime Desc ";

                dt = database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetExchangeMessage");
            }
            return dt;
        }

        //This function is used to get All messages to show in MESSAGES form from Message and Messagelog tables 
        public DataTable GetAllMessage(OrderFilterClass objOrderfilter)
        {
            // Merges Message and message log rows into one newest-first table, but only when the
            // exchange is "ALL" and the message type is "0". Failures are logged and give the
            // empty table created here.
            DataTable dt = new DataTable();

            try
            {
                OleDbCommand cmd = new OleDbCommand();
                if (objOrderfilter.SetGetExchange == "ALL" && objOrderfilter.SetGetMessageType.ToString() == "0")
                {
                    // TOP applies to each inner subquery after its own descending sort, so each
                    // source gives at most its N newest rows; with 50 the union holds up to 100
                    // rows, which are sorted again by time. UNION ALL pairs columns by position,
                    // so both selects list them in the same order with matching aliases.
                    cmd.CommandText = "SELECT * FROM (SELECT * FROM (SELECT ";
                    if (objOrderfilter.SetGetTotalRecords > 0)
                    {
                        cmd.CommandText += " TOP " + objOrderfilter.SetGetTotalRecords;
                    }
                    cmd.CommandText += " MessageTime as [Time],Message,'' as UserCode,'' as EUser,'' as Venue,'' as Product,'' as BuyORSell,'' as Symbol,'' as ScripCode,'' as Series,'' as ExpirationDate,'' as Style,'' as CallPut,'' as StrikePrice,'' as Quantity,'' as Price,'' as Channel,'' as TransId FROM Message ORDER BY MessageTime DESC) UNION ALL SELECT * FROM (SELECT ";

                    if (objOrderfilter.SetGetTotalRecords > 0)
                    {
                        cmd.CommandText += " TOP " + objOrderfilter.SetGetTotalRecords;
                    }
                    // The null-message filter runs after the union, so rows without text still
                    // count toward each source's TOP limit.
                    cmd.CommandText += " LASTUPDATEDON as [Time],REMARKS as Message,OrderingUsercode AS UserCode, Enteringusercode AS EUser , VenueCode as Venue,producttype as Product,BuyORSell ,SecurityCode as Symbol ,VenueScripCode as ScripCode ,Series,ExpirationDate  ,Style,CallPut,StrikePrice,Quantity,Price,Channel,TransId FROM   messagelog ORDER BY LASTUPDATEDON DESC))a where a.Message is not null ORDER BY a.Time DESC ";
                 
                }
                dt = database.getDataTable(cmd);
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "GetAllMessage");
                return dt;
            }

            return dt;
        }

        //This function is used to insert Messagelog from ClogFile
        public void InsertMessagelog(string path)
        {
            // Bulk copies rows into the message log with one INSERT ... SELECT. The path text is
            // placed directly after FROM, so it must name a source the Jet provider can read, and
            // the source's columns are matched in order to the listed log columns. Errors are
            // logged and swallowed; the start and end of the load are logged as info.
            try
            {
                Logger.WriteLog("Info: Bulk loading to messagelog started");
                OleDbCommand cmd = new OleDbCommand(@"INSERT INTO MESSAGELOG(SERIALNO,LASTUPDATEDON,REMARKS,MESSAGETYPE,BUYORSELL,QUANTITY,ENTERINGUSERCODE,ORDERINGUSERCODE,ORDERTYPE,PRODUCTTYPE,
                        INSTRUMENTTYPE,VENUESCRIPCODE,VENUECODE,SERIES,EXPIRATIONDATE,PROCLIENT,FILTERTYPE,STYLE,CALLPUT,SECURITYCODE,ERRORCODE,ERRORCATEGORY,CHANNEL,SESSIONKEY,TRANSID,EVENTID,PRICE,STRIKEPRICE) select * from " + path + "");
                database.executeCommand(cmd);
                Logger.WriteLog("Info: Bulk loading to messagelog completed");
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "InsertMessagelog");
            }
        }

        /// <summary>
        /// Writes one order reply into the message log. Message type, order type, error code, error
        /// category, session key and event id get no value from the order and are stored as empty
        /// strings.
        /// </summary>
        public void InsertMessagelog(OrderInfo m_orderinfo)
        {
            try
            {
                OleDbCommand cmd = new OleDbCommand();

                cmd.CommandText = @"INSERT INTO MESSAGELOG(SERIALNO,LASTUPDATEDON,REMARKS,MESSAGETYPE,BUYORSELL,QUANTITY,ENTERINGUSERCODE,ORDERINGUSERCODE,ORDERTYPE,PRODUCTTYPE,
                    INSTRUMENTTYPE,VENUESCRIPCODE,VENUECODE,SERIES,EXPIRATIONDATE,PROCLIENT,FILTERTYPE,STYLE,CALLPUT,SECURITYCODE,ERRORCODE,ERRORCATEGORY,CHANNEL,SESSIONKEY,TRANSID,EVENTID,PRICE,STRIKEPRICE)
                    VALUES(@SERIALNO,@LASTUPDATEDON,@REMARKS,@MESSAGETYPE,@BUYORSELL,@QUANTITY,@ENTERINGUSERCODE,@ORDERINGUSERCODE,@ORDERTYPE,@PRODUCTTYPE,
                    @INSTRUMENTTYPE,@VENUESCRIPCODE,@VENUECODE,@SERIES,@EXPIRATIONDATE,@PROCLIENT,@FILTERTYPE,@STYLE,@CALLPUT,@SECURITYCODE,@ERRORCODE,@ERRORCATEGORY,@CHANNEL,@SESSIONKEY,@TRANSID,@EVENTID,@PRICE,@STRIKEPRICE)";
                cmd.Parameters.AddWithValue("@SERIALNO", m_orderinfo.SetGetSerialNo);
                cmd.Parameters.AddWithValue("@LASTUPDATEDON", m_orderinfo.SetGetOrderReplyTime);
                cmd.Parameters.AddWithValue("@REMARKS", m_orderinfo.SetGetErrorMessage);
                cmd.Parameters.AddWithValue("@MESSAGETYPE", "");
                cmd.Parameters.AddWithValue("@BUYORSELL", m_orderinfo.SetGetBuy_sell);
                cmd.Parameters.AddWithValue("@QUANTITY", m_orderinfo.SetGetQty);
                cmd.Parameters.AddWithValue("@ENTERINGUSERCODE", m_orderinfo.SetGetLogin_id);
                cmd.Parameters.AddWithValue("@ORDERINGUSERCODE", m_orderinfo.SetGetOrdering_User_id);
                cmd.Parameters.AddWithValue("@ORDERTYPE", "");
                cmd.Parameters.AddWithValue("@PRODUCTTYPE", m_orderinfo.SetGetProduct_type);
                cmd.Parameters.AddWithValue("@INSTRUMENTTYPE", m_orderinfo.SetGetInstType);
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", m_orderinfo.SetGetScripCode);
                cmd.Parameters.AddWithValue("@VENUECODE", m_orderinfo.SetGetExchange);
                cmd.Parameters.AddWithValue("@SERIES", m_orderinfo.SetGetSeries);
                // An expiry equal to DateTime.MinValue means there is none and is stored as an
                // empty string. Otherwise it becomes upper-cased text: a two-digit day, the
                // current culture's month abbreviation and a two-digit year.
                if (m_orderinfo.SetGetExpDate.ToString() != DateTime.MinValue.ToString())
                {
                    cmd.Parameters.AddWithValue("@EXPIRATIONDATE", Convert.ToDateTime(m_orderinfo.SetGetExpDate).ToString("ddMMMyy").ToUpper());
                }
                else
                {
                    cmd.Parameters.AddWithValue("@EXPIRATIONDATE", "");
                }
                cmd.Parameters.AddWithValue("@PROCLIENT", m_orderinfo.SetGetClient_type);
                // FILTERTYPE takes SetGetMisc3, and GetMessagelog filters this column with its
                // message type value.
                cmd.Parameters.AddWithValue("@FILTERTYPE", m_orderinfo.SetGetMisc3);
                cmd.Parameters.AddWithValue("@STYLE", m_orderinfo.SetGetStyle);
                cmd.Parameters.AddWithValue("@CALLPUT", m_orderinfo.SetGetCallPut);
                cmd.Parameters.AddWithValue("@SECURITYCODE", m_orderinfo.SetGetLookup_symbol);
                cmd.Parameters.AddWithValue("@ERRORCODE", "");
                cmd.Parameters.AddWithValue("@ERRORCATEGORY", "");
                cmd.Parameters.AddWithValue("@CHANNEL", m_orderinfo.SetGetChannel);
                cmd.Parameters.AddWithValue("@SESSIONKEY", "");
                cmd.Parameters.AddWithValue("@TRANSID", m_orderinfo.SetGetTransID);
                cmd.Parameters.AddWithValue("@EVENTID", "");
                cmd.Parameters.AddWithValue("@PRICE", m_orderinfo.SetGetPrice);
                cmd.Parameters.AddWithValue("@STRIKEPRICE", m_orderinfo.SetGetStrikePrice);
                database.executeCommand(cmd);                
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex, "InsertMessagelog1");
            }
        }

        //This function is used to get Maximmum serial no from Messagelog Table 
        public long GetMaxSerial()
        {
            // Returns the largest SERIALNO in the message log; any failure is swallowed and gives
            // 0.
            long serialno = 0;
            try
            {
                OleDbCommand cmd = new OleDbCommand("SELECT MAX(SERIALNO) FROM MESSAGELOG ");
                serialno = database.getSingleLong(cmd);
            }
            catch { ;}
            return serialno;
        }
    }
}
