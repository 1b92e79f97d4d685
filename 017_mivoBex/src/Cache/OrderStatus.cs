/*
 * Keeps a local OLE DB store of orders (ORD), order history (ORDLOG), per-OMS message serial
 * numbers (MessageSlNo), net positions and portfolio conversion rows in step with the order and
 * conversion messages received for the logged-in user. Live messages enter through Update into a
 * static queue. A scheduler thread then starts a one-shot processor thread that peeks the head
 * message, writes it through updateOrderStatus, and removes it only after the write succeeds.
 * Order status messages are checked against m_MessageSlNoDictionary, the last applied serial
 * number per OMS id. A gap triggers a fetch of the missing messages through getOMSMessages, whose
 * base versions throw, so a subclass has to supply them. The database field must be assigned
 * before EnteringUserCode is set, because that setter loads the stored serial numbers;
 * messageSync, MessagesynAfterReconnection and UpdatePortfolio reuse the same tables to catch up
 * after a login, a reconnection or a gap.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Threading;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Order.request;
using SubscribSymbols.gclass;
using SubscribSymbols.Order;
using mivoBex.DataBase;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Order.response;
using System.Windows.Forms;
using System.Data;
using System.Linq;


namespace mivoBex.Cache
{
    /// <summary>
    /// Holds the per-user sync state: the last applied serial per OMS id, the worker threads and
    /// the database handle. The queue they feed from is static, so every instance shares it.
    /// </summary>
    public class OrderStatus
    {
        /// <summary>
        /// One-shot worker running orderStatusQueueProcessor. Each start handles at most one queue
        /// item and then the thread ends. The scheduler loop creates a new one once this one
        /// reports Stopped.
        /// </summary>
        private Thread OrderStatusProcessorThread;
        /// <summary>
        /// Long-lived loop created lazily by the first Update call. It sleeps without a timeout
        /// while the queue is empty and is woken by Update through Thread.Interrupt.
        /// </summary>
        private Thread SchedulerThread;
        /// <summary>
        /// Serial number of the last message committed by updateToLocalDatabase or its no-serial
        /// variant, whatever OMS it came from. It is passed as FromSlNo to getOMSMessages.
        /// messageSync resets it to 0 before fetching.
        /// </summary>
        internal long lngMessageSlNo = 0;
        /// <summary>
        /// Must be assigned before EnteringUserCode is set and before any message is processed.
        /// Every read and write in the class goes through it, and a null value surfaces as a
        /// caught, logged exception.
        /// </summary>
        internal OledbDatabse database;
        /// <summary>
        /// Login user code. It is bound as LOGINID on every ORDLOG row written here and as UserCode
        /// on MessageSlNo rows, which is how SetSerialNo and the EnteringUserCode setter find this
        /// user's serial numbers again. It stays empty until EnteringUserCode is set.
        /// </summary>
        string strUserCode = "";
        private OrderStatusDTO m_OrderStatusDTO;
        /// <summary>
        /// Maps an OMS id to the highest message serial already applied for it. updateOrderStatus
        /// uses it to detect stale messages and gaps, and the sync methods build their request
        /// strings from it. Keys come from parsed OMS id strings, so an unparsable id is stored
        /// under 0.
        /// </summary>
        internal Dictionary<long, long>  m_MessageSlNoDictionary = new Dictionary<long,long>();

        /// <summary>
        /// Pending inbound messages in arrival order. Enqueue and Dequeue are wrapped in
        /// Monitor.Enter/Exit on the queue object itself. Because it is static, all OrderStatus
        /// instances feed and drain the same queue.
        /// </summary>
        private static Queue<OMSDTO> orderstatusQueue = new Queue<OMSDTO>();
        /// <summary>
        /// Set by getOmsversion.
        /// </summary>
        private string version = "";
        /// <summary>
        /// Setting this property both stores the user code and reloads that user's last serial
        /// numbers from MessageSlNo into m_MessageSlNoDictionary.
        /// </summary>
        public string EnteringUserCode
        {
            get
            {
                return strUserCode;
            }
            set
            {
                // The field is assigned before the query runs, so later writes use the new code
                // even if the lookup below fails.
                strUserCode = value;
                //Get Last message serial no for this user
                try
                {
                    int usercnt = 0;
                    // Reads every OMSID/Slno pair saved for this user. Existing dictionary entries
                    // for the same OMS id are overwritten, but entries that are not in the table
                    // are left in place, because the dictionary is not cleared first.
                    OleDbCommand command = new OleDbCommand("Select OMSID,Slno From MessageSlNo Where UserCode=@UserCode");
                    // OLE DB binds these named parameters by position, so the differing case of
                    // the name does not change which placeholder receives the value.
                    command.Parameters.AddWithValue("@Usercode", value);
                    DataTable dtblUser = database.getDataTable(command);
                    usercnt = dtblUser.Rows.Count;
                    // An empty result leaves the dictionary unchanged, so the first message from
                    // each OMS is then applied without any gap check.
                    if (usercnt > 0)
                    {
                        foreach (DataRow xrow in dtblUser.Rows)
                        {
                            long OMSID = 0;
                            long SLNO = 0;
                            // TryParse leaves 0 on failure. A row whose OMSID does not parse is
                            // skipped by the next test, while an unparsable Slno is stored as 0.
                            long.TryParse(xrow["OMSID"].ToString(), out OMSID);
                            long.TryParse(xrow["Slno"].ToString(), out SLNO);
                            // OMS id 0 or below is never loaded. Example: rows (3, 120) and (0, 7)
                            // give a single entry, 3 → 120.
                            if (OMSID > 0)
                            {
                                if (m_MessageSlNoDictionary.ContainsKey(OMSID))
                                {
                                    m_MessageSlNoDictionary[OMSID] = SLNO;
                                }
                                else
                                {
                                    m_MessageSlNoDictionary.Add(OMSID, SLNO);
                                }
                            }
                        }
                    }

                }
                catch (Exception x)
                {
                    // Any failure here, including a null database, is only logged. The user code
                    // has already been stored, and the dictionary keeps whatever it held before.
                    mivoBex.FBLogging.Logger.WriteErrorLog(x, "EnteringUserCode");
                }

            }
        }
        /// <summary>
        /// Does no setup. The caller must assign database and then EnteringUserCode before messages
        /// arrive.
        /// </summary>
        public OrderStatus()
        {

        }

        /// <summary>
        /// Stores the OMS version string in the version field.
        /// </summary>
        public void getOmsversion(string omsversion)
        {
            version = omsversion;
        }

        //Thread to store value into ordstatus queue     
        public bool Update(OMSDTO orderStatus)
        {            
            // Queues the message under the queue's monitor and then makes sure a scheduler is
            // running to drain it. The method returns as soon as the message is queued; it does
            // not wait for the database write.
            try
            {
                Monitor.Enter(orderstatusQueue);
                orderstatusQueue.Enqueue(orderStatus);
                Monitor.Exit(orderstatusQueue);

                // A scheduler that is alive but not blocked needs no signal, because its loop
                // checks the queue again on the next pass.
                if (SchedulerThread != null && SchedulerThread.IsAlive)
                {
                    // Only a scheduler parked in its infinite Sleep is interrupted. The
                    // ThreadInterruptedException that Interrupt raises inside that Sleep is caught
                    // in ProcessShedulerThread, and the loop resumes.
                    if (SchedulerThread.ThreadState == System.Threading.ThreadState.WaitSleepJoin)
                    {
                        SchedulerThread.Interrupt();
                    }
                }
                else
                {
                    // Created on the first call, or again if the previous scheduler thread has
                    // died. Its loop has no exit condition.
                    SchedulerThread = new Thread(new ThreadStart(ProcessShedulerThread));
                    SchedulerThread.Start();
                }               
                // True means the message is queued, not that it reached the database; write
                // failures only show up in the error log.
                return true;
            }
            catch (System.Threading.ThreadInterruptedException)
            {
                // An interrupt delivered to the calling thread during this method is treated as
                // success.
                return true;
            }
            catch (Exception ex)
            {
                // The message may already be queued when a later step, such as starting the
                // thread, throws, so false does not guarantee it was dropped.
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "Update");
                return false;
            }
        }

        /// <summary>
        /// Dispatcher loop. While the queue is empty it sleeps until Update interrupts it. While
        /// items remain it keeps starting a processor whenever the previous one has stopped, so at
        /// most one processor started here is running at any time.
        /// </summary>
        private void ProcessShedulerThread()
        {
            while (true)
            {
                try
                {
                    // Count is read without taking the queue monitor.
                    if (orderstatusQueue.Count < 1)
                    {
                        // Timeout.Infinite means only Thread.Interrupt ends this sleep. The
                        // resulting exception jumps to the catch at the bottom, and the loop
                        // starts over.
                        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
                    }

                    // A new processor is started only when none exists or the last one has
                    // finished. When a write fails, its item stays at the head of the queue, and
                    // each new processor retries it.
                    if (OrderStatusProcessorThread == null || OrderStatusProcessorThread.ThreadState == ThreadState.Stopped)
                    {
                        // Every start processes a single item. Draining N messages therefore takes
                        // N processor threads created in sequence by this loop.
                        OrderStatusProcessorThread = new Thread(new ThreadStart(orderStatusQueueProcessor));
                        OrderStatusProcessorThread.Start();
                    }
                }
                catch (System.Threading.ThreadInterruptedException)
                {
                }
            }
        }

        //Thread to process orderstatus quueue
        private void orderStatusQueueProcessor()
        {
            // Handles exactly one message: peek the head, try to persist it, and dequeue it only
            // on success. If the write fails or throws, the item stays first in line and blocks
            // later messages until a retry succeeds.
            try
            {
                // The queue can be empty when this thread runs after a previous processor has
                // drained it; in that case nothing happens.
                if (orderstatusQueue.Count > 0)
                {
                    // Peek instead of Dequeue, so a message whose write fails is not lost.
                    OMSDTO OrderRequestReply = orderstatusQueue.Peek();
                    if (OrderRequestReply != null)
                    {
                        // updateOrderStatus returns true both for a successful write and for
                        // messages it deliberately ignores, such as stale serials and unrecognised
                        // types. Either way the item leaves the queue.
                        if(updateOrderStatus(OrderRequestReply))
                        {                        
                            Monitor.Enter(orderstatusQueue);
                            orderstatusQueue.Dequeue();          
                            Monitor.Exit(orderstatusQueue);                            
                        }
                    }
                    else
                    {
                        // A null entry can never be persisted, so it is discarded to stop it
                        // blocking the queue.
                        Monitor.Enter(orderstatusQueue);
                        orderstatusQueue.Dequeue();
                        Monitor.Exit(orderstatusQueue);
                    }                        
                }
            }
            catch (System.Threading.ThreadInterruptedException)
            {
               
            }
            catch (Exception ex)
            {                
                // Exceptions leave the head item in place; the scheduler will start another
                // processor for it.
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "orderStatusQueueProcessor");
            }
        }
        
        //This function will be called on thread creation time
        private bool updateOrderStatus(OMSDTO OrderRequestReply)
        {
            // Routes the message by the exact runtime type name. OrderStatusDTO goes through the
            // serial check and updateToLocalDatabase; ModifyOrderResponseDTO and
            // CancelOrderResponseDTO write their own ORD/ORDLOG rows. Any other type matches no
            // branch and falls through to return true, so the processor discards it. A false
            // result, or an exception mapped to false, keeps the message queued for retry.
            try
            {
                List<OleDbCommand> cmndlist;
                OleDbCommand command;
                if (OrderRequestReply.GetType().Name.Equals("OrderStatusDTO"))
                {
                    OrderStatusDTO orderstatus = (OrderStatusDTO)OrderRequestReply;
                    long omsid = 0;
                    // The OMS id arrives as a string. An unparsable value becomes 0, and that key
                    // is looked up like any other.
                    long.TryParse(orderstatus.getOmsID(), out omsid);
                    // Serial checks apply only to OMS ids already in the dictionary. The first
                    // message from a new OMS id is written directly, and its serial then becomes
                    // the baseline.
                    if (m_MessageSlNoDictionary.ContainsKey(omsid))
                    {
                        // A serial lower than the stored one has already been applied, so the
                        // message is acknowledged without any write. Example: stored 40, incoming
                        // 38 → returns true and the processor dequeues it. An incoming serial
                        // equal to the stored one (40) passes this test and, because 40 is not 41,
                        // enters the fetch branch below.
                        if (orderstatus.getMsgSerialNo() < m_MessageSlNoDictionary[omsid])
                        {
                            return true;
                        }
                        // Anything other than exactly the next serial means messages were missed.
                        // Example: stored 40, incoming 43 → serials 41 and 42 must be fetched
                        // before 43 is written.
                        if (!(orderstatus.getMsgSerialNo().Equals(m_MessageSlNoDictionary[omsid] + 1)))
                        {
                            //request to heads and get the message after serial no
                            string serialno = "";
                            // Builds the request string "omsId:lastSerial-upperSerial|" for every
                            // known OMS. The upper bound is the incoming serial only for the OMS
                            // that has the gap and 0 for the others. Example: dictionary {1:40,
                            // 2:15} with an incoming serial 43 from OMS 1 gives "1:40-43|2:15-0|".
                            if (m_MessageSlNoDictionary.Count > 0)
                            {
                                foreach (long strKey in m_MessageSlNoDictionary.Keys)
                                {
                                    string FNO = "0";
                                    if (strKey == omsid)
                                    {
                                        // Only the OMS with the gap gets a non-zero upper bound;
                                        // the others stay at "0".
                                        FNO = orderstatus.getMsgSerialNo().ToString();
                                    }
                                    serialno = serialno + strKey.ToString() + ":" + m_MessageSlNoDictionary[strKey].ToString() + "-" + FNO + "|";
                                }
                            }
                            // Logs the request string before fetching, so a failed catch-up can be
                            // traced from the log.
                            mivoBex.FBLogging.Logger.WriteLog("Message sync starts in Update  .... Sl. No- " + serialno.ToString());
                            // getOMSMessages also receives lngMessageSlNo, the last serial
                            // committed from any OMS. The base implementation throws; the catch
                            // below turns that into false, and the message stays queued.
                            OMSDTO[] omsMessages = getOMSMessages(lngMessageSlNo, orderstatus.getMsgSerialNo(),serialno);
                            if (omsMessages != null)
                            {
                                // Fetched messages are written in the order returned. Each
                                // successful write advances m_MessageSlNoDictionary, so messages
                                // already written stay committed even if a later one fails.
                                foreach (OMSDTO stat in omsMessages)
                                {
                                    // Every fetched element is cast to OrderStatusDTO; any other
                                    // type throws InvalidCastException, which the catch turns into
                                    // false.
                                    if (!(updateToLocalDatabase((OrderStatusDTO)stat)))
                                    {
                                        return false;
                                    }
                                }
                            }
                        }
                    }
                    // The message that revealed the gap is written only after the fetched ones, so
                    // serials reach the store in ascending order when the fetch returns the
                    // missing range.
                    if (!(updateToLocalDatabase(orderstatus)))
                        return false;
                }
                else if (OrderRequestReply.GetType().Name.Equals("ModifyOrderResponseDTO"))
                {
                    //For IPMDS modify response for pending requests, update qty if opened.
                    ModifyOrderResponseDTO response = (ModifyOrderResponseDTO)OrderRequestReply;
                    // A modify response only appends a history row; the ORD row itself is left to
                    // the status messages.
                    cmndlist = new List<OleDbCommand>();
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,QUANTITY,PRICE,PRICECONDITION,TRIGGERPRICE,DISCLOSEDQUANTITY,ENTERINGUSERCODE,LASTUPDATEDON) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@QUANTITY,@PRICE,@PRICECONDITION,@TRIGGERPRICE,@DISCLOSEDQUANTITY,@ENTERINGUSERCODE,@LASTUPDATEDON)");
                    // Parameters are added in the same order as the INSERT column list, because
                    // OLE DB binds them by position.
                    command.Parameters.AddWithValue("@TRANSID", response.getTransID());
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderTypeValue.MODIFY_ORDER);
                    command.Parameters.AddWithValue("@QUANTITY", response.getQty());
                    // The price is rounded to 4 decimal places, the same precision applied to
                    // PRICE in the ORD writes.
                    command.Parameters.AddWithValue("@PRICE", Math.Round(response.getPrice(), 4));
                    command.Parameters.AddWithValue("@PRICECONDITION", response.getPriceCondition());
                    command.Parameters.AddWithValue("@TRIGGERPRICE", response.getTriggerPrice());
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", response.getDiscloseQty());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", response.getEnteringUserCode());
                    // Local machine time is used here. Order-status log rows instead add
                    // mivoBexCache.LocalTimeDifference.
                    command.Parameters.AddWithValue("@LASTUPDATEDON", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    cmndlist.Add(command);

                    // The batch result is returned as is. False keeps the response at the head of
                    // the queue, so the same log row is attempted again on the next pass.
                    return database.executeCommand(cmndlist);
                }
                else if (OrderRequestReply.GetType().Name.Equals("CancelOrderResponseDTO"))
                {
                    //For IPMDS cancel response, update orderid incase it is temporarily entered during placeorder.and update status
                    CancelOrderResponseDTO response = (CancelOrderResponseDTO)OrderRequestReply;
                    // A cancel response updates the leg-0 ORD row and appends a CANCEL_ORDER log
                    // row, both in one executeCommand call.
                    cmndlist = new List<OleDbCommand>();
                    // The IIF keeps the stored ORDERID when the bound value is NULL and replaces
                    // it otherwise, so a response without an order id cannot blank an existing
                    // one.
                    command = new OleDbCommand("UPDATE ORD SET ORDERID=IIF(@ORDERID IS NULL,ORDERID,@ORDERID),"
                                                + "ORDERINGUSERCODE=@ORDERINGUSERCODE, "
                                                + "ENTERINGUSERCODE=@ENTERINGUSERCODE,"
                                                + "STATUS=@STATUS "
                                                + "WHERE TRANSID=@TRANSID AND LEGNO= @LEGNO");
                    command.Parameters.AddWithValue("@ORDERID", response.getOrderID());
                    command.Parameters.AddWithValue("@ORDERINGUSERCODE", response.getOrderingUserCode());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", response.getEnteringUserCode());
                    command.Parameters.AddWithValue("@STATUS", response.getOrderStatus());
                    command.Parameters.AddWithValue("@TRANSID", response.getTransID());
                    // Leg number is fixed at 0, so only the first leg of a multi-leg order has its
                    // status changed here.
                    command.Parameters.AddWithValue("@LEGNO", 0);
                    cmndlist.Add(command);


                    // This log row carries no quantity or price columns; those are left to the
                    // table's defaults.
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,ENTERINGUSERCODE,LASTUPDATEDON) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@ENTERINGUSERCODE,@LASTUPDATEDON)");
                    command.Parameters.AddWithValue("@TRANSID", response.getTransID());
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderTypeValue.CANCEL_ORDER);
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", response.getEnteringUserCode());
                    command.Parameters.AddWithValue("@LASTUPDATEDON", System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    cmndlist.Add(command);


                    // True only when the database layer reports success for the whole batch.
                    return database.executeCommand(cmndlist);
                }
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "updateOrderStatus");
                return false;
            }

            // Reached after a successful order status write and for message types that match no
            // branch above.
            return true;

        }


        /// <summary>
        /// Catch-up after a reconnection. It requests every message after the stored serial of each
        /// known OMS, writes them one by one, and returns the full fetched list to the caller,
        /// including messages whose writes failed. An exception is logged, and the messages
        /// collected so far are still returned.
        /// </summary>
        public List<OrderStatusDTO> MessagesynAfterReconnection()
        {
            List<OrderStatusDTO> orderlist = new List<OrderStatusDTO>();
            try
            {
                // omsid stays 0 in this method, so the comparison inside the loop sets FNO to "0"
                // either way, and every entry ends in "-0|".
                long omsid = 0;

                string serialno = "";
                // Example: a dictionary {1:40, 2:15} yields "1:40-0|2:15-0|", which asks for
                // everything after serial 40 on OMS 1 and after 15 on OMS 2.
                if (m_MessageSlNoDictionary.Count > 0)
                {
                    foreach (long strKey in m_MessageSlNoDictionary.Keys)
                    {
                        string FNO = "0";
                        if (strKey == omsid)
                        {
                            FNO = "0";
                        }
                        serialno = serialno + strKey.ToString() + ":" + m_MessageSlNoDictionary[strKey].ToString() + "-" + FNO + "|";
                    }
                }
                else
                {
                    // With nothing stored yet, a single "0:0-0|" entry is sent.
                    serialno = serialno + "0:0-0|";
                }

                mivoBex.FBLogging.Logger.WriteLog("Message sync starts in Update  .... Sl. No- " + serialno.ToString());
                // The upper serial is 0 here, unlike the gap fetch in updateOrderStatus, which
                // passes the incoming serial.
                OMSDTO[] omsMessages = getOMSMessages(lngMessageSlNo, 0, serialno);
                // Failures are collected and retried only after the whole array has been
                // processed, so one failed write does not stop the rest.
                List<OMSDTO> FailedMessages = new List<OMSDTO>();
                if (omsMessages != null)
                {
                    foreach (OMSDTO stat in omsMessages)
                    {
                        // Added before the write attempt, so the caller sees every fetched message
                        // whatever the database outcome.
                        orderlist.Add((OrderStatusDTO)stat);
                        // A successful write also moves the serial number for that OMS forward in
                        // both MessageSlNo and the dictionary.
                        bool isSuccess = updateToLocalDatabase((OrderStatusDTO)stat);
                        if (!isSuccess)
                        {
                            FailedMessages.Add(stat);
                        }
                    }
                    // The retry uses the variant that writes no MessageSlNo row and never
                    // overwrites a dictionary entry. Its result is ignored, so a message that
                    // fails twice is only logged by that method.
                    foreach (OMSDTO stat in FailedMessages)
                    {
                        updateToLocalDatabaseWithouSerialNo((OrderStatusDTO)stat);
                    }
                }
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "MessagesuncAfterReconnection");
            }
            // The list is returned even when the fetch threw partway, in which case it holds only
            // the messages read before the exception.
            return orderlist;
        }

        /// <summary>
        /// Commits one order status message. It first decides whether to insert, update or leave
        /// the ORD row, always appends an ORDLOG row for accepted messages, and upserts the user's
        /// MessageSlNo serial; all of these go into one executeCommand call. Only after that
        /// succeeds does it advance lngMessageSlNo and the dictionary and refresh the net position.
        /// Returns false on failure, leaving the in-memory serials unchanged.
        /// </summary>
        public bool updateToLocalDatabase(OrderStatusDTO OrderStatus)
        {
            long cnt;
            int dbstatus = 0;
            decimal dbExecQty = 0;
            int ordstatus = 0;
            decimal ordExecQty = 0;
            decimal dbQuantity = 0;
            decimal ordQuantity = 0;
            string expdate = "";
            List<OleDbCommand> cmndlist = new List<OleDbCommand>();
            OleDbCommand command;


            try
            {
                // Messages with a positive header error code, or with order type 26, 27 or 28,
                // write no ORD or ORDLOG rows. They still reach the serial bookkeeping below, so
                // their serial number is consumed.
                if (OrderStatus.getDTOHeader().getErrorCode() <= 0 && OrderStatus.getOrderType() != 26 && OrderStatus.getOrderType() != 27 && OrderStatus.getOrderType() != 28)
                {
                    cnt = 0;
                    bool skipOrderUpdate = false;
                    // Looks up the existing row by transaction id and leg. The row count chooses
                    // between UPDATE (one or more rows) and INSERT (none).
                    command = new OleDbCommand("SELECT STATUS,EXECQTY,QUANTITY FROM ORD WHERE TRANSID=@TRANSID AND LEGNO = @LEGID");
                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID().ToString());
                    command.Parameters.AddWithValue("@LEGID", OrderStatus.getLegNO());
                    DataTable dt = database.getDataTable(command);
                    // Only the first returned row's status, quantities and existence are used.
                    cnt = dt.Rows.Count;

                    // The casts below assume STATUS is stored as an integer and EXECQTY and
                    // QUANTITY as decimals; any other column type throws InvalidCastException, and
                    // the method returns false.
                    if (cnt > 0)
                    {
                        dbstatus = (int)dt.Rows[0]["STATUS"];
                        dbExecQty = (decimal)dt.Rows[0]["EXECQTY"];
                        ordstatus = OrderStatus.getOrderStatus();
                        ordExecQty = (decimal)OrderStatus.getExecQty();

                        // When the stored status is 4, a newer message is applied only if it
                        // changes the quantity. Example: stored 4 with quantity 100 and incoming
                        // quantity 100 → skipped; incoming 150 → applied. For other stored
                        // statuses the next test skips stale messages. It skips when both statuses
                        // are 5 and the stored executed quantity is larger (stored 60, incoming
                        // 40). It also skips when the stored status is numerically higher than the
                        // incoming one, unless the incoming status is 4, 5 or 6 or the stored one
                        // is 11. Stored 7 with incoming 3 is skipped; stored 7 with incoming 6 is
                        // applied.
                        if (dbstatus == 4)        //for pending modified-for pending requests, execqty may be updated first.so take into account qty modified
                        {
                            dbQuantity = (decimal)dt.Rows[0]["QUANTITY"];
                            ordQuantity = (decimal)OrderStatus.getQty();
                            if (dbQuantity == ordQuantity)
                                skipOrderUpdate = true;
                        }
                        else if ((dbstatus == 5 && ordstatus == 5 && dbExecQty > ordExecQty) || (dbstatus > ordstatus && ordstatus != 6 && ordstatus != 5 && ordstatus != 4 && dbstatus != 11)) //rejected/partially executed != completly executed , do not update
                            skipOrderUpdate = true;

                        // The UPDATE text is prepared even when the test above chose to skip; in
                        // that case it is simply never queued. Its parameters are bound further
                        // down in SET order, with TRANSID and LEGNO last for the WHERE clause,
                        // because OLE DB matches parameters by position.
                        command = new OleDbCommand( "UPDATE ORD SET ORDERID=IIF(@ORDERID IS NULL,ORDERID,@ORDERID),ORDERTYPE=@ORDERTYPE,BUYORSELL=@BUYORSELL,QUANTITY=@QUANTITY,PRICE=@PRICE,STATUS=@STATUS,EXECQTY=@EXECQTY,EXECAVGRATE=@EXECAVGRATE,ORDERINGUSERCODE=@ORDERINGUSERCODE,ORDERINGACCOUNTID=@ORDERINGACCOUNTID,PRODUCTTYPE=@PRODUCTTYPE,SEGMENT=@SEGMENT,VENUECODE=@VENUECODE,PRICECONDITION=@PRICECONDITION,SECURITYCODE=@SECURITYCODE,INSTRUMENTTYPE=@INSTRUMENTTYPE,SERIES=@SERIES,STRIKEPRICE=@STRIKEPRICE,EXPIRATIONDATE=@EXPIRATIONDATE,CALLPUT=@CALLPUT,STYLE=@STYLE,IOC=@IOC,DISCLOSEDQUANTITY=@DISCLOSEDQUANTITY,TRIGGERPRICE=@TRIGGERPRICE,PENDINGMODIFY=@PENDINGMODIFY,MARKETPHASE=@MARKETPHASE,ORDERREPLYTIME=@ORDERREPLYTIME,CURRENCYCODE=@CURRENCYCODE,CHANNEL=@CHANNEL,TIFCD=@TIFCD,TIFDATE=@TIFDATE,CUSTODIANID=@CUSTODIANID,REDUCEDQTY=@REDUCEDQTY,ANYWHEREORDER=@ANYWHEREORDER,ENTERINGUSERCODE=@ENTERINGUSERCODE,ENTERINGACCOUNTID=@ENTERINGACCOUNTID,VENUESCRIPCODE=@VENUESCRIPCODE,BOOKEDPRICE=@BOOKEDPRICE,EXTERNALTRANSID=@EXTERNALTRANSID,MISC3=@MISC3,MISC4=@MISC4,ORDERSUBTYPE=@ORDERSUBTYPE,ORDERSOURCE=@ORDERSOURCE,UNITS=@UNITS,CLOSINGRATE=@CLOSINGRATE,LOTSIZE=@LOTSIZE,PRICENUM=@PRICENUM,PRICEDEN=@PRICEDEN,GENNUM=@GENNUM,GENDEN=@GENDEN,PURCHASETYPE=@PURCHASETYPE,DEPOSITORYSETTLEMENT=@DEPOSITORYSETTLEMENT,DPID=@DPID,DPCLIENTCODE=@DPCLIENTCODE,ORDERINGUSERCODE2=@ORDERINGUSERCODE2,ORDERINGUSERCODE3=@ORDERINGUSERCODE3,FOLIONO=@FOLIONO,MOH=@MOH,PROCLIENT=@PROCLIENT,REMARKS=@REMARKS,LASTUPDATEDON=@LASTUPDATEDON,SEQUENCEID=@SEQUENCEID,DNC=@DNC,FREQUENCY=@FREQUENCY,DAYSORDATES=@DAYSORDATES,PERIODICITY=@PERIODICITY,MONTHCOMBINATION=@MONTHCOMBINATION  WHERE TRANSID=@TRANSID AND LEGNO=@LEGNO");
                    }
                    else if (cnt == 0)
                    {
                        // For the INSERT, TRANSID and LEGNO are bound here first because they lead
                        // the VALUES list. The shared column values added below then follow in the
                        // same order.
                        command = new OleDbCommand("INSERT INTO ORD(TRANSID,LEGNO,ORDERID,ORDERTYPE,BUYORSELL,QUANTITY,PRICE,STATUS,EXECQTY,EXECAVGRATE,ORDERINGUSERCODE,ORDERINGACCOUNTID,PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,SECURITYCODE,INSTRUMENTTYPE,SERIES,STRIKEPRICE,EXPIRATIONDATE,CALLPUT,STYLE,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,PENDINGMODIFY,MARKETPHASE,ORDERREPLYTIME,CURRENCYCODE,CHANNEL,TIFCD,TIFDATE,CUSTODIANID,REDUCEDQTY,ANYWHEREORDER,ENTERINGUSERCODE,ENTERINGACCOUNTID,VENUESCRIPCODE,BOOKEDPRICE,EXTERNALTRANSID,MISC3,MISC4,ORDERSUBTYPE,ORDERSOURCE,UNITS,CLOSINGRATE,LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN,PURCHASETYPE,DEPOSITORYSETTLEMENT,DPID,DPCLIENTCODE,ORDERINGUSERCODE2,ORDERINGUSERCODE3,FOLIONO,MOH,PROCLIENT,REMARKS,LASTUPDATEDON,SEQUENCEID,DNC,FREQUENCY,DAYSORDATES,PERIODICITY,MONTHCOMBINATION)VALUES(@TRANSID,@LEGNO,@ORDERID,@ORDERTYPE,@BUYORSELL,@QUANTITY,@PRICE,@STATUS,@EXECQTY,@EXECAVGRATE,@ORDERINGUSERCODE,@ORDERINGACCOUNTID,@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@SECURITYCODE,@INSTRUMENTTYPE,@SERIES,@STRIKEPRICE,EXPIRATIONDATE,@CALLPUT,@STYLE,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,@PENDINGMODIFY,@MARKETPHASE,@ORDERREPLYTIME,@CURRENCYCODE,@CHANNEL,@TIFCD,@TIFDATE,@CUSTODIANID,@REDUCEDQTY,@ANYWHEREORDER,@ENTERINGUSERCODE,@ENTERINGACCOUNTID,@VENUESCRIPCODE,@BOOKEDPRICE,@EXTERNALTRANSID,@MISC3,@MISC4,@ORDERSUBTYPE,@ORDERSOURCE,@UNITS,@CLOSINGRATE,@LOTSIZE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@PURCHASETYPE,@DEPOSITORYSETTLEMENT,@DPID,@DPCLIENTCODE,@ORDERINGUSERCODE2,@ORDERINGUSERCODE3,@FOLIONO,@MOH,@PROCLIENT,@REMARKS,@LASTUPDATEDON,@SEQUENCEID,@DNC,@FREQUENCY,@DAYSORDATES,@PERIODICITY,@MONTHCOMBINATION)");

                        command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                        command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                    }

                    // When skipped, only the ORD write is dropped; the ORDLOG row and the serial
                    // update still go ahead, so the history keeps every message.
                    if (!skipOrderUpdate)
                    {
                        //update queries
                        command.Parameters.AddWithValue("@ORDERID", OrderStatus.getOrderID());
                        // From here the bind order must match the SET list of the UPDATE and the
                        // VALUES list of the INSERT column for column, because OLE DB ignores the
                        // names.
                        command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getOrderType());
                        command.Parameters.AddWithValue("@BUYORSELL", OrderStatus.getBuySell());
                        command.Parameters.AddWithValue("@QUANTITY", OrderStatus.getQty());
                        // Rounded to 4 decimal places before storage.
                        command.Parameters.AddWithValue("@PRICE", Math.Round(OrderStatus.getPrice(), 4));
                        command.Parameters.AddWithValue("@STATUS", OrderStatus.getOrderStatus());
                        command.Parameters.AddWithValue("@EXECQTY", OrderStatus.getExecQty());
                        command.Parameters.AddWithValue("@EXECAVGRATE", OrderStatus.getExecAvgRate());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE", OrderStatus.getOrderingUserCode());
                        command.Parameters.AddWithValue("@ORDERINGACCOUNTID", OrderStatus.getOrderingAccountID());
                        command.Parameters.AddWithValue("@PRODUCTTYPE", OrderStatus.getProductType());
                        command.Parameters.AddWithValue("@SEGMENT", OrderStatus.getSegment());
                        command.Parameters.AddWithValue("@VENUECODE", OrderStatus.getVenueCode());
                        command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                        command.Parameters.AddWithValue("@SECURITYCODE", OrderStatus.getSecurityCode());
                        command.Parameters.AddWithValue("@INSTRUMENTTYPE", OrderStatus.getInstrumentType());
                        command.Parameters.AddWithValue("@SERIES", OrderStatus.getSeries());
                        command.Parameters.AddWithValue("@STRIKEPRICE", OrderStatus.getStrikePrice());
                        // Only segment 2 gets a formatted expiry. Every other segment, a missing
                        // date, or DateTime.MinValue stores an empty string.
                        if (OrderStatus.getSegment() == 2)
                        {
                            if (OrderStatus.getExpirationDate().HasValue)
                            {
                                if (OrderStatus.getExpirationDate().Value != DateTime.MinValue)
                                {
                                    DateTime exp = OrderStatus.getExpirationDate().Value;
                                    // The expiry is built from the day number without padding, the
                                    // MonthType name for the month number, and the last two digits
                                    // of a four-digit year.
                                    expdate = exp.Day.ToString() + ((MonthType)exp.Month).ToString() + exp.Year.ToString().Substring(2, 2);
                                }
                                
                            }
                        }
                        // Bound even when empty, so the positional order is kept for every
                        // segment.
                        command.Parameters.AddWithValue("@EXPIRATIONDATE", expdate);
                        command.Parameters.AddWithValue("@CALLPUT", OrderStatus.getCallPut());
                        command.Parameters.AddWithValue("@STYLE", OrderStatus.getStyle());
                        command.Parameters.AddWithValue("@IOC", OrderStatus.getIoc());
                        command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                        command.Parameters.AddWithValue("@TRIGGERPRICE", OrderStatus.getTriggerPrice());
                        command.Parameters.AddWithValue("@PENDINGMODIFY", OrderStatus.getPendingModify());
                        command.Parameters.AddWithValue("@MARKETPHASE", OrderStatus.getMktPhaseCD());
                        command.Parameters.AddWithValue("@ORDERREPLYTIME", OrderStatus.getOrderReplyTime());
                        command.Parameters.AddWithValue("@CURRENCYCODE", OrderStatus.getCurrencyCode());
                        command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                        command.Parameters.AddWithValue("@TIFCD", OrderStatus.getTifCD());
                        command.Parameters.AddWithValue("@TIFDATE", OrderStatus.getTifDate());
                        command.Parameters.AddWithValue("@CUSTODIANID", OrderStatus.getCustodianID());
                        command.Parameters.AddWithValue("@REDUCEDQTY", OrderStatus.getReducedQty());
                        command.Parameters.AddWithValue("@ANYWHEREORDER", OrderStatus.getAnywhereOrder());
                        command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                        command.Parameters.AddWithValue("@ENTERINGACCOUNTID", OrderStatus.getEnteringAccountID());
                        command.Parameters.AddWithValue("@VENUESCRIPCODE", OrderStatus.getVenueScripCode());
                        command.Parameters.AddWithValue("@BOOKEDPRICE", OrderStatus.getBookedPrice());
                        command.Parameters.AddWithValue("@EXTERNALTRANSID", OrderStatus.getExternalTransID());
                        command.Parameters.AddWithValue("@MISC3", OrderStatus.getMisc3());
                        command.Parameters.AddWithValue("@MISC4", OrderStatus.getMisc4());
                        command.Parameters.AddWithValue("@ORDERSUBTYPE", OrderStatus.getOrderSubType());
                        command.Parameters.AddWithValue("@ORDERSOURCE", OrderStatus.getOrderSource());
                        command.Parameters.AddWithValue("@UNITS", OrderStatus.getUnits());
                        command.Parameters.AddWithValue("@CLOSINGRATE", OrderStatus.getClosingRate());
                        command.Parameters.AddWithValue("@LOTSIZE", OrderStatus.getLotSize());
                        command.Parameters.AddWithValue("@PRICENUM", OrderStatus.getPriceNumerator());
                        command.Parameters.AddWithValue("@PRICEDEN", OrderStatus.getPriceDenominator());
                        command.Parameters.AddWithValue("@GENNUM", OrderStatus.getGeneralNumerator());
                        command.Parameters.AddWithValue("@GENDEN", OrderStatus.getGeneralDenominator());
                        command.Parameters.AddWithValue("@PURCHASETYPE", OrderStatus.getPurchaseType());
                        command.Parameters.AddWithValue("@DEPOSITORYSETTLEMENT", OrderStatus.getDepositorySettlement());
                        command.Parameters.AddWithValue("@DPID", OrderStatus.getDpId());
                        command.Parameters.AddWithValue("@DPCLIENTCODE", OrderStatus.getDpClientCode());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE2", OrderStatus.getClientid2());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE3", OrderStatus.getClientid3());
                        command.Parameters.AddWithValue("@FOLIONO", OrderStatus.getFolioNumber());
                        command.Parameters.AddWithValue("@MOH", OrderStatus.getMOH());
                        command.Parameters.AddWithValue("@PROCLIENT", OrderStatus.getProClient());
                        command.Parameters.AddWithValue("@REMARKS", OrderStatus.getRemarks());
                        // Stamped with MdiTrading.M_ServerTime, using a colon before the
                        // milliseconds; the ORDLOG rows below use a dot and local time plus an
                        // offset.
                        command.Parameters.AddWithValue("@LASTUPDATEDON", MdiTrading.M_ServerTime.ToString("yyyy-MM-dd HH:mm:ss:fff"));
                        command.Parameters.AddWithValue("@SEQUENCEID", OrderStatus.getSequenceID());
                        command.Parameters.AddWithValue("@DNC", OrderStatus.getDnc());
                        command.Parameters.AddWithValue("@FREQUENCY", OrderStatus.getFrequency());
                        command.Parameters.AddWithValue("@DAYSORDATES", OrderStatus.getDaysOrDates());
                        command.Parameters.AddWithValue("@PERIODICITY", OrderStatus.getPeriodicity());
                        command.Parameters.AddWithValue("@MONTHCOMBINATION", OrderStatus.getMonthCombination());

                        // For an UPDATE the key values are appended after all SET values to fill
                        // the trailing WHERE placeholders; for an INSERT they were already bound
                        // first.
                        if (cnt == 1)
                        {
                            command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                            command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                        }
                        cmndlist.Add(command);
                    }

                    // One history row per accepted message, whether or not the ORD row was
                    // touched; its OMSID and SERIALNO columns are what SetSerialNo later reads
                    // back.
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,QUANTITY,PRICE,LASTEXECQTY,LASTEXECPRICE,PRICECONDITION,TRIGGERPRICE,CHANNEL,ORDERTIME,REMAININGQTY,"
                                                + "VENUEERRORMESSAGE,VENUEERRORCODE,DISCLOSEDQUANTITY,ENTERINGUSERCODE,VENUEEXECUTIONID,ECMESSAGECODE,ECMESSAGE,LASTUPDATEDON,OMSID,SERIALNO,LOGINID) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@QUANTITY,@PRICE,@LASTEXECQTY,@LASTEXECPRICE,@PRICECONDITION,@TRIGGERPRICE,@CHANNEL,@ORDERTIME,@REMAININGQTY,"
                                                + "@VENUEERRORMESSAGE,@VENUEERRORCODE,@DISCLOSEDQUANTITY,@ENTERINGUSERCODE,@VENUEEXECUTIONID,@ECMESSAGECODE,@ECMESSAGE,@LASTUPDATEDON,@OMSID,@SERIALNO,@LOGINID)");


                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                    // A non-zero reply type is logged in the ORDERTYPE column, and the order type
                    // is used only when the reply type is 0.
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getReplyType() == 0 ? OrderStatus.getOrderType() : OrderStatus.getReplyType());
                    double qty, lastexecqty, lastexecprice, execavgrate, triggerprice;
                    // Three logging shapes. Reply type 13 (an execution) logs the cumulative
                    // executed quantity, the last fill quantity and price, and the average
                    // execution rate. Reply type 11 logs zeros. All other types log the order
                    // quantity, the order price and the trigger price.
                    if (OrderStatus.getReplyType() == 13) // Execution reply
                    {
                        qty = OrderStatus.getExecQty();
                        lastexecqty = OrderStatus.getLastExecQty();
                        lastexecprice = OrderStatus.getLastExecPrice();
                        execavgrate = OrderStatus.getExecAvgRate();
                        triggerprice = 0;
                    }
                    else if (OrderStatus.getReplyType() == 11)
                    {
                        qty = 0;
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = 0;
                        triggerprice = 0;
                    }
                    else
                    {
                        // In this branch the PRICE column receives the order price, whereas for
                        // executions it receives the average execution rate.
                        qty = OrderStatus.getQty();
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = OrderStatus.getPrice();
                        triggerprice = OrderStatus.getTriggerPrice();
                    }
                    command.Parameters.AddWithValue("@QUANTITY", qty);
                    command.Parameters.AddWithValue("@PRICE", execavgrate);
                    command.Parameters.AddWithValue("@LASTEXECQTY", lastexecqty);
                    command.Parameters.AddWithValue("@LASTEXECPRICE", lastexecprice);
                    command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                    command.Parameters.AddWithValue("@TRIGGERPRICE", triggerprice);
                    command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                    command.Parameters.AddWithValue("@ORDERTIME", OrderStatus.getOrderReplyTime());
                    command.Parameters.AddWithValue("@REMAININGQTY", OrderStatus.getRemainingQty());
                    command.Parameters.AddWithValue("@VENUEERRORMESSAGE", OrderStatus.getVenueErrorMessage() ?? "");
                    command.Parameters.AddWithValue("@VENUEERRORCODE", OrderStatus.getVenueErrorCode() ?? "");
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                    // The raw Misc5 text is stored as VENUEEXECUTIONID, or an empty string when
                    // Misc5 is null.
                    if (OrderStatus.getMisc5() != null)
                    {
                        int ivenue = 0;
                        int.TryParse(OrderStatus.getMisc5().Trim(), out ivenue);
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", OrderStatus.getMisc5());
                    }
                    else
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", "");
                    command.Parameters.AddWithValue("@ECMESSAGECODE", OrderStatus.getEcMessageCode() ?? "");
                    command.Parameters.AddWithValue("@ECMESSAGE", OrderStatus.getEcMessage() ?? "");
                    // Formatted as yyyy-MM-dd HH:mm:ss.fff.
                    command.Parameters.AddWithValue("@LASTUPDATEDON", DateTime.Now.Add(mivoBexCache.LocalTimeDifference).ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    command.Parameters.AddWithValue("@OMSID", OrderStatus.getOmsID());
                    command.Parameters.AddWithValue("@SERIALNO", OrderStatus.getMsgSerialNo());
                    // LOGINID ties the row to the current user; SetSerialNo groups ORDLOG by this
                    // column and OMSID to recover serials.
                    command.Parameters.AddWithValue("@LOGINID", strUserCode);
                    cmndlist.Add(command);
                }

                // The serial bookkeeping runs for every message, including those filtered out by
                // the error/order-type test above.
                long SL = 0;
                long omsid = 0;
                // An unparsable or null OMS id becomes 0, and the serial is recorded under that
                // key.
                long.TryParse(OrderStatus.getOmsID(), out omsid);
                SL = OrderStatus.getMsgSerialNo();
                int orderscnt = 0;
                // Checks whether this user already has a MessageSlNo row for the OMS, to choose
                // between UPDATE and INSERT.
                OleDbCommand commandUser = new OleDbCommand("Select OMSID,Slno From MessageSlNo Where UserCode=@UserCode and OMSID=@OMSID");
                commandUser.Parameters.AddWithValue("@Usercode", strUserCode);
                commandUser.Parameters.AddWithValue("@OMSID", omsid);
                DataTable dtOMSMessage = database.getDataTable(commandUser);
                orderscnt = dtOMSMessage.Rows.Count;
                // The UPDATE binds Slno, UserCode and OMSID in the order they appear in the
                // statement, as positional binding requires.
                if (orderscnt > 0)
                {
                    command = new OleDbCommand("UPDATE MessageSlNo Set Slno=@Slno Where UserCode=@UserCode and OMSID=@OMSID");
                    command.Parameters.AddWithValue("@Slno", OrderStatus.getMsgSerialNo());
                    command.Parameters.AddWithValue("@UserCode", strUserCode);
                    // Both branches bind the same parsed omsid; a null OMS id only adds a log
                    // line.
                    if (OrderStatus.getOmsID() != null)
                    {
                        command.Parameters.AddWithValue("@OMSID", omsid);
                    }
                    else
                    {
                        mivoBex.FBLogging.Logger.WriteLog("null omsID in update ");
                        command.Parameters.AddWithValue("@OMSID", omsid);
                    }
                    cmndlist.Add(command);
                }
                else
                {
                    // Parameters follow the column order UserCode, Slno, OMSID.
                    command = new OleDbCommand("insert into MessageSlNo(UserCode,Slno,OMSID) Values(@UserCode,@SlNo,@OMSID)");
                    command.Parameters.AddWithValue("@UserCode", strUserCode);
                    command.Parameters.AddWithValue("@Slno", OrderStatus.getMsgSerialNo());
                    if (OrderStatus.getOmsID() != null)
                    {
                        command.Parameters.AddWithValue("@OMSID", omsid);
                    }
                    else
                    {
                        mivoBex.FBLogging.Logger.WriteLog("null omsID in new ");
                        command.Parameters.AddWithValue("@OMSID", omsid);
                    }
                    cmndlist.Add(command);
                }

                // For order sub type 26 with a status above 2, the venue result is passed to
                // BatchOrder.SetCount. This happens before the batch below executes, so it runs
                // even if the database write then fails.
                if (OrderStatus.getOrderSubType() == 26 && OrderStatus.getOrderStatus() > 2)
                {
                    FileOrderInfo order = new FileOrderInfo();
                    order.isExgUpdation = true;
                    order.SetGetFileOrderInfo.SetGetInternalId = OrderStatus.getMisc3();
                    order.SetGetFileOrderInfo.SetGetExgErrorCode = OrderStatus.getVenueErrorCode();
                    order.SetGetFileOrderInfo.SetGetOMSTransId = OrderStatus.getTransID();
                    order.SetGetFileOrderInfo.SetGetExgTransId = OrderStatus.getOrderID();
                    // The FileOrderInfo carries the internal id from Misc3, the venue error code,
                    // the OMS transaction id and the venue order id, flagged as an exchange
                    // update.
                    BatchOrder.SetCount(order);
                }

                // The ORD, ORDLOG and MessageSlNo commands are all handed to executeCommand in a
                // single call.
                bool execResult = database.executeCommand(cmndlist);
                if (execResult)
                {
                    // Records the serial of the message just committed, whichever OMS it came
                    // from.
                    lngMessageSlNo = OrderStatus.getMsgSerialNo();
                    // The dictionary is updated only after a successful commit, so a failed write
                    // leaves the gap check in updateOrderStatus expecting the same serial again.
                    if (m_MessageSlNoDictionary.ContainsKey(omsid))
                    {
                        m_MessageSlNoDictionary[omsid] = SL;
                    }
                    else
                    {
                        m_MessageSlNoDictionary.Add(omsid, SL);
                    }
                    // Net position is refreshed only after the order data is stored. Errors inside
                    // it are logged there and do not change this method's result.
                    InsertNetPosition(OrderStatus);
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                // Any exception, including an invalid cast of a stored column, is logged and
                // reported as false, leaving the serials untouched.
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "updateToLocalDatabase");
                return false;
            }
        }

        /// <summary>
        /// Same ORD and ORDLOG logic as updateToLocalDatabase, but with no MessageSlNo row and no
        /// BatchOrder notification. It serves as the second attempt in MessagesynAfterReconnection.
        /// On success it adds a dictionary entry only for an OMS id not seen before and never
        /// lowers or raises an existing one.
        /// </summary>
        public bool updateToLocalDatabaseWithouSerialNo(OrderStatusDTO OrderStatus)
        {
            long cnt;
            int dbstatus = 0;
            decimal dbExecQty = 0;
            int ordstatus = 0;
            decimal ordExecQty = 0;
            decimal dbQuantity = 0;
            decimal ordQuantity = 0;
            string expdate = "";
            List<OleDbCommand> cmndlist = new List<OleDbCommand>();
            OleDbCommand command;
            try
            {
                // The same filter as the main writer: error replies and order types 26–28 produce
                // no ORD or ORDLOG rows. Here that leaves an empty command list for
                // executeCommand.
                if (OrderStatus.getDTOHeader().getErrorCode() <= 0 && OrderStatus.getOrderType() != 26 && OrderStatus.getOrderType() != 27 && OrderStatus.getOrderType() != 28)
                {
                    cnt = 0;
                    bool skipOrderUpdate = false;
                    // The transaction id is bound as text for this lookup; the writes below bind
                    // the value returned by getTransID directly.
                    command = new OleDbCommand("SELECT STATUS,EXECQTY,QUANTITY FROM ORD WHERE TRANSID=@TRANSID AND LEGNO = @LEGID");
                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID().ToString());
                    command.Parameters.AddWithValue("@LEGID", OrderStatus.getLegNO());
                    DataTable dt = database.getDataTable(command);
                    cnt = dt.Rows.Count;

                    // Existing row: read the stored status and quantities to decide whether this
                    // message is stale.
                    if (cnt > 0)
                    {
                        dbstatus = (int)dt.Rows[0]["STATUS"];
                        dbExecQty = (decimal)dt.Rows[0]["EXECQTY"];
                        ordstatus = OrderStatus.getOrderStatus();
                        ordExecQty = (decimal)OrderStatus.getExecQty();

                        // Same skip rules as updateToLocalDatabase. A stored status 4 is
                        // overwritten only when the quantity differs, and older statuses never
                        // replace later ones except for the listed status values.
                        if (dbstatus == 4)        //for pending modified-for pending requests, execqty may be updated first.so take into account qty modified
                        {
                            dbQuantity = (decimal)dt.Rows[0]["QUANTITY"];
                            ordQuantity = (decimal)OrderStatus.getQty();
                            if (dbQuantity == ordQuantity)
                                skipOrderUpdate = true;
                        }
                        else if ((dbstatus == 5 && ordstatus == 5 && dbExecQty > ordExecQty) || (dbstatus > ordstatus && ordstatus != 6 && ordstatus != 5 && ordstatus != 4 && dbstatus != 11)) //rejected/partially executed != completly executed , do not update
                            skipOrderUpdate = true;

                        // The SET list matches the bind order below column for column, ending with
                        // TRANSID and LEGNO for the WHERE clause.
                        command = new OleDbCommand("UPDATE ORD SET ORDERID=IIF(@ORDERID IS NULL,ORDERID,@ORDERID),ORDERTYPE=@ORDERTYPE,BUYORSELL=@BUYORSELL,QUANTITY=@QUANTITY,PRICE=@PRICE,STATUS=@STATUS,EXECQTY=@EXECQTY,EXECAVGRATE=@EXECAVGRATE," +
                                                    "ORDERINGUSERCODE=@ORDERINGUSERCODE,ORDERINGACCOUNTID=@ORDERINGACCOUNTID,PRODUCTTYPE=@PRODUCTTYPE,SEGMENT=@SEGMENT," +
                                                    "VENUECODE=@VENUECODE,PRICECONDITION=@PRICECONDITION,SECURITYCODE=@SECURITYCODE,INSTRUMENTTYPE=@INSTRUMENTTYPE,SERIES=@SERIES,STRIKEPRICE=@STRIKEPRICE," +
                                                    "EXPIRATIONDATE=@EXPIRATIONDATE,CALLPUT=@CALLPUT,STYLE=@STYLE,IOC=@IOC,DISCLOSEDQUANTITY=@DISCLOSEDQUANTITY,TRIGGERPRICE=@TRIGGERPRICE,PENDINGMODIFY=@PENDINGMODIFY," +
                                                    "MARKETPHASE=@MARKETPHASE,ORDERREPLYTIME=@ORDERREPLYTIME,CURRENCYCODE=@CURRENCYCODE,CHANNEL=@CHANNEL,TIFCD=@TIFCD,TIFDATE=@TIFDATE,CUSTODIANID=@CUSTODIANID," +
                                                    "REDUCEDQTY=@REDUCEDQTY,ANYWHEREORDER=@ANYWHEREORDER,ENTERINGUSERCODE=@ENTERINGUSERCODE,ENTERINGACCOUNTID=@ENTERINGACCOUNTID,VENUESCRIPCODE=@VENUESCRIPCODE," +
                                                    "BOOKEDPRICE=@BOOKEDPRICE,EXTERNALTRANSID=@EXTERNALTRANSID,MISC3=@MISC3,MISC4=@MISC4,ORDERSUBTYPE=@ORDERSUBTYPE,ORDERSOURCE=@ORDERSOURCE,UNITS=@UNITS,CLOSINGRATE=@CLOSINGRATE," +
                                                    "LOTSIZE=@LOTSIZE,PRICENUM=@PRICENUM,PRICEDEN=@PRICEDEN,GENNUM=@GENNUM,GENDEN=@GENDEN,PURCHASETYPE=@PURCHASETYPE," +
                                                    "DEPOSITORYSETTLEMENT=@DEPOSITORYSETTLEMENT,DPID=@DPID,DPCLIENTCODE=@DPCLIENTCODE,ORDERINGUSERCODE2=@ORDERINGUSERCODE2," +
                                                    "ORDERINGUSERCODE3=@ORDERINGUSERCODE3,FOLIONO=@FOLIONO,MOH=@MOH,PROCLIENT=@PROCLIENT,REMARKS=@REMARKS, LASTUPDATEDON=@LASTUPDATEDON,SEQUENCEID=@SEQUENCEID,DNC=@DNC,FREQUENCY=@FREQUENCY,DAYSORDATES=@DAYSORDATES,PERIODICITY=@PERIODICITY,MONTHCOMBINATION=@MONTHCOMBINATION  "+
                                                    " WHERE TRANSID=@TRANSID AND LEGNO=@LEGNO");
                    }
                    else if (cnt == 0)
                    {
                        // New row: the two keys are bound first to match the head of the VALUES
                        // list.
                        command = new OleDbCommand("INSERT INTO ORD(TRANSID,LEGNO,ORDERID,ORDERTYPE,BUYORSELL,QUANTITY,PRICE,STATUS,EXECQTY,EXECAVGRATE,ORDERINGUSERCODE,ORDERINGACCOUNTID,"
                                                    + "PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,SECURITYCODE,INSTRUMENTTYPE,SERIES,STRIKEPRICE,EXPIRATIONDATE,CALLPUT,STYLE,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,PENDINGMODIFY,MARKETPHASE,"
                                                    + "ORDERREPLYTIME,CURRENCYCODE,CHANNEL,TIFCD,TIFDATE,CUSTODIANID,REDUCEDQTY,ANYWHEREORDER,ENTERINGUSERCODE,ENTERINGACCOUNTID,VENUESCRIPCODE,BOOKEDPRICE,"
                                                    + "EXTERNALTRANSID,MISC3,MISC4,ORDERSUBTYPE,ORDERSOURCE,UNITS,CLOSINGRATE,LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN,PURCHASETYPE,DEPOSITORYSETTLEMENT,DPID,DPCLIENTCODE,ORDERINGUSERCODE2,ORDERINGUSERCODE3,FOLIONO,MOH,PROCLIENT,REMARKS,LASTUPDATEDON,SEQUENCEID,DNC,FREQUENCY,DAYSORDATES,PERIODICITY,MONTHCOMBINATION)"
                                                    + "VALUES(@TRANSID,@LEGNO,@ORDERID,@ORDERTYPE,@BUYORSELL,@QUANTITY,@PRICE,@STATUS,@EXECQTY,@EXECAVGRATE,@ORDERINGUSERCODE,@ORDERINGACCOUNTID,"
                                                    + "@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@SECURITYCODE,@INSTRUMENTTYPE,@SERIES,@STRIKEPRICE,EXPIRATIONDATE,@CALLPUT,@STYLE,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,"
                                                    + "@PENDINGMODIFY,@MARKETPHASE,@ORDERREPLYTIME,@CURRENCYCODE,@CHANNEL,@TIFCD,@TIFDATE,@CUSTODIANID,@REDUCEDQTY,@ANYWHEREORDER,@ENTERINGUSERCODE,@ENTERINGACCOUNTID,"
                                                    + "@VENUESCRIPCODE,@BOOKEDPRICE,@EXTERNALTRANSID,@MISC3,@MISC4,@ORDERSUBTYPE,@ORDERSOURCE,@UNITS,@CLOSINGRATE,@LOTSIZE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,"
                                                    + "@PURCHASETYPE,@DEPOSITORYSETTLEMENT,@DPID,@DPCLIENTCODE,@ORDERINGUSERCODE2,@ORDERINGUSERCODE3,@FOLIONO,@MOH,@PROCLIENT,@REMARKS,@LASTUPDATEDON,@SEQUENCEID,@DNC,@FREQUENCY,@DAYSORDATES,@PERIODICITY,@MONTHCOMBINATION)");

                        command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                        command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                    }

                    // When the stale check asked to skip, the ORD command is never queued,
                    // although the log row still is.
                    if (!skipOrderUpdate)
                    {
                        //update queries
                        command.Parameters.AddWithValue("@ORDERID", OrderStatus.getOrderID());
                        command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getOrderType());
                        command.Parameters.AddWithValue("@BUYORSELL", OrderStatus.getBuySell());
                        command.Parameters.AddWithValue("@QUANTITY", OrderStatus.getQty());
                        command.Parameters.AddWithValue("@PRICE", Math.Round(OrderStatus.getPrice(), 4));
                        command.Parameters.AddWithValue("@STATUS", OrderStatus.getOrderStatus());
                        command.Parameters.AddWithValue("@EXECQTY", OrderStatus.getExecQty());
                        command.Parameters.AddWithValue("@EXECAVGRATE", OrderStatus.getExecAvgRate());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE", OrderStatus.getOrderingUserCode());
                        command.Parameters.AddWithValue("@ORDERINGACCOUNTID", OrderStatus.getOrderingAccountID());
                        command.Parameters.AddWithValue("@PRODUCTTYPE", OrderStatus.getProductType());
                        command.Parameters.AddWithValue("@SEGMENT", OrderStatus.getSegment());
                        command.Parameters.AddWithValue("@VENUECODE", OrderStatus.getVenueCode());
                        command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                        command.Parameters.AddWithValue("@SECURITYCODE", OrderStatus.getSecurityCode());
                        command.Parameters.AddWithValue("@INSTRUMENTTYPE", OrderStatus.getInstrumentType());
                        command.Parameters.AddWithValue("@SERIES", OrderStatus.getSeries());
                        command.Parameters.AddWithValue("@STRIKEPRICE", OrderStatus.getStrikePrice());
                        // As in the main writer, the formatted expiry is produced only for segment
                        // 2 with a real date; otherwise an empty string is bound.
                        if (OrderStatus.getSegment() == 2)
                        {
                            if (OrderStatus.getExpirationDate().HasValue)
                            {
                                if (OrderStatus.getExpirationDate().Value != DateTime.MinValue)
                                {
                                    DateTime exp = OrderStatus.getExpirationDate().Value;
                                    expdate = exp.Day.ToString() + ((MonthType)exp.Month).ToString() + exp.Year.ToString().Substring(2, 2);
                                }

                            }
                        }
                        command.Parameters.AddWithValue("@EXPIRATIONDATE", expdate);
                        command.Parameters.AddWithValue("@CALLPUT", OrderStatus.getCallPut());
                        command.Parameters.AddWithValue("@STYLE", OrderStatus.getStyle());
                        command.Parameters.AddWithValue("@IOC", OrderStatus.getIoc());
                        command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                        command.Parameters.AddWithValue("@TRIGGERPRICE", OrderStatus.getTriggerPrice());
                        command.Parameters.AddWithValue("@PENDINGMODIFY", OrderStatus.getPendingModify());
                        command.Parameters.AddWithValue("@MARKETPHASE", OrderStatus.getMktPhaseCD());
                        command.Parameters.AddWithValue("@ORDERREPLYTIME", OrderStatus.getOrderReplyTime());
                        command.Parameters.AddWithValue("@CURRENCYCODE", OrderStatus.getCurrencyCode());
                        command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                        command.Parameters.AddWithValue("@TIFCD", OrderStatus.getTifCD());
                        command.Parameters.AddWithValue("@TIFDATE", OrderStatus.getTifDate());
                        command.Parameters.AddWithValue("@CUSTODIANID", OrderStatus.getCustodianID());
                        command.Parameters.AddWithValue("@REDUCEDQTY", OrderStatus.getReducedQty());
                        command.Parameters.AddWithValue("@ANYWHEREORDER", OrderStatus.getAnywhereOrder());
                        command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                        command.Parameters.AddWithValue("@ENTERINGACCOUNTID", OrderStatus.getEnteringAccountID());
                        command.Parameters.AddWithValue("@VENUESCRIPCODE", OrderStatus.getVenueScripCode());
                        command.Parameters.AddWithValue("@BOOKEDPRICE", OrderStatus.getBookedPrice());
                        command.Parameters.AddWithValue("@EXTERNALTRANSID", OrderStatus.getExternalTransID());
                        command.Parameters.AddWithValue("@MISC3", OrderStatus.getMisc3());
                        command.Parameters.AddWithValue("@MISC4", OrderStatus.getMisc4());
                        command.Parameters.AddWithValue("@ORDERSUBTYPE", OrderStatus.getOrderSubType());
                        command.Parameters.AddWithValue("@ORDERSOURCE", OrderStatus.getOrderSource());
                        command.Parameters.AddWithValue("@UNITS", OrderStatus.getUnits());
                        command.Parameters.AddWithValue("@CLOSINGRATE", OrderStatus.getClosingRate());
                        command.Parameters.AddWithValue("@LOTSIZE", OrderStatus.getLotSize());
                        command.Parameters.AddWithValue("@PRICENUM", OrderStatus.getPriceNumerator());
                        command.Parameters.AddWithValue("@PRICEDEN", OrderStatus.getPriceDenominator());
                        command.Parameters.AddWithValue("@GENNUM", OrderStatus.getGeneralNumerator());
                        command.Parameters.AddWithValue("@GENDEN", OrderStatus.getGeneralDenominator());
                        command.Parameters.AddWithValue("@PURCHASETYPE", OrderStatus.getPurchaseType());
                        command.Parameters.AddWithValue("@DEPOSITORYSETTLEMENT", OrderStatus.getDepositorySettlement());
                        command.Parameters.AddWithValue("@DPID", OrderStatus.getDpId());
                        command.Parameters.AddWithValue("@DPCLIENTCODE", OrderStatus.getDpClientCode());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE2", OrderStatus.getClientid2());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE3", OrderStatus.getClientid3());
                        command.Parameters.AddWithValue("@FOLIONO", OrderStatus.getFolioNumber());
                        command.Parameters.AddWithValue("@MOH", OrderStatus.getMOH());
                        command.Parameters.AddWithValue("@PROCLIENT", OrderStatus.getProClient());
                        command.Parameters.AddWithValue("@REMARKS", OrderStatus.getRemarks());
                        // Server time from MdiTrading, with a colon before the milliseconds.
                        command.Parameters.AddWithValue("@LASTUPDATEDON", MdiTrading.M_ServerTime.ToString("yyyy-MM-dd HH:mm:ss:fff"));
            
                        command.Parameters.AddWithValue("@SEQUENCEID", OrderStatus.getSequenceID());
                        command.Parameters.AddWithValue("@DNC", OrderStatus.getDnc());
                        command.Parameters.AddWithValue("@FREQUENCY", OrderStatus.getFrequency());
                        command.Parameters.AddWithValue("@DAYSORDATES", OrderStatus.getDaysOrDates());
                        command.Parameters.AddWithValue("@PERIODICITY", OrderStatus.getPeriodicity());
                        command.Parameters.AddWithValue("@MONTHCOMBINATION", OrderStatus.getMonthCombination());

                        // The trailing WHERE keys are added only on the update path; the insert
                        // path bound them first.
                        if (cnt == 1)
                        {
                            command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                            command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                        }
                        cmndlist.Add(command);
                    }

                    // The history row is written even when the order row is skipped, and it still
                    // records OMSID and SERIALNO, so SetSerialNo can see this message later.
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,QUANTITY,PRICE,LASTEXECQTY,LASTEXECPRICE,PRICECONDITION,TRIGGERPRICE,CHANNEL,ORDERTIME,REMAININGQTY,"
                                                + "VENUEERRORMESSAGE,VENUEERRORCODE,DISCLOSEDQUANTITY,ENTERINGUSERCODE,VENUEEXECUTIONID,ECMESSAGECODE,ECMESSAGE,LASTUPDATEDON,OMSID,SERIALNO,LOGINID) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@QUANTITY,@PRICE,@LASTEXECQTY,@LASTEXECPRICE,@PRICECONDITION,@TRIGGERPRICE,@CHANNEL,@ORDERTIME,@REMAININGQTY,"
                                                + "@VENUEERRORMESSAGE,@VENUEERRORCODE,@DISCLOSEDQUANTITY,@ENTERINGUSERCODE,@VENUEEXECUTIONID,@ECMESSAGECODE,@ECMESSAGE,@LASTUPDATEDON,@OMSID,@SERIALNO,@LOGINID)");


                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                    // The reply type takes priority over the order type in the logged ORDERTYPE
                    // column, unless it is 0.
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getReplyType() == 0 ? OrderStatus.getOrderType() : OrderStatus.getReplyType());
                    double qty, lastexecqty, lastexecprice, execavgrate, triggerprice;
                    if (OrderStatus.getReplyType() == 13) // Execution reply
                    {
                        qty = OrderStatus.getExecQty();
                        lastexecqty = OrderStatus.getLastExecQty();
                        lastexecprice = OrderStatus.getLastExecPrice();
                        execavgrate = OrderStatus.getExecAvgRate();
                        triggerprice = 0;
                    }
                    else if (OrderStatus.getReplyType() == 11)
                    {
                        qty = 0;
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = 0;
                        triggerprice = 0;
                    }
                    else
                    {
                        qty = OrderStatus.getQty();
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = OrderStatus.getPrice();
                        triggerprice = OrderStatus.getTriggerPrice();
                    }
                    command.Parameters.AddWithValue("@QUANTITY", qty);
                    command.Parameters.AddWithValue("@PRICE", execavgrate);
                    command.Parameters.AddWithValue("@LASTEXECQTY", lastexecqty);
                    command.Parameters.AddWithValue("@LASTEXECPRICE", lastexecprice);
                    command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                    command.Parameters.AddWithValue("@TRIGGERPRICE", triggerprice);
                    command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                    command.Parameters.AddWithValue("@ORDERTIME", OrderStatus.getOrderReplyTime());
                    command.Parameters.AddWithValue("@REMAININGQTY", OrderStatus.getRemainingQty());
                    command.Parameters.AddWithValue("@VENUEERRORMESSAGE", OrderStatus.getVenueErrorMessage() ?? "");
                    command.Parameters.AddWithValue("@VENUEERRORCODE", OrderStatus.getVenueErrorCode() ?? "");
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                    // The untrimmed Misc5 text is logged, or an empty string when absent.
                    if (OrderStatus.getMisc5() != null)
                    {
                        int ivenue = 0;
                        int.TryParse(OrderStatus.getMisc5().Trim(), out ivenue);
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", OrderStatus.getMisc5());
                    }
                    else
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", "");
                    command.Parameters.AddWithValue("@ECMESSAGECODE", OrderStatus.getEcMessageCode() ?? "");
                    command.Parameters.AddWithValue("@ECMESSAGE", OrderStatus.getEcMessage() ?? "");
                    // Local clock shifted by mivoBexCache.LocalTimeDifference, with a dot before
                    // the milliseconds.
                    command.Parameters.AddWithValue("@LASTUPDATEDON", DateTime.Now.Add(mivoBexCache.LocalTimeDifference).ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    command.Parameters.AddWithValue("@OMSID", OrderStatus.getOmsID());
                    command.Parameters.AddWithValue("@SERIALNO", OrderStatus.getMsgSerialNo());
                    command.Parameters.AddWithValue("@LOGINID", strUserCode);
                    cmndlist.Add(command);
                }

                // Only the OMS id and serial are needed here; no MessageSlNo command is built in
                // this variant.
                long SL = 0;
                
                long omsid = 0;            
                 
                
                // An unparsable OMS id yields 0.
                long.TryParse(OrderStatus.getOmsID(), out omsid);                
                SL = OrderStatus.getMsgSerialNo();
               
                
                // Returns false when the batch fails, without touching lngMessageSlNo or the
                // dictionary.
                bool execResult = database.executeCommand(cmndlist);
                if (execResult)
                {
                    // lngMessageSlNo still moves to this message's serial, as in the main writer.
                    lngMessageSlNo = OrderStatus.getMsgSerialNo();
                    // An existing entry is left as is, so a retried old message cannot move a
                    // known OMS backwards; an unknown OMS gets this serial as its first value.
                    if (!m_MessageSlNoDictionary.ContainsKey(omsid))
                    {
                        m_MessageSlNoDictionary.Add(omsid, SL);
                    }
                    // The net position is refreshed after the commit, as in updateToLocalDatabase.
                    InsertNetPosition(OrderStatus);
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "updateToLocalDatabaseWithouSerialNo");
                return false;
            }
        }

       

        /// <summary>
        /// Fetches messages for the given serial range and per-OMS request string. This base
        /// version throws, so the gap fetch in updateOrderStatus returns false, messageSync returns
        /// false, and MessagesynAfterReconnection returns an empty list until a subclass overrides
        /// it.
        /// </summary>
        public virtual OMSDTO[] getOMSMessages(long FromSlNo, long ToSlNo, string serialno)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Login-time fetch used by messageSync(bool), taking the same request string. The base
        /// version throws, which messageSync(bool) logs before returning false.
        /// </summary>
        public virtual OMSDTO[] getOMSMessages(bool b_Login, string slNo)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Fetch for product conversion messages used by UpdatePortfolio when a serial gap appears.
        /// The base version throws; UpdatePortfolio catches and logs it.
        /// </summary>
        public virtual OMSDTO[] getProductConversionMsgs(long FromSlNo, long ToSlNo, string serialno)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Full resync. It resets lngMessageSlNo, requests everything after each stored per-OMS
        /// serial, writes each message with updateSyncDataToLocalDatabase, and finally rebuilds the
        /// serials from ORDLOG through SetSerialNo. Returns true unless an exception escapes the
        /// fetch or the loop.
        /// </summary>
        public bool messageSync()
        {
            try
            {
                // Reset to 0 before the fetch, so FromSlNo is 0 for this request.
                lngMessageSlNo = 0;
                string serialno = "";
                // Builds one "omsId:serial-0|" entry per known OMS. Example: {1:40, 2:15} gives
                // "1:40-0|2:15-0|"; an empty dictionary gives "0:0-0|".
                if (m_MessageSlNoDictionary.Count > 0)
                {
                    foreach (long strKey in m_MessageSlNoDictionary.Keys)
                    {
                        serialno = serialno + strKey.ToString() + ":" + m_MessageSlNoDictionary[strKey].ToString() + "-0|";
                    }
                }
                else
                {
                    serialno = serialno + "0:0-0|";
                }
                
                mivoBex.FBLogging.Logger.WriteLog("Message sync starts.... Sl. No- " + serialno.ToString());

                // The upper bound 0 asks for everything after each listed serial.
                OMSDTO[] omsMessages = getOMSMessages(lngMessageSlNo, 0, serialno);             
                
                if (omsMessages != null)
                {
                    foreach (OMSDTO stat in omsMessages)
                    {                        
                        OrderStatusDTO orderstatus = (OrderStatusDTO)stat;
                        // Each message's serial is logged before it is written, so a stalled sync
                        // can be located in the log.
                        mivoBex.FBLogging.Logger.WriteLog("Message update starts.... Sl. No- " + orderstatus.getMsgSerialNo().ToString());                        
                        // The write result is ignored, and this writer does not touch MessageSlNo
                        // or the dictionary; serials are recovered in one pass afterwards.
                        updateSyncDataToLocalDatabase(orderstatus);
                    }
                   // SetSerialNo derives each OMS's serial from the highest SERIALNO in ORDLOG for
                   // this user, covering everything the loop wrote. It is skipped when the fetch
                   // returned null.
                   SetSerialNo();
                }               
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "messageSync");
                return false;
            }
        }

        /// <summary>
        /// Login-time resync. It sends the same per-OMS request string as messageSync but uses the
        /// login overload of getOMSMessages and leaves lngMessageSlNo as it was. Each message is
        /// written through updateToLocalDatabase, which advances the serials per message, so no
        /// SetSerialNo call is needed.
        /// </summary>
        public bool messageSync(bool b_login)
        {
            try
            {
                string serialno = "";
                if (m_MessageSlNoDictionary.Count > 0)
                {
                    foreach (long strKey in m_MessageSlNoDictionary.Keys)
                    {
                        serialno = serialno + strKey.ToString() + ":" + m_MessageSlNoDictionary[strKey].ToString() + "-0|";
                    }
                }
                else
                {
                    serialno = serialno + "0:0-0|";
                }
                
                mivoBex.FBLogging.Logger.WriteLog("Message sync starts.... Sl. No- " + serialno.ToString());
                // The first argument is passed as the literal true.
                OMSDTO[] omsMessages = getOMSMessages(true, serialno);
                if (omsMessages != null)
                {
                    foreach (OMSDTO stat in omsMessages)
                    {
                        // Results are ignored, so a message that fails here is only recorded in
                        // the error log.
                        updateToLocalDatabase((OrderStatusDTO)stat);
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "messageSync1");
                return false;
            }
        }

        /// <summary>
        /// Writer used by messageSync. Unlike updateToLocalDatabase, it returns false for error
        /// replies and order types 26–28 without writing anything. Its ORD statements leave out
        /// REMARKS, LASTUPDATEDON, SEQUENCEID and DNC, and it writes no MessageSlNo row; the caller
        /// relies on SetSerialNo afterwards.
        /// </summary>
        private bool updateSyncDataToLocalDatabase(OrderStatusDTO OrderStatus)
        {
            long cnt;
            int dbstatus = 0;
            decimal dbExecQty = 0;
            decimal ordExecQty = 0;
            int ordstatus = 0;
            decimal dbQuantity = 0;
            decimal ordQuantity = 0;
            List<OleDbCommand> cmndlist = new List<OleDbCommand>();
            OleDbCommand command;

            try
            {
                //If no error
                if (OrderStatus.getDTOHeader().getErrorCode() <= 0 && OrderStatus.getOrderType() != 26 && OrderStatus.getOrderType() != 27 && OrderStatus.getOrderType() != 28)
                {
                    // The same stale-message check and insert-or-update choice as the other
                    // writers.
                    cnt = 0;
                    bool skipOrderUpdate = false;
                    command = new OleDbCommand("SELECT STATUS,EXECQTY,QUANTITY FROM ORD WHERE TRANSID=@TRANSID AND LEGNO = @LEGID");
                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID().ToString());
                    command.Parameters.AddWithValue("@LEGID", OrderStatus.getLegNO());
                    DataTable dt = database.getDataTable(command);
                    cnt = dt.Rows.Count;

                    // Stored status and executed quantity are compared with the incoming values to
                    // avoid overwriting a later state with an earlier one.
                    if (cnt > 0)
                    {
                        dbstatus = (int)dt.Rows[0]["STATUS"];
                        dbExecQty = (decimal)dt.Rows[0]["EXECQTY"];
                        ordstatus = OrderStatus.getOrderStatus();
                        ordExecQty = (decimal)OrderStatus.getExecQty();

                        // A stored status of 4 is overwritten only when the quantity differs; for
                        // example, stored 100 and incoming 100 means no ORD change.
                        if (dbstatus == 4)        //for pending modified-for pending requests, execqty may be updated first.so take into account qty modified
                        {
                            dbQuantity = (decimal)dt.Rows[0]["QUANTITY"];
                            ordQuantity = (decimal)OrderStatus.getQty();
                            if (dbQuantity == ordQuantity)
                                skipOrderUpdate = true;
                        }
                        else if ((dbstatus == 5 && ordstatus == 5 && dbExecQty > ordExecQty) || (dbstatus > ordstatus && ordstatus != 6 && ordstatus != 5 && ordstatus != 4 && dbstatus != 11)) //rejected/partially executed != completly executed , do not update
                            skipOrderUpdate = true;

                        // The SET list ends at MONTHCOMBINATION, so the bind list below has no
                        // REMARKS, LASTUPDATEDON, SEQUENCEID or DNC values.
                        command = new OleDbCommand("UPDATE ORD SET ORDERID=IIF(@ORDERID IS NULL,ORDERID,@ORDERID),ORDERTYPE=@ORDERTYPE,BUYORSELL=@BUYORSELL,QUANTITY=@QUANTITY,PRICE=@PRICE,STATUS=@STATUS,EXECQTY=@EXECQTY,EXECAVGRATE=@EXECAVGRATE," +
                                                    "ORDERINGUSERCODE=@ORDERINGUSERCODE,ORDERINGACCOUNTID=@ORDERINGACCOUNTID,PRODUCTTYPE=@PRODUCTTYPE,SEGMENT=@SEGMENT," +
                                                    "VENUECODE=@VENUECODE,PRICECONDITION=@PRICECONDITION,SECURITYCODE=@SECURITYCODE,INSTRUMENTTYPE=@INSTRUMENTTYPE,SERIES=@SERIES,STRIKEPRICE=@STRIKEPRICE," +
                                                    "EXPIRATIONDATE=@EXPIRATIONDATE,CALLPUT=@CALLPUT,STYLE=@STYLE,IOC=@IOC,DISCLOSEDQUANTITY=@DISCLOSEDQUANTITY,TRIGGERPRICE=@TRIGGERPRICE,PENDINGMODIFY=@PENDINGMODIFY," +
                                                    "MARKETPHASE=@MARKETPHASE,ORDERREPLYTIME=@ORDERREPLYTIME,CURRENCYCODE=@CURRENCYCODE,CHANNEL=@CHANNEL,TIFCD=@TIFCD,TIFDATE=@TIFDATE,CUSTODIANID=@CUSTODIANID," +
                                                    "REDUCEDQTY=@REDUCEDQTY,ANYWHEREORDER=@ANYWHEREORDER,ENTERINGUSERCODE=@ENTERINGUSERCODE,ENTERINGACCOUNTID=@ENTERINGACCOUNTID,VENUESCRIPCODE=@VENUESCRIPCODE," +
                                                    "BOOKEDPRICE=@BOOKEDPRICE,EXTERNALTRANSID=@EXTERNALTRANSID,MISC3=@MISC3,MISC4=@MISC4,ORDERSUBTYPE=@ORDERSUBTYPE,ORDERSOURCE=@ORDERSOURCE,UNITS=@UNITS,CLOSINGRATE=@CLOSINGRATE," +
                                                    "LOTSIZE=@LOTSIZE,PRICENUM=@PRICENUM,PRICEDEN=@PRICEDEN,GENNUM=@GENNUM,GENDEN=@GENDEN,PURCHASETYPE=@PURCHASETYPE," +
                                                    "DEPOSITORYSETTLEMENT=@DEPOSITORYSETTLEMENT,DPID=@DPID,DPCLIENTCODE=@DPCLIENTCODE,ORDERINGUSERCODE2=@ORDERINGUSERCODE2," +
                                                    "ORDERINGUSERCODE3=@ORDERINGUSERCODE3,FOLIONO=@FOLIONO,MOH=@MOH,PROCLIENT=@PROCLIENT,FREQUENCY=@FREQUENCY,DAYSORDATES=@DAYSORDATES,PERIODICITY=@PERIODICITY,MONTHCOMBINATION=@MONTHCOMBINATION WHERE TRANSID=@TRANSID AND LEGNO= @LEGNO");
                    }
                    else if (cnt == 0)
                    {
                        // The INSERT column list also omits those four columns, matching the
                        // shared bind order below.
                        command = new OleDbCommand("INSERT INTO ORD(TRANSID,LEGNO,ORDERID,ORDERTYPE,BUYORSELL,QUANTITY,PRICE,STATUS,EXECQTY,EXECAVGRATE,ORDERINGUSERCODE,ORDERINGACCOUNTID,"
                                                    + "PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,SECURITYCODE,INSTRUMENTTYPE,SERIES,STRIKEPRICE,EXPIRATIONDATE,CALLPUT,STYLE,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,PENDINGMODIFY,MARKETPHASE,"
                                                    + "ORDERREPLYTIME,CURRENCYCODE,CHANNEL,TIFCD,TIFDATE,CUSTODIANID,REDUCEDQTY,ANYWHEREORDER,ENTERINGUSERCODE,ENTERINGACCOUNTID,VENUESCRIPCODE,BOOKEDPRICE,"
                                                    + "EXTERNALTRANSID,MISC3,MISC4,ORDERSUBTYPE,ORDERSOURCE,UNITS,CLOSINGRATE,LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN,PURCHASETYPE,DEPOSITORYSETTLEMENT,DPID,DPCLIENTCODE,ORDERINGUSERCODE2,ORDERINGUSERCODE3,FOLIONO,MOH,PROCLIENT,FREQUENCY,DAYSORDATES,PERIODICITY,MONTHCOMBINATION)"
                                                    + "VALUES(@TRANSID,@LEGNO,@ORDERID,@ORDERTYPE,@BUYORSELL,@QUANTITY,@PRICE,@STATUS,@EXECQTY,@EXECAVGRATE,@ORDERINGUSERCODE,@ORDERINGACCOUNTID,"
                                                    + "@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@SECURITYCODE,@INSTRUMENTTYPE,@SERIES,@STRIKEPRICE,EXPIRATIONDATE,@CALLPUT,@STYLE,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,"
                                                    + "@PENDINGMODIFY,@MARKETPHASE,@ORDERREPLYTIME,@CURRENCYCODE,@CHANNEL,@TIFCD,@TIFDATE,@CUSTODIANID,@REDUCEDQTY,@ANYWHEREORDER,@ENTERINGUSERCODE,@ENTERINGACCOUNTID,"
                                                    + "@VENUESCRIPCODE,@BOOKEDPRICE,@EXTERNALTRANSID,@MISC3,@MISC4,@ORDERSUBTYPE,@ORDERSOURCE,@UNITS,@CLOSINGRATE,@LOTSIZE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,"
                                                    + "@PURCHASETYPE,@DEPOSITORYSETTLEMENT,@DPID,@DPCLIENTCODE,@ORDERINGUSERCODE2,@ORDERINGUSERCODE3,@FOLIONO,@MOH,@PROCLIENT,@FREQUENCY,@DAYSORDATES,@PERIODICITY,@MONTHCOMBINATION)");

                        command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                        command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                    }

                    // The ORD parameters are bound only when the row will be written.
                    if (!skipOrderUpdate)
                    {
                        //Common query values

                        string expdate = "";
                        
                        // Here the expiry is formatted for every segment, not only segment 2 as in
                        // the other writers, whenever a date other than DateTime.MinValue is
                        // present.
                        if (OrderStatus.getExpirationDate().HasValue)
                        {
                            if (OrderStatus.getExpirationDate().Value != DateTime.MinValue)
                            {
                                DateTime exp = OrderStatus.getExpirationDate().Value;
                                expdate = exp.Day.ToString() + ((MonthType)exp.Month).ToString() + exp.Year.ToString().Substring(2, 2);
                            }
                            
                        }

                        command.Parameters.AddWithValue("@ORDERID", OrderStatus.getOrderID());
                        command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getOrderType());
                        command.Parameters.AddWithValue("@BUYORSELL", OrderStatus.getBuySell());
                        command.Parameters.AddWithValue("@QUANTITY", OrderStatus.getQty());
                        // Price rounded to 4 decimal places, as elsewhere.
                        command.Parameters.AddWithValue("@PRICE", Math.Round(OrderStatus.getPrice(), 4));
                        command.Parameters.AddWithValue("@STATUS", OrderStatus.getOrderStatus());
                        command.Parameters.AddWithValue("@EXECQTY", OrderStatus.getExecQty());
                        command.Parameters.AddWithValue("@EXECAVGRATE", OrderStatus.getExecAvgRate());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE", OrderStatus.getOrderingUserCode());
                        command.Parameters.AddWithValue("@ORDERINGACCOUNTID", OrderStatus.getOrderingAccountID());
                        command.Parameters.AddWithValue("@PRODUCTTYPE", OrderStatus.getProductType());
                        command.Parameters.AddWithValue("@SEGMENT", OrderStatus.getSegment());
                        command.Parameters.AddWithValue("@VENUECODE", OrderStatus.getVenueCode());
                        command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                        command.Parameters.AddWithValue("@SECURITYCODE", OrderStatus.getSecurityCode());
                        command.Parameters.AddWithValue("@INSTRUMENTTYPE", OrderStatus.getInstrumentType());
                        command.Parameters.AddWithValue("@SERIES", OrderStatus.getSeries());
                        command.Parameters.AddWithValue("@STRIKEPRICE", OrderStatus.getStrikePrice());
                        command.Parameters.AddWithValue("@EXPIRATIONDATE", expdate);
                        command.Parameters.AddWithValue("@CALLPUT", OrderStatus.getCallPut());
                        command.Parameters.AddWithValue("@STYLE", OrderStatus.getStyle());
                        command.Parameters.AddWithValue("@IOC", OrderStatus.getIoc());
                        command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                        command.Parameters.AddWithValue("@TRIGGERPRICE", OrderStatus.getTriggerPrice());
                        command.Parameters.AddWithValue("@PENDINGMODIFY", OrderStatus.getPendingModify());
                        command.Parameters.AddWithValue("@MARKETPHASE", OrderStatus.getMktPhaseCD());
                        command.Parameters.AddWithValue("@ORDERREPLYTIME", OrderStatus.getOrderReplyTime());
                        command.Parameters.AddWithValue("@CURRENCYCODE", OrderStatus.getCurrencyCode());
                        command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                        command.Parameters.AddWithValue("@TIFCD", OrderStatus.getTifCD());
                        command.Parameters.AddWithValue("@TIFDATE", OrderStatus.getTifDate());
                        command.Parameters.AddWithValue("@CUSTODIANID", OrderStatus.getCustodianID());
                        command.Parameters.AddWithValue("@REDUCEDQTY", OrderStatus.getReducedQty());
                        command.Parameters.AddWithValue("@ANYWHEREORDER", OrderStatus.getAnywhereOrder());
                        command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                        command.Parameters.AddWithValue("@ENTERINGACCOUNTID", OrderStatus.getEnteringAccountID());
                        command.Parameters.AddWithValue("@VENUESCRIPCODE", OrderStatus.getVenueScripCode());
                        command.Parameters.AddWithValue("@BOOKEDPRICE", OrderStatus.getBookedPrice());
                        command.Parameters.AddWithValue("@EXTERNALTRANSID", OrderStatus.getExternalTransID());
                        command.Parameters.AddWithValue("@MISC3", OrderStatus.getMisc3());
                        command.Parameters.AddWithValue("@MISC4", OrderStatus.getMisc4());
                        command.Parameters.AddWithValue("@ORDERSUBTYPE", OrderStatus.getOrderSubType());
                        command.Parameters.AddWithValue("@ORDERSOURCE", OrderStatus.getOrderSource());
                        command.Parameters.AddWithValue("@UNITS", OrderStatus.getUnits());
                        command.Parameters.AddWithValue("@CLOSINGRATE", OrderStatus.getClosingRate());
                        command.Parameters.AddWithValue("@LOTSIZE", OrderStatus.getLotSize());
                        command.Parameters.AddWithValue("@PRICENUM", OrderStatus.getPriceNumerator());
                        command.Parameters.AddWithValue("@PRICEDEN", OrderStatus.getPriceDenominator());
                        command.Parameters.AddWithValue("@GENNUM", OrderStatus.getGeneralNumerator());
                        command.Parameters.AddWithValue("@GENDEN", OrderStatus.getGeneralDenominator());
                        command.Parameters.AddWithValue("@PURCHASETYPE", OrderStatus.getPurchaseType());
                        command.Parameters.AddWithValue("@DEPOSITORYSETTLEMENT", OrderStatus.getDepositorySettlement());
                        command.Parameters.AddWithValue("@DPID", OrderStatus.getDpId());
                        command.Parameters.AddWithValue("@DPCLIENTCODE", OrderStatus.getDpClientCode());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE2", OrderStatus.getClientid2());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE3", OrderStatus.getClientid3());
                        command.Parameters.AddWithValue("@FOLIONO", OrderStatus.getFolioNumber());
                        command.Parameters.AddWithValue("@MOH", OrderStatus.getMOH());
                        command.Parameters.AddWithValue("@PROCLIENT", OrderStatus.getProClient());
                        command.Parameters.AddWithValue("@FREQUENCY", OrderStatus.getFrequency());
                        command.Parameters.AddWithValue("@DAYSORDATES", OrderStatus.getDaysOrDates());
                        command.Parameters.AddWithValue("@PERIODICITY", OrderStatus.getPeriodicity());
                        command.Parameters.AddWithValue("@MONTHCOMBINATION", OrderStatus.getMonthCombination());

                        if (cnt == 1)
                        {
                            command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                            command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                        }
                        cmndlist.Add(command);
                    }

                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,QUANTITY,PRICE,LASTEXECQTY,LASTEXECPRICE,PRICECONDITION,TRIGGERPRICE,CHANNEL,ORDERTIME,REMAININGQTY,"
                                                + "VENUEERRORMESSAGE,VENUEERRORCODE,DISCLOSEDQUANTITY,ENTERINGUSERCODE,VENUEEXECUTIONID,ECMESSAGECODE,ECMESSAGE,LASTUPDATEDON,OMSID,SERIALNO,LOGINID) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@QUANTITY,@PRICE,@LASTEXECQTY,@LASTEXECPRICE,@PRICECONDITION,@TRIGGERPRICE,@CHANNEL,@ORDERTIME,@REMAININGQTY,"
                                                + "@VENUEERRORMESSAGE,@VENUEERRORCODE,@DISCLOSEDQUANTITY,@ENTERINGUSERCODE,@VENUEEXECUTIONID,@ECMESSAGECODE,@ECMESSAGE,@LASTUPDATEDON,@OMSID,@SERIALNO,@LOGINID)");


                    //Common query values

                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                    // The reply type is logged as ORDERTYPE when non-zero; otherwise the order
                    // type is used.
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getReplyType() == 0 ? OrderStatus.getOrderType() : OrderStatus.getReplyType());
                    double qty, lastexecqty, lastexecprice, execavgrate, triggerprice;
                    // Reply type 13 logs execution figures, 11 logs zeros, and the rest log order
                    // quantity, price and trigger price.
                    if(OrderStatus.getReplyType()==13) // Execution reply
                    {
                        qty = OrderStatus.getExecQty();
                        lastexecqty = OrderStatus.getLastExecQty();
                        lastexecprice = OrderStatus.getLastExecPrice();
                        execavgrate = OrderStatus.getExecAvgRate();
                        triggerprice = 0;
                    }
                    else if(OrderStatus.getReplyType()==11)
                    {
                        qty = 0;
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = 0;
                        triggerprice = 0;
                    }
                    else
                    {
                        qty = OrderStatus.getQty();
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = OrderStatus.getPrice();
                        triggerprice = OrderStatus.getTriggerPrice();
                    }
                    command.Parameters.AddWithValue("@QUANTITY", qty);
                    command.Parameters.AddWithValue("@PRICE", execavgrate);
                    command.Parameters.AddWithValue("@LASTEXECQTY", lastexecqty);
                    command.Parameters.AddWithValue("@LASTEXECPRICE", lastexecprice);
                    command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                    command.Parameters.AddWithValue("@TRIGGERPRICE", triggerprice);
                    command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                    command.Parameters.AddWithValue("@ORDERTIME", OrderStatus.getOrderReplyTime());
                    command.Parameters.AddWithValue("@REMAININGQTY", OrderStatus.getRemainingQty());
                    command.Parameters.AddWithValue("@VENUEERRORMESSAGE", OrderStatus.getVenueErrorMessage() ?? "");
                    command.Parameters.AddWithValue("@VENUEERRORCODE", OrderStatus.getVenueErrorCode() ?? "");
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                    // Unlike updateToLocalDatabase, VENUEEXECUTIONID is stored as the integer
                    // parsed from trimmed Misc5. Example: " 12345 " → 12345, while a value that
                    // does not parse as an integer gives 0.
                    if (OrderStatus.getMisc5() != null)
                    {
                        int ivenue = 0;
                        int.TryParse(OrderStatus.getMisc5().Trim(), out ivenue);
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", ivenue);
                    }
                    else
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", "");
                    command.Parameters.AddWithValue("@ECMESSAGECODE", OrderStatus.getEcMessageCode() ?? "");
                    command.Parameters.AddWithValue("@ECMESSAGE", OrderStatus.getEcMessage() ?? "");
                    // Local time plus mivoBexCache.LocalTimeDifference.
                    command.Parameters.AddWithValue("@LASTUPDATEDON", DateTime.Now.Add(mivoBexCache.LocalTimeDifference).ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    command.Parameters.AddWithValue("@OMSID", OrderStatus.getOmsID());
                    command.Parameters.AddWithValue("@SERIALNO", OrderStatus.getMsgSerialNo());
                    command.Parameters.AddWithValue("@LOGINID", strUserCode);
                    // The net position is updated here, before the batch below executes, so it is
                    // written even if the ORD or ORDLOG write then fails.
                    InsertNetPosition(OrderStatus);
                    cmndlist.Add(command);
                }
                else
                {
                    // Filtered messages return false with no writes at all, not even the history
                    // row.
                    return false;
                }
                // The order and log commands go to executeCommand in one call, and its result is
                // returned.
                return database.executeCommand(cmndlist);
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "updateSyncDataToLocalDatabase");
                return false;
            }
        }

        
        /// <summary>
        /// Rebuilds the per-OMS serials from the history. It takes the highest ORDLOG SERIALNO for
        /// each OMS logged under this user and stores it in MessageSlNo, inserting or updating the
        /// row as needed. It also copies it into m_MessageSlNoDictionary for each row whose write
        /// reports at least one affected record. Errors are written with WriteLog, not
        /// WriteErrorLog.
        /// </summary>
        public void SetSerialNo()
        {
            try
            {
                int cnt = 0;
                // Example: ORDLOG rows for this user with OMS 1 serials 38, 40 and 39 and OMS 2
                // serial 15 give two result rows, (1, 40) and (2, 15).
                OleDbCommand command = new OleDbCommand("Select LOGINID,OMSID,MAX(SERIALNO) AS SERIALNO From ORDLOG GROUP BY LOGINID,OMSID HAVING LOGINID=@UserCode");
                command.Parameters.AddWithValue("@Usercode", strUserCode);
                DataTable dtblUser = database.getDataTable(command);
                cnt = dtblUser.Rows.Count;
                // No history rows for the user means nothing changes, neither in the table nor in
                // the dictionary.
                if (cnt > 0)
                {
                    foreach (DataRow xrow in dtblUser.Rows)
                    {
                        int cntorders = 0;
                        OleDbCommand commandUser = new OleDbCommand("Select OMSID,Slno From MessageSlNo Where UserCode=@UserCode and OMSID=@OMSID");
                        // The lookup uses the grouped LOGINID, which the HAVING clause has already
                        // limited to strUserCode, so reads and writes target the same user.
                        commandUser.Parameters.AddWithValue("@Usercode", xrow["LOGINID"]);
                        commandUser.Parameters.AddWithValue("@OMSID", xrow["OMSID"]);
                        DataTable dtblOMSMessageSL = database.getDataTable(commandUser);
                        cntorders = dtblOMSMessageSL.Rows.Count;
                        long omsid = 0;
                        long SL = 0;
                        long.TryParse(xrow["OMSID"].ToString(), out omsid);
                        // A MAX over NULL serials converts to an empty string and parses as 0.
                        long.TryParse(xrow["SERIALNO"].ToString(), out SL);
                        if (cntorders > 0)
                        {
                            // The parameters are bound in statement order: Slno, then UserCode,
                            // then OMSID.
                            OleDbCommand commandnew = new OleDbCommand("UPDATE MessageSlNo Set Slno=@Slno Where UserCode=@UserCode and OMSID=@OMSID");
                            commandnew.Parameters.AddWithValue("@Slno", xrow["SERIALNO"]);
                            commandnew.Parameters.AddWithValue("@UserCode", strUserCode);
                            commandnew.Parameters.AddWithValue("@OMSID", xrow["OMSID"]);
                            // executeCommand on a single command returns a count, and the
                            // dictionary follows the table only when that count is positive.
                            if (database.executeCommand(commandnew) > 0)
                            {
                                if (m_MessageSlNoDictionary.ContainsKey(omsid))
                                {
                                    m_MessageSlNoDictionary[omsid] = SL;
                                }
                                else
                                {
                                    m_MessageSlNoDictionary.Add(omsid, SL);
                                }
                            }
                        }
                        else if (cntorders == 0)
                        {
                            // New rows take the values from the grouped result, bound in column
                            // order.
                            OleDbCommand commandnew = new OleDbCommand("insert into MessageSlNo(UserCode,Slno,OMSID) Values(@UserCode,@SlNo,@OMSID)");
                            commandnew.Parameters.AddWithValue("@UserCode", strUserCode);
                            commandnew.Parameters.AddWithValue("@Slno", xrow["SERIALNO"]);
                            commandnew.Parameters.AddWithValue("@OMSID", xrow["OMSID"]);
                            if (database.executeCommand(commandnew) > 0)
                            {
                                if (m_MessageSlNoDictionary.ContainsKey(omsid))
                                {
                                    m_MessageSlNoDictionary[omsid] = SL;
                                }
                                else
                                {
                                    m_MessageSlNoDictionary.Add(omsid, SL);
                                }
                            }
                        }

                    }

                }
            }
            catch(Exception ex)
            {
                // Failures are logged as text; entries processed before the error keep their new
                // values.
                mivoBex.FBLogging.Logger.WriteLog(" Error in SetSerialNo : " + ex.ToString());
            }
        }

        /// <summary>
        /// Applies a product conversion message. The highest PORTFOLIO SEQUENCENUMBER for its OMS
        /// and the login user serves as the last applied serial. If the incoming serial skips
        /// ahead, the missing range is fetched and applied instead. Example: stored 10 and incoming
        /// 11 → applied directly; incoming 13 → fetched. Serials at or below the stored value are
        /// also applied directly.
        /// </summary>
        public void UpdatePortfolio(ProductTypeConversionResponseDTO ConversionStatus)
        {
            string serialno = "";
            // Called before the try block; GetSequenceNo catches its own errors and returns 0 in
            // that case.
            long SeqNo = GetSequenceNo(ConversionStatus.getOmsID());
            try
            {
                // More than one ahead means at least one conversion message was missed.
                if (ConversionStatus.getMsgSerialNo() > SeqNo + 1)
                {
                    // The per-OMS maxima supply the "-0|" entries for the other OMS ids in the
                    // request string.
                    DataTable dt = GetSequenceTable();
                    if (dt == null)
                        return;
                    // One request entry is built for each OMS that already has portfolio rows for
                    // this user.
                    foreach (DataRow row in dt.Rows)
                    {
                        if (row["OMSID"].ToString() == ConversionStatus.getOmsID())
                        {
                            // The gapped OMS asks for everything after its stored serial, up to
                            // one past the incoming serial. Example: OMS "3", stored 10, incoming
                            // 13 → "3:10-14|".
                            serialno = serialno + ConversionStatus.getOmsID() + ":" + SeqNo.ToString() + "-" + (ConversionStatus.getMsgSerialNo() + 1).ToString() + "|";
                        }
                        else
                        {
                            // Other OMS ids send their highest stored sequence number with an
                            // upper bound of 0.
                            serialno = serialno + row["OMSID"].ToString() + ":" + row["SEQUENCENUMBER"].ToString() + "-0|";
                        }
                    }
                    // With no portfolio rows yet, a single entry for this OMS starting at 0 is
                    // sent.
                    if (dt.Rows.Count == 0)
                    {
                        serialno = serialno + ConversionStatus.getOmsID() + ":0-0|";
                    }

                    // The fetched messages are applied in the order returned.
                    OMSDTO[] Omsscntrl = getProductConversionMsgs(0, 0, serialno);
                    foreach (OMSDTO stat in Omsscntrl)
                    {
                        // Each element is cast to the conversion response type; any other type
                        // throws and the catch logs it.
                        ProductTypeConversionResponseDTO OrderStatusmsg = (ProductTypeConversionResponseDTO)stat;
                        UpdateProductConversionMsgs(OrderStatusmsg);
                    }
                    
                }
                else
                {
                    // In-order and older serials take this path with no further check.
                    UpdateProductConversionMsgs(ConversionStatus);
                }
            }
            catch(Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "UpdatePortfolio");
            }
        }

        /// <summary>
        /// Replaces the portfolio rows for one conversion: a delete of both product types, then one
        /// insert for the source side and one for the target side. All three go to executeCommand
        /// in one call. The delete must come first so the inserts replace the rows instead of
        /// adding duplicates.
        /// </summary>
        private bool UpdateProductConversionMsgs(ProductTypeConversionResponseDTO ConversionStatus)
        {
            // The command order in the list sets the execution order: delete, then the parent
            // insert, then the child insert.
            List<OleDbCommand> cmndlist = new List<OleDbCommand>();
            //To delete the portfolio before inserting into the db      

            cmndlist.Add(CreateDeleteCommands(ConversionStatus));

            //To create query for the Parent positionsheet
            cmndlist.Add(CreateQuery(ConversionStatus, true));

            //To create query for the Child positionsheet
            cmndlist.Add(CreateQuery(ConversionStatus, false));
            // The result reports whether the batch succeeded. UpdatePortfolio ignores it.
            return database.executeCommand(cmndlist);
        }

        /// <summary>
        /// Builds one PORTFOLIO insert. isParent picks the source product and the From-side
        /// quantities and values; otherwise the target product and the To-side figures. Example: a
        /// conversion from product 1 to 2 produces a parent row with PRODUCTTYPE 1, CONVERTEDFROM 1
        /// and CONVERTEDTO 1, and a child row with PRODUCTTYPE 2, CONVERTEDFROM 1 and CONVERTEDTO
        /// 2.
        /// </summary>
        private OleDbCommand CreateQuery(ProductTypeConversionResponseDTO ConversionStatus, bool isParent)
        {
            OleDbCommand command = new OleDbCommand("INSERT INTO PORTFOLIO"
                                                                        + "(OMSID,SEQUENCENUMBER,ENTERINGUSERCODE,ORDERINGUSERCODE,SECURITYCODE,INSTRUMENTTYPE,"
                                                                        + "CALLPUT,STYLE,EXPIRATIONDATE,STRIKEPRICE,UNITS,SERIES,PRODUCTTYPE,CONVERTEDFROM,"
                                                                        + "CONVERTEDTO,VENUECODE,VENUESCRIPCODE,CONVERTEDBUYQTY,CONVERTEDBUYVAL,CONVERTEDSELLQTY,"
                                                                        + "CONVERTEDSELLVAL,RECEIVEDBUYQTY,RECEIVEDBUYVAL,RECEIVEDSELLQTY,RECEIVEDSELLVAL,CLOSINGRATE) VALUES"

                                                                        + "(@OMSID,@SEQUENCENUMBER,@ENTERINGUSERCODE,@ORDERINGUSERCODE,@SECURITYCODE,"
                                                                        + "@INSTRUMENTTYPE,@CALLPUT,@STYLE,@EXPIRATIONDATE,@STRIKEPRICE,@UNITS,@SERIES,"
                                                                        + "@PRODUCTTYPE,@CONVERTEDFROM,@CONVERTEDTO,@VENUECODE,@VENUESCRIPCODE,"
                                                                        + "@CONVERTEDBUYQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLQTY,@CONVERTEDSELLVAL,"
                                                                        + "@RECEIVEDBUYQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLQTY,@RECEIVEDSELLVAL,@CLOSINGRATE)");
            command.Parameters.AddWithValue("@OMSID", ConversionStatus.getOmsID());
            // The message serial is stored as SEQUENCENUMBER, which GetSequenceNo reads back as
            // the last applied conversion for the OMS.
            command.Parameters.AddWithValue("@SEQUENCENUMBER", ConversionStatus.getMsgSerialNo());
            // The entering user is the application login, not a DTO field, matching the filters in
            // GetSequenceNo, GetSequenceTable and the delete.
            command.Parameters.AddWithValue("@ENTERINGUSERCODE", MdiTrading.loginID);
            command.Parameters.AddWithValue("@ORDERINGUSERCODE", ConversionStatus.getOrderingUserCode());
            command.Parameters.AddWithValue("@SECURITYCODE", ConversionStatus.getSecurityCode());
            command.Parameters.AddWithValue("@INSTRUMENTTYPE", ConversionStatus.getInstrumentType());
            command.Parameters.AddWithValue("@CALLPUT", ConversionStatus.getCallPut());
            command.Parameters.AddWithValue("@STYLE", ConversionStatus.getStyle());
            command.Parameters.AddWithValue("@EXPIRATIONDATE", ConversionStatus.getExpirationDate());
            command.Parameters.AddWithValue("@STRIKEPRICE", ConversionStatus.getStrikePrice());
            command.Parameters.AddWithValue("@UNITS", ConversionStatus.getUnits());
            command.Parameters.AddWithValue("@SERIES", ConversionStatus.getSeries());
            // PRODUCTTYPE and CONVERTEDTO receive the same value on each row; only CONVERTEDFROM
            // is fixed to the source product.
            command.Parameters.AddWithValue("@PRODUCTTYPE", isParent ? ConversionStatus.getFromProductType() : ConversionStatus.getToProductType());
            command.Parameters.AddWithValue("@CONVERTEDFROM", ConversionStatus.getFromProductType());
            command.Parameters.AddWithValue("@CONVERTEDTO", isParent ? ConversionStatus.getFromProductType() : ConversionStatus.getToProductType());
            command.Parameters.AddWithValue("@VENUECODE", ConversionStatus.getVenueCode());
            command.Parameters.AddWithValue("@VENUESCRIPCODE", ConversionStatus.getVenueScripCode());
            command.Parameters.AddWithValue("@CONVERTEDBUYQTY", isParent ? ConversionStatus.getFrmConvertedBuyQty() : ConversionStatus.getToConvertedBuyQty());
            command.Parameters.AddWithValue("@CONVERTEDBUYVAL", isParent ? ConversionStatus.getFrmConvertedBuyVal() : ConversionStatus.getToConvertedBuyVal());
            command.Parameters.AddWithValue("@CONVERTEDSELLQTY", isParent ? ConversionStatus.getFrmConvertedSellQty() : ConversionStatus.getToConvertedSellQty());
            command.Parameters.AddWithValue("@CONVERTEDSELLVAL", isParent ? ConversionStatus.getFrmConvertedSellVal() : ConversionStatus.getToConvertedSellVal());
            command.Parameters.AddWithValue("@RECEIVEDBUYQTY", isParent ? ConversionStatus.getFrmReceivedBuyQty() : ConversionStatus.getToReceivedBuyQty());
            command.Parameters.AddWithValue("@RECEIVEDBUYVAL", isParent ? ConversionStatus.getFrmReceivedBuyVal() : ConversionStatus.getToReceivedBuyVal());
            command.Parameters.AddWithValue("@RECEIVEDSELLQTY", isParent ? ConversionStatus.getFrmReceivedSellQty() : ConversionStatus.getToReceivedSellQty());
            command.Parameters.AddWithValue("@RECEIVEDSELLVAL", isParent ? ConversionStatus.getFrmReceivedSellVal() : ConversionStatus.getToReceivedSellVal());
            command.Parameters.AddWithValue("@CLOSINGRATE", ConversionStatus.getClosingRate());
            return command;
        }


        /// <summary>
        /// Deletes this user's portfolio rows for the OMS, ordering user, venue and scrip, in both
        /// the source and target product types, so UpdateProductConversionMsgs can write them
        /// fresh.
        /// </summary>
        private OleDbCommand CreateDeleteCommands(ProductTypeConversionResponseDTO ConversionStatus)
        {
            // Parameters are bound in the order of the WHERE conditions, with the two product
            // types last for the IN list.
            OleDbCommand deletecommand = new OleDbCommand("DELETE FROM PORTFOLIO WHERE OMSID=@OMSID AND "
                                                                                      + "ENTERINGUSERCODE=@ENTERINGUSERCODE AND ORDERINGUSERCODE=@ORDERINGUSERCODE "
                                                                                      + "AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE IN (@FROMPRODUCT,@TOPRODUCT)");
            deletecommand.Parameters.AddWithValue("@OMSID", ConversionStatus.getOmsID());
            deletecommand.Parameters.AddWithValue("@ENTERINGUSERCODE", MdiTrading.loginID);
            deletecommand.Parameters.AddWithValue("@ORDERINGUSERCODE", ConversionStatus.getOrderingUserCode());
            deletecommand.Parameters.AddWithValue("@VENUECODE", ConversionStatus.getVenueCode());
            deletecommand.Parameters.AddWithValue("@VENUESCRIPCODE", ConversionStatus.getVenueScripCode());
            deletecommand.Parameters.AddWithValue("@FROMPRODUCT", ConversionStatus.getFromProductType());
            deletecommand.Parameters.AddWithValue("@TOPRODUCT", ConversionStatus.getToProductType());
            return deletecommand;
        }

        /// <summary>
        /// Returns the highest SEQUENCENUMBER stored in PORTFOLIO for the OMS and the login user.
        /// The IIF yields 0 when the maximum is not positive, as when no rows match, and any
        /// exception also yields 0, which makes UpdatePortfolio treat serial 1 as the next expected
        /// message.
        /// </summary>
        public long GetSequenceNo(string OmsId)
        {
            long SeqNo = 0;
            try
            {
                // Access-style IIF wraps MAX so that an empty match returns 0 from the query
                // itself.
                OleDbCommand command = new OleDbCommand("SELECT IIF(max(SEQUENCENUMBER)>0,max(SEQUENCENUMBER),0) AS MAXIMUM FROM PORTFOLIO WHERE OMSID=@OMSID AND ENTERINGUSERCODE=@ENTERINGUSERCODE");
                command.Parameters.AddWithValue("@OMSID", OmsId);
                command.Parameters.AddWithValue("@ENTERINGUSERCODE", MdiTrading.loginID);
                SeqNo = database.getSingleLong(command);
            }
            catch
            { }
            // 0 means no history for this OMS or a failed query; the two cases cannot be told
            // apart.
            return SeqNo;
        }

        /// <summary>
        /// One row per OMS holding the login user's highest SEQUENCENUMBER, used by UpdatePortfolio
        /// to fill the request string. Returns null when the query throws.
        /// </summary>
        private DataTable GetSequenceTable()
        {
            try
            {
                // Grouping by OMSID and ENTERINGUSERCODE under a single-user filter gives exactly
                // one row per OMS.
                OleDbCommand command = new OleDbCommand("SELECT MAX(SEQUENCENUMBER) AS SEQUENCENUMBER , OMSID,ENTERINGUSERCODE FROM PORTFOLIO WHERE ENTERINGUSERCODE=@ENTERINGUSERCODE  GROUP BY OMSID,ENTERINGUSERCODE");
                command.Parameters.AddWithValue("@ENTERINGUSERCODE", MdiTrading.loginID);
                return database.getDataTable(command);
            }
            catch { return null; }
        }
        /// <summary>
        /// Safe column read for InsertGTCGTDORDERS. It returns the cell value when the table has
        /// the column and the cell is not DBNull, and an empty string otherwise. A missing numeric
        /// column is therefore bound as "" and left for the database to convert or reject.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object resp = null;
            string str = "";
            // Both the column existence and DBNull are checked, so a row from a table with a
            // different schema still produces a value.
            if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
                resp = rw[fieldName];
            else
                resp = str;
            return resp;
        }

        /// <summary>
        /// Bulk-loads orders from a DataSet. Every row of table 1 becomes an ORD insert and every
        /// row of table 2 an ORDLOG insert, all sent to executeCommand in one call. No existence
        /// check is made, so rows already present are inserted again or rejected by the database.
        /// Returns false on any failure after logging it.
        /// </summary>
        public bool InsertGTCGTDORDERS(DataSet OrdDataSet)
        {
            try
            {
                // Tables 1 and 2 are required, and table 0 is not read. A set with fewer than
                // three tables throws, and the method returns false.
                DataTable ordTable = OrdDataSet.Tables[1];
                DataTable OrdLogTable = OrdDataSet.Tables[2];
                List<OleDbCommand> cmndlist = new List<OleDbCommand>();
                OleDbCommand command;
                // The column names read here follow the incoming DataTable, which may differ from
                // the ORD column names, for example ClientType for PROCLIENT.
                foreach (DataRow rw in ordTable.Rows)
                {
                    command = new OleDbCommand("INSERT INTO ORD(TRANSID,LEGNO,ORDERID,ORDERTYPE,BUYORSELL,QUANTITY,PRICE,STATUS,EXECQTY,EXECAVGRATE,ORDERINGUSERCODE,ORDERINGACCOUNTID,"
                                                    + "PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,SECURITYCODE,INSTRUMENTTYPE,SERIES,STRIKEPRICE,EXPIRATIONDATE,CALLPUT,STYLE,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,PENDINGMODIFY,MARKETPHASE,"
                                                    + "ORDERREPLYTIME,CURRENCYCODE,CHANNEL,TIFCD,TIFDATE,CUSTODIANID,REDUCEDQTY,ANYWHEREORDER,ENTERINGUSERCODE,ENTERINGACCOUNTID,VENUESCRIPCODE,BOOKEDPRICE,"
                                                    + "EXTERNALTRANSID,MISC3,MISC4,ORDERSUBTYPE,ORDERSOURCE,UNITS,CLOSINGRATE,PRICENUM,PRICEDEN,GENNUM,GENDEN,PURCHASETYPE,DEPOSITORYSETTLEMENT,DPID,DPCLIENTCODE,ORDERINGUSERCODE2,ORDERINGUSERCODE3,FOLIONO,MOH,PROCLIENT)"
                                                    + "VALUES(@TRANSID,@LEGNO,@ORDERID,@ORDERTYPE,@BUYORSELL,@QUANTITY,@PRICE,@STATUS,@EXECQTY,@EXECAVGRATE,@ORDERINGUSERCODE,@ORDERINGACCOUNTID,"
                                                    + "@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@SECURITYCODE,@INSTRUMENTTYPE,@SERIES,@STRIKEPRICE,@EXPIRATIONDATE,@CALLPUT,@STYLE,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,"
                                                    + "@PENDINGMODIFY,@MARKETPHASE,@ORDERREPLYTIME,@CURRENCYCODE,@CHANNEL,@TIFCD,@TIFDATE,@CUSTODIANID,@REDUCEDQTY,@ANYWHEREORDER,@ENTERINGUSERCODE,@ENTERINGACCOUNTID,"
                                                    + "@VENUESCRIPCODE,@BOOKEDPRICE,@EXTERNALTRANSID,@MISC3,@MISC4,@ORDERSUBTYPE,@ORDERSOURCE,@UNITS,@CLOSINGRATE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,"
                                                    + "@PURCHASETYPE,@DEPOSITORYSETTLEMENT,@DPID,@DPCLIENTCODE,@ORDERINGUSERCODE2,@ORDERINGUSERCODE3,@FOLIONO,@MOH,@PROCLIENT)");
                    // Values are bound in VALUES order, because OLE DB binds parameters by
                    // position.
                    command.Parameters.AddWithValue("@TRANSID", GetVal(rw, "TransID", ordTable));
                    command.Parameters.AddWithValue("@LEGNO", GetVal(rw, "LegNo", ordTable));
                    // ToString makes ORDERID a string even when the source column is numeric, and
                    // turns DBNull into "" through GetVal.
                    command.Parameters.AddWithValue("@ORDERID", GetVal(rw, "OrderID", ordTable).ToString());
                    // Order type, pending-modify, market phase and anywhere-order are fixed at 0,
                    // and account ids and currency are empty, for every loaded order.
                    command.Parameters.AddWithValue("@ORDERTYPE", 0);
                    command.Parameters.AddWithValue("@BUYORSELL", GetVal(rw, "BuyorSell", ordTable));
                    command.Parameters.AddWithValue("@QUANTITY", GetVal(rw, "Quantity", ordTable));
                    command.Parameters.AddWithValue("@PRICE", GetVal(rw, "Price", ordTable));
                    command.Parameters.AddWithValue("@STATUS", GetVal(rw, "Status", ordTable));
                    command.Parameters.AddWithValue("@EXECQTY", GetVal(rw, "ExecQty", ordTable));
                    command.Parameters.AddWithValue("@EXECAVGRATE", GetVal(rw, "ExecAvgRate", ordTable));
                    command.Parameters.AddWithValue("@ORDERINGUSERCODE", GetVal(rw, "OrderingUserCode", ordTable));
                    command.Parameters.AddWithValue("@ORDERINGACCOUNTID", "");
                    command.Parameters.AddWithValue("@PRODUCTTYPE", GetVal(rw, "ProductType", ordTable));
                    command.Parameters.AddWithValue("@SEGMENT", GetVal(rw, "Segment", ordTable));
                    command.Parameters.AddWithValue("@VENUECODE", GetVal(rw, "VenueCode", ordTable));
                    command.Parameters.AddWithValue("@PRICECONDITION", GetVal(rw, "PriceCondition", ordTable));
                    command.Parameters.AddWithValue("@SECURITYCODE", GetVal(rw, "SecurityCode", ordTable));
                    command.Parameters.AddWithValue("@INSTRUMENTTYPE", GetVal(rw, "InstrumentType", ordTable));
                    command.Parameters.AddWithValue("@SERIES", GetVal(rw, "Series", ordTable));
                    command.Parameters.AddWithValue("@STRIKEPRICE", GetVal(rw, "StrikePrice", ordTable));
                    command.Parameters.AddWithValue("@EXPIRATIONDATE", GetVal(rw, "ExpirationDate", ordTable));
                    command.Parameters.AddWithValue("@CALLPUT", GetVal(rw, "CallPut", ordTable));
                    command.Parameters.AddWithValue("@STYLE", GetVal(rw, "Style", ordTable));
                    command.Parameters.AddWithValue("@IOC", GetVal(rw, "IOC", ordTable));
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", GetVal(rw, "DisclosedQuantity", ordTable));
                    command.Parameters.AddWithValue("@TRIGGERPRICE", GetVal(rw, "TriggerPrice", ordTable));
                    command.Parameters.AddWithValue("@PENDINGMODIFY", 0);
                    command.Parameters.AddWithValue("@MARKETPHASE", 0);
                    command.Parameters.AddWithValue("@ORDERREPLYTIME", GetVal(rw, "OrderReplyTime", ordTable));
                    command.Parameters.AddWithValue("@CURRENCYCODE", "");
                    command.Parameters.AddWithValue("@CHANNEL", GetVal(rw, "Channel", ordTable));
                    command.Parameters.AddWithValue("@TIFCD", GetVal(rw, "TIFCD", ordTable));
                    command.Parameters.AddWithValue("@TIFDATE", GetVal(rw, "TIFDATE", ordTable));
                    command.Parameters.AddWithValue("@CUSTODIANID", GetVal(rw, "CUSTODIANID", ordTable));
                    command.Parameters.AddWithValue("@REDUCEDQTY", GetVal(rw, "ReducedQty", ordTable));
                    command.Parameters.AddWithValue("@ANYWHEREORDER", 0);
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", GetVal(rw, "EnteringUserCode", ordTable));
                    command.Parameters.AddWithValue("@ENTERINGACCOUNTID", "");
                    command.Parameters.AddWithValue("@VENUESCRIPCODE", GetVal(rw, "VenueScripCode", ordTable));
                    command.Parameters.AddWithValue("@BOOKEDPRICE", GetVal(rw, "BookedPrice", ordTable));
                    command.Parameters.AddWithValue("@EXTERNALTRANSID", GetVal(rw, "EXTERNALTRANSID", ordTable));
                    command.Parameters.AddWithValue("@MISC3", GetVal(rw, "MISC3", ordTable));
                    command.Parameters.AddWithValue("@MISC4", GetVal(rw, "MISC4", ordTable));
                    command.Parameters.AddWithValue("@ORDERSUBTYPE", GetVal(rw, "ORDERSUBTYPE", ordTable));
                    command.Parameters.AddWithValue("@ORDERSOURCE", GetVal(rw, "ORDERSOURCE", ordTable));
                    command.Parameters.AddWithValue("@UNITS", GetVal(rw, "Units", ordTable));
                    command.Parameters.AddWithValue("@CLOSINGRATE", GetVal(rw, "CLOSINGRATE", ordTable));
                    command.Parameters.AddWithValue("@PRICENUM", GetVal(rw, "PRICENUM", ordTable).ToString());
                    command.Parameters.AddWithValue("@PRICEDEN", GetVal(rw, "PRICEDEN", ordTable));
                    command.Parameters.AddWithValue("@GENNUM", GetVal(rw, "GENNUM", ordTable));
                    command.Parameters.AddWithValue("@GENDEN", GetVal(rw, "GENDEN", ordTable));
                    command.Parameters.AddWithValue("@PURCHASETYPE", GetVal(rw, "PURCHASETYPE", ordTable));
                    command.Parameters.AddWithValue("@DEPOSITORYSETTLEMENT", GetVal(rw, "DEPOSITORYSETTLEMENT", ordTable));
                    command.Parameters.AddWithValue("@DPID", GetVal(rw, "DPID", ordTable));
                    command.Parameters.AddWithValue("@DPCLIENTCODE", GetVal(rw, "DPCLIENTCODE", ordTable));
                    command.Parameters.AddWithValue("@ORDERINGUSERCODE2", GetVal(rw, "ORDERINGUSERCODE2", ordTable));
                    command.Parameters.AddWithValue("@ORDERINGUSERCODE3", GetVal(rw, "ORDERINGUSERCODE3", ordTable));
                    command.Parameters.AddWithValue("@FOLIONO", GetVal(rw, "FOLIONO", ordTable));
                    command.Parameters.AddWithValue("@MOH", GetVal(rw, "MOH", ordTable));
                    // PROCLIENT is filled from the source column CLIENTTYPE.
                    command.Parameters.AddWithValue("@PROCLIENT", GetVal(rw, "CLIENTTYPE", ordTable));
                    cmndlist.Add(command);
                }


                // History rows carry no OMSID, SERIALNO or LOGINID, so SetSerialNo does not count
                // them when rebuilding serials.
                foreach (DataRow rw in OrdLogTable.Rows)
                {
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,VENUEEXECUTIONID,QUANTITY,PRICE,LASTEXECQTY,LASTEXECPRICE,PRICECONDITION,ENTERINGUSERCODE,"
                                                +"TRIGGERPRICE,CHANNEL,ORDERTIME,REMAININGQTY,VENUEERRORMESSAGE,VENUEERRORCODE,DISCLOSEDQUANTITY,LASTUPDATEDON,ECMESSAGECODE,ECMESSAGE) VALUES"
                                                + "(@TRANSID,@ORDERTYPE,@VENUEEXECUTIONID,@QUANTITY,@PRICE,@LASTEXECQTY,@LASTEXECPRICE,@PRICECONDITION,@ENTERINGUSERCODE,"
                                                +"@TRIGGERPRICE,@CHANNEL,@ORDERTIME,@REMAININGQTY,@VENUEERRORMESSAGE,@VENUEERRORCODE,@DISCLOSEDQUANTITY,@LASTUPDATEDON,@ECMESSAGECODE,@ECMESSAGE)");
                    command.Parameters.AddWithValue("@TRANSID", GetVal(rw, "TRANSID", OrdLogTable));
                    command.Parameters.AddWithValue("@ORDERTYPE", GetVal(rw, "ORDERTYPE", OrdLogTable));
                    command.Parameters.AddWithValue("@VENUEEXECUTIONID", GetVal(rw, "VENUEEXECUTIONID", OrdLogTable));
                    command.Parameters.AddWithValue("@QUANTITY", GetVal(rw, "QUANTITY", OrdLogTable));
                    command.Parameters.AddWithValue("@PRICE", GetVal(rw, "Price", OrdLogTable));
                    // Loaded history rows record no last fill quantity or price.
                    command.Parameters.AddWithValue("@LASTEXECQTY", 0);
                    command.Parameters.AddWithValue("@LASTEXECPRICE", 0);
                    command.Parameters.AddWithValue("@PRICECONDITION", GetVal(rw, "PRICECONDITION", OrdLogTable));
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", GetVal(rw, "ENTERINGUSERCODE", OrdLogTable));
                    command.Parameters.AddWithValue("@TRIGGERPRICE", GetVal(rw, "TRIGGERPRICE", OrdLogTable));
                    command.Parameters.AddWithValue("@CHANNEL", GetVal(rw, "CHANNEL", OrdLogTable));
                    command.Parameters.AddWithValue("@ORDERTIME", GetVal(rw, "ORDERTIME", OrdLogTable));
                    command.Parameters.AddWithValue("@REMAININGQTY", GetVal(rw, "REMAININGQTY", OrdLogTable));
                    command.Parameters.AddWithValue("@VENUEERRORMESSAGE", GetVal(rw, "VENUEERRORMESSAGE", OrdLogTable));
                    command.Parameters.AddWithValue("@VENUEERRORCODE", GetVal(rw, "VENUEERRORCODE", OrdLogTable));
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", GetVal(rw, "DISCLOSEDQUANTITY", OrdLogTable));
                    command.Parameters.AddWithValue("@LASTUPDATEDON", GetVal(rw, "LASTUPDATEDON", OrdLogTable));
                    command.Parameters.AddWithValue("@ECMESSAGECODE", GetVal(rw, "ECMESSAGECODE", OrdLogTable));
                    command.Parameters.AddWithValue("@ECMESSAGE", GetVal(rw, "ECMESSAGE", OrdLogTable));
                    cmndlist.Add(command);
                }

                // The result of the combined batch is returned.
                return database.executeCommand(cmndlist);
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "InsertGTCGTDORDERS");
                return false;
            }
        }

        /// <summary>
        /// Upserts the NETPOSITION row for one side of a product conversion, keyed by ordering
        /// user, venue, scrip and product type (the source product when isParent, else the target).
        /// Quantities and values come from the matching From or To fields of the message. Pending
        /// quantities and booked P&amp;L are set to 0, and the last trade price is set to the
        /// closing rate. The write result is ignored, and errors are only logged.
        /// </summary>
        public void InsertProductConversion(ProductTypeConversionResponseDTO ConversionStatus, bool isParent)
        {
            try
            {
                DataTable dt = null;
                OleDbCommand check;
                int iRecordExists = 0;
                
                // Counts the matching rows to decide between UPDATE and INSERT.
                check = new OleDbCommand("SELECT COUNT(*) FROM NETPOSITION WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE  AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                check.Parameters.AddWithValue("@ORDERINGUSERCODE", ConversionStatus.getOrderingUserCode());
                check.Parameters.AddWithValue("@VENUECODE", ConversionStatus.getVenueCode());
                check.Parameters.AddWithValue("@VENUESCRIPCODE", ConversionStatus.getVenueScripCode());
                check.Parameters.AddWithValue("@PRODUCTTYPE", isParent ? ConversionStatus.getFromProductType().ToString() : ConversionStatus.getToProductType().ToString());
                dt = database.getDataTable(check);
                // COUNT(*) always returns one row, so Rows[0] is present when the query succeeds.
                iRecordExists = Convert.ToInt32(dt.Rows[0][0].ToString());
                // The SQL text is chosen first, and parameters are then bound in the order that
                // statement's placeholders expect.
                if (iRecordExists > 0)
                {
                    //Update
                    check = new OleDbCommand("UPDATE NETPOSITION SET BOUGHTQTY=@BOUGHTQTY,SOLDQTY=@SOLDQTY,BUYVALNEW=@BUYVALNEW,SELLVALNEW=@SELLVALNEW,PENDINGBOUGHTQTY=@PENDINGBOUGHTQTY,PENDINGSOLDQTY=@PENDINGSOLDQTY,RECEIVEDBUYQTY=@RECEIVEDBUYQTY,"
                                                            + "RECEIVEDSELLQTY=@RECEIVEDSELLQTY,RECEIVEDBUYVAL=@RECEIVEDBUYVAL,RECEIVEDSELLVAL=@RECEIVEDSELLVAL,CONVERTEDBUYQTY=@CONVERTEDBUYQTY,CONVERTEDSELLQTY=@CONVERTEDSELLQTY,"
                                                            + "CONVERTEDBUYVAL=@CONVERTEDBUYVAL,CONVERTEDSELLVAL=@CONVERTEDSELLVAL,"
                                                            + "BOOKEDPANDL=@BOOKEDPANDL,LASTTRADEPRICE=@LASTTRADEPRICE WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                }
                else
                {
                    check = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,"+
                                                            "EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,"+
                                                            "RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE) VALUES "+
                                                            "(@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@ENTERINGUSERCODE,@BOUGHTQTY,"+
                                                            "@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@PENDINGBOUGHTQTY,@PENDINGSOLDQTY,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,"+
                                                            "@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@ORDERREPLYTYPE)");
                }
                // The INSERT needs the key and identity values before the quantities; the UPDATE
                // gets only its key values, after the quantities.
                if (iRecordExists <= 0)
                {
                    check.Parameters.AddWithValue("@ORDERINGUSERCODE", ConversionStatus.getOrderingUserCode());
                    check.Parameters.AddWithValue("@VENUECODE", ConversionStatus.getVenueCode());
                    check.Parameters.AddWithValue("@VENUESCRIPCODE", ConversionStatus.getVenueScripCode());
                    check.Parameters.AddWithValue("@PRODUCTTYPE", isParent ? ConversionStatus.getFromProductType().ToString() : ConversionStatus.getToProductType().ToString());
                    check.Parameters.AddWithValue("@SECURITYCODE", ConversionStatus.getSecurityCode());
                    check.Parameters.AddWithValue("@SERIES", ConversionStatus.getSeries());
                    check.Parameters.AddWithValue("@INSTRUMENTTYPE", ConversionStatus.getInstrumentType());
                    try
                    {
                        // A null expiry prints as an empty string and DateTime.MinValue matches
                        // its own string form; both store "". Any other date is stored as ddMMMyy
                        // with the month abbreviation of the current culture.
                        if (ConversionStatus.getExpirationDate().ToString() == DateTime.MinValue.ToString()|| ConversionStatus.getExpirationDate().ToString()=="")
                            check.Parameters.AddWithValue("@EXPIRATIONDATE", "");
                        else
                            check.Parameters.AddWithValue("@EXPIRATIONDATE", ConversionStatus.getExpirationDate().Value.ToString("ddMMMyy"));
                    }
                    catch
                    {
                        // A formatting failure still binds a placeholder value, so the positional
                        // order is kept.
                        check.Parameters.AddWithValue("@EXPIRATIONDATE", "");
                    }
                    check.Parameters.AddWithValue("@STRIKEPRICE", ConversionStatus.getStrikePrice().ToString());
                    check.Parameters.AddWithValue("@CALLPUT", ConversionStatus.getCallPut());
                    check.Parameters.AddWithValue("@STYLE", ConversionStatus.getStyle());
                    check.Parameters.AddWithValue("@ENTERINGUSERCODE", MdiTrading.loginID);
                }
                // Quantities and values are bound in the SET order of the UPDATE, which also
                // matches the middle of the INSERT. A conversion carries no pending quantities,
                // booked P&L or reply type, so those are written as 0.
                check.Parameters.AddWithValue("@BOUGHTQTY", isParent ? ConversionStatus.getFrmBuyQty().ToString() : ConversionStatus.getToBuyQty().ToString());
                check.Parameters.AddWithValue("@SOLDQTY", isParent ? ConversionStatus.getFrmSellQty().ToString() : ConversionStatus.getToSellQty().ToString());
                check.Parameters.AddWithValue("@BUYVALNEW", isParent ? ConversionStatus.getFrmBuyVal().ToString() : ConversionStatus.getToBuyVal().ToString());
                check.Parameters.AddWithValue("@SELLVALNEW", isParent ? ConversionStatus.getFrmSellVal().ToString() : ConversionStatus.getToSellVal().ToString());
                check.Parameters.AddWithValue("@PENDINGBOUGHTQTY", "0");
                check.Parameters.AddWithValue("@PENDINGSOLDQTY", "0");
                check.Parameters.AddWithValue("@RECEIVEDBUYQTY", isParent ? ConversionStatus.getFrmReceivedBuyQty().ToString() : ConversionStatus.getToReceivedBuyQty().ToString());
                check.Parameters.AddWithValue("@RECEIVEDSELLQTY", isParent ? ConversionStatus.getFrmReceivedSellQty().ToString() : ConversionStatus.getToReceivedSellQty().ToString());
                check.Parameters.AddWithValue("@RECEIVEDBUYVAL", isParent ? ConversionStatus.getFrmReceivedBuyVal().ToString() : ConversionStatus.getToReceivedBuyVal().ToString());
                check.Parameters.AddWithValue("@RECEIVEDSELLVAL", isParent ? ConversionStatus.getFrmReceivedSellVal().ToString() : ConversionStatus.getToReceivedSellVal().ToString());
                check.Parameters.AddWithValue("@CONVERTEDBUYQTY", isParent ? ConversionStatus.getFrmConvertedBuyQty().ToString() : ConversionStatus.getToConvertedBuyQty().ToString());
                check.Parameters.AddWithValue("@CONVERTEDSELLQTY", isParent ? ConversionStatus.getFrmConvertedSellQty().ToString() : ConversionStatus.getToConvertedSellQty().ToString());
                check.Parameters.AddWithValue("@CONVERTEDBUYVAL", isParent ? ConversionStatus.getFrmConvertedBuyVal().ToString() : ConversionStatus.getToConvertedBuyVal().ToString());
                check.Parameters.AddWithValue("@CONVERTEDSELLVAL", isParent ? ConversionStatus.getFrmConvertedSellVal().ToString() : ConversionStatus.getToConvertedSellVal().ToString());
                check.Parameters.AddWithValue("@BOOKEDPANDL", "0");
                check.Parameters.AddWithValue("@LASTTRADEPRICE", ConversionStatus.getClosingRate().ToString());
                // Only a new row gets the price and general factors set to 1, the lot size taken
                // from the message's units, and reply type 0.
                if (iRecordExists <= 0)
                {
                    // These six parameters fill the tail of the INSERT VALUES list.
                    check.Parameters.AddWithValue("@PRICENUM", "1");
                    check.Parameters.AddWithValue("@PRICEDEN", "1");
                    check.Parameters.AddWithValue("@GENNUM", "1");
                    check.Parameters.AddWithValue("@GENDEN", "1");
                    check.Parameters.AddWithValue("@LOTSIZE", ConversionStatus.getUnits().ToString());
                    check.Parameters.AddWithValue("@ORDERREPLYTYPE", 0);
                }
                else
                {
                    // For the UPDATE, the four key values come last, matching the WHERE clause.
                    check.Parameters.AddWithValue("@ORDERINGUSERCODE", ConversionStatus.getOrderingUserCode());
                    check.Parameters.AddWithValue("@VENUECODE", ConversionStatus.getVenueCode());
                    check.Parameters.AddWithValue("@VENUESCRIPCODE", ConversionStatus.getVenueScripCode());
                    check.Parameters.AddWithValue("@PRODUCTTYPE", isParent ? ConversionStatus.getFromProductType().ToString() : ConversionStatus.getToProductType().ToString());
                }
                // The affected-row count is not checked; a write that affects nothing goes
                // unnoticed.
                database.executeCommand(check);                
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "InsertProductConversion");
            }
        }

        /// <summary>
        /// Upserts the NETPOSITION row for an order, using the position figures carried on the
        /// status message itself. It acts only on reply types 9 to 13 and ignores every other type.
        /// Errors are logged and never reported to the caller.
        /// </summary>
        public void InsertNetPosition(OrderStatusDTO objStatusDto)
        {
            try
            {
                int OrderReplyType = objStatusDto.getReplyType();
                // Reply types outside 9–13 leave the position untouched.
                if (OrderReplyType == 9 || OrderReplyType == 10 || OrderReplyType == 11 || OrderReplyType == 12 || OrderReplyType == 13)
                {
                    DataTable dt = null;
                    OleDbCommand check;
                    int iRecordExists = 0;

                    // Row identity is ordering user, venue, scrip and product type.
                    check = new OleDbCommand("SELECT COUNT(*) FROM NETPOSITION WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE  AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                    check.Parameters.AddWithValue("@ORDERINGUSERCODE", objStatusDto.getOrderingUserCode());
                    check.Parameters.AddWithValue("@VENUECODE", objStatusDto.getVenueCode());
                    check.Parameters.AddWithValue("@VENUESCRIPCODE", objStatusDto.getVenueScripCode());
                    check.Parameters.AddWithValue("@PRODUCTTYPE", objStatusDto.getProductType().ToString());
                    dt = database.getDataTable(check);
                    // The count decides UPDATE or INSERT.
                    iRecordExists = Convert.ToInt32(dt.Rows[0][0].ToString());
                    if (iRecordExists > 0)
                    {
                        //Update
                        check = new OleDbCommand("UPDATE NETPOSITION SET BOUGHTQTY=@BOUGHTQTY,SOLDQTY=@SOLDQTY,BUYVALNEW=@BUYVALNEW,SELLVALNEW=@SELLVALNEW,PENDINGBOUGHTQTY=@PENDINGBOUGHTQTY,PENDINGSOLDQTY=@PENDINGSOLDQTY,RECEIVEDBUYQTY=@RECEIVEDBUYQTY,"
                                                                + "RECEIVEDSELLQTY=@RECEIVEDSELLQTY,RECEIVEDBUYVAL=@RECEIVEDBUYVAL,RECEIVEDSELLVAL=@RECEIVEDSELLVAL,CONVERTEDBUYQTY=@CONVERTEDBUYQTY,CONVERTEDSELLQTY=@CONVERTEDSELLQTY,"
                                                                + "CONVERTEDBUYVAL=@CONVERTEDBUYVAL,CONVERTEDSELLVAL=@CONVERTEDSELLVAL,"
                                                                + "BOOKEDPANDL=@BOOKEDPANDL,LASTTRADEPRICE=@LASTTRADEPRICE WHERE ORDERINGUSERCODE=@ORDERINGUSERCODE AND VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE AND PRODUCTTYPE=@PRODUCTTYPE ");
                    }
                    else
                    {
                        check = new OleDbCommand("INSERT INTO NETPOSITION (ORDERINGUSERCODE,VENUECODE,VENUESCRIPCODE,PRODUCTTYPE,SECURITYCODE,SERIES,INSTRUMENTTYPE,"+
                                                                "EXPIRATIONDATE,STRIKEPRICE,CALLPUT,STYLE,ENTERINGUSERCODE,BOUGHTQTY,SOLDQTY,BUYVALNEW,SELLVALNEW,PENDINGBOUGHTQTY,PENDINGSOLDQTY,RECEIVEDBUYQTY,RECEIVEDSELLQTY,RECEIVEDBUYVAL,"+
                                                                "RECEIVEDSELLVAL,CONVERTEDBUYQTY,CONVERTEDSELLQTY,CONVERTEDBUYVAL,CONVERTEDSELLVAL,BOOKEDPANDL,LASTTRADEPRICE,PRICENUM,PRICEDEN,GENNUM,GENDEN,LOTSIZE,ORDERREPLYTYPE) VALUES "+
                                                                "(@ORDERINGUSERCODE,@VENUECODE,@VENUESCRIPCODE,@PRODUCTTYPE,@SECURITYCODE,@SERIES,@INSTRUMENTTYPE,@EXPIRATIONDATE,@STRIKEPRICE,@CALLPUT,@STYLE,@ENTERINGUSERCODE,@BOUGHTQTY,"+
                                                                "@SOLDQTY,@BUYVALNEW,@SELLVALNEW,@PENDINGBOUGHTQTY,@PENDINGSOLDQTY,@RECEIVEDBUYQTY,@RECEIVEDSELLQTY,@RECEIVEDBUYVAL,@RECEIVEDSELLVAL,@CONVERTEDBUYQTY,"+
                                                                "@CONVERTEDSELLQTY,@CONVERTEDBUYVAL,@CONVERTEDSELLVAL,@BOOKEDPANDL,@LASTTRADEPRICE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,@LOTSIZE,@ORDERREPLYTYPE)");
                    }
                    // Identity columns are bound only for an INSERT, ahead of the quantities as
                    // the VALUES list requires.
                    if (iRecordExists <= 0)
                    {
                        check.Parameters.AddWithValue("@ORDERINGUSERCODE", objStatusDto.getOrderingUserCode());
                        check.Parameters.AddWithValue("@VENUECODE", objStatusDto.getVenueCode());
                        check.Parameters.AddWithValue("@VENUESCRIPCODE", objStatusDto.getVenueScripCode());
                        check.Parameters.AddWithValue("@PRODUCTTYPE", objStatusDto.getProductType().ToString());
                        check.Parameters.AddWithValue("@SECURITYCODE", objStatusDto.getSecurityCode());
                        check.Parameters.AddWithValue("@SERIES", objStatusDto.getSeries());
                        check.Parameters.AddWithValue("@INSTRUMENTTYPE", objStatusDto.getInstrumentType());
                        // Null or DateTime.MinValue expiry is stored as an empty string; otherwise
                        // as ddMMMyy.
                        if (objStatusDto.getExpirationDate().ToString()==DateTime.MinValue.ToString() || objStatusDto.getExpirationDate().ToString()=="")
                            check.Parameters.AddWithValue("@EXPIRATIONDATE", "");
                        else
                            check.Parameters.AddWithValue("@EXPIRATIONDATE", objStatusDto.getExpirationDate().Value.ToString("ddMMMyy"));
                        check.Parameters.AddWithValue("@STRIKEPRICE", objStatusDto.getStrikePrice().ToString());
                        check.Parameters.AddWithValue("@CALLPUT", objStatusDto.getCallPut());
                        check.Parameters.AddWithValue("@STYLE", objStatusDto.getStyle());
                        // The entering user comes from the message here, whereas
                        // InsertProductConversion uses the application login.
                        check.Parameters.AddWithValue("@ENTERINGUSERCODE", objStatusDto.getEnteringUserCode());
                    }
                    // The sixteen quantity and value parameters follow the SET order of the UPDATE
                    // and the middle of the INSERT VALUES list.
                    check.Parameters.AddWithValue("@BOUGHTQTY", objStatusDto.getBoughtQty().ToString());
                    check.Parameters.AddWithValue("@SOLDQTY", objStatusDto.getSoldQty().ToString());
                    // The buy and sell values come from the To-side value fields of the message,
                    // and the received figures from its From-side fields.
                    check.Parameters.AddWithValue("@BUYVALNEW", objStatusDto.getToBuyVal().ToString());
                    check.Parameters.AddWithValue("@SELLVALNEW", objStatusDto.getToSellVal().ToString());
                    check.Parameters.AddWithValue("@PENDINGBOUGHTQTY", objStatusDto.getPendingBoughtQty().ToString());
                    check.Parameters.AddWithValue("@PENDINGSOLDQTY", objStatusDto.getPendingSoldQty().ToString());
                    check.Parameters.AddWithValue("@RECEIVEDBUYQTY", objStatusDto.getFrmReceivedBuyQty().ToString());
                    check.Parameters.AddWithValue("@RECEIVEDSELLQTY", objStatusDto.getFrmReceivedSellQty().ToString());
                    check.Parameters.AddWithValue("@RECEIVEDBUYVAL", objStatusDto.getFrmReceivedBuyVal().ToString());
                    check.Parameters.AddWithValue("@RECEIVEDSELLVAL", objStatusDto.getFrmReceivedSellVal().ToString());
                    check.Parameters.AddWithValue("@CONVERTEDBUYQTY", objStatusDto.getToConvertedBuyQty().ToString());
                    check.Parameters.AddWithValue("@CONVERTEDSELLQTY", objStatusDto.getToConvertedSellQty().ToString());
                    check.Parameters.AddWithValue("@CONVERTEDBUYVAL", objStatusDto.getToConvertedBuyVal().ToString());
                    check.Parameters.AddWithValue("@CONVERTEDSELLVAL", objStatusDto.getToConvertedSellVal().ToString());
                    check.Parameters.AddWithValue("@BOOKEDPANDL", objStatusDto.getBookedPandL().ToString());
                    // The last trade price is the message's last execution price.
                    check.Parameters.AddWithValue("@LASTTRADEPRICE", objStatusDto.getLastExecPrice().ToString());
                    // A new row also stores the price and general numerator and denominator, the
                    // lot size, and the reply type that created it.
                    if (iRecordExists <= 0)
                    {
                        check.Parameters.AddWithValue("@PRICENUM", objStatusDto.getPriceNumerator().ToString());
                        check.Parameters.AddWithValue("@PRICEDEN", objStatusDto.getPriceDenominator().ToString());
                        check.Parameters.AddWithValue("@GENNUM", objStatusDto.getGeneralNumerator().ToString());
                        check.Parameters.AddWithValue("@GENDEN", objStatusDto.getGeneralDenominator().ToString());
                        check.Parameters.AddWithValue("@LOTSIZE", objStatusDto.getLotSize().ToString());
                        check.Parameters.AddWithValue("@ORDERREPLYTYPE", objStatusDto.getReplyType());
                    }
                    else
                    {
                        // For an UPDATE, the key values go last to fill the WHERE placeholders.
                        check.Parameters.AddWithValue("@ORDERINGUSERCODE", objStatusDto.getOrderingUserCode());
                        check.Parameters.AddWithValue("@VENUECODE", objStatusDto.getVenueCode());
                        check.Parameters.AddWithValue("@VENUESCRIPCODE", objStatusDto.getVenueScripCode());
                        check.Parameters.AddWithValue("@PRODUCTTYPE", objStatusDto.getProductType().ToString());
                    }
                    // The result is not checked.
                    database.executeCommand(check);
                }
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "InsertNetPosision");
            }
        }

        /// <summary>
        /// Writes a GTC/GTD order status into ORD and ORDLOG, using the same stale-message rules as
        /// updateToLocalDatabase. It has no error or order-type filter, writes no MessageSlNo row,
        /// and leaves lngMessageSlNo, the dictionary and the net position untouched. Returns the
        /// batch result, or false after logging an exception.
        /// </summary>
        public bool updateGTCGTDOrdersToLocalDatabase(OrderStatusDTO OrderStatus)
        {
            long cnt;
            int dbstatus = 0;
            decimal dbExecQty = 0;
            int ordstatus = 0;
            decimal ordExecQty = 0;
            decimal dbQuantity = 0;
            decimal ordQuantity = 0;
            string expdate = "";
            List<OleDbCommand> cmndlist = new List<OleDbCommand>();
            OleDbCommand command;
            try
            {
                    // Unlike the other writers, every message reaches the ORD lookup here,
                    // whatever its header error code or order type.
                    cnt = 0;
                    bool skipOrderUpdate = false;
                    command = new OleDbCommand("SELECT STATUS,EXECQTY,QUANTITY FROM ORD WHERE TRANSID=@TRANSID AND LEGNO = @LEGID");
                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID().ToString());
                    command.Parameters.AddWithValue("@LEGID", OrderStatus.getLegNO());
                    DataTable dt = database.getDataTable(command);
                    cnt = dt.Rows.Count;

                    if (cnt > 0)
                    {
                        dbstatus = (int)dt.Rows[0]["STATUS"];
                        dbExecQty = (decimal)dt.Rows[0]["EXECQTY"];
                        ordstatus = OrderStatus.getOrderStatus();
                        ordExecQty = (decimal)OrderStatus.getExecQty();

                        // A stored status 4 is overwritten only on a quantity change; other stored
                        // statuses follow the stale rule in the next test.
                        if (dbstatus == 4)        //for pending modified-for pending requests, execqty may be updated first.so take into account qty modified
                        {
                            dbQuantity = (decimal)dt.Rows[0]["QUANTITY"];
                            ordQuantity = (decimal)OrderStatus.getQty();
                            if (dbQuantity == ordQuantity)
                                skipOrderUpdate = true;
                        }
                        else if ((dbstatus == 5 && ordstatus == 5 && dbExecQty > ordExecQty) || (dbstatus > ordstatus && ordstatus != 6 && ordstatus != 5 && ordstatus != 4 && dbstatus != 11)) //rejected/partially executed != completly executed , do not update
                            skipOrderUpdate = true;

                        // The SET list ends at DNC, with no FREQUENCY, DAYSORDATES, PERIODICITY or
                        // MONTHCOMBINATION, matching the binds below.
                        command = new OleDbCommand("UPDATE ORD SET ORDERID=IIF(@ORDERID IS NULL,ORDERID,@ORDERID),ORDERTYPE=@ORDERTYPE,BUYORSELL=@BUYORSELL,QUANTITY=@QUANTITY,PRICE=@PRICE,STATUS=@STATUS,EXECQTY=@EXECQTY,EXECAVGRATE=@EXECAVGRATE," +
                                                    "ORDERINGUSERCODE=@ORDERINGUSERCODE,ORDERINGACCOUNTID=@ORDERINGACCOUNTID,PRODUCTTYPE=@PRODUCTTYPE,SEGMENT=@SEGMENT," +
                                                    "VENUECODE=@VENUECODE,PRICECONDITION=@PRICECONDITION,SECURITYCODE=@SECURITYCODE,INSTRUMENTTYPE=@INSTRUMENTTYPE,SERIES=@SERIES,STRIKEPRICE=@STRIKEPRICE," +
                                                    "EXPIRATIONDATE=@EXPIRATIONDATE,CALLPUT=@CALLPUT,STYLE=@STYLE,IOC=@IOC,DISCLOSEDQUANTITY=@DISCLOSEDQUANTITY,TRIGGERPRICE=@TRIGGERPRICE,PENDINGMODIFY=@PENDINGMODIFY," +
                                                    "MARKETPHASE=@MARKETPHASE,ORDERREPLYTIME=@ORDERREPLYTIME,CURRENCYCODE=@CURRENCYCODE,CHANNEL=@CHANNEL,TIFCD=@TIFCD,TIFDATE=@TIFDATE,CUSTODIANID=@CUSTODIANID," +
                                                    "REDUCEDQTY=@REDUCEDQTY,ANYWHEREORDER=@ANYWHEREORDER,ENTERINGUSERCODE=@ENTERINGUSERCODE,ENTERINGACCOUNTID=@ENTERINGACCOUNTID,VENUESCRIPCODE=@VENUESCRIPCODE," +
                                                    "BOOKEDPRICE=@BOOKEDPRICE,EXTERNALTRANSID=@EXTERNALTRANSID,MISC3=@MISC3,MISC4=@MISC4,ORDERSUBTYPE=@ORDERSUBTYPE,ORDERSOURCE=@ORDERSOURCE,UNITS=@UNITS,CLOSINGRATE=@CLOSINGRATE," +
                                                    "LOTSIZE=@LOTSIZE,PRICENUM=@PRICENUM,PRICEDEN=@PRICEDEN,GENNUM=@GENNUM,GENDEN=@GENDEN,PURCHASETYPE=@PURCHASETYPE," +
                                                    "DEPOSITORYSETTLEMENT=@DEPOSITORYSETTLEMENT,DPID=@DPID,DPCLIENTCODE=@DPCLIENTCODE,ORDERINGUSERCODE2=@ORDERINGUSERCODE2," +
                                                    "ORDERINGUSERCODE3=@ORDERINGUSERCODE3,FOLIONO=@FOLIONO,MOH=@MOH,PROCLIENT=@PROCLIENT,REMARKS=@REMARKS, LASTUPDATEDON=@LASTUPDATEDON,SEQUENCEID=@SEQUENCEID,DNC=@DNC  " +
                                                    " WHERE TRANSID=@TRANSID AND LEGNO=@LEGNO");
                    }
                    else if (cnt == 0)
                    {
                        // The INSERT lists the same columns as the UPDATE, with TRANSID and LEGNO
                        // first.
                        command = new OleDbCommand("INSERT INTO ORD(TRANSID,LEGNO,ORDERID,ORDERTYPE,BUYORSELL,QUANTITY,PRICE,STATUS,EXECQTY,EXECAVGRATE,ORDERINGUSERCODE,ORDERINGACCOUNTID,"
                                                    + "PRODUCTTYPE,SEGMENT,VENUECODE,PRICECONDITION,SECURITYCODE,INSTRUMENTTYPE,SERIES,STRIKEPRICE,EXPIRATIONDATE,CALLPUT,STYLE,IOC,DISCLOSEDQUANTITY,TRIGGERPRICE,PENDINGMODIFY,MARKETPHASE,"
                                                    + "ORDERREPLYTIME,CURRENCYCODE,CHANNEL,TIFCD,TIFDATE,CUSTODIANID,REDUCEDQTY,ANYWHEREORDER,ENTERINGUSERCODE,ENTERINGACCOUNTID,VENUESCRIPCODE,BOOKEDPRICE,"
                                                    + "EXTERNALTRANSID,MISC3,MISC4,ORDERSUBTYPE,ORDERSOURCE,UNITS,CLOSINGRATE,LOTSIZE,PRICENUM,PRICEDEN,GENNUM,GENDEN,PURCHASETYPE,DEPOSITORYSETTLEMENT,DPID,DPCLIENTCODE,ORDERINGUSERCODE2,ORDERINGUSERCODE3,FOLIONO,MOH,PROCLIENT,REMARKS,LASTUPDATEDON,SEQUENCEID,DNC)"
                                                    + "VALUES(@TRANSID,@LEGNO,@ORDERID,@ORDERTYPE,@BUYORSELL,@QUANTITY,@PRICE,@STATUS,@EXECQTY,@EXECAVGRATE,@ORDERINGUSERCODE,@ORDERINGACCOUNTID,"
                                                    + "@PRODUCTTYPE,@SEGMENT,@VENUECODE,@PRICECONDITION,@SECURITYCODE,@INSTRUMENTTYPE,@SERIES,@STRIKEPRICE,EXPIRATIONDATE,@CALLPUT,@STYLE,@IOC,@DISCLOSEDQUANTITY,@TRIGGERPRICE,"
                                                    + "@PENDINGMODIFY,@MARKETPHASE,@ORDERREPLYTIME,@CURRENCYCODE,@CHANNEL,@TIFCD,@TIFDATE,@CUSTODIANID,@REDUCEDQTY,@ANYWHEREORDER,@ENTERINGUSERCODE,@ENTERINGACCOUNTID,"
                                                    + "@VENUESCRIPCODE,@BOOKEDPRICE,@EXTERNALTRANSID,@MISC3,@MISC4,@ORDERSUBTYPE,@ORDERSOURCE,@UNITS,@CLOSINGRATE,@LOTSIZE,@PRICENUM,@PRICEDEN,@GENNUM,@GENDEN,"
                                                    + "@PURCHASETYPE,@DEPOSITORYSETTLEMENT,@DPID,@DPCLIENTCODE,@ORDERINGUSERCODE2,@ORDERINGUSERCODE3,@FOLIONO,@MOH,@PROCLIENT,@REMARKS,@LASTUPDATEDON,@SEQUENCEID,@DNC)");

                        command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                        command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                    }

                    // The ORD command is bound and queued only when the stale check allows it.
                    if (!skipOrderUpdate)
                    {
                        //update queries
                        command.Parameters.AddWithValue("@ORDERID", OrderStatus.getOrderID());
                        command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getOrderType());
                        command.Parameters.AddWithValue("@BUYORSELL", OrderStatus.getBuySell());
                        command.Parameters.AddWithValue("@QUANTITY", OrderStatus.getQty());
                        command.Parameters.AddWithValue("@PRICE", Math.Round(OrderStatus.getPrice(), 4));
                        command.Parameters.AddWithValue("@STATUS", OrderStatus.getOrderStatus());
                        command.Parameters.AddWithValue("@EXECQTY", OrderStatus.getExecQty());
                        command.Parameters.AddWithValue("@EXECAVGRATE", OrderStatus.getExecAvgRate());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE", OrderStatus.getOrderingUserCode());
                        command.Parameters.AddWithValue("@ORDERINGACCOUNTID", OrderStatus.getOrderingAccountID());
                        command.Parameters.AddWithValue("@PRODUCTTYPE", OrderStatus.getProductType());
                        command.Parameters.AddWithValue("@SEGMENT", OrderStatus.getSegment());
                        command.Parameters.AddWithValue("@VENUECODE", OrderStatus.getVenueCode());
                        command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                        command.Parameters.AddWithValue("@SECURITYCODE", OrderStatus.getSecurityCode());
                        command.Parameters.AddWithValue("@INSTRUMENTTYPE", OrderStatus.getInstrumentType());
                        command.Parameters.AddWithValue("@SERIES", OrderStatus.getSeries());
                        command.Parameters.AddWithValue("@STRIKEPRICE", OrderStatus.getStrikePrice());
                        // For segment 2 the expiry is read through .Value with no HasValue test,
                        // so a null expiry throws InvalidOperationException. The catch then
                        // returns false and nothing is written.
                        if (OrderStatus.getSegment() == 2)
                        {
                            // A DateTime.MinValue expiry leaves expdate empty.
                            if (OrderStatus.getExpirationDate().Value != DateTime.MinValue)
                            {
                                DateTime exp = OrderStatus.getExpirationDate().Value;
                                expdate = exp.Day.ToString() + ((MonthType)exp.Month).ToString() + exp.Year.ToString().Substring(2, 2);
                            }
                        }
                        command.Parameters.AddWithValue("@EXPIRATIONDATE", expdate);
                        command.Parameters.AddWithValue("@CALLPUT", OrderStatus.getCallPut());
                        command.Parameters.AddWithValue("@STYLE", OrderStatus.getStyle());
                        command.Parameters.AddWithValue("@IOC", OrderStatus.getIoc());
                        command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                        command.Parameters.AddWithValue("@TRIGGERPRICE", OrderStatus.getTriggerPrice());
                        command.Parameters.AddWithValue("@PENDINGMODIFY", OrderStatus.getPendingModify());
                        command.Parameters.AddWithValue("@MARKETPHASE", OrderStatus.getMktPhaseCD());
                        command.Parameters.AddWithValue("@ORDERREPLYTIME", OrderStatus.getOrderReplyTime());
                        command.Parameters.AddWithValue("@CURRENCYCODE", OrderStatus.getCurrencyCode());
                        command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                        command.Parameters.AddWithValue("@TIFCD", OrderStatus.getTifCD());
                        command.Parameters.AddWithValue("@TIFDATE", OrderStatus.getTifDate());
                        command.Parameters.AddWithValue("@CUSTODIANID", OrderStatus.getCustodianID());
                        command.Parameters.AddWithValue("@REDUCEDQTY", OrderStatus.getReducedQty());
                        command.Parameters.AddWithValue("@ANYWHEREORDER", OrderStatus.getAnywhereOrder());
                        command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                        command.Parameters.AddWithValue("@ENTERINGACCOUNTID", OrderStatus.getEnteringAccountID());
                        command.Parameters.AddWithValue("@VENUESCRIPCODE", OrderStatus.getVenueScripCode());
                        command.Parameters.AddWithValue("@BOOKEDPRICE", OrderStatus.getBookedPrice());
                        command.Parameters.AddWithValue("@EXTERNALTRANSID", OrderStatus.getExternalTransID());
                        command.Parameters.AddWithValue("@MISC3", OrderStatus.getMisc3());
                        command.Parameters.AddWithValue("@MISC4", OrderStatus.getMisc4());
                        command.Parameters.AddWithValue("@ORDERSUBTYPE", OrderStatus.getOrderSubType());
                        command.Parameters.AddWithValue("@ORDERSOURCE", OrderStatus.getOrderSource());
                        command.Parameters.AddWithValue("@UNITS", OrderStatus.getUnits());
                        command.Parameters.AddWithValue("@CLOSINGRATE", OrderStatus.getClosingRate());
                        command.Parameters.AddWithValue("@LOTSIZE", OrderStatus.getLotSize());
                        command.Parameters.AddWithValue("@PRICENUM", OrderStatus.getPriceNumerator());
                        command.Parameters.AddWithValue("@PRICEDEN", OrderStatus.getPriceDenominator());
                        command.Parameters.AddWithValue("@GENNUM", OrderStatus.getGeneralNumerator());
                        command.Parameters.AddWithValue("@GENDEN", OrderStatus.getGeneralDenominator());
                        command.Parameters.AddWithValue("@PURCHASETYPE", OrderStatus.getPurchaseType());
                        command.Parameters.AddWithValue("@DEPOSITORYSETTLEMENT", OrderStatus.getDepositorySettlement());
                        command.Parameters.AddWithValue("@DPID", OrderStatus.getDpId());
                        command.Parameters.AddWithValue("@DPCLIENTCODE", OrderStatus.getDpClientCode());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE2", OrderStatus.getClientid2());
                        command.Parameters.AddWithValue("@ORDERINGUSERCODE3", OrderStatus.getClientid3());
                        command.Parameters.AddWithValue("@FOLIONO", OrderStatus.getFolioNumber());
                        command.Parameters.AddWithValue("@MOH", OrderStatus.getMOH());
                        command.Parameters.AddWithValue("@PROCLIENT", OrderStatus.getProClient());
                        command.Parameters.AddWithValue("@REMARKS", OrderStatus.getRemarks());
                        // Server time from MdiTrading, with a colon before the milliseconds.
                        command.Parameters.AddWithValue("@LASTUPDATEDON", MdiTrading.M_ServerTime.ToString("yyyy-MM-dd HH:mm:ss:fff"));
                        command.Parameters.AddWithValue("@SEQUENCEID", OrderStatus.getSequenceID());
                        command.Parameters.AddWithValue("@DNC", OrderStatus.getDnc());
                        


                        // The update path appends the WHERE keys last; the insert path bound them
                        // first.
                        if (cnt == 1)
                        {
                            command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                            command.Parameters.AddWithValue("@LEGNO", OrderStatus.getLegNO());
                        }
                        cmndlist.Add(command);
                    }

                    // A history row is written for every call, even when the ORD row is skipped.
                    command = new OleDbCommand("INSERT INTO ORDLOG(TRANSID,ORDERTYPE,QUANTITY,PRICE,LASTEXECQTY,LASTEXECPRICE,PRICECONDITION,TRIGGERPRICE,CHANNEL,ORDERTIME,REMAININGQTY,"
                                                + "VENUEERRORMESSAGE,VENUEERRORCODE,DISCLOSEDQUANTITY,ENTERINGUSERCODE,VENUEEXECUTIONID,ECMESSAGECODE,ECMESSAGE,LASTUPDATEDON,OMSID,SERIALNO,LOGINID) VALUES "
                                                + "(@TRANSID,@ORDERTYPE,@QUANTITY,@PRICE,@LASTEXECQTY,@LASTEXECPRICE,@PRICECONDITION,@TRIGGERPRICE,@CHANNEL,@ORDERTIME,@REMAININGQTY,"
                                                + "@VENUEERRORMESSAGE,@VENUEERRORCODE,@DISCLOSEDQUANTITY,@ENTERINGUSERCODE,@VENUEEXECUTIONID,@ECMESSAGECODE,@ECMESSAGE,@LASTUPDATEDON,@OMSID,@SERIALNO,@LOGINID)");


                    command.Parameters.AddWithValue("@TRANSID", OrderStatus.getTransID());
                    // The reply type is logged as ORDERTYPE unless it is 0.
                    command.Parameters.AddWithValue("@ORDERTYPE", OrderStatus.getReplyType() == 0 ? OrderStatus.getOrderType() : OrderStatus.getReplyType());
                    double qty, lastexecqty, lastexecprice, execavgrate, triggerprice;
                    if (OrderStatus.getReplyType() == 13) // Execution reply
                    {
                        qty = OrderStatus.getExecQty();
                        lastexecqty = OrderStatus.getLastExecQty();
                        lastexecprice = OrderStatus.getLastExecPrice();
                        execavgrate = OrderStatus.getExecAvgRate();
                        triggerprice = 0;
                    }
                    else if (OrderStatus.getReplyType() == 11)
                    {
                        qty = 0;
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = 0;
                        triggerprice = 0;
                    }
                    else
                    {
                        qty = OrderStatus.getQty();
                        lastexecqty = 0;
                        lastexecprice = 0;
                        execavgrate = OrderStatus.getPrice();
                        triggerprice = OrderStatus.getTriggerPrice();
                    }
                    command.Parameters.AddWithValue("@QUANTITY", qty);
                    command.Parameters.AddWithValue("@PRICE", execavgrate);
                    command.Parameters.AddWithValue("@LASTEXECQTY", lastexecqty);
                    command.Parameters.AddWithValue("@LASTEXECPRICE", lastexecprice);
                    command.Parameters.AddWithValue("@PRICECONDITION", OrderStatus.getPriceCondition());
                    command.Parameters.AddWithValue("@TRIGGERPRICE", triggerprice);
                    command.Parameters.AddWithValue("@CHANNEL", OrderStatus.getChannel());
                    command.Parameters.AddWithValue("@ORDERTIME", OrderStatus.getOrderReplyTime());
                    command.Parameters.AddWithValue("@REMAININGQTY", OrderStatus.getRemainingQty());
                    command.Parameters.AddWithValue("@VENUEERRORMESSAGE", OrderStatus.getVenueErrorMessage() ?? "");
                    command.Parameters.AddWithValue("@VENUEERRORCODE", OrderStatus.getVenueErrorCode() ?? "");
                    command.Parameters.AddWithValue("@DISCLOSEDQUANTITY", OrderStatus.getDiscloseQty());
                    command.Parameters.AddWithValue("@ENTERINGUSERCODE", OrderStatus.getEnteringUserCode());
                    // As in updateSyncDataToLocalDatabase, VENUEEXECUTIONID stores the integer
                    // parsed from trimmed Misc5, so text that does not parse as an integer is
                    // stored as 0.
                    if (OrderStatus.getMisc5() != null)
                    {
                        int ivenue = 0;
                        int.TryParse(OrderStatus.getMisc5().Trim(), out ivenue);
                        // For example, " 987 " is stored as 987.
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", ivenue);
                    }
                    else
                        command.Parameters.AddWithValue("@VENUEEXECUTIONID", "");
                    command.Parameters.AddWithValue("@ECMESSAGECODE", OrderStatus.getEcMessageCode() ?? "");
                    command.Parameters.AddWithValue("@ECMESSAGE", OrderStatus.getEcMessage() ?? "");
                    command.Parameters.AddWithValue("@LASTUPDATEDON", DateTime.Now.Add(mivoBexCache.LocalTimeDifference).ToString("yyyy-MM-dd HH:mm:ss.fff"));
                    command.Parameters.AddWithValue("@OMSID", OrderStatus.getOmsID());
                    command.Parameters.AddWithValue("@SERIALNO", OrderStatus.getMsgSerialNo());
                    command.Parameters.AddWithValue("@LOGINID", strUserCode);
                    cmndlist.Add(command);

                    // The ORD and ORDLOG commands go to executeCommand in one call, and its result
                    // is returned directly.
                    bool execResult = database.executeCommand(cmndlist);
                    return execResult;
            }
            catch (Exception ex)
            {
                mivoBex.FBLogging.Logger.WriteErrorLog(ex, "updateGTCGTDOrdersToLocalDatabase");
                return false;
            }
        }
    }
}
