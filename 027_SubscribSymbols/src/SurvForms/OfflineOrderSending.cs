/*
 * Loads offline orders from the database into a grid, lets the user tick rows, and sends the
 * ticked rows as new orders through OMSWrapper on background threads. GetOfflineSecurities fills
 * both DtSqrff and the grid. SendOrderFromGrid counts the sendable ticked rows into rowCountOrder
 * and queues the matching DtSqrff rows through AddingToQueue. A handler thread
 * (ProcessHandleThread) then hands the queue out to worker threads, each of which sends one row
 * through NewOrderToOms and reports the outcome back to the grid through gridUpdation. The Status
 * text ties the steps together: " " means unsent, "Send" means accepted and "Failed" means
 * rejected, and it gates both editing and resending.
 */
namespace SubscribSymbols.SurvForms
{
    using C1.Win.C1FlexGrid.Classic;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;
    using SubscribSymbols.Order;
    using SubscribSymbols.gclass;

    public class OfflineOrderSending : Form
    {
        /// <summary>
        /// Lets SendOrderFromGrid call itself again on the UI thread through Invoke when it is
        /// reached from another thread.
        /// </summary>
        private delegate void SendOrderToOms();

        /// <summary>
        /// Lets gridUpdation, which is called from worker threads, re-run itself on the UI thread
        /// with the same message and row.
        /// </summary>
        private delegate void UpdateGridStatus(string msg, DataRow row);

        private IContainer components;
        internal Panel pnlTop;
        internal Button btnSubmit;
        internal TextBox txtVenue;
        internal Label lblVenue;
        internal Panel panel1;
        internal Button btnClose;
        public C1FlexGridClassic cgdSquareOff;
        internal Button btnSearch;
        internal TextBox txtSymbol;
        internal Label label1;
        internal ContextMenuStrip contextSubmit;
        internal ToolStripMenuItem mnuExportExcel;
        internal ToolStripMenuItem mnuSubmit;
        private ToolStripMenuItem mnuStopSending;
        internal Button btnSend;
        internal CheckBox chkApply;
        /// <summary>
        /// Holds the rows from the last load; SendOrderFromGrid searches it by Key1, Venuecode and
        /// VENUESCRIPCODE to find the full row behind each ticked grid line.
        /// </summary>
        private DataTable DtSqrff = new DataTable();
        private DBConnection.BL.GridFillHelper GridFilHelper;
        /// <summary>
        /// Number of orders still to be attempted in the current send. SendOrderFromGrid sets it,
        /// NewOrderToOms lowers it after each attempt, and the handler stops once it reaches zero.
        /// It also decides whether Stop Sending is enabled.
        /// </summary>
        private int rowCountOrder = 0;

        /// <summary>
        /// Rows waiting to be sent; a new queue is created on each send, and it doubles as the lock
        /// object for Monitor.Enter/Exit.
        /// </summary>
        private Queue<DataRow> RequestQueue;
        private Thread HandlerThreadOrder;
        private Thread HandlerThread;
        /// <summary>
        /// Keeps ProcessHandleThread looping; set true when a send starts and false when sending
        /// completes or is stopped.
        /// </summary>
        private bool ThreadStatus;
        private int threadCount = 4;
        private int threadDelay = 500;
        /// <summary>
        /// Worker slots indexed 0 to threadCount-1 by the handler; SendOrderFromGrid appends
        /// threadCount null entries before queuing, so slots start empty and are filled on demand.
        /// </summary>
        private List<Thread> WorkerThread = new List<Thread>();
        /// <summary>
        /// True while the handler is in a dispatch pass; AddingToQueue does not wake or start the
        /// handler while it is set, so rows enqueued then are picked up on a later loop.
        /// </summary>
        private bool isThreadWaiting;

        public OfflineOrderSending()     
        {
            this.InitializeComponent();
            // Replaces the field defaults of 4 threads and 500 ms with the application-wide values
            // held in MdiTrading.
            this.threadCount = MdiTrading.thradCount;
            this.threadDelay = MdiTrading.threadDelay;
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            this.AddInstruments();
        }

        /// <summary>
        /// Marks MdiTrading.changed and shows the AddSecurities dialog modally; the designer hides
        /// btnSearch, which is the only caller here.
        /// </summary>
        public void AddInstruments()
        {
            MdiTrading.changed = true;
            AddSecurities securities = new AddSecurities(0xbb8);
            securities.ShowDialog();
            bool isOkClick = securities.isOkClick;
        }

        public void SetCurrentInstruments(Dictionary<int, gclass.CiRecord> m_CurrentInst, string strSector)
        {
        }

        private void btnSubmit_Click(object sender, EventArgs e)
        {
            this.GetOfflineSecurities();
        }

        /// <summary>
        /// An empty venue and symbol requests "ALL" rows, and otherwise "GET" with the typed
        /// values. The result passes through GridFillHelper.ConvertEnumToVal, and its first table
        /// becomes both the grid source and DtSqrff. Any exception is shown in a message box,
        /// leaving the grid as far as it got.
        /// </summary>
        private void GetOfflineSecurities()
        {
            try
            {
                gclass.SelectedSymbol mySymbol = new gclass.SelectedSymbol();
                mySymbol.strExchange = this.txtVenue.Text;
                mySymbol.strSymbol = this.txtSymbol.Text;
                DBOperations operations = new DBOperations();
                this.DtSqrff.Clear();
                DataTable table = null;
                if (mySymbol.strExchange == "" && mySymbol.strSymbol == "")
                {
                    table = operations.GetOfflineSecurities("ALL", mySymbol);
                }
                else
                {
                    table = operations.GetOfflineSecurities("GET", mySymbol);
                }
                this.GridFilHelper = new DBConnection.BL.GridFillHelper();
                DataSet set = this.GridFilHelper.ConvertEnumToVal(table);
                table = set.Tables[0];
                this.DtSqrff = set.Tables[0];
                // Row 0 is the header, so three loaded rows give Rows = 4 with data in rows 1 to
                // 3.
                this.cgdSquareOff.Rows = table.Rows.Count + 1;
                int num = 1;
                foreach (DataRow row in table.Rows)
                {
                    this.cgdSquareOff.ColumnCollection["select"].AllowEditing = true;
                    OrderInfo info = new OrderInfo();
                    // SlNo matches the grid row index, starting at 1.
                    this.cgdSquareOff.SetData(num, "SlNo", num);
                    this.cgdSquareOff.SetData(num, "select", false);
                    // A single space marks the row as unsent; BeforeEdit and
                    // chkApply_CheckedChanged compare against exactly " ".
                    this.cgdSquareOff.SetData(num, "Status", " ");
                    this.cgdSquareOff.SetData(num, "Venuecode", row["Venuecode"]);
                    this.cgdSquareOff.SetData(num, "VENUESCRIPCODE", row["VENUESCRIPCODE"]);
                    this.cgdSquareOff.SetData(num, "Key", row["Key1"]);
                    this.cgdSquareOff.SetData(num, "BuySell", row["BuyorSell"]);
                    this.cgdSquareOff.SetData(num, "Securitycode", row["Securitycode"]);
                    this.cgdSquareOff.SetData(num, "ISIN", row["ISIN"]);
                    this.cgdSquareOff.SetData(num, "orderingusercode", row["OUSERCODE"]);
                    this.cgdSquareOff.SetData(num, "Series", row["Series"]);
                    this.cgdSquareOff.SetData(num, "EXPIRATIONDATE", row["EXPIRATIONDATE"]);
                    this.cgdSquareOff.SetData(num, "STRIKEPRICE", row["STRIKEPRICE"]);
                    this.cgdSquareOff.SetData(num, "CALLPUT", row["CALLPUT"]);
                    this.cgdSquareOff.SetData(num, "STYLE", row["STYLE"]);
                    // Product is routed through OrderInfo.SetGetProduct_type, and the grid shows
                    // whatever that property's getter returns as text.
                    info.SetGetProduct_type = row["Product"];
                    this.cgdSquareOff.SetData(num, "PRODUCTTYPE", info.SetGetProduct_type.ToString());
                    this.cgdSquareOff.SetData(num, "INSTRUMENTTYPE", row["INSTRUMENTTYPE"]);
                    this.cgdSquareOff.SetData(num, "Qty", row["Qty"]);
                    this.cgdSquareOff.SetData(num, "price", row["price"]);
                    this.cgdSquareOff.SetData(num, "Segment", row["Segment"]);
                    this.cgdSquareOff.SetData(num, "enteringusercode", row["EUserCode"]);
                    this.cgdSquareOff.SetData(num, "PriceCond", row["PriceCondition"]);
                    this.cgdSquareOff.SetData(num, "IOC", row["IOC"]);
                    this.cgdSquareOff.SetData(num, "DiscQty", row["DiscQty"]);
                    this.cgdSquareOff.SetData(num, "TriggerPrice", row["TriggerPrice"]);
                    this.cgdSquareOff.SetData(num, "ProClient", row["ProClient"]);
                    this.cgdSquareOff.SetData(num, "TifCD", row["TifCD"]);
                    // Buy rows ("B") are coloured CornflowerBlue and all other rows LightSalmon,
                    // across columns 1 to Cols-1.
                    if (row["BuyorSell"].ToString() == "B")
                    {
                        this.cgdSquareOff.set_Cell(CellPropertySettings.flexcpBackColor, num, 1, num, this.cgdSquareOff.Cols - 1, Color.CornflowerBlue);
                    }
                    else
                    {
                        this.cgdSquareOff.set_Cell(CellPropertySettings.flexcpBackColor, num, 1, num, this.cgdSquareOff.Cols - 1, Color.LightSalmon);
                    }
                    num++;
                }
            }
            catch (Exception exception)
            {
                MessageBox.Show(exception.Message.ToString());
            }
        }

        /// <summary>
        /// Runs on the UI thread, re-invoking itself if needed, and swallows every exception. A
        /// first pass counts rows that are ticked and whose Status is neither "Send" nor "Failed".
        /// When that count is zero nothing is queued and the threads are not touched.
        /// </summary>
        public void SendOrderFromGrid()
        {
            try
            {
                if (this.cgdSquareOff.InvokeRequired)
                {
                    SendOrderToOms method = new SendOrderToOms(this.SendOrderFromGrid);
                    base.Invoke(method);
                }
                else
                {
                    this.cgdSquareOff.ColumnCollection["Status"].Visible = true;
                    this.cgdSquareOff.ColumnCollection["Status"].AllowEditing = false;
                    // The counter restarts on each send, so a second send overwrites any remaining
                    // count from an earlier one.
                    this.rowCountOrder = 0;
                    for (int i = 1; i <= (this.cgdSquareOff.Rows - 1); i++)
                    {
                        bool result = false;
                        // A value that fails to parse leaves result false, so only a cell reading
                        // "True" or "False" in any letter case can count as ticked.
                        bool.TryParse(this.cgdSquareOff.GetData(i, "Select").ToString(), out result);
                        if (result && (((this.cgdSquareOff.GetData(i, "Status").ToString() != "Send") && (this.cgdSquareOff.GetData(i, "Status").ToString() != "Failed"))))
                        {
                            this.rowCountOrder++;
                        }
                    }
                    if (this.rowCountOrder > 0)
                    {
                        // A new queue and fresh worker slots are prepared before any row is
                        // enqueued, because AddingToQueue locks the queue and the handler reads
                        // the slots.
                        this.RequestQueue = new Queue<DataRow>();
                        this.ThreadStatus = true;
                        for (int j = 0; j <= (this.threadCount - 1); j++)
                        {
                            Thread item = null;
                            this.WorkerThread.Add(item);
                        }
                        // The second pass queues the same kind of rows that were counted and
                        // unticks every other row.
                        for (int k = 1; k <= (this.cgdSquareOff.Rows - 1); k++)
                        {
                            bool flag2 = false;
                            bool.TryParse(this.cgdSquareOff.GetData(k, "Select").ToString(), out flag2);
                            if (flag2 && (((this.cgdSquareOff.GetData(k, "Status").ToString() != "Send")) && (this.cgdSquareOff.GetData(k, "Status") != ("Failed"))))
                            {
                                int result = 0;
                                int.TryParse(this.cgdSquareOff.GetData(k, "Key").ToString(),out result);
                                string str = this.cgdSquareOff.GetData(k, "Venuecode").ToString();
                                string str2 = this.cgdSquareOff.GetData(k, "VENUESCRIPCODE").ToString();
                                // For example, Key "12", venue "V1" and scrip "S1" give the filter
                                // Key1 = '12' AND Venuecode = 'V1' AND VENUESCRIPCODE = 'S1'; a
                                // Key that does not parse becomes 0.
                                string filterExpression = "Key1 = '" + result + "' AND Venuecode = '" + str + "' AND VENUESCRIPCODE = '" + str2 + "'";
                                DataRow[] rowArray = null;
                                rowArray = this.DtSqrff.Select(filterExpression);
                                // Only the first matching DataTable row is queued.
                                if (rowArray.Length > 0)
                                {
                                    this.AddingToQueue(rowArray[0]);
                                }
                            }
                            else
                            {
                                this.cgdSquareOff.SetData(k, "Select",false);
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Runs on a worker thread. It maps one DataRow onto an OrderInfo, sends it through
        /// OMSWrapper.SendNewOrder, and writes the outcome to the grid through gridUpdation.
        /// </summary>
        public void NewOrderToOms(DataRow dr)
        {
            try
            {
                int num = -1;
                
                OrderInfo info = new OrderInfo();
                // "B" becomes 1, and any other value, including empty, becomes 2.
                if (dr["BuyorSell"].ToString() == "B")
                {
                    info.SetGetBuy_sell = 1;
                }
                else
                {
                    info.SetGetBuy_sell = 2;
                }
                info.SetGetLogin_id = MdiTrading.loginID;
                info.SetGetOrdering_User_id = dr["EUserCode"].ToString();
                info.SetGetExchange = dr["VENUECODE"].ToString();
                string str = dr["ProductType"].ToString();
                int result = 0;
                // A Product value that does not parse sends product type 0.
                int.TryParse(dr["Product"].ToString(), out result);
                info.SetGetProduct_type = result;
                info.SetGetQty = dr["Qty"];
                info.SetGetPrice = dr["price"];
                info.SetGetTriggerPrice = dr["TriggerPrice"];
                info.SetGetPrice_cond = dr["PriceCondition"];
                info.SetGetLookup_symbol = dr["SECURITYCODE"].ToString();
                info.SetGetSeries = dr["SERIES"].ToString();
                info.SetGetOrdering_client_id = dr["OUSERCODE"].ToString();
                info.SetGetbIOC = dr["IOC"];
                info.SetGetParticipant_id = "";
                info.SetGetDiscQty = dr["DiscQty"];
                info.SetGetTime_cond = dr["TifCD"];
                info.SetGetStrikePrice = dr["STRIKEPRICE"];
                info.SetGetChannel = dr["Chanel"];
                info.SetGetAnywhereTrade = dr["AWT"];
                info.SetGetScripCode = dr["VENUESCRIPCODE"].ToString();
                info.SetGetCustodianID = dr["CustodianID"].ToString();
                info.SetGetClient_type = dr["ProClient"].ToString();
                info.SetGetSegment = dr["Segment"];
                info.SetGetOrderSubType = dr["OrderSubType"];
                if (dr["INSTRUMENTTYPE"] != (""))
                {
                    info.SetGetInstType = dr["INSTRUMENTTYPE"].ToString();
                }
                // The Segment text is compared with the name of SegmentValue 2. Only then are the
                // lot, call/put, style, expiry and TIF-date fields filled, and Segment is reset to
                // the typed enum value.
                if ((((OMSMessagingAPI.Messages.FieldType.SegmentValue)2).ToString() == dr["Segment"].ToString()))
                {
                    info.SetGetSegment = (OMSMessagingAPI.Messages.FieldType.SegmentValue)2;
                    if (dr["LOT"] != (""))
                    {
                        info.SetGetLot = dr["LOT"].ToString();
                    }
                    if (dr["CALLPUT"] != (""))
                    {
                        info.SetGetCallPut = dr["CALLPUT"].ToString();
                    }
                    if (dr["STYLE"] != (""))
                    {
                        info.SetGetStyle = dr["STYLE"].ToString();
                    }
                    info.SetGetInstType = dr["INSTRUMENTTYPE"].ToString();
                    info.SetGetExpDate = dr["EXPIRATIONDATE"].ToString();
                    if (dr["TifDate"] != (""))
                    {
                        info.SetGetTifdate = dr["TifDate"].ToString();
                    }
                }
                // Depository, folio, extra user codes and DP fields are read only for exchange
                // "NSEMF"; these columns must exist in the row for that exchange.
                if (info.SetGetExchange == "NSEMF") // for only nsemf
                {
                    info.SetGetDepositorySettlement = dr["depositorysettlement"].ToString();
                    info.SetGetPurchaseType = dr["PurchaseType"];
                    info.SetGetMOH = dr["MOH"].ToString();
                    info.SetGetFolioNumber = dr["FolioNo"].ToString();
                    info.SetGetOrderingUserCode2 = dr["OUSERCODE2"].ToString();
                    info.SetGetOrderingUserCode3 = dr["OUSERCODE3"].ToString();
                    info.SetGetDpId = dr["DPID"].ToString();
                    info.SetGetDPClientCode = dr["dpclientcode"].ToString();
                    
                }
                int num2 = 0;
                // Key1 is parsed to an int, with 0 on failure, and sent as the offline key;
                // together with the "OFFLINE" identifier it marks the order as coming from this
                // form.
                int.TryParse(dr["Key1"].ToString(), out num2);
                info.SetGetOfflineKey = num2;
                info.SetGetOrderIdentifier = "OFFLINE";
                OMSWrapper wrapper = new OMSWrapper();
                
                num = wrapper.SendNewOrder(info);
                // A return of 0 marks the row "Send"; -1 and every other value mark it "Failed".
                if (num == 0)
                {
                    this.gridUpdation("Send", dr);
                }
                else if (num == -1)
                {
                    this.gridUpdation("Failed", dr);
                }
                else
                {
                    this.gridUpdation("Failed", dr);
                }
            }
            catch (Exception exception)
            {
                // On an exception, only the stack trace is logged and the grid row keeps its
                // previous Status.
                gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Error, exception.StackTrace.ToString());
            }
            // The counter is lowered outside the try block, so an attempt that throws still counts
            // toward the handler's completion check.
            this.rowCountOrder--;

        }

        /// <summary>
        /// Finds the first grid row whose Key parses to the same int as the row's Key1. It writes
        /// the message to Status, unticks the row, and paints the Status cell red on "Failed". Work
        /// is marshalled to the UI thread with Invoke. Status editing is switched on around the
        /// write and off again afterwards, and exceptions are swallowed.
        /// </summary>
        public void gridUpdation(string msg, DataRow row)
        {

            this.cgdSquareOff.ColumnCollection["Status"].AllowEditing = true;
            try
            {
                if (this.cgdSquareOff.InvokeRequired)
                {
                    UpdateGridStatus method = new UpdateGridStatus(this.gridUpdation);
                    base.Invoke(method, new object[] { msg, row });
                }
                else
                {
                    int result = 0;
                    int.TryParse(row["Key1"].ToString(), out result);
                    for (int i = 1; i < this.cgdSquareOff.Rows; i++)
                    {
                        int num3 = 0;
                        int.TryParse(this.cgdSquareOff.GetData(i, "Key").ToString(), out num3);
                        if (result == num3)
                        {
                            this.cgdSquareOff.SetData(i, "Status", msg);
                            this.cgdSquareOff.SetData(i, "Select", false);
                            if (msg == "Failed")
                            {
                                this.cgdSquareOff.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, i, this.cgdSquareOff.ColumnCollection["Status"].Index, i, this.cgdSquareOff.ColumnCollection["Status"].Index, Color.Red);
                            }
                            break;
                        }
                    }
                }
            }
            catch (Exception )
            {
            }
            this.cgdSquareOff.ColumnCollection["Status"].AllowEditing = false;
        }

        /// <summary>
        /// Enqueues under the queue lock. Unless the handler is mid-pass, a sleeping handler is
        /// interrupted so it re-checks the queue immediately, and a missing or dead handler is
        /// replaced by a new one. Calls come from SendOrderFromGrid on the UI thread.
        /// </summary>
        public void AddingToQueue(DataRow DRow)
        {
            try
            {
                Monitor.Enter(this.RequestQueue);
                this.RequestQueue.Enqueue(DRow);
                Monitor.Exit(this.RequestQueue);
                if (!this.isThreadWaiting)
                {
                    if ((this.HandlerThread != null) && this.HandlerThread.IsAlive)
                    {
                        if (this.HandlerThread.ThreadState == ThreadState.WaitSleepJoin)
                        {
                            this.HandlerThread.Interrupt();
                        }
                    }
                    else
                    {
                        this.HandlerThread = new Thread(new ThreadStart(this.ProcessHandleThread));
                        this.HandlerThread.Start();
                    }
                }
            }
            catch (ThreadInterruptedException)
            {
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Loops while ThreadStatus is true. With an empty queue it only sleeps. Otherwise it scans
        /// the slots once: the first live worker that is sleeping is interrupted, or the first
        /// empty or dead slot gets a new worker. At most one worker is dispatched per pass,
        /// followed by a threadDelay pause.
        /// </summary>
        public void ProcessHandleThread()
        {
            while (this.ThreadStatus)
            {
                
                try
                {
                    if (this.RequestQueue.Count < 1)
                    {
                        // Sleeps for threadDelay, then reaches the completion check below.
                        // AddingToQueue may cut the pause short with Interrupt, which raises
                        // ThreadInterruptedException here; the catch below swallows it and the
                        // while loop runs again.
                        Thread.Sleep(this.threadDelay);
                    }
                    else
                    {
                        // Trace with threadCount 4: on the first pass slot 0 is null, so a worker
                        // starts and takes one row. On the next pass slot 0 is asleep and is
                        // interrupted, which ends that worker. On the pass after that, slot 0 is
                        // dead, so a new worker starts and takes the next row.
                        int index = 0;
                        while (index <= (this.threadCount - 1))
                        {
                            // Set on every scan step, so AddingToQueue leaves the handler alone
                            // while it is choosing a worker.
                            this.isThreadWaiting = true;
                            if ((this.WorkerThread[index] != null) && this.WorkerThread[index].IsAlive)
                            {
                                if (this.WorkerThread[index].ThreadState == ThreadState.WaitSleepJoin)
                                {
                                    this.WorkerThread[index].Interrupt();
                                    break;
                                }
                            }
                            else
                            {
                                this.WorkerThread[index] = new Thread(new ThreadStart(this.prcocessWorkerThread));
                                this.WorkerThread[index].Start();
                                break;
                            }
                            index++;
                        }
                        Thread.Sleep(this.threadDelay);
                        this.isThreadWaiting = false;
                    }
                    // Reached after both branches. Once every counted order has been attempted,
                    // the handler stops the threads, clears ThreadStatus and leaves the loop.
                    if (this.rowCountOrder == 0)
                    {
                        this.killThread();
                        this.ThreadStatus = false;
                        break;
                    }
                    continue;

                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception)
                {
                }
                finally
                {
                    // Reset even after an interrupt or error, so a later AddingToQueue can still
                    // wake the handler.
                    this.isThreadWaiting = false;
                }
            }
        }

        /// <summary>
        /// Takes at most one row. The count is checked again under the lock because another worker
        /// may have emptied the queue between the first check and the lock. After sending, the
        /// thread sleeps until interrupted or aborted, and both end it.
        /// </summary>
        public void prcocessWorkerThread()
        {
            try
            {
                if (this.RequestQueue.Count >= 1)
                {
                    Monitor.Enter(this.RequestQueue);
                    DataRow dr = this.RequestQueue.Count > 0 ? this.RequestQueue.Dequeue() : null;
                    Monitor.Exit(this.RequestQueue);
                    if (dr != null)
                    {
                        this.NewOrderToOms(dr);
                    }
                }
                Thread.Sleep(Timeout.Infinite);
            }
            catch (ThreadInterruptedException)
            {
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Zeroes the pending count, aborts every live worker in the first threadCount slots, then
        /// aborts the handler. Exceptions are swallowed, including the one from a null
        /// HandlerThread.
        /// </summary>
        public void killThread()
        {
            try
            {
                this.rowCountOrder = 0;
                int index = 0;
                while (index <= (this.threadCount - 1))
                {
                    if ((this.WorkerThread[index] != null) && this.WorkerThread[index].IsAlive)
                    {
                        this.WorkerThread[index].Abort();
                    }
                    index++;
                }
                this.HandlerThread.Abort();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Same entry point as the Send button, reached from the grid's context menu.
        /// </summary>
        private void mnuSubmit_Click(object sender, EventArgs e)
        {
            this.SendOrderFromGrid();
        }

        private void mnuExportExcel_Click(object sender, EventArgs e)
        {
            SubscribSymbols.MarketWatch.Announcements.ExporttoExcel(this.cgdSquareOff);
        }

        /// <summary>
        /// Acts only while orders are still pending: it stops the threads, unticks every row and
        /// ends the handler loop. Rows already sent keep their Status.
        /// </summary>
        private void mnuStopSending_Click(object sender, EventArgs e)
        {
            if (this.rowCountOrder > 0)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(SubscribSymbols.gclass.LogType.Info," mnuStopSending_Clicked for stop");
                this.killThread();
                this.UncheckAllCheckedOrder();
                this.ThreadStatus = false;
            }
        }

        /// <summary>
        /// Clears the Select cell in every data row, whatever the row's Status.
        /// </summary>
        public void UncheckAllCheckedOrder()
        {
            for (int i = 1; i <= (this.cgdSquareOff.Rows - 1); i++)
            {
                this.cgdSquareOff.SetData(i, "Select",false);
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        /// <summary>
        /// Only edits to the Select column matter. Send is enabled when at least one row is ticked
        /// and disabled when none is.
        /// </summary>
        private void cgdSquareOff_AfterEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
        {
            if (e.Col == this.cgdSquareOff.ColumnCollection["Select"].Index)
            {
                bool flag = false;
                for (int i = 1; i <= (this.cgdSquareOff.Rows - 1); i++)
                {
                    bool result = false;
                    bool.TryParse(this.cgdSquareOff.GetData(i, "Select").ToString(), out result);
                    if (result)
                    {
                        flag = true;
                        this.btnSend.Enabled = true;
                        break;
                    }
                }
                if (!flag)
                {
                    this.btnSend.Enabled = false;
                }
            }
        }

        private void btnSend_Click(object sender, EventArgs e)
        {
            this.SendOrderFromGrid();
        }

        /// <summary>
        /// Shared by txtVenue and txtSymbol. It drops any key that is not a letter, digit or
        /// control character, so Backspace and Enter still get through.
        /// </summary>
        private void txtVenue_KeyPress(object sender, KeyPressEventArgs e)
        {
            if ((!char.IsDigit(e.KeyChar) && !char.IsLetter(e.KeyChar)) && !char.IsControl(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Enter in either text box reloads the grid, just as Get Data does.
        /// </summary>
        private void txtVenue_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                this.GetOfflineSecurities();
            }
        }

        /// <summary>
        /// Runs before the context menu opens: Stop Sending is enabled only while orders are
        /// pending, and the check is skipped when the grid has no data rows.
        /// </summary>
        private void cgdSquareOff_MouseDown(object sender, MouseEventArgs e)
        {
            if (this.cgdSquareOff.Rows > 1)
            {
                if (this.rowCountOrder > 0)
                {
                    this.mnuStopSending.Enabled = true;
                }
                else
                {
                    this.mnuStopSending.Enabled = false;
                }
            }
        }

        /// <summary>
        /// KeyPreview is set in the designer, so Escape closes the form whichever control has
        /// focus.
        /// </summary>
        private void OfflineOrderSending_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
        }

        /// <summary>
        /// Blocks editing of any data row whose Status is not " ", so rows already sent or failed
        /// cannot be ticked again. The header row is not checked.
        /// </summary>
        private void cgdSquareOff_BeforeEdit(object sender, C1.Win.C1FlexGrid.RowColEventArgs e)
        {
            if (e.Row > 0)
            {
                string str = this.cgdSquareOff.GetData(e.Row, "Status").ToString();
                if (str == " ")
                {
                    e.Cancel = false;
                }
                else
                {
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// Checking ticks every unsent row, enabling Send if any exist, and unticks the rest;
        /// unchecking unticks all rows and disables Send.
        /// </summary>
        private void chkApply_CheckedChanged(object sender, EventArgs e)
        {
            if (this.chkApply.Checked)
            {
                for (int i = 1; i <= (this.cgdSquareOff.Rows - 1); i++)
                {
                    string str = this.cgdSquareOff.GetData(i, "Status").ToString();
                    if (str == " ")
                    {
                        this.cgdSquareOff.SetData(i, "Select", true);
                        this.btnSend.Enabled = true;
                    }
                    else
                    {
                        this.cgdSquareOff.SetData(i, "Select", false);
                    }
                }
            }
            else
            {
                for (int j = 1; j <= (this.cgdSquareOff.Rows - 1); j++)
                {
                    this.cgdSquareOff.SetData(j, "Select",false);
                }
                this.btnSend.Enabled = false;
            }
        }

        /// <summary>
        /// Disposes the designer's component container, which owns the context menu, before the
        /// base form cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds and lays out the controls and wires their events. The grid's column layout and
        /// styles are loaded from the form's resources. Send and Stop Sending start disabled,
        /// btnSearch is hidden, and txtSymbol reuses the venue key handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SubscribSymbols.SurvForms.OfflineOrderSending));
            this.pnlTop = new System.Windows.Forms.Panel();
            this.txtSymbol = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSearch = new System.Windows.Forms.Button();
            this.btnSubmit = new System.Windows.Forms.Button();
            this.txtVenue = new System.Windows.Forms.TextBox();
            this.lblVenue = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnSend = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.cgdSquareOff = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextSubmit = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuExportExcel = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSubmit = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuStopSending = new System.Windows.Forms.ToolStripMenuItem();
            this.chkApply = new System.Windows.Forms.CheckBox();
            this.pnlTop.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cgdSquareOff)).BeginInit();
            this.contextSubmit.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.BackColor = System.Drawing.Color.Transparent;
            this.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlTop.Controls.Add(this.txtSymbol);
            this.pnlTop.Controls.Add(this.label1);
            this.pnlTop.Controls.Add(this.btnSearch);
            this.pnlTop.Controls.Add(this.btnSubmit);
            this.pnlTop.Controls.Add(this.txtVenue);
            this.pnlTop.Controls.Add(this.lblVenue);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(885, 41);
            this.pnlTop.TabIndex = 332;
            // 
            // txtSymbol
            // 
            this.txtSymbol.BackColor = System.Drawing.SystemColors.Window;
            this.txtSymbol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtSymbol.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtSymbol.Location = new System.Drawing.Point(229, 9);
            this.txtSymbol.MaxLength = 30;
            this.txtSymbol.Name = "txtSymbol";
            this.txtSymbol.Size = new System.Drawing.Size(79, 20);
            this.txtSymbol.TabIndex = 1;
            this.txtSymbol.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtVenue_KeyPress);
            this.txtSymbol.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtVenue_KeyDown);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(185, 14);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(41, 13);
            this.label1.TabIndex = 302;
            this.label1.Text = "Symbol";
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(476, 6);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(114, 23);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.Text = " AddSecurities";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Visible = false;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnSubmit
            // 
            this.btnSubmit.Location = new System.Drawing.Point(356, 7);
            this.btnSubmit.Name = "btnSubmit";
            this.btnSubmit.Size = new System.Drawing.Size(75, 23);
            this.btnSubmit.TabIndex = 3;
            this.btnSubmit.Text = "Get Data";
            this.btnSubmit.UseVisualStyleBackColor = true;
            this.btnSubmit.Click += new System.EventHandler(this.btnSubmit_Click);
            // 
            // txtVenue
            // 
            this.txtVenue.BackColor = System.Drawing.SystemColors.Window;
            this.txtVenue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVenue.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtVenue.Location = new System.Drawing.Point(72, 9);
            this.txtVenue.MaxLength = 15;
            this.txtVenue.Name = "txtVenue";
            this.txtVenue.Size = new System.Drawing.Size(79, 20);
            this.txtVenue.TabIndex = 0;
            this.txtVenue.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtVenue_KeyPress);
            this.txtVenue.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtVenue_KeyDown);
            // 
            // lblVenue
            // 
            this.lblVenue.AutoSize = true;
            this.lblVenue.BackColor = System.Drawing.Color.Transparent;
            this.lblVenue.Location = new System.Drawing.Point(28, 14);
            this.lblVenue.Name = "lblVenue";
            this.lblVenue.Size = new System.Drawing.Size(38, 13);
            this.lblVenue.TabIndex = 298;
            this.lblVenue.Text = "Venue";
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.btnSend);
            this.panel1.Controls.Add(this.btnClose);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 355);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(885, 41);
            this.panel1.TabIndex = 334;
            // 
            // btnSend
            // 
            this.btnSend.Enabled = false;
            this.btnSend.Location = new System.Drawing.Point(686, 5);
            this.btnSend.Name = "btnSend";
            this.btnSend.Size = new System.Drawing.Size(75, 23);
            this.btnSend.TabIndex = 6;
            this.btnSend.Text = "Send";
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(780, 5);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 5;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // cgdSquareOff
            // 
            this.cgdSquareOff.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Columns;
            this.cgdSquareOff.BackColor = System.Drawing.Color.Transparent;
            this.cgdSquareOff.BackColorAlternate = System.Drawing.Color.Transparent;
            this.cgdSquareOff.BackColorBkg = System.Drawing.Color.Transparent;
            this.cgdSquareOff.BackColorFixed = System.Drawing.Color.PowderBlue;
            this.cgdSquareOff.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.cgdSquareOff.Cols = 29;
            this.cgdSquareOff.ColumnInfo = resources.GetString("cgdSquareOff.ColumnInfo");
            this.cgdSquareOff.ContextMenuStrip = this.contextSubmit;
            this.cgdSquareOff.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cgdSquareOff.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse;
            this.cgdSquareOff.ExtendLastCol = true;
            this.cgdSquareOff.FixedCols = 0;
            this.cgdSquareOff.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.cgdSquareOff.Location = new System.Drawing.Point(0, 41);
            this.cgdSquareOff.Name = "cgdSquareOff";
            this.cgdSquareOff.NodeClosedPicture = null;
            this.cgdSquareOff.NodeOpenPicture = null;
            this.cgdSquareOff.OutlineCol = -1;
            this.cgdSquareOff.Rows = 1;
            this.cgdSquareOff.Size = new System.Drawing.Size(885, 314);
            this.cgdSquareOff.StyleInfo = resources.GetString("cgdSquareOff.StyleInfo");
            this.cgdSquareOff.TabIndex = 4;
            this.cgdSquareOff.TreeColor = System.Drawing.Color.DarkGray;
            this.cgdSquareOff.MouseDown += new System.Windows.Forms.MouseEventHandler(this.cgdSquareOff_MouseDown);
            this.cgdSquareOff.AfterEdit += new C1.Win.C1FlexGrid.RowColEventHandler(this.cgdSquareOff_AfterEdit);
            this.cgdSquareOff.BeforeEdit += new C1.Win.C1FlexGrid.RowColEventHandler(this.cgdSquareOff_BeforeEdit);
            // 
            // contextSubmit
            // 
            this.contextSubmit.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuExportExcel,
            this.mnuSubmit,
            this.mnuStopSending});
            this.contextSubmit.Name = "contextSubmit";
            this.contextSubmit.Size = new System.Drawing.Size(138, 70);
            this.contextSubmit.Text = "Submit";
            // 
            // mnuExportExcel
            // 
            this.mnuExportExcel.Name = "mnuExportExcel";
            this.mnuExportExcel.Size = new System.Drawing.Size(137, 22);
            this.mnuExportExcel.Text = "Export Excel";
            this.mnuExportExcel.Click += new System.EventHandler(this.mnuExportExcel_Click);
            // 
            // mnuSubmit
            // 
            this.mnuSubmit.Name = "mnuSubmit";
            this.mnuSubmit.Size = new System.Drawing.Size(137, 22);
            this.mnuSubmit.Text = "Submit";
            this.mnuSubmit.Click += new System.EventHandler(this.mnuSubmit_Click);
            // 
            // mnuStopSending
            // 
            this.mnuStopSending.Enabled = false;
            this.mnuStopSending.Name = "mnuStopSending";
            this.mnuStopSending.Size = new System.Drawing.Size(137, 22);
            this.mnuStopSending.Text = "Stop Sending";
            this.mnuStopSending.Click += new System.EventHandler(this.mnuStopSending_Click);
            // 
            // chkApply
            // 
            this.chkApply.AutoSize = true;
            this.chkApply.Location = new System.Drawing.Point(12, 43);
            this.chkApply.Name = "chkApply";
            this.chkApply.Size = new System.Drawing.Size(15, 14);
            this.chkApply.TabIndex = 357;
            this.chkApply.UseVisualStyleBackColor = true;
            this.chkApply.CheckedChanged += new System.EventHandler(this.chkApply_CheckedChanged);
            // 
            // OfflineOrderSending
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = global::SubscribSymbols.Properties.Resources.frmBackGroundImg;
            this.ClientSize = new System.Drawing.Size(885, 396);
            this.Controls.Add(this.chkApply);
            this.Controls.Add(this.cgdSquareOff);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.pnlTop);
            this.KeyPreview = true;
            this.Name = "OfflineOrderSending";
            this.Text = "Offline Order";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OfflineOrderSending_KeyDown);
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cgdSquareOff)).EndInit();
            this.contextSubmit.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
