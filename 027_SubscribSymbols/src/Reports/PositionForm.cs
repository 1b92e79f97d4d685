using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using SubscribSymbols.gclass;
using FEAPI;
using OMSMessagingAPI.Messages;
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;
using SubscribSymbols.Properties;
using System.Globalization;
using OMSMessagingAPI.Messages.FieldType;

namespace SubscribSymbols.Reports
{
    /// <summary>
    /// Derives from MagicForm and overrides its UpdateWatch, which is where market-data records for
    /// this form's rows arrive.
    /// </summary>
    public class PositionForm : SubscribSymbols.gclass.MagicForm
    {
        /// <summary>
        /// lobjDTOFactory is taken from OMSDTOFactory.getInstance() each time a position report is
        /// requested.
        /// </summary>
        public OMSDTOFactory lobjDTOFactory, lobjDTOFactoryMail;
        Dictionary<string, List<FEAPICiRecord>> a_Dictionary = new Dictionary<string, List<FEAPICiRecord>>();
        private OrderInfo ordInfo;
        /// <summary>
        /// range1 and range2 are the merged header cells of fgcCash row 0; setFlexGrid and
        /// setUserPosition label them DEBITS and CREDITS.
        /// </summary>
        CellRange range1, range2,range3,range4,range5,range6;
        string DealerLoc = "",strMailId="";
        /// <summary>
        /// The position grid that last got focus, set by the grids' Enter handlers; Buy, Sell,
        /// square-off and GetActiveRow act on its selected row.
        /// </summary>
        C1FlexGridClassic flxGrdFocus;
        /// <summary>
        /// Shared exchange helper reference that many methods overwrite with the venue they are
        /// looking at, so it only holds the last venue looked up, not a fixed one.
        /// </summary>
        ExchangeHelper a_ExgHelper;

        /// <summary>
        /// Batch holding the updater of the first record for each RIC; the same object is sent with
        /// BatchSubscribe after a load and switched to BatchUnsubscribe by StopSubscribe.
        /// </summary>
        SubscriptionRequest m_subscriptionRequest = new SubscriptionRequest(SubscriptionReqType.BatchSubscribe);
        /// <summary>
        /// Second batch for the second record of a RIC, because each batch holds a RIC key only
        /// once.
        /// </summary>
        SubscriptionRequest m_DupsubscriptionRequest = new SubscriptionRequest(SubscriptionReqType.BatchSubscribe);
        /// <summary>
        /// Intraday records keyed by the row index the row had when it was added (also written to
        /// the grid's Key column); p_RowIndex is kept current after sorting by SetRowIdx.
        /// </summary>
        public Dictionary<int, FEAPICiRecord> m_arIntradayRecords = null;
        /// <summary>
        /// Per-key inputs captured by SetIntradayData (net value, net position, units, bought and
        /// sold quantity, booked P&amp;L) that DoUpdate reuses on every tick.
        /// </summary>
        public Dictionary<int, MTMFields> m_arIntradayMTMvalues = null;
        /// <summary>
        /// Stock-in-hand records, keyed the same way as the intraday ones but for fgcTradePosition.
        /// </summary>
        public Dictionary<int, FEAPICiRecord> m_arStkInHandRecords = null;
        /// <summary>
        /// Per-key net position, units and average rate from SetStockInHandData, read by DoUpdate
        /// to recompute gain and market value.
        /// </summary>
        public Dictionary<int, MTMFields> m_arStkInHandMTMvalues = null;
         /// <summary>
         /// Updaters for the third and later records of one RIC; they are subscribed one by one
         /// rather than in a batch.
         /// </summary>
         private List<FEAPIRecordUpdator> m_arUpdate;
         private List<FEAPIRecordUpdator> m_arDupeUpdate;
        /// <summary>
        /// Holds the updater last built by GetMarketRatefrmMDS.
        /// </summary>
        private FEAPIRecordUpdator recUpdate;
        bool isSaved;
        Dictionary<string, Boolean> colDetails;
        /// <summary>
        /// Venue format string taken from the exchange helper; it is reset to null per load and per
        /// tick, and double.ToString(null) then falls back to the general format.
        /// </summary>
        string nPrecision = null;
        /// <summary>
        /// The timer last started by DoUpdate; every tick makes a new one whose id is the record
        /// key.
        /// </summary>
        SubscribSymbols.gclass.CTimer m_Timer;
        int rowkey;
        /// <summary>
        /// Flipped on every Activated and every Deactivate event, so it follows the active state
        /// only as long as the two events alternate from the initial false.
        /// </summary>
        public bool IsActivePosition = false;

        /// <summary>
        /// Gate for btnSearch_Click: cleared on each search attempt, set again after three seconds
        /// by SuspendTimer_Tick, or at once when the code text or the exchange changes.
        /// </summary>
        bool allowQuery = true;
        private Timer SuspendTimer;
        /// <summary>
        /// Pending bought and sold quantities of the intraday row last read by GetIntraDaySymbol,
        /// left on the form for the caller to read.
        /// </summary>
        public int m_PendBoughtQty = 0;
        public int m_PendSoldQty = 0;
        /// <summary>
        /// Designer width per column name, with 60 used where the designer width is -1; handed by
        /// reference to the field chooser of each grid.
        /// </summary>
        private Dictionary<string, int> m_WidthDictStkInHand = new Dictionary<string, int>();
        private Dictionary<string, int> m_WidthDictIntaday = new Dictionary<string, int>();

        /// <summary>
        /// The last report response; its DataSet tables BPDet, Cash, InHand and Intraday feed the
        /// four grids.
        /// </summary>
        private OMSMessagingAPI.Messages.Report.Response.ReportResponse userPosResponse = null;
        /// <summary>
        /// The single product-expansion window, reused by later double-clicks and set back to null
        /// when it closes.
        /// </summary>
        private ProductExpansion PrdExpan = null;
        /// <summary>
        /// TradeFocus and IntraFocus are set by the grids' Leave handlers and by the context-menu
        /// Buy/Sell items.
        /// </summary>
        public bool TradeFocus = false;
        public bool IntraFocus = false;
        /// <summary>
        /// True once View has been pressed; the square-off button is only enabled while it is true,
        /// and a square-off clears it again.
        /// </summary>
        public bool btnSearchClick = false;
        /// <summary>
        /// Blank forms whose names, set in the constructor, are passed to AddColumnToList together
        /// with each position grid.
        /// </summary>
        System.Windows.Forms.Form intraday = new System.Windows.Forms.Form();
        System.Windows.Forms.Form stockinhand = new System.Windows.Forms.Form();
        /// <summary>
        /// Wires menus to the grids, fills the exchange list, turns off sorting on the ledger grid
        /// and records column widths before the user can change them.
        /// </summary>
        public PositionForm(MdiTrading frm)
        {
           
            InitializeComponent();
            // The grids' own context menus (Convert To, Buy, Sell and the field chooser).
            fgcIntradayPosition.ContextMenuStrip = contextmnuIntradayPos;
            fgcTradePosition.ContextMenuStrip = contextmnuStkinHand;
            #region widthofcolumn set
            // These names are what the field chooser receives for the intraday and stock-in-hand
            // grids.
            this.intraday.Name = "Intraday";           
            this.stockinhand.Name = "StockHand";
            #endregion
            fgcProductBP.AllowBigSelection = false;
            fgcProductBP.AllowSelection = true;
            // The four dictionaries are created once here; afterwards StopSubscribe only clears
            // them, so other code may hold on to the same instances.
            m_arIntradayRecords = new Dictionary<int, FEAPICiRecord>();
            m_arIntradayMTMvalues = new Dictionary<int, MTMFields>();
            m_arStkInHandRecords = new Dictionary<int, FEAPICiRecord>();
            m_arStkInHandMTMvalues = new Dictionary<int, MTMFields>();
            m_arUpdate = new List<FEAPIRecordUpdator>();
            // The ledger grid holds fixed label/value pairs per row, so sorting is switched off
            // for every column.
            for (int C = 0; C < fgcCash.Cols; C++)
            {
                fgcCash.ColumnCollection[C].AllowSorting = false;
            }
            cmbTradeCode.Items.Clear();
            // Square-off starts disabled; enableSqrOffBtn turns it on only for a selected intraday
            // row with an open position after a View.
            btnSqrOff.Enabled = false;

            // With no current exchanges the combo stays empty, nothing can be selected, and
            // btnSearch_Click refuses to search with the no-exchange message.
            if (MdiTrading.CurrentExchanges.Count > 0)
            {
                // "ALL" is item 0 and selected by default; setUserPosition turns it into an empty
                // venue code.
                cmbExchange.Items.Add("ALL");
                foreach (string strKey in MdiTrading.CurrentExchanges.Keys)
                {
                    // Guards against a key already in the list, including a key equal to "ALL".
                    if (!(cmbExchange.Items.Contains(strKey)))
                    {
                        cmbExchange.Items.Add(strKey);

                    }
                }

                cmbExchange.SelectedIndex = 0;
            }

            fgcCash.MouseClick += new MouseEventHandler(fgcCash_MouseClick);
            fgcTradePosition.AllowSelection = true;
            fgcIntradayPosition.AllowSelection = true;
            fgcIntradayPosition.AllowDragging = AllowDraggingEnum.Columns;
            fgcTradePosition.AllowDragging = AllowDraggingEnum.Columns;
            // A width of -1 stands for the default width and is recorded as 60 so the field
            // chooser always gets a number.
            foreach (Column coll in fgcTradePosition.ColumnCollection)
            {
                if (coll.Width == -1)
                {
                    m_WidthDictStkInHand.Add(coll.Name, 60);
                }
                else
                {
                    m_WidthDictStkInHand.Add(coll.Name, coll.Width);
                }
            }
            foreach (Column coll in fgcIntradayPosition.ColumnCollection)
            {
                if (coll.Width == -1)
                {
                    m_WidthDictIntaday.Add(coll.Name, 60);
                }
                else
                {
                    m_WidthDictIntaday.Add(coll.Name, coll.Width);
                }
            }
            // Both Send Mail menu items are kept disabled whatever the designer set.
            mnuSendMail.Enabled = mnuSendMails.Enabled = false;
        }

        /// <summary>
        /// Setting Text raises cmbTradeCode_TextChanged when the value changes, which uppercases it
        /// and reopens the search gate.
        /// </summary>
        public void SetUserCose(string UserCode)
        {
            cmbTradeCode.Text = UserCode;
        }

        private void fgcCash_MouseClick(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Lays out the ledger grid: row 0 carries DEBITS over columns 0-1 and CREDITS over columns
        /// 2-3, rows 1-7 pair a debit label in column "0" with a credit label in column "2", and
        /// setUserPosition later writes the amounts into columns "1" and "3". It must run before
        /// setUserPosition, which writes through range1 and range2.
        /// </summary>
        public void setFlexGrid()
        {
            // Spill lets long labels run into empty neighbours; fgcProductBP merges only within
            // restricted columns.
            fgcCash.AllowMerging = AllowMergingEnum.Spill;
            fgcProductBP.AllowMerging = AllowMergingEnum.RestrictCols;
            // Only row 0 merges and no column merges, so equal labels stacked in one column stay
            // separate cells.
            fgcCash.set_MergeRow(0, true);
            for (int i = 0; i < fgcCash.Cols; i++)
            {
                fgcCash.set_MergeCol(i, false);
            }
            // GetCellRange takes row1, col1, row2, col2: here row 0 from the column named "0"
            // through column 1.
            range1 = fgcCash.GetCellRange(0, fgcCash.ColumnCollection.IndexOf("0"), 0, 1);
            range2 = fgcCash.GetCellRange(0, fgcCash.ColumnCollection.IndexOf("2"), 0, 3);
            
            fgcCash.SetData(1, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("CashPurchase"));
            fgcCash.SetData(1, fgcCash.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("CashSales"));
            fgcCash.SetData(2, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("MarginBooked"));
            fgcCash.SetData(2, fgcCash.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("MarginReleased"));
            fgcCash.SetData(3, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("AddMrgBooked"));
            fgcCash.SetData(3, fgcCash.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("AddMrgReleased"));
            fgcCash.SetData(4, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("PremiumBooked"));
            fgcCash.SetData(4, fgcCash.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("PremiumReleased"));
            fgcCash.SetData(5, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("Withdrawal"));
            fgcCash.SetData(5, fgcCash.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Deposited"));
            fgcCash.SetData(6, fgcCash.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("SPAN"));
            // Row 7 is labelled with a literal rather than a resource string; its amount goes in
            // column "1" only.
            fgcCash.SetData(7, fgcCash.ColumnCollection.IndexOf("0"), "Commission");
            range1.Data = MdiTrading.resources.GetString("DEBITS");
            range2.Data = MdiTrading.resources.GetString("CREDITS");
            // A client login cannot look at other codes: its own code is fixed in both boxes, the
            // boxes are disabled and the report is loaded at once for the selected exchange.
            if (MdiTrading.UserDetails != null && MdiTrading.UserDetails.m_bClient)
            {
                txtUser.Text = MdiTrading.UserDetails.m_UserCode.ToUpper();
                txtUser.Enabled = false;
                txtUser.BackColor = Color.White;
                cmbTradeCode.Text = MdiTrading.UserDetails.m_UserCode.ToUpper();
                cmbTradeCode.Enabled = false;
                setUserPosition(cmbTradeCode.Text, cmbExchange.SelectedItem.ToString());
            }
        }

        /// <summary>
        /// Fetches and shows the position report for one user and venue. It begins with
        /// StopSubscribe because the new rows reuse keys starting at 1 and would collide with
        /// stored records. A nonzero error code shows the mapped message when the code is known and
        /// a generic one otherwise; any exception shows a generic message and logs the stack trace.
        /// </summary>
        public void setUserPosition(string userCode, string venueCode)
        {
            StopSubscribe();
            lblTotGainorLossVal.Text = "";
            lblTotalMktVal.Text = "";
            lblTotMktValCash.Text = "";
            lblTotMktValFO.Text = "";
            lblGainLossCash.Text = "";
            lblGainLossFO.Text = "";
            range1.Data = MdiTrading.resources.GetString("DEBITS");
            range2.Data = MdiTrading.resources.GetString("CREDITS");
            // "ALL" in the combo becomes an empty venue code in the request.
            if (venueCode.Equals("ALL"))
            {
                venueCode = "";
            }
            try
            {
                lobjDTOFactory = OMSDTOFactory.getInstance();
                OMSMessagingAPI.Messages.Report.Request.UserPositionRequest a_dtoUserPosRequest = lobjDTOFactory.getUserPositionRequest();
                // The request carries the trimmed client code, the venue, the logged-in user as
                // the entering user, type filter "A", and row 0 with direction 0 as an initial
                // request.
                a_dtoUserPosRequest.setUserCode(userCode.Trim());
                a_dtoUserPosRequest.setVenueCode(venueCode);
                a_dtoUserPosRequest.setEnteringUserCode(MdiTrading.loginID);
                a_dtoUserPosRequest.setTypeFilter("A");
                a_dtoUserPosRequest.setInitRequest(true);
                a_dtoUserPosRequest.setRowNo(0);
                a_dtoUserPosRequest.setDirection(0);
                a_dtoUserPosRequest.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                // The call returns the response directly, so the form waits on this thread until
                // it arrives.
                userPosResponse = (OMSMessagingAPI.Messages.Report.Response.ReportResponse)MdiTrading.ltOMSService.getUserPosition(a_dtoUserPosRequest);
                if ((userPosResponse).getErrorCode() == 0)
                {
                    //Update BPDetails
                    if (userPosResponse.getDataset().Tables.Contains("BPDet"))
                    {
                        // Each amount defaults to 0 when its column is absent, null or not
                        // numeric, because GetVal returns "" and TryParse then gives 0.
                        double dblDeposited = 0, dblCashSales = 0, dblMarginSales = 0, lblWithdrawal = 0, dblCashPurchase = 0, dblMarginpurchase = 0, dblPremiumbooked = 0, dblPremiumReleased = 0, dblSpanMargin, dblbrokerage = 0;
                        double dblAddMarginbooked = 0, dblAddMarginReleased = 0;
                        DataTable dtBdDetails = userPosResponse.getDataset().Tables["BPDet"];
                        // Only the first BPDet row is read; an empty table throws here and ends in
                        // the catch with the generic message.
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "DEPOSIT", dtBdDetails).ToString(), out dblDeposited);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "CashSales", dtBdDetails).ToString(), out dblCashSales);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "MarginSales", dtBdDetails).ToString(), out dblMarginSales);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "PremiumRelesed", dtBdDetails).ToString(), out dblPremiumReleased);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "Withdraw", dtBdDetails).ToString(), out lblWithdrawal);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "CashPurchase", dtBdDetails).ToString(), out dblCashPurchase);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "MarginPurchase", dtBdDetails).ToString(), out dblMarginpurchase);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "PremiumBooked", dtBdDetails).ToString(), out dblPremiumbooked);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "Addmgnbooked", dtBdDetails).ToString(), out dblAddMarginbooked);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "Addmgnreleased", dtBdDetails).ToString(), out dblAddMarginReleased);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "SpanMargin", dtBdDetails).ToString(), out dblSpanMargin);
                        double.TryParse(GetVal(dtBdDetails.Rows[0], "BROKERAGEBOOKED", dtBdDetails).ToString(), out dblbrokerage);
                        // Debit amounts go to column "1" and credit amounts to column "3", all
                        // with the app-wide decimal format MdiTrading.strDecPre.
                        fgcCash.SetData(1, fgcCash.ColumnCollection.IndexOf("1"), dblCashPurchase.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(1, fgcCash.ColumnCollection.IndexOf("3"), dblCashSales.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(2, fgcCash.ColumnCollection.IndexOf("1"), dblMarginpurchase.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(2, fgcCash.ColumnCollection.IndexOf("3"), dblMarginSales.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(3, fgcCash.ColumnCollection.IndexOf("1"), dblAddMarginbooked.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(3, fgcCash.ColumnCollection.IndexOf("3"), dblAddMarginReleased.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(4, fgcCash.ColumnCollection.IndexOf("1"), dblPremiumbooked.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(4, fgcCash.ColumnCollection.IndexOf("3"), dblPremiumReleased.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(5, fgcCash.ColumnCollection.IndexOf("1"), lblWithdrawal.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(5, fgcCash.ColumnCollection.IndexOf("3"), dblDeposited.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(6, fgcCash.ColumnCollection.IndexOf("1"), dblSpanMargin.ToString(MdiTrading.strDecPre));
                        fgcCash.SetData(7, fgcCash.ColumnCollection.IndexOf("1"), dblbrokerage.ToString(MdiTrading.strDecPre));
                    }
                    //Update BP
                    if (userPosResponse.getDataset().Tables.Contains("Cash"))
                    {
                        // The Cash table is bound as is; its MultiReport_Id column, when present,
                        // is hidden.
                        fgcProductBP.DataSource = userPosResponse.getDataset().Tables["Cash"];
                        if (fgcProductBP.ColumnCollection.Contains("MultiReport_Id"))
                        {
                            fgcProductBP.set_ColHidden(fgcProductBP.ColumnCollection.IndexOf("MultiReport_Id"), true);
                        }
                        decimal Val;
                        // Every cell from column 1 on is reparsed and rewritten with two decimals,
                        // so a non-numeric cell becomes "0.00"; column 0 is not touched by this
                        // loop.
                        for (int i = 1; i < fgcProductBP.Rows; i++)
                        {
                            fgcProductBP.SetCellImage(i, fgcProductBP.ColumnCollection.IndexOf("PRODUCTNAME"), Resources.arrow1);
                            fgcProductBP.ColumnCollection["PRODUCTNAME"].ImageAlign = ImageAlignEnum.LeftCenter;
                            for (int j = 1; j < fgcProductBP.Cols; j++)
                            {
                                fgcProductBP.ColumnCollection[j].StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter;
                                decimal.TryParse(fgcProductBP.GetData(i, j).ToString(), out Val);
                                fgcProductBP.SetData(i, j, Val.ToString("0.00"));
                            }
                        }
                    }

                    //Update InHand
                    if (userPosResponse.getDataset().Tables.Contains("InHand"))
                    {
                        // Stock in hand is loaded before intraday; both fill the subscription
                        // batches through GetMarketRatefrmMDS while rows are added.
                        SetStockInHandData(userPosResponse.getDataset().Tables["InHand"]);
                    }

                    //Update Intraday
                    if (userPosResponse.getDataset().Tables.Contains("Intraday"))
                    {
                        SetIntradayData(userPosResponse.getDataset().Tables["Intraday"]);
                    }
                    // The main batch is sent only after both grids are filled, so one request
                    // covers every RIC's first record; the duplicate batch and the single updaters
                    // follow.
                    MdsRequests.Subscribe(m_subscriptionRequest);
                    if (m_DupsubscriptionRequest.Count() > 0)
                    {
                        MdsRequests.Subscribe(m_DupsubscriptionRequest);
                    }
                    if (m_arUpdate.Count > 0)
                    {
                        // SubscribeDupeSymbols posts the loop with BeginInvoke, so these updaters
                        // subscribe after this method has returned.
                        SubscribeDupeSymbols(m_arUpdate);
                    }
                    
                }
                else
                {
                    // ErrCodes maps known error codes to text; anything else gets message45.
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(userPosResponse.getErrorCode()))
                    {
                        MessageBox.Show(MdiTrading.ErrCodes.m_Errorcode[userPosResponse.getErrorCode()], MdiTrading.resources.GetString("message119"),
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    }
                    else
                    {
                        MessageBox.Show(MdiTrading.resources.GetString("message45"), MdiTrading.resources.GetString("message119"),
                            MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    }
                }
            }
            catch (Exception exc)
            {
                // The user sees a generic message while the log keeps the stack trace.
                MessageBox.Show(MdiTrading.resources.GetString("message40"), MdiTrading.resources.GetString("message119"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                MdiTrading.pLogger.WriteLine(LogType.Error, "Exception in setuserposition" + exc.StackTrace);
            }
        }

        /// <summary>
        /// Handler for the View button and for Enter. The three-second lockout is set before
        /// validating, so even a refused search blocks the next one until the timer ticks or the
        /// code text or exchange changes. On success it unsubscribes, clears every grid and total,
        /// reloads, and enables Convert To and BTST History by whether each grid got rows.
        /// </summary>
        public void btnSearch_Click(object sender, EventArgs e)
        {
            // Set even when the search is refused, which matters to enableSqrOffBtn.
            btnSearchClick = true;
            if (allowQuery == false)
            {
                return;
            }
            // allowQuery can already be true while an old timer still runs (after a text or
            // exchange change), so the old timer is disposed so its tick cannot end the new
            // lockout early.
            if (SuspendTimer != null)
            {
                SuspendTimer.Dispose();
            }
            this.SuspendTimer = new System.Windows.Forms.Timer();
            this.SuspendTimer.Enabled = true;
            SuspendTimer.Interval = 3000;
            SuspendTimer.Start();
            // Attaching Tick after Start is enough because a Windows Forms timer ticks through the
            // message loop, which cannot run before this handler returns.
            SuspendTimer.Tick += new System.EventHandler(SuspendTimer_Tick);
            allowQuery = false;
            // An empty code is refused and focus goes back to the code box.
            if (cmbTradeCode.Text.Equals("") || cmbTradeCode.Text.Equals((string)null))
            {
                MessageBox.Show(MdiTrading.resources.GetString("message128"), MdiTrading.resources.GetString("message129"),
                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                cmbTradeCode.Focus();
                return;
            }
            // SelectedItem is null when the exchange list is empty.
            if (cmbExchange.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message80"), MdiTrading.resources.GetString("message129"),
                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            StopSubscribe();
            // Rows = 1 keeps only the header row; data rows always start at row 1.
            fgcTradePosition.DataSource = null; fgcTradePosition.Rows = 1;
            fgcIntradayPosition.DataSource = null; fgcIntradayPosition.Rows = 1; fgcProductBP.DataSource = null; fgcProductBP.Rows = 1;
            lblTotGainorLossVal.Text = "";
            lblTotalMktVal.Text = "";
            lblTotMktValCash.Text = "";
            lblTotMktValFO.Text = "";
            lblGainLossCash.Text = "";
            lblGainLossFO.Text = "";
            txtName.Text = "";
            lblTotBuyVal.Text = ""; lblTotSellVal.Text = ""; lblTotNetVal.Text = ""; lblTradeVal.Text = ""; lblmtmval.Text = ""; lblntpl.Text = ""; lblBKpl.Text = "";
            // Amount columns "1" and "3" are blanked from row 1 down; the labels in "0" and "2"
            // stay.
            for (int i = 1; i < fgcCash.Rows; i++)
            {
                fgcCash.SetData(i, fgcCash.ColumnCollection.IndexOf("1"), "");
                fgcCash.SetData(i, fgcCash.ColumnCollection.IndexOf("3"), "");
            }
            // Row 6, the SPAN row, gets black text in every column.
            for (int j = 0; j < fgcCash.Cols; j++)
            {
                fgcCash.set_Cell(CellPropertySettings.flexcpForeColor, 6, j, Color.Black);
            }
            fgcIntradayPosition.Rows = 1;
            setUserPosition(cmbTradeCode.Text, cmbExchange.SelectedItem.ToString());
            // Rows includes the header, so more than 1 means at least one position was loaded.
            if (fgcIntradayPosition.Rows > 1)
            {
                mnuproductConvertToToolStripMenuItem.Enabled = true;
            }
            else
            {
                mnuproductConvertToToolStripMenuItem.Enabled = false;
            }
            if (fgcTradePosition.Rows > 1)
            {
                mnuBTSTReports.Enabled = true;
            }
            else
            {
                mnuBTSTReports.Enabled = false;
            }
        }

        /// <summary>
        /// One-shot timer: disposes the timer that ticked, reopens the gate and drops the field's
        /// reference.
        /// </summary>
        private void SuspendTimer_Tick(object sender, System.EventArgs e)
        {
            System.Windows.Forms.Timer tSuspendTime = (System.Windows.Forms.Timer)sender;
            tSuspendTime.Dispose();
            allowQuery = true;
            SuspendTimer = null;
        }

        /// <summary>
        /// KeyPreview is on, so these keys are seen form-wide: Escape closes the form; Enter
        /// selects the first list item that starts with the typed code, runs the search and marks
        /// the key handled so the focused control does not also act on it.
        /// </summary>
        private void PositionForm_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
            }
            if (e.KeyCode == Keys.Enter)
            {
                if (cmbTradeCode.ContainsFocus && cmbTradeCode.Items.Count > 0)
                {
                    cmbTradeCode.SelectedIndex = cmbTradeCode.FindString(cmbTradeCode.Text);
                }
                // The drop-down is closed after the search so the list does not stay open over the
                // refreshed grids.
                btnSearch_Click(null, null); cmbTradeCode.DroppedDown = false;
                e.Handled = true;
            }
        }

        private void txtUser_KeyDown(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Any key except Escape opens the exchange list when it has items and is closed.
        /// </summary>
        private void cmbExchange_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Escape && cmbExchange.Items.Count > 0 && cmbExchange.DroppedDown == false)
            {
                cmbExchange.DroppedDown = true;
            }
        }

        /// <summary>
        /// Focus starts in the code box; RestoreFlexSettings then runs for both position grids.
        /// </summary>
        private void PositionForm_Load(object sender, EventArgs e)
        {
            cmbTradeCode.Focus();
            RestoreFlexSettings(fgcIntradayPosition);
            RestoreFlexSettings(fgcTradePosition);
        }

        /// <summary>
        /// The record of the chosen row of the grid that last had the focus (its Key column), or
        /// null when no row is chosen.
        /// </summary>
        public FEAPICiRecord GetActiveRow()
        {
            if (flxGrdFocus == null || flxGrdFocus.RowSel < 1)
            {
                return null;
            }
            int key = Convert.ToInt32(flxGrdFocus.GetData(flxGrdFocus.RowSel, "Key"));
            // Any focused grid other than the intraday one is looked up in the stock-in-hand
            // records.
            Dictionary<int, FEAPICiRecord> records = flxGrdFocus == fgcIntradayPosition ? m_arIntradayRecords : m_arStkInHandRecords;
            return records.ContainsKey(key) ? records[key] : null;
        }

        /// <summary>
        /// Hands the chosen row's order to the host (the MDI parent, an IPluginHost) for the client
        /// in the trade code box, at market: a buy or sell goes through SetOrderDetais, a square off
        /// of qty at once through sendOrderInfoDetails, its answer shown in the status bar.
        /// </summary>
        public void setOrderDetails(string buySell, C1FlexGridClassic flxGrid, double qty, bool Issquareoff)
        {
            // Nothing happens for the header row or when the MDI parent is not an IPluginHost.
            int row = flxGrid.RowSel;
            PluginInterface.IPluginHost host = MdiParent as PluginInterface.IPluginHost;
            if (row < 1 || host == null)
            {
                return;
            }
            PluginInterface.General.OrderDetails order = new PluginInterface.General.OrderDetails();
            order.SetGetExchange = flxGrid.GetData(row, "VenueCode").ToString();
            order.SetGetScripCode = flxGrid.GetData(row, "VenueScripCode").ToString();
            order.SetGetLookup_symbol = flxGrid.GetData(row, "SecurityName").ToString();
            order.SetGetSeries = flxGrid.GetData(row, "Series").ToString();
            // ProductType cells hold the ProductTypeValue enum written at load, so Convert.ToInt32
            // yields its numeric value.
            order.SetGetProduct_type = Convert.ToInt32(flxGrid.GetData(row, "ProductType"));
            order.SetGetBuy_sell = (int)(buySell.Equals("BUY") ? BuySellValues.BUY : BuySellValues.SELL);
            // qty is 0 from the Buy and Sell paths and the absolute net position from setSqrOff.
            order.SetGetQty = qty;
            order.SetGetOrder_type = (int)OrderTypeValue.NEW_ORDER;
            order.SetGetOrdering_client_id = cmbTradeCode.Text.Trim();
            order.SetGetPrice_cond = PriceConditionValue.MKT.ToString();
            // Segment is FO when the venue's exchange type is "FO", otherwise CM; a venue not in
            // CurrentExchanges throws KeyNotFoundException here.
            order.SetGetSegment = (int)(MdiTrading.CurrentExchanges[order.SetGetExchange].SetGetExgType.Equals("FO") ? SegmentValue.FO : SegmentValue.CM);
            if (Issquareoff)
            {
                PluginInterface.General.ResponceDto answer = host.sendOrderInfoDetails(order, "NEW");
                PluginInterface.General.MsgStruct msg = new PluginInterface.General.MsgStruct();
                // Status text is chosen from three cases: no answer at all, a zero error code, or
                // the answer's own message.
                msg.Msg = answer == null ? "OMS not responding" : answer.ErrorCode == 0 ? "Square off sent" : answer.Message;
                host.SetMdiStatusMsg(msg);
            }
            else
            {
                host.SetOrderDetais(order);
            }
        }

        /// <summary>
        /// Sends a BUY with quantity 0 for the selected row of whichever position grid last had
        /// focus.
        /// </summary>
        private void btnBuy_Click(object sender, EventArgs e)
        {
            if (flxGrdFocus != null)
            {
                setOrderDetails("BUY", flxGrdFocus, 0, false);
            }
        }

        private void txtUser_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            txtUser.Focus();
        }

        /// <summary>
        /// Same as Buy but with SELL.
        /// </summary>
        private void btnSell_Click(object sender, EventArgs e)
        {
            if (flxGrdFocus != null)
            {
                setOrderDetails("SELL", flxGrdFocus, 0, false);
            }
        }

        /// <summary>
        /// Returns the cell value, or an empty string when the column is absent or holds DBNull, so
        /// callers can always call ToString and let TryParse fall back to 0.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object FieldVal = null; string DefVal = ""; if (OrdDataTable.Columns.Contains(fieldName) && rw[fieldName] != DBNull.Value)
            {
                FieldVal = rw[fieldName];
            }
            else { FieldVal = DefVal; }
            return FieldVal;
        }

        private void fgcIntradayPosition_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (fgcIntradayPosition.Rows > 1)
            {
                int rowSel = fgcIntradayPosition.RowSel;
            }
        }

        /// <summary>
        /// Entering the stock grid makes it the target of Buy, Sell and GetActiveRow.
        /// </summary>
        private void fgcTradePosition_Enter(object sender, EventArgs e)
        {
            flxGrdFocus = fgcTradePosition;
        }

        private void fgcUnsettled_Enter(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Also wired to the form's own Enter event, so the intraday grid is the target until the
        /// stock grid is entered.
        /// </summary>
        private void fgcIntradayPosition_Enter(object sender, EventArgs e)
        {
            flxGrdFocus = fgcIntradayPosition;
        }

        /// <summary>
        /// NumberStyles.Float under the current culture accepts signs, a decimal point and
        /// exponents, but not thousands separators.
        /// </summary>
        private bool isNumeric(string val, System.Globalization.NumberStyles NumberStyle)
        {
            Double result;
            return Double.TryParse(val, NumberStyle,
                System.Globalization.CultureInfo.CurrentCulture, out result);
        }

        /// <summary>
        /// Formats numeric text with the venue format and passes anything else through unchanged:
        /// "1234.5" with "0.00" becomes "1234.50", while "" or "N/A" stay as they are. double.Parse
        /// uses the current culture as isNumeric does, so text that passed the check parses.
        /// </summary>
        private string GetPrecisionVal(string nValuePrec, string data)
        {
            double d = 0; string strval = null;

            if (isNumeric(data, NumberStyles.Float) == true)
            {
                d = double.Parse(data);
                strval = d.ToString(nValuePrec);
            }
            else
            {
                strval = data;
            }

            return strval;
        }

        /// <summary>
        /// Fills the stock-in-hand grid from the InHand table. Rows whose venue is not in
        /// CurrentExchanges are skipped and get no grid row. For every other row it creates a
        /// market-data record, writes the row, stores net quantity, units and average rate for
        /// DoUpdate, and sums market value and gain for the footer, split into FO and non-FO.
        /// </summary>
        private void SetStockInHandData(DataTable DTable)
        {
            nPrecision = null;
            lblTotGainorLossVal.Text = "";
            lblTotalMktVal.Text = "";
            lblTotMktValCash.Text = "";
            lblTotMktValFO.Text = "";
            lblGainLossCash.Text = "";
            lblGainLossFO.Text = "";
            double totalMktVal = 0, totalCashMktVal = 0, totalFOMktVal = 0; double totGainFO = 0, totGainCash = 0;
            #region Set Stock In Hand Details

            // The grid is cut back to its header so row indexes, and with them keys, restart at 1.
            fgcTradePosition.Rows = 1;
            double dblDailyProfit = 0, CloseRate = 0, AvgRate = 0, fltDPPosQty = 0, TotMktVal = 0, Lastrate = 0, GainorLoss = 0, Units = 0, totGainorLoss = 0;
            double LotSize, PriceNum, PriceDen, GenNum, GenDen, rndVal;
            foreach (DataRow row in DTable.Rows)
            {
                // Multipliers are reset per row; rndVal stays 1 unless LOTSIZE is 0.
                LotSize = 0; PriceNum = 0; PriceDen = 0; GenNum = 0; GenDen = 0; rndVal = 1;
                string venueCode = GetVal(row, "VenueCode", DTable).ToString();
                string VenuscripCode = GetVal(row, "VenueScripCode", DTable).ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(venueCode))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[venueCode];
                    nPrecision = a_ExgHelper.GetPrecision();
                    SelectedSymbol symbol = a_ExgHelper.GetSymbolDetails(VenuscripCode);
                    // GetMarketRatefrmMDS returns null only for a venue not in CurrentExchanges,
                    // which the check above has already excluded.
                    FEAPICiRecord rec = GetMarketRatefrmMDS(symbol, venueCode, VenuscripCode);
                    // p_ShowAlert true marks a stock-in-hand record; DoUpdate and OnTickTimer use
                    // it to pick the grid and the dictionary.
                    rec.p_ShowAlert = true;
                    // The key is Rows before AddItem, that is the index the new row takes, so the
                    // first data row gets key 1; the Key column keeps it after sorting.
                    int index = fgcTradePosition.Rows;
                    rec.p_Key = index;
                    rec.p_RowIndex = index;
                    m_arStkInHandRecords.Add(rec.p_Key, rec);


                    fgcTradePosition.AddItem("");
                    double.TryParse(GetVal(row, "CLOSINGRATE", DTable).ToString(), out CloseRate);
                    double.TryParse(GetVal(row, "AvgRate", DTable).ToString(), out AvgRate);
                    double.TryParse(GetVal(row, "AvailableNetQty", DTable).ToString(), out fltDPPosQty);
                    double.TryParse(GetVal(row, "Units", DTable).ToString(), out Units);
                    double.TryParse(GetVal(row, "LastTradePrice", DTable).ToString(), out Lastrate);
                    double.TryParse(GetVal(row, "LOTSIZE", DTable).ToString(), out LotSize);
                    double.TryParse(GetVal(row, "PRICENUM", DTable).ToString(), out PriceNum);
                    double.TryParse(GetVal(row, "PRICEDEN", DTable).ToString(), out PriceDen);
                    double.TryParse(GetVal(row, "GENNUM", DTable).ToString(), out GenNum);
                    double.TryParse(GetVal(row, "GENDEN", DTable).ToString(), out GenDen);
                    // Zero factors become 1. With LOTSIZE 0 and Units 50: LotSize 1, rndVal 50,
                    // Units = 1*1*1*50/(1*1) = 50. With LOTSIZE 100, PRICENUM 1, PRICEDEN 100 and
                    // GEN factors 0: Units = 100*1*1*1/(100*1) = 1, replacing the table's Units.
                    if (LotSize == 0) { LotSize = 1; rndVal = Units; }
                    if (PriceNum == 0) { PriceNum = 1; }
                    if (PriceDen == 0) { PriceDen = 1; }
                    if (GenNum == 0) { GenNum = 1; }
                    if (GenDen == 0) { GenDen = 1; }
                    Units = LotSize * PriceNum * GenNum * rndVal / (PriceDen * GenDen);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("ProductType"), (ProductTypeValue)Convert.ToInt32(GetVal(row, "ProductType", DTable).ToString()));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("ClosingRate"), CloseRate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("Key"), index);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("ISIN"), GetVal(row, "ISIN", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("VenueCode"), GetVal(row, "VenueCode", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("VenueScripCode"), GetVal(row, "VenueScripCode", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("DpQty"), GetVal(row, "DpQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("Unsettled"), GetVal(row, "Unsettled", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("IntradayBuy"), GetVal(row, "IntradayBuy", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("IntradaySell"), GetVal(row, "IntradaySell", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("PendingSoldQty"), GetVal(row, "PendingSoldQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("AvailableNetQty"), fltDPPosQty.ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("AvgRate"), AvgRate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("10"), Lastrate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("GainOrLoss"), GetPrecisionVal(nPrecision, GetVal(row, "GainOrLoss", DTable).ToString()));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("SecurityName"), symbol.strSymbol);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("Series"), symbol.strSeries);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("pledgeqty"), GetVal(row, "PledgeQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("MTFQty"), GetVal(row, "MTFQty", DTable).ToString());
                    // Instrument text joins the parts that exist with "/": type, upper-cased
                    // expiry, strike when above 0, option type. Type "OPT", expiry "x", strike
                    // "250", option "CE" gives "OPT/X/250/CE"; with no type the text begins with
                    // "/".
                    string strInstType = "";
                    double strike = 0;
                    double.TryParse(symbol.strStrike, out strike);
                    if (!symbol.strInstType.Equals(""))
                    {
                        strInstType += symbol.strInstType;

                    }
                    if (!symbol.strExpDate.Equals(""))
                    {
                        strInstType = strInstType + "/" + symbol.strExpDate.ToUpper();
                    }
                    if (strike > 0)
                    {
                        strInstType = strInstType + "/" + symbol.strStrike;
                    }
                    if (!symbol.strOptType.Equals(""))
                    {
                        strInstType = strInstType + "/" + symbol.strOptType;
                    }
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("InstType"), strInstType);
                    // Market value = quantity * last rate * units, e.g. 10 * 250 * 1 = 2500; gain
                    // = (250 - 240) * 10 * 1 = 100, and this computed gain replaces the GainOrLoss
                    // text written from the table above.
                    TotMktVal = fltDPPosQty * Lastrate * Units;
                    totalMktVal += TotMktVal;
                    GainorLoss = (Lastrate - AvgRate) * fltDPPosQty * Units;
                    totGainorLoss += GainorLoss;
                    // FO rows also get a daily profit against the closing rate, (250 - 245) * 10 *
                    // 1 = 50; other rows add to the cash totals and leave DailyProfit empty.
                    if (a_ExgHelper.SetGetExgType.Equals("FO"))
                    {
                        totalFOMktVal += TotMktVal;
                        totGainFO += GainorLoss;
                        dblDailyProfit = ((Lastrate - CloseRate) * fltDPPosQty * Units);
                        ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("DailyProfit"), dblDailyProfit.ToString(nPrecision));
                    }
                    else
                    {
                        totalCashMktVal += TotMktVal;
                        totGainCash += GainorLoss;
                    }
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("MktVal"), TotMktVal.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcTradePosition).SetData(index, fgcTradePosition.ColumnCollection.IndexOf("GainOrLoss"), GainorLoss.ToString(nPrecision));
                    // DoUpdate needs these three values to recompute gain and market value when
                    // the price moves.
                    MTMFields objStkInHand = new MTMFields();
                    objStkInHand.m_netpos = fltDPPosQty;
                    objStkInHand.m_units = Units;
                    objStkInHand.m_AvgRate = AvgRate;
                    m_arStkInHandMTMvalues.Add(rec.p_Key, objStkInHand);
                }
            }

            // The footer is written only when at least one row was added; otherwise the labels
            // stay blank.
            if (fgcTradePosition.Rows > 1)
            {
                lblTotalMktVal.Text = totalMktVal.ToString(MdiTrading.strDecPre);
                lblTotMktValCash.Text = totalCashMktVal.ToString(MdiTrading.strDecPre);
                lblTotMktValFO.Text = totalFOMktVal.ToString(MdiTrading.strDecPre);
                // The test is > -1, so a total between -1 and 0 is still shown in blue.
                if (totGainorLoss > -1)
                {
                    lblTotGainorLossVal.ForeColor = Color.Blue;
                }
                else
                {
                    lblTotGainorLossVal.ForeColor = Color.Red;
                }
                lblTotGainorLossVal.Text = totGainorLoss.ToString(MdiTrading.strDecPre);
                lblGainLossCash.Text = totGainCash.ToString(MdiTrading.strDecPre);
                lblGainLossFO.Text = totGainFO.ToString(MdiTrading.strDecPre);
            }
            #endregion
        }

        /// <summary>
        /// Fills the intraday grid from the Intraday table and stores per-key MTM inputs. Each side
        /// is first adjusted by received and converted quantities and values, then average rates,
        /// net position, MTM and net P&amp;L are derived, and the footer sums buy, sell, MTM,
        /// booked and net values. Rows of venues not in CurrentExchanges are skipped.
        /// </summary>
        private void SetIntradayData(DataTable DTable)
        {
            double BuyValue = 0, SellValue = 0, dblTs = 0, dblTb = 0, TotBookedPL = 0, TotmtmVal = 0, TotNetVal = 0, Booked = 0;
            fgcIntradayPosition.Rows = 1;
            nPrecision = null;
            double avgSellRate, avgBuyRate, rate, tb, ts, buyvalue, sellvalue, netqty, tmpbuyrate, mtmval, netqtynab, mtm, netpl, netPandL, strike, Units;
            double LotSize, PriceNum, PriceDen, GenNum, GenDen, rndVal;
            #region Set IntraDay Details


            foreach (DataRow row in DTable.Rows)
            {

                // All per-row results start at 0, so a flat or empty side leaves its averages at
                // 0.
                avgSellRate = avgBuyRate = rate = tb = ts = buyvalue = sellvalue = netqty = tmpbuyrate = mtmval = netqtynab = mtm = netpl = netPandL = strike = Units = 0;
                string venueCode = GetVal(row, "VenueCode", DTable).ToString();
                string VenuscripCode = GetVal(row, "VenueScripCode", DTable).ToString();
                LotSize = PriceNum = PriceDen = GenNum = GenDen = rndVal = 1;
                if (MdiTrading.CurrentExchanges.ContainsKey(venueCode))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[venueCode];
                    nPrecision = a_ExgHelper.GetPrecision();
                    SelectedSymbol symbol = a_ExgHelper.GetSymbolDetails(VenuscripCode);
                    FEAPICiRecord rec = GetMarketRatefrmMDS(symbol, venueCode, VenuscripCode);
                    // p_ShowAlert false marks an intraday record.
                    rec.p_ShowAlert = false;
                    int index = fgcIntradayPosition.Rows;
                    rec.p_Key = index;
                    rec.p_RowIndex = index;
                    m_arIntradayRecords.Add(rec.p_Key, rec);
                    fgcIntradayPosition.AddItem("");
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("convertedbqty"), GetVal(row, "CONVERTEDBUYQTY", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("convertedbval"), GetVal(row, "CONVERTEDBUYVAL", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("convertedsqty"), GetVal(row, "CONVERTEDSELLQTY", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("convertedsval"), GetVal(row, "CONVERTEDSELLVAL", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Recvbqty"), GetVal(row, "RECEIVEDBUYQTY", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Recvbval"), GetVal(row, "RECEIVEDBUYVAL", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Recvsqty"), GetVal(row, "RECEIVEDSELLQTY", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Recvsval"), GetVal(row, "RECEIVEDSELLVAL", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Key"), index);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("ProductType"), (ProductTypeValue)Convert.ToInt32(GetVal(row, "ProductType", DTable).ToString()));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("ISIN"), GetVal(row, "ISIN", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("VenueCode"), GetVal(row, "VenueCode", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("VenueScripCode"), GetVal(row, "VenueScripCode", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("BoughtQty"), GetVal(row, "BoughtQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("SoldQty"), GetVal(row, "SoldQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("PendingBoughtQty"), GetVal(row, "PendingBoughtQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("PendingSoldQty"), GetVal(row, "PendingSoldQty", DTable).ToString());
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("BookedPandL"), GetPrecisionVal(nPrecision, GetVal(row, "BookedPandL", DTable).ToString()));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("BuyVal"), GetPrecisionVal(nPrecision, GetVal(row, "BuyValNew", DTable).ToString()));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("SellVal"), GetPrecisionVal(nPrecision, GetVal(row, "SellValNew", DTable).ToString()));

                    // The last-rate column is only written when the table has a value; otherwise
                    // it stays empty until the first tick.
                    if (!string.IsNullOrEmpty(GetVal(row, "LastTradePrice", DTable).ToString()))
                    {
                        ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("10"), GetPrecisionVal(nPrecision, GetVal(row, "LastTradePrice", DTable).ToString()));
                    }

                    double BoughtVal = 0, SoldVal = 0, recvbval = 0, recvsval = 0, orgbuyval = 0, orgsellval = 0, boty = 0, soty = 0, recvbqty = 0, recvsqty = 0, convertedbqty = 0, convertedsqty = 0;
                    double.TryParse(GetVal(row, "LastTradePrice", DTable).ToString(), out rate);
                    double.TryParse(GetVal(row, "BoughtQty", DTable).ToString(), out boty);
                    double.TryParse(GetVal(row, "SoldQty", DTable).ToString(), out soty);
                    double.TryParse(GetVal(row, "BuyValNew", DTable).ToString(), out BoughtVal);
                    double.TryParse(GetVal(row, "SellValNew", DTable).ToString(), out SoldVal);
                    double.TryParse(GetVal(row, "Units", DTable).ToString(), out Units);
                    double.TryParse(GetVal(row, "StrikePrice", DTable).ToString(), out strike);
                    double.TryParse(GetVal(row, "BookedPandL", DTable).ToString(), out Booked);
                    double.TryParse(GetVal(row, "CONVERTEDBUYQTY", DTable).ToString(), out convertedbqty);
                    double.TryParse(GetVal(row, "CONVERTEDBUYVAL", DTable).ToString(), out orgbuyval);
                    double.TryParse(GetVal(row, "CONVERTEDSELLQTY", DTable).ToString(), out convertedsqty);
                    double.TryParse(GetVal(row, "CONVERTEDSELLVAL", DTable).ToString(), out orgsellval);
                    double.TryParse(GetVal(row, "RECEIVEDBUYQTY", DTable).ToString(), out recvbqty);
                    double.TryParse(GetVal(row, "RECEIVEDSELLQTY", DTable).ToString(), out recvsqty);
                    double.TryParse(GetVal(row, "RECEIVEDBUYVAL", DTable).ToString(), out recvbval);
                    double.TryParse(GetVal(row, "RECEIVEDSELLVAL", DTable).ToString(), out recvsval);
                    double.TryParse(GetVal(row, "LOTSIZE", DTable).ToString(), out LotSize);
                    double.TryParse(GetVal(row, "PRICENUM", DTable).ToString(), out PriceNum);
                    double.TryParse(GetVal(row, "PRICEDEN", DTable).ToString(), out PriceDen);
                    double.TryParse(GetVal(row, "GENNUM", DTable).ToString(), out GenNum);
                    double.TryParse(GetVal(row, "GENDEN", DTable).ToString(), out GenDen);
                    if (LotSize == 0) { LotSize = 1; rndVal = Units; }
                    if (PriceNum == 0) { PriceNum = 1; }
                    if (PriceDen == 0) { PriceDen = 1; }
                    if (GenNum == 0) { GenNum = 1; }
                    if (GenDen == 0) { GenDen = 1; }

                    // Each side is traded plus received minus converted. Bought 100 for 25000,
                    // converted 20 for 5000, nothing received: tb = 80 and buyvalue = 20000.
                    buyvalue = BoughtVal + recvbval - orgbuyval;
                    sellvalue = SoldVal + recvsval - orgsellval;
                    tb = boty + recvbqty - convertedbqty;
                    ts = soty + recvsqty - convertedsqty;

                    // AvgWProf is the net value per open unit, left 0 when flat. With buyvalue
                    // 20000, sellvalue 12000, tb 80, ts 50 and all factors 1: 8000 / 30 = 266.67.
                    if ((tb - ts) != 0)
                    {
                        netqty = ((buyvalue - sellvalue) * PriceDen * GenDen) / (((tb - ts) * LotSize * PriceNum * GenNum * rndVal));
                    }

                    // Average rates per side, each guarded against a zero quantity: 20000 / 80 =
                    // 250 and 12000 / 50 = 240.
                    if (tb != 0)
                    {
                        avgBuyRate = (buyvalue * PriceDen * GenDen) / (tb * LotSize * PriceNum * GenNum * rndVal);
                    }

                    if (ts != 0)
                    {
                        avgSellRate = (sellvalue * PriceDen * GenDen) / (ts * LotSize * PriceNum * GenNum * rndVal);
                    }

                    // AvgWithoutProf is the average rate of the larger side: 250 in the example, 0
                    // when tb equals ts.
                    if (tb == ts)
                    {
                        tmpbuyrate = 0;
                    }
                    else
                        if (tb > ts)
                        {
                            tmpbuyrate = avgBuyRate;
                        }
                        else
                        {
                            tmpbuyrate = avgSellRate;
                        }
                    // Net position 80 - 50 = 30, realised cash flow 12000 - 20000 = -8000, and
                    // open value at rate 270: 30 * 270 * 1 / 1 = 8100.
                    netqtynab = tb - ts;
                    netpl = sellvalue - buyvalue;
                    mtm = (netqtynab * rate * LotSize * PriceNum * GenNum * rndVal) / (PriceDen * GenDen);
                    // A flat row has no MTM; otherwise MTM is cash flow plus open value, -8000 +
                    // 8100 = 100.
                    if (tb == ts)
                    {
                        mtmval = 0;
                        netPandL = Booked;
                    }
                    else
                    {
                        mtmval = netpl + mtm;
                        netPandL = mtmval;
                    }
                    // The P&L kept is mtmval + Booked in both cases: 100 + 50 booked = 150, and a
                    // flat row shows just its booked P&L.
                    netPandL = mtmval + Booked;

                    TotmtmVal += mtmval;
                    TotBookedPL += Booked;
                    BuyValue += buyvalue;
                    SellValue += sellvalue;
                    TotNetVal += netPandL;

                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("totbqty"), tb);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("totbval"), buyvalue.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("totsqty"), ts);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("totsval"), sellvalue.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("AvgBuy"), avgBuyRate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("AvgSell"), avgSellRate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("NetPos"), netqtynab);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("MktVal"), mtm.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("AvgWProf"), netqty.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("AvgWithoutProf"), tmpbuyrate.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("MTM"), mtmval.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("NetPandL"), netPandL.ToString(nPrecision));
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("SecurityName"), symbol.strSymbol);
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("Series"), symbol.strSeries);
                    string strInstType = "";
                    double strikeprice = 0;
                    double.TryParse(symbol.strStrike, out strikeprice);
                    if (!symbol.strInstType.Equals(""))
                    {
                        strInstType += symbol.strInstType;

                    }
                    if (!symbol.strExpDate.Equals(""))
                    {
                        strInstType = strInstType + "/" + symbol.strExpDate.ToUpper();
                    }
                    if (strikeprice>0)
                    {
                        strInstType = strInstType + "/" + symbol.strStrike;
                    }
                    if (!symbol.strOptType.Equals(""))
                    {
                        strInstType = strInstType + "/" + symbol.strOptType;
                    }
                    ((C1.Win.C1FlexGrid.C1FlexGridBase)fgcIntradayPosition).SetData(index, fgcIntradayPosition.ColumnCollection.IndexOf("InstType"), strInstType);

                    // Stored for DoUpdate, which recomputes MTM as m_netval + m_netpos * price *
                    // m_units.
                    MTMFields objIntraday = new MTMFields();
                    objIntraday.m_netval = netpl;
                    objIntraday.m_netpos = netqtynab;
                    // The same multiplier used above, e.g. 100 * 1 * 1 * 1 / (100 * 1) = 1.
                    objIntraday.m_units = ((LotSize * PriceNum * GenNum * rndVal) / (PriceDen * GenDen));
                    objIntraday.m_boughtQty = tb;
                    objIntraday.m_soldQty = ts;
                    objIntraday.m_BookedPandL = Booked;
                    objIntraday.m_strike = strike;
                    m_arIntradayMTMvalues.Add(rec.p_Key, objIntraday);
                }
            }

            #endregion

            // Net value is sell minus buy and trade value their sum: buy 20000 and sell 12000 give
            // -8000 and 32000. These footer values are written even when no row was added, showing
            // zeros.
            dblTs = SellValue - BuyValue;
            dblTb = (BuyValue) + (SellValue);
            lblTotBuyVal.Text = BuyValue.ToString(MdiTrading.strDecPre);
            lblTotSellVal.Text = SellValue.ToString(MdiTrading.strDecPre);
            lblTotNetVal.Text = dblTs.ToString(MdiTrading.strDecPre);
            lblTradeVal.Text = dblTb.ToString(MdiTrading.strDecPre);
            SetValue_Color(TotBookedPL, ref lblBKpl);
            SetValue_Color(TotmtmVal, ref lblmtmval);
            SetValue_Color(TotNetVal, ref lblntpl);
        }

        /// <summary>
        /// Zero and above is shown in blue, below zero in red, formatted with MdiTrading.strDecPre.
        /// </summary>
        private void SetValue_Color(double value, ref Label lblDiplabel)
        {
            Color valueColor;
            if (value >= 0)
            {
                valueColor = Color.Blue;
            }
            else
            {
                valueColor = Color.Red;
            }
            lblDiplabel.ForeColor = valueColor;
            lblDiplabel.Text = value.ToString(MdiTrading.strDecPre);
        }

        /// <summary>
        /// Builds a record with fields 10, 72, 73, 7 and 9 in foreground state, resolves its RIC
        /// through the venue's exchange helper and attaches a new updater that listens on that RIC.
        /// Field 10 is the one DoUpdate writes to the grid column named "10". Returns null when the
        /// venue is not in CurrentExchanges.
        /// </summary>
        public FEAPICiRecord GetMarketRatefrmMDS(SelectedSymbol a_Symbol, string strExchange, string strScripcode)
        {
            FEAPICiRecord rec = new FEAPICiRecord();
            FEAPICiField field = new FEAPICiField(10);
            rec.Add(10, ref field, (int)FieldState.ForeGround);
            field = new FEAPICiField(72);
            rec.Add(72, ref field, (int)FieldState.ForeGround);
            field = new FEAPICiField(73);
            rec.Add(73, ref field, (int)FieldState.ForeGround);
            field = new FEAPICiField(7);
            rec.Add(7, ref field, (int)FieldState.ForeGround);
            field = new FEAPICiField(9);
            rec.Add(9, ref field, (int)FieldState.ForeGround);
            rec.p_strName = a_Symbol.strSymbol; rec.p_Exchange = strExchange; rec.p_strScripcode = a_Symbol.strVenuScripCode;
            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else { return null; }
            a_ExgHelper.GetRICScripcode(ref rec);
            // The record's display format comes from the venue precision, and SetDisplayForm is
            // given this form.
            rec.setVenueDisplayFormat = a_ExgHelper.SetGetPrecision; rec.SetFieldDisplayFormat(); rec.SetDisplayForm(this);
            recUpdate = new FEAPIRecordUpdator();
            recUpdate.ListenSubject = rec.p_RIC; recUpdate.RemoveSubject = rec.p_RIC; recUpdate.ViewType = 1;
            recUpdate.SetDisplayRecord(ref rec);

            //Duplicate subscription to fix limit overriding issues          
            if (!rec.p_strScripcode.Equals(""))
            {
                // Reached only for a non-empty scrip code; ContainsKey on the RIC decides where
                // the updater goes. Three rows for one RIC: the first goes to the main batch, the
                // second to the duplicate batch, the third to m_arUpdate.
                if (!m_subscriptionRequest.ContainsKey(rec.p_RIC))
                {
                    m_subscriptionRequest.RequestType = SubscriptionReqType.BatchSubscribe;
                    recUpdate.ListenSubject = rec.p_RIC;
                    recUpdate.RemoveSubject = rec.p_RIC;
                    m_subscriptionRequest.Add((IRecordUpdateClient)recUpdate);
                }
                else
                {
                    if (!m_DupsubscriptionRequest.ContainsKey(rec.p_RIC))
                    {
                        m_DupsubscriptionRequest.RequestType = SubscriptionReqType.BatchSubscribe;
                        recUpdate.ListenSubject = rec.p_RIC;
                        recUpdate.RemoveSubject = rec.p_RIC;
                        m_DupsubscriptionRequest.Add(recUpdate);
                    }
                    else
                    {
                        // These updaters are subscribed one by one by SubscribeDupe and
                        // unsubscribed by StopDupeSubscribe.
                        m_arUpdate.Add(recUpdate);
                    }
                }
            }
            return rec;
        }

        /// <summary>
        /// Describes the selected row for another form. For "OrderStatus" only the user code is
        /// set, with exchange "ALL". Otherwise the focused stock grid's row is used, or else the
        /// intraday row, which also passes its product type and copies the pending quantities to
        /// m_PendBoughtQty and m_PendSoldQty. With no usable row an empty SelectedSymbol comes
        /// back; an unknown venue returns null.
        /// </summary>
        public SelectedSymbol GetIntraDaySymbol(string a_Formname)
        {
            SelectedSymbol symbol = new SelectedSymbol();
            if (a_Formname == "OrderStatus")
            {
                symbol.strExchange = "ALL";
                symbol.strUserCode = cmbTradeCode.Text;
            }
            else
            {
                string strExch, strSym;
                if (fgcTradePosition.Focused)
                {
                    if (fgcTradePosition.Rows > 1 && fgcTradePosition.Row > 0)
                    {
                        strSym = fgcTradePosition.GetData(fgcTradePosition.RowSel, "VenueScripCode").ToString();
                        strExch = fgcTradePosition.GetData(fgcTradePosition.RowSel, "VenueCode").ToString();
                        if (MdiTrading.CurrentExchanges.ContainsKey(strExch))
                        {
                            a_ExgHelper = MdiTrading.CurrentExchanges[strExch];
                        }
                        else { return null; }
                        symbol = a_ExgHelper.GetSymbolDetails(strSym);
                        symbol.strUserCode = cmbTradeCode.Text;
                    }
                }
                else if (fgcIntradayPosition.Rows > 1 && fgcIntradayPosition.Row > 0)
                {
                    strSym = fgcIntradayPosition.GetData(fgcIntradayPosition.RowSel, "VenueScripCode").ToString();
                    strExch = fgcIntradayPosition.GetData(fgcIntradayPosition.RowSel, "VenueCode").ToString();
                    string strProTyp = fgcIntradayPosition.GetData(fgcIntradayPosition.RowSel, "ProductType").ToString();
                    // The pending quantities are read here so the caller can take them from the
                    // form after this returns.
                    m_PendBoughtQty = (int)fgcIntradayPosition.GetData(fgcIntradayPosition.RowSel, "PendingBoughtQty");
                    m_PendSoldQty = (int)fgcIntradayPosition.GetData(fgcIntradayPosition.RowSel, "PendingSoldQty");
                    if (MdiTrading.CurrentExchanges.ContainsKey(strExch))
                    {
                        a_ExgHelper = MdiTrading.CurrentExchanges[strExch];
                    }
                    else { return null; }
                    symbol = a_ExgHelper.GetSymbolDetails(strSym);
                    symbol.strUserCode = cmbTradeCode.Text;
                    symbol.strProductType = strProTyp;
                }
            }
            return symbol;
        }

        /// <summary>
        /// Posts SubscribeDupe to the form's message queue, so it runs after the current handler
        /// finishes.
        /// </summary>
        public void SubscribeDupeSymbols(List<FEAPIRecordUpdator> DupeList)
        {
            SubscribeDupeSymbolsThread sdst = new SubscribeDupeSymbolsThread(this.SubscribeDupe);
            object[] objArgument = { DupeList };
            this.BeginInvoke(sdst, objArgument);
        }

        /// <summary>
        /// Each extra updater subscribes on its own, outside the two batches.
        /// </summary>
        public void SubscribeDupe(List<FEAPIRecordUpdator> DupeList)
        {
            foreach (FEAPIRecordUpdator DupRecord in DupeList)
            {
                DupRecord.Subscribe();
            }
        }

        public void StopDupeSubscribe(List<FEAPIRecordUpdator> DupSymbolList)
        {
            foreach (FEAPIRecordUpdator DupRecord in DupSymbolList)
            {
                DupRecord.UnSubscribe();
            }   
        }

        /// <summary>
        /// Switches both batches to BatchUnsubscribe and sends them, unsubscribes the extra
        /// updaters, then clears the requests and all four dictionaries. RequestType stays
        /// BatchUnsubscribe until GetMarketRatefrmMDS sets BatchSubscribe again while adding the
        /// next updater. Exceptions are swallowed, so a failure part-way skips the clears after it.
        /// </summary>
        public void StopSubscribe()
        {
            try
            {
                if (m_subscriptionRequest.Count() > 0)
                {
                    m_subscriptionRequest.RequestType = SubscriptionReqType.BatchUnsubscribe;
                    MdsRequests.Subscribe(m_subscriptionRequest);
                }
                if (m_DupsubscriptionRequest.Count() > 0)
                {
                    m_DupsubscriptionRequest.RequestType = SubscriptionReqType.BatchUnsubscribe;
                    MdsRequests.Subscribe(m_DupsubscriptionRequest);
                }
                if (m_arUpdate.Count > 0)
                {
                    StopDupeSubscribe(m_arUpdate);
                }
                m_subscriptionRequest.Clear();
                m_DupsubscriptionRequest.Clear();
                m_arUpdate.Clear();
                m_arIntradayRecords.Clear();
                m_arIntradayMTMvalues.Clear();
                m_arStkInHandRecords.Clear();
                m_arStkInHandMTMvalues.Clear();
            }
            catch { }
        }

        /// <summary>
        /// Entry point for record updates; the record is posted to DoUpdate with BeginInvoke unless
        /// the form is disposed, and an exception from BeginInvoke, such as no window handle yet,
        /// is dropped.
        /// </summary>
        public override void UpdateWatch(FEAPICiRecord rec)
        {
            try
            {
                if (!this.IsDisposed)
                {
                    DoUpdateDelegate dv = new DoUpdateDelegate(this.DoUpdate);
                    object[] objArgument = { rec };
                    this.BeginInvoke(dv, objArgument);
                }
            }
            catch { }
        }

        /// <summary>
        /// Applies a price change (field 10) to its row: picks grid and MTMFields by p_ShowAlert
        /// and key, recomputes market value, MTM and P&amp;L, moves the footer totals by the
        /// difference from the row's old values, writes the price and an up or down arrow, and
        /// marks the field handled. While the form is visible it then starts a two-second timer
        /// keyed by the record to clear the arrow. Errors are logged.
        /// </summary>
        public void DoUpdate(FEAPICiRecord a_rec)
        {
            // p_RowIndex, not the key, is the current grid row; SetRowIdx keeps it right after
            // sorting.
            int rowIndex = a_rec.p_RowIndex;
            int colIndex;
            int key = a_rec.p_Key;
            double dailyprofit = 0;
            double marktomarket, marktomarket1;
            double bookedpandl = 0;
            double prevMTM = 0;
            // Stays null when the row's venue is unknown, and the values are then written in the
            // general format.
            nPrecision = null;
            try
            {               
                FEAPICiField field = a_rec.GetFieldByFid(10);
                C1FlexGridClassic flexGrid;
                MTMFields objMTMvalues;
                if (a_rec.p_ShowAlert)
                {
                    flexGrid = this.fgcTradePosition;
                    // The indexer throws when the key is gone, for example after StopSubscribe
                    // cleared the dictionary and an update arrived late; the catch logs it.
                    objMTMvalues = this.m_arStkInHandMTMvalues[key];
                }
                else
                {
                    flexGrid = this.fgcIntradayPosition;
                    objMTMvalues = this.m_arIntradayMTMvalues[key];
                }
                string venueCode = flexGrid.GetData(rowIndex, "VenueCode").ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(venueCode))
                {

                    a_ExgHelper = MdiTrading.CurrentExchanges[venueCode];
                    nPrecision = a_ExgHelper.GetPrecision();
                }
                colIndex = flexGrid.ColumnCollection.IndexOf("10");
                // Only a field still in foreground state is applied; it is set to NoForeGround at
                // the end, so a repeated call for the same record changes nothing more.
                if (field.p_State == (int)FieldState.ForeGround)
                {
                    double mytmValue1 = 0;
                    // Footer totals are read back from the label text and moved by deltas; an
                    // empty label counts as 0.
                    double.TryParse(lblmtmval.Text, out marktomarket1);
                    double.TryParse(lblntpl.Text, out bookedpandl);
                    // marktomarket holds the new price from field 10.
                    double.TryParse(field.p_Data.ToString(), out marktomarket);
                    double bookedPL = objMTMvalues.m_BookedPandL;
                    double netpos = objMTMvalues.m_netpos;
                    double netval = objMTMvalues.m_netval;
                    double boughtQty = objMTMvalues.m_boughtQty;
                    double soldQty = objMTMvalues.m_soldQty;
                    double units = objMTMvalues.m_units;
                    double avgRate = objMTMvalues.m_AvgRate;
                    // New market value = net position * price * units, e.g. 30 * 275 * 1 = 8250.
                    mytmValue1 = netpos * marktomarket * units;
                    double totalMTM;
                    double netPL = 0;
                    // Flat row: MTM 0 and net P&L equal to booked. Otherwise MTM = net value +
                    // market value, -8000 + 8250 = 250, and net P&L = 250 + booked 50 = 300.
                    if (boughtQty == soldQty)
                    {
                        totalMTM = 0;
                        netPL = bookedPL;
                    }
                    else
                    {
                        totalMTM = netval + mytmValue1;
                        netPL = totalMTM + bookedPL;
                    }
                    if (a_rec.p_ShowAlert == false)
                    {
                        double netPLVal;
                        // The row's old MTM and net P&L are read before being overwritten, so the
                        // footer moves only by the change: MTM 100 to 250 adds 150.
                        double.TryParse(fgcIntradayPosition.get_TextMatrix(rowIndex, fgcIntradayPosition.ColumnCollection.IndexOf("MTM")), out prevMTM);
                        double.TryParse(fgcIntradayPosition.get_TextMatrix(rowIndex, fgcIntradayPosition.ColumnCollection.IndexOf("NetPandL")), out netPLVal);
                        flexGrid.SetData(rowIndex, flexGrid.ColumnCollection.IndexOf("MTM"), totalMTM.ToString(a_rec.GetDisplayformat()));
                        flexGrid.SetData(rowIndex, flexGrid.ColumnCollection.IndexOf("NetPandL"), netPL.ToString(a_rec.GetDisplayformat()));
                        // To update header for futures and option for intradayposition
                        marktomarket1 += totalMTM - prevMTM;
                        // The net P&L footer, lblntpl, moves by the row's change in net P&L.
                        bookedpandl += netPL - netPLVal;

                        SetValue_Color(marktomarket1, ref lblmtmval);
                        SetValue_Color(bookedpandl, ref lblntpl);

                    }
                    else //Stock In Hand position total mtm value calculation
                    {
                        double gain, oldGain, totGain;
                        double clsRate;
                        double totalMktVal, oldMktVal, BKPL;
                        double.TryParse(fgcTradePosition.get_TextMatrix(rowIndex, fgcTradePosition.ColumnCollection.IndexOf("ClosingRate")), out clsRate);
                        // The old gain is read before the cell is replaced further down, for the
                        // same delta update of the totals.
                        double.TryParse(flexGrid.GetData(rowIndex, fgcTradePosition.ColumnCollection.IndexOf("GainOrLoss")).ToString(), out oldGain);
                        double.TryParse(lblTotGainorLossVal.Text, out totGain);
                        // Gain is recomputed from the stored average rate: (275 - 240) * 10 * 1 =
                        // 350; with an old gain of 100 every gain total grows by 250.
                        gain = (marktomarket - avgRate) * netpos * units;
                        totGain += gain - oldGain;
                        flexGrid.SetData(rowIndex, fgcTradePosition.ColumnCollection.IndexOf("GainOrLoss"), gain.ToString(nPrecision));

                        // Same > -1 colour threshold as at load.
                        if (totGain > -1)
                        {
                            lblTotGainorLossVal.ForeColor = Color.Blue;
                        }
                        else
                        {
                            lblTotGainorLossVal.ForeColor = Color.Red;
                        }
                        lblTotGainorLossVal.Text = totGain.ToString(MdiTrading.strDecPre);

                        // The old market value is read before MktVal is overwritten after this
                        // branch.
                        double.TryParse(flexGrid.GetData(rowIndex, fgcTradePosition.ColumnCollection.IndexOf("MktVal")).ToString(), out oldMktVal);
                        double.TryParse(lblTotalMktVal.Text, out totalMktVal);

                        totalMktVal += mytmValue1 - oldMktVal;
                        lblTotalMktVal.Text = totalMktVal.ToString(MdiTrading.strDecPre);


                        // a_ExgHelper here is the one set for this row's venue earlier in this
                        // call, when the venue is known.
                        if (a_ExgHelper.SetGetExgType.Equals("FO"))
                        {
                            dailyprofit = (marktomarket - clsRate) * netpos * units;
                            flexGrid.SetData(rowIndex, fgcTradePosition.ColumnCollection.IndexOf("DailyProfit"), dailyprofit.ToString(nPrecision));
                            double.TryParse(lblTotMktValFO.Text, out totalMktVal);
                            totalMktVal += mytmValue1 - oldMktVal;
                            lblTotMktValFO.Text = totalMktVal.ToString(MdiTrading.strDecPre);

                            double.TryParse(lblGainLossFO.Text, out BKPL);
                            BKPL += gain - oldGain;
                            lblGainLossFO.Text = BKPL.ToString(MdiTrading.strDecPre);
                        }
                        else
                        {
                            double.TryParse(lblTotMktValCash.Text, out totalMktVal);
                            totalMktVal += mytmValue1 - oldMktVal;
                            lblTotMktValCash.Text = totalMktVal.ToString(MdiTrading.strDecPre);

                            double.TryParse(lblGainLossCash.Text, out BKPL);
                            BKPL += gain - oldGain;
                            lblGainLossCash.Text = BKPL.ToString(MdiTrading.strDecPre);
                        }
                    }
                    // Written after both branches have read the old values they need.
                    flexGrid.SetData(rowIndex, flexGrid.ColumnCollection.IndexOf("MktVal"), mytmValue1.ToString(nPrecision));
                    // A double is formatted with the field's precision; any other data type is
                    // written as it is.
                    flexGrid.SetData(rowIndex, colIndex, (field.p_Data.GetType() == typeof(double)) ? ((double)field.p_Data).ToString(field.SetGetPrecision) : field.p_Data);
                    // The arrow only appears while the form is visible and the price column is
                    // shown.
                    if (field.p_ShowIndicator == true && this.Visible == true && flexGrid.get_ColHidden(colIndex) == false )
                    {                       
                        CellColorBlink(rowIndex, flexGrid.ColumnCollection.IndexOf("10"), field.p_Indicator, ref flexGrid);
                    }
                    field.p_State = (int)FieldState.NoForeGround;
                }


            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Position MTM doupdate " + ex.Message);
            }
            if (this.Visible == true)
            {
                try
                {
                    // One new CTimer per applied record, id = record key, 2000 ms; the Elapsed
                    // handlers post back to the form with BeginInvoke before touching the grid.
                    m_Timer = new CTimer(a_rec.p_Key, 2000);
                    if (a_rec.p_ShowAlert)
                        m_Timer.Elapsed += new System.Timers.ElapsedEventHandler(OnStkInHandTimer);
                    else
                        m_Timer.Elapsed += new System.Timers.ElapsedEventHandler(OnIntradayTimer);

                    m_Timer.Start();
                }
                catch (Exception gcex)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message151") + gcex.Message);
                }
            }
        }

        //To reset the row index after sorting
        private void RowIdxSet_AfterSort(object sender, SortColEventArgs e)
        {
            SetRowIdx(sender, m_arIntradayRecords);
        }

        private void fgcTradePosition_AfterSort(object sender, SortColEventArgs e)
        {
            SetRowIdx(sender, m_arStkInHandRecords);
        }

        /// <summary>
        /// Walks the rows from 1 and writes each row's current index into the record named by its
        /// Key cell, so DoUpdate and OnTickTimer find moved rows. Key 3 sorted to row 1 gives
        /// records[3].p_RowIndex = 1. A Key cell that is empty or not in the dictionary throws.
        /// </summary>
        public void SetRowIdx(object sender, Dictionary<int, FEAPICiRecord> m_arRecords)
        {
            C1FlexGridClassic flexGrid = (C1FlexGridClassic)sender;
            for (int iRow = 1; iRow < flexGrid.Rows; iRow++)
            {
                string strkey = flexGrid.get_TextMatrix(iRow, flexGrid.ColumnCollection.IndexOf("Key"));
                int nKey = int.Parse(strkey);
                m_arRecords[nKey].p_RowIndex = iRow;
            }
            flexGrid.Refresh();
        }

        /// <summary>
        /// Stops its timer, then posts OnTickTimer with the timer id and the stock dictionary, and
        /// disposes the timer; nothing is posted once the form is disposed.
        /// </summary>
        public void OnStkInHandTimer(object sender, System.Timers.ElapsedEventArgs e)
        {
            try
            {
                SubscribSymbols.gclass.CTimer Timer = (SubscribSymbols.gclass.CTimer)sender;
                Timer.Stop();
                if (!this.IsDisposed)
                {
                    TimerDelegate timerdelegate = new TimerDelegate(this.OnTickTimer);
                    object[] objArgument = { Timer.nTimerID, m_arStkInHandRecords };
                    this.BeginInvoke(timerdelegate, objArgument);
                    Timer.Dispose();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message152") + ex.Message);
            }
        }

        /// <summary>
        /// Same as OnStkInHandTimer but with the intraday dictionary.
        /// </summary>
        public void OnIntradayTimer(object sender, System.Timers.ElapsedEventArgs e)
        {
            try
            {
                SubscribSymbols.gclass.CTimer Timer = (SubscribSymbols.gclass.CTimer)sender;
                Timer.Stop();
                if (!this.IsDisposed)
                {
                    TimerDelegate timerdelegate = new TimerDelegate(this.OnTickTimer);
                    object[] objArgument = { Timer.nTimerID, m_arIntradayRecords };
                    this.BeginInvoke(timerdelegate, objArgument);
                    Timer.Dispose();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message152") + ex.Message);
            }
        }
        /// <summary>
        /// Clears the arrow from the record's price cell when the column is visible; setting Style
        /// to null drops the image-only display so the price text shows again. A key no longer
        /// present, for example after a reload, is ignored.
        /// </summary>
        public void OnTickTimer(int nIDEvent, Dictionary<int, FEAPICiRecord> m_arRecords)
        {

            if (m_arRecords.ContainsKey(nIDEvent))
            {
                FEAPICiRecord rec = m_arRecords[nIDEvent];
                int rowIndex = rec.p_RowIndex; int i;
                FEAPICiField field = rec.GetFieldByFid(10);
                C1FlexGridClassic flexGrid;
                if (rec.p_ShowAlert)
                    flexGrid = this.fgcTradePosition;
                else
                    flexGrid = this.fgcIntradayPosition;
                i = flexGrid.ColumnCollection.IndexOf(field.p_Fid.ToString());
                if (field.p_ShowIndicator)
                {
                    if (flexGrid.get_ColHidden(i) == false)
                    {
                        System.Drawing.Image img = null;
                        C1.Win.C1FlexGrid.CellRange rangeMTM = flexGrid.GetCellRange(rowIndex, i, rowIndex, i);
                        rangeMTM.Image = img;
                        rangeMTM.Style = null;
                    }
                }
            }
        }

        /// <summary>
        /// Indicator 'E' leaves the cell unchanged; 'U' shows the up image and 'D' the down image,
        /// tiled in an image-only cell. Any other indicator sets no image but still switches the
        /// cell to image-only display.
        /// </summary>
        public void CellColorBlink(int a_rowNo, int a_colNo, char indicator, ref C1FlexGridClassic fgcClassic)
        {
            System.Drawing.Image graphics = null;
            if (indicator.Equals('E')) { return; }
            else if (indicator.Equals('U')) { graphics = Resources.Up_blue; }
            else if (indicator.Equals('D')) { graphics = Resources.Down_red; }
            C1.Win.C1FlexGrid.CellRange range;
            range = fgcClassic.GetCellRange(a_rowNo, a_colNo, a_rowNo, a_colNo);
            range.Image = graphics;
            range.StyleNew.Display = C1.Win.C1FlexGrid.DisplayEnum.ImageOnly;
            range.StyleNew.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.Tile;
        }

        /// <summary>
        /// Squares off the selected row: CASH rows and flat rows send nothing; a short position
        /// sends BUY and a long one SELL, for the absolute quantity. NetPos -30 gives BUY 30.
        /// </summary>
        public void setSqrOff(C1FlexGridClassic flxGrid)
        {
            if (flxGrid.Rows > 1 && flxGrid.Row > 0)
            {
                string strProdType = "", ProdType = "";
                double netpos = 0;
                strProdType = flxGrid.GetData(flxGrid.RowSel, "ProductType").ToString();
                // The direct cast relies on the cell holding a double, which SetIntradayData
                // writes for NetPos.
                netpos = (double)flxGrid.GetData(flxGrid.RowSel, "NetPos");

                // The ProductType cell holds an enum, so ToString gives its name, such as "CASH".
                if (strProdType.Trim().Equals("CASH")) { return; }
                if (netpos == 0) { return; }
                else if (netpos < 0) { ProdType = "BUY"; }
                else { ProdType = "SELL"; }

                netpos = Math.Abs(netpos);
                setOrderDetails(ProdType, flxGrid, netpos, true);
            }
        }

        /// <summary>
        /// Only the intraday grid squares off; the button is disabled and btnSearchClick cleared so
        /// it stays off until the next View.
        /// </summary>
        private void btnSqrOff_Click(object sender, System.EventArgs e)
        {
            if (flxGrdFocus != null)
            {
                if (flxGrdFocus.Name.Equals("fgcIntradayPosition"))
                {
                    btnSearchClick = false;
                    btnSqrOff.Enabled = false;
                    setSqrOff(flxGrdFocus);
                }
            }
        }

        /// <summary>
        /// Enables square-off only for a selected INTRADAY row with a non-zero net position after a
        /// View; with no data row selected the button keeps its state.
        /// </summary>
        public void enableSqrOffBtn(C1FlexGridClassic flxGrid)
        {

            string strProdType;
            double dblNetPos;
            if (flxGrid.Rows > 1 && flxGrid.Row > 0)
            {
                strProdType = flxGrid.GetData(flxGrid.RowSel, "ProductType").ToString();
                dblNetPos = (double)flxGrid.GetData(flxGrid.RowSel, "NetPos");
                if (strProdType.Trim() == "INTRADAY" && dblNetPos != 0 && btnSearchClick == true)
                {
                    btnSqrOff.Enabled = true;
                }
                else
                {
                    btnSqrOff.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Re-evaluated on click and on the Up and Down keys, since both change the selected row.
        /// </summary>
        private void fgcIntradayPosition_Click(object sender, EventArgs e)
        {
            enableSqrOffBtn(fgcIntradayPosition);
        }

        private void fgcIntradayPosition_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Up || e.KeyCode == Keys.Down)
            {
                enableSqrOffBtn(fgcIntradayPosition);
            }
        }

        private void cmbTradeCode_KeyDown(object sender, KeyEventArgs e)
        {

            // Any key except Escape and Return opens the code list when it has items and is
            // closed.
            if (e.KeyCode != Keys.Escape && e.KeyCode != Keys.Return && cmbTradeCode.Items.Count > 0 && cmbTradeCode.DroppedDown == false)
            {
                cmbTradeCode.DroppedDown = true;
            }
        }

        private void cmbTradeCode_TextChanged(object sender, EventArgs e)
        {
            // Assigning Text moves the caret, so its position is saved and put back; a changed
            // code also reopens the search gate.
            ComboBox cmbUserCode = (ComboBox)sender;
            int start = cmbUserCode.SelectionStart;
            cmbUserCode.Text = cmbUserCode.Text.ToUpper();
            cmbUserCode.SelectionStart = start;
            allowQuery = true;
        }

        /// <summary>
        /// Unsubscribes everything and closes the product-expansion window together with this form.
        /// </summary>
        private void PositionForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            StopSubscribe();
            if (PrdExpan != null)
            {
                PrdExpan.Close();
                PrdExpan = null;
            }
        }


        /// <summary>
        /// Passes the grid and its width dictionary by reference with a new SaveAndRestore3 to the
        /// field chooser.
        /// </summary>
        private void On_StkinHand_FieldChooser_Click(object sender, EventArgs e)
        {
            new SubscribSymbols.MarketWatch.AddRemoveCols().AddColumnToList(stockinhand, ref fgcTradePosition, ref m_WidthDictStkInHand, new SubscribSymbols.SaveRestore.SaveAndRestore3());
        }


        private void On_StkinHandSaveColumn_Click(object sender, EventArgs e)
        {
        }

        private void On_Inraday_FieldChooser_Click(object sender, EventArgs e)
        {
            new SubscribSymbols.MarketWatch.AddRemoveCols().AddColumnToList(intraday, ref fgcIntradayPosition, ref m_WidthDictIntaday, new SubscribSymbols.SaveRestore.SaveAndRestore3());
        }

        private void On_Intraday_SaveColumn_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Reads listline by index for the grid look: 0 fixed back colour, 4 fore colour, 5 back
        /// colour, 6 alternate, 7 background, 9 selection, 10 focus back colour, 11 and 12 form
        /// width and height, 8 grid-line style, and 1 and 3 fonts. Then colDetails gives column
        /// visibility and order, and lstWidth the widths. Each part logs its own exception under
        /// the grid's name.
        /// </summary>
        private void RestoreFlexSettings(C1FlexGridClassic fgcPosition)
        {
            List<int> lstWidth = new List<int>();
            int iPos = 0, colIndex;
            List<string> listline = new List<string>();
            bool bVisible;
            colDetails = new Dictionary<string, bool>();


            #region  restore color,font,grid style
            try
            {

                listline.Clear();

                if (listline.Count != 0)
                {
                    fgcPosition.BackColorFixed = Color.FromArgb(Int32.Parse(listline[0]));
                    fgcPosition.ForeColor = Color.FromArgb(Int32.Parse(listline[4]));
                    fgcPosition.BackColor = Color.FromArgb(Int32.Parse(listline[5]));
                    fgcPosition.BackColorAlternate = Color.FromArgb(Int32.Parse(listline[6]));
                    fgcPosition.BackColorBkg = Color.FromArgb(Int32.Parse(listline[7]));
                    fgcPosition.BackColorSel = Color.FromArgb(Int32.Parse(listline[9]));
                    fgcPosition.Styles.Focus.BackColor = Color.FromArgb(Int32.Parse(listline[10]));
                    this.Size = new Size(Int32.Parse(listline[11]), Int32.Parse(listline[12]));
                    if (listline[8] == GridStyleSettings.flexGridFlat.ToString())
                    {
                        fgcPosition.GridLinesFixed = GridStyleSettings.flexGridFlat;
                        fgcPosition.GridLines = GridStyleSettings.flexGridFlat;
                    }
                    else
                    {
                        fgcPosition.GridLinesFixed = GridStyleSettings.flexGridNone;
                        fgcPosition.GridLines = GridStyleSettings.flexGridNone;
                    }
                    string[] font = { "", "", "" };
                    // A font entry is "name:size:bold:italic"; bold is tested first, so "True" in
                    // both gives Bold only, never both styles.
                    font = listline[1].Split(':');

                    if (font[2] != null && font[2].Equals("True"))
                    {
                        fgcPosition.Styles.Fixed.Font = new Font(font[0], float.Parse(font[1].ToString()), FontStyle.Bold);
                    }
                    else if (font[3] != null && font[3].Equals("True"))
                    {
                        fgcPosition.Styles.Fixed.Font = new Font(font[0], float.Parse(font[1].ToString()), FontStyle.Italic);
                    }
                    else if ((font[2] != null && font[2].Equals("False")) && (font[3] != null && font[3].Equals("False")))
                    {
                        fgcPosition.Styles.Fixed.Font = new Font(font[0], float.Parse(font[1].ToString()), FontStyle.Regular);
                    }
                    fgcPosition.Styles.Fixed.ForeColor = Color.FromArgb(Int32.Parse(listline[2]));
                    string[] fontContent = { "", "", "" };
                    fontContent = listline[3].Split(':');
                    if (fontContent[2] != null && fontContent[2].Equals("True"))
                    {
                        fgcPosition.Font = new Font(fontContent[0], float.Parse(fontContent[1].ToString()), FontStyle.Bold);
                    }
                    else if (fontContent[3] != null && fontContent[3].Equals("True"))
                    {
                        fgcPosition.Font = new Font(fontContent[0], float.Parse(fontContent[1].ToString()), FontStyle.Italic);
                    }
                    else if (fontContent[2] != null && fontContent[2].Equals("False"))
                    {
                        fgcPosition.Font = new Font(fontContent[0], float.Parse(fontContent[1].ToString()), FontStyle.Regular);
                    }
               }
            }
            catch (System.Exception exc)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(LogType.Error, fgcPosition.Name + "color restore " + exc.Message.ToString());
            }
            #endregion  restore color,font,grid style

            try
            {
                iPos = 0;
                // Visible columns are moved to the front in the dictionary's key order and sized
                // from lstWidth by position; hidden columns keep their place.
                foreach (string key in colDetails.Keys)
                {
                    bVisible = colDetails[key];
                    colIndex = fgcPosition.get_ColIndex(key);

                    fgcPosition.set_ColHidden(colIndex, !bVisible);
                    if (bVisible)
                    {
                        fgcPosition.ColumnCollection.Move(colIndex, iPos);
                        fgcPosition.set_ColWidth(iPos, lstWidth[iPos]);
                        iPos++;
                    }
                }
            }
            catch (System.Exception exc)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(LogType.Error, fgcPosition.Name + "column restore " + exc.StackTrace);
            }

        }

        /// <summary>
        /// Asks for a file, then writes the four grids as separate sheets of the same workbook,
        /// fixed cells included. The working directory is set back to AppPath whether the dialog is
        /// cancelled or not, since the dialog can change it.
        /// </summary>
        private void ExporttoExcel(C1FlexGridClassic fgcGrid, C1FlexGridClassic fgcGrid0, C1FlexGridClassic fgcGrid1, C1FlexGridClassic fgcGrid2)
        {
            string filename = ""; SaveFileDialog DlgSaveFile = new SaveFileDialog();
            DlgSaveFile.AddExtension = true;
            DlgSaveFile.CheckPathExists = true;
            DlgSaveFile.Filter = "Excel Workbooks (*.xls) | *.xls";
            DlgSaveFile.OverwritePrompt = true;
            DlgSaveFile.FileName = "Portfolio" + cmbTradeCode.Text;
            DlgSaveFile.Title = "Save Excel Formatted Report";
            if (filename.Equals(""))
            {
                if (DlgSaveFile.ShowDialog() == DialogResult.OK)
                {
                    filename = DlgSaveFile.FileName;
                }
                else
                {
                    Environment.CurrentDirectory = MdiTrading.AppPath;
                    return;
                }
            }
            fgcGrid.SaveExcel(filename, "BuyingPowerDet", FileFlags.IncludeFixedCells); fgcGrid0.SaveExcel(filename, "Cashposition", FileFlags.IncludeFixedCells); fgcGrid1.SaveExcel(filename, "Stockinhand", FileFlags.IncludeFixedCells); fgcGrid2.SaveExcel(filename, "Intradayposition", FileFlags.IncludeFixedCells); Environment.CurrentDirectory = MdiTrading.AppPath;
        }

        private void exportToExcel_Click(object sender, EventArgs e)
        {
            // Both Export to Excel menu items land here and always export all four grids.
            ExporttoExcel(fgcProductBP, fgcCash, fgcTradePosition, fgcIntradayPosition);
        }

        private void PositionForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            // '+' and '-' are swallowed form-wide because KeyPreview is on.
            if (e.KeyChar == '+' || e.KeyChar == '-')
            {
                e.Handled = true;
            }
        }

        private void mnuSendMail_Click(object sender, EventArgs e)
        {
        }

        private void fgcCash_Click(object sender, EventArgs e)
        {

        }

        private void cmbExchange_SelectedIndexChanged(object sender, EventArgs e)
        {
            // A new exchange choice lifts the three-second lockout at once.
            allowQuery = true;
        }

        private void FormDeactivate(object sender, EventArgs e)
        {
            IsActivePosition = !IsActivePosition;
        }

        private void FormActivated(object sender, EventArgs e)
        {
            IsActivePosition = !IsActivePosition;
        }

        private void Intraday_mouseDoubleClick(object sender, MouseEventArgs e)
        {
        }

        private void tradeposition_doubleclick(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Works only for a BTST row of the stock grid: fills an OrderInfo from the row and shows
        /// the BTST report modally when GetBTSTReports returns 0. Exceptions are logged.
        /// </summary>
        private void mnuBTSTReports_Click(object sender, EventArgs e)
        {
            OrderInfo objOrder = new OrderInfo();
            int a;
            int rowsel = fgcTradePosition.RowSel;
            try
            {
                if (fgcTradePosition.Rows > 1)
                {
                    if (fgcTradePosition.GetData(rowsel, fgcTradePosition.get_ColIndex("ProductType")).ToString() == "BTST")
                    {
                        objOrder.SetGetOrdering_User_id = cmbTradeCode.Text;
                        objOrder.SetGetScripCode = fgcTradePosition.GetData(rowsel, "VenueScripCode").ToString();
                        objOrder.SetGetExchange = fgcTradePosition.GetData(rowsel, "VenueCode").ToString();
                        objOrder.SetGetProduct_type = fgcTradePosition.GetData(rowsel, "ProductType").ToString();
                        objOrder.SetGetLookup_symbol = fgcTradePosition.GetData(rowsel, "SecurityName").ToString();
                        BTSTReports objRepOrd = new BTSTReports();
                        a = objRepOrd.GetBTSTReports(objOrder);

                        if (a == 0)
                        {
                            objRepOrd.BringToFront();
                            objRepOrd.ShowDialog();
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "BTST reports" + ex.StackTrace);
            }
        }

        /// <summary>
        /// Opens the conversion dialog for the selected intraday row: Mode is Sell for a negative
        /// net position and Buy otherwise, the quantity is its absolute value, and a flat row opens
        /// nothing. SetGetQty gets the signed NetPos text while filldata receives the absolute
        /// quantity.
        /// </summary>
        private void mnuproductConvertToToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OrderInfo objOrder = new OrderInfo();
            int rowsel = fgcIntradayPosition.RowSel;
            try
            {
                if (fgcIntradayPosition.Rows > 1)
                {
                    string Mode;
                    double dblconvqty, dblNetPos;
                    double.TryParse(fgcIntradayPosition.GetData(rowsel, "NetPos").ToString(), out dblNetPos);
                    if (dblNetPos < 0)
                    {
                        Mode = "Sell";
                    }
                    else
                    {
                        Mode = "Buy";
                    }
                    dblNetPos = Math.Abs(dblNetPos);
                    if (dblNetPos > 0)
                    {
                        dblconvqty = dblNetPos;

                        objOrder.SetGetOrdering_User_id = cmbTradeCode.Text;
                        objOrder.SetGetScripCode = fgcIntradayPosition.GetData(rowsel, "VenueScripCode").ToString();
                        objOrder.SetGetExchange = fgcIntradayPosition.GetData(rowsel, "VenueCode").ToString();
                        objOrder.SetGetLookup_symbol = fgcIntradayPosition.GetData(rowsel, "SecurityName").ToString();
                        objOrder.SetGetSeries = fgcIntradayPosition.GetData(rowsel, "Series").ToString();
                        objOrder.SetGetQty = fgcIntradayPosition.GetData(rowsel, "NetPos").ToString();
                        objOrder.SetGetProduct_type = fgcIntradayPosition.GetData(rowsel, "ProductType").ToString();


                        ProductConversion prdcnv = new ProductConversion(this);
                        prdcnv.filldata(objOrder, dblconvqty, Mode);
                        prdcnv.BringToFront();
                        prdcnv.ShowDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, "Productconversion" + ex.StackTrace);
            }
        }

        /// <summary>
        /// Opens or reuses the product-expansion window for the double-clicked product, with '+'
        /// replaced by spaces; NMCE, NCDEX and MCX rows open nothing. The Details menu calls this
        /// with null arguments, which it does not use.
        /// </summary>
        private void fgcProductBP_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (fgcProductBP.Rows > 1)
            {
                int rowSel = fgcProductBP.RowSel;
                if (fgcProductBP.GetData(rowSel, "PRODUCTNAME") != null)
                {
                    string product = fgcProductBP.GetData(rowSel, "PRODUCTNAME").ToString();
                    if (product.Trim().ToUpper().Equals("NMCE") || product.Trim().ToUpper().Equals("NCDEX") || product.Trim().ToUpper().Equals("MCX"))
                    {
                        return;
                    }
                    string Product = product.Replace('+', ' ').Trim();
                    if (PrdExpan == null)
                    {
                        PrdExpan = new ProductExpansion();
                        // Clearing PrdExpan on close makes the next double-click create a fresh
                        // window.
                        PrdExpan.FormClosed += new FormClosedEventHandler(PrdExpan_FormClosed);
                        PrdExpan.SetFormDesign(PrdExpan.Name);
                        PrdExpan.Show();
                    }
                    PrdExpan.Text = "BP Details - " + cmbTradeCode.Text.Trim() + " - " + Product;
                    if (PrdExpan.GetBPReport(Product, cmbTradeCode.Text))
                    {
                        PrdExpan.BringToFront();
                    }
                }
            }
        }


        void PrdExpan_FormClosed(object sender, FormClosedEventArgs e)
        {
            PrdExpan = null;
        }

        /// <summary>
        /// Selects the row under the mouse before the click is handled, so the context menu acts on
        /// it; a click on the header or empty area keeps the selection and only re-evaluates the
        /// menu states.
        /// </summary>
        private void fgcIntradayPosition_BeforeMouseDown(object sender, BeforeMouseDownEventArgs e)
        {
            if (fgcIntradayPosition.Rows > 1 && fgcIntradayPosition.MouseRow > 0)
            {
                fgcIntradayPosition.Select(fgcIntradayPosition.MouseRow, fgcIntradayPosition.MouseCol);
                ProductConversionActivate(fgcIntradayPosition);
            }
            else
            {
                ProductConversionActivate(fgcIntradayPosition);
            }
        }

        /// <summary>
        /// Sets the intraday menu states for the selected row: Buy and Sell for any data row;
        /// Convert To only for a CM venue with an open position whose product type is not MTF;
        /// Conversion History when any converted or received quantity is above 0. With no data row
        /// all four are disabled.
        /// </summary>
        private void ProductConversionActivate(C1FlexGridClassic FlexGrid)
        {
            double dblNetPos;
            double convertedbqty = 0;
            double convertedsqty = 0;
            double recvbqty = 0;
            double recvsqty = 0;

            int rowsel = FlexGrid.RowSel;
            if (rowsel < 1)
            {
                mnuproductConvertToToolStripMenuItem.Enabled = false;
                mnuConversionHistory.Enabled = false;
                mnuSellintra.Enabled = false;
                mnuBuyIntra.Enabled = false;
                return;
            }
            mnuSellintra.Enabled = true;
            mnuBuyIntra.Enabled = true;
            // Focusing the grid raises its Enter, which makes it flxGrdFocus for the menu's Buy
            // and Sell.
            FlexGrid.Focus();
            string strVenueCode = FlexGrid.GetData(rowsel, FlexGrid.ColumnCollection.IndexOf("VenueCode")).ToString();

            // A venue not in CurrentExchanges throws KeyNotFoundException here.
            a_ExgHelper = MdiTrading.CurrentExchanges[strVenueCode];
            double.TryParse(FlexGrid.GetData(rowsel, "NetPos").ToString(), out dblNetPos);
            string ProdType = FlexGrid.GetData(rowsel, FlexGrid.ColumnCollection.IndexOf("ProductType")).ToString();
            dblNetPos = Math.Abs(dblNetPos);

            if (dblNetPos > 0 && a_ExgHelper.SetGetExgType.Equals("CM") == true && !ProdType.Equals("MTF"))
            {
                mnuproductConvertToToolStripMenuItem.Enabled = true;
            }
            else
            {
                mnuproductConvertToToolStripMenuItem.Enabled = false;
            }

            //Conversion history
            double.TryParse(FlexGrid.GetData(rowsel, "convertedbqty").ToString(), out convertedbqty);
            double.TryParse(FlexGrid.GetData(rowsel, "convertedsqty").ToString(), out convertedsqty);
            double.TryParse(FlexGrid.GetData(rowsel, "Recvbqty").ToString(), out recvbqty);
            double.TryParse(FlexGrid.GetData(rowsel, "Recvsqty").ToString(), out recvsqty);

            if (convertedbqty > 0 || convertedsqty > 0 || recvbqty > 0 || recvsqty > 0)
            {
                mnuConversionHistory.Enabled = true;
            }
            else
            {
                mnuConversionHistory.Enabled = false;
            }
        }

        private void fgcTradePosition_BeforeMouseDown(object sender, BeforeMouseDownEventArgs e)
        {


        }

        private void mnuDetails_Click(object sender, EventArgs e)
        {
            fgcProductBP_MouseDoubleClick(null, null);
        }

        /// <summary>
        /// Leaving a grid records it in TradeFocus or IntraFocus.
        /// </summary>
        private void fgcTradePosition_Leave(object sender, System.EventArgs e)
        {
            TradeFocus = true;
            IntraFocus = false;
        }

        private void fgcIntradayPosition_Leave(object sender, System.EventArgs e)
        {
            IntraFocus = true;
            TradeFocus = false;
        }

        /// <summary>
        /// Opens ProductConversion in history mode for the selected row's venue and symbol, with
        /// quantity 0 and an empty mode, at height 250.
        /// </summary>
        private void mnuConversionHistory_Click(object sender, EventArgs e)
        {
            OrderInfo objOrder = new OrderInfo();
            int rowsel = fgcIntradayPosition.RowSel;
            objOrder.SetGetOrdering_User_id = cmbTradeCode.Text;
            objOrder.SetGetExchange = fgcIntradayPosition.GetData(rowsel, "VenueCode").ToString();
            objOrder.SetGetLookup_symbol = fgcIntradayPosition.GetData(rowsel, "SecurityName").ToString();

            ProductConversion prdcnv = new ProductConversion(this);
            prdcnv.filldata(objOrder, 0, "");
            prdcnv.ConversionReports();
            prdcnv.Height = 250;
            prdcnv.Text = "Conversion History";
            prdcnv.BringToFront();
            prdcnv.ShowDialog();
        }

        /// <summary>
        /// The menus record which grid they came from; SetBuy and SetSell act on flxGrdFocus.
        /// </summary>
        private void mnuBuystock_Click(object sender, EventArgs e)
        {
            TradeFocus = true;
            IntraFocus = false;
            SetBuy();
        }

        private void mnuSellstock_Click(object sender, EventArgs e)
        {
            TradeFocus = true;
            IntraFocus = false;
            SetSell();
        }

        private void mnuBuyIntra_Click(object sender, EventArgs e)
        {
            IntraFocus = true;
            TradeFocus = false;
            SetBuy();
        }

        private void mnuSellintra_Click(object sender, EventArgs e)
        {
            IntraFocus = true;
            TradeFocus = false;
            SetSell();
        }

        /// <summary>
        /// BUY with quantity 0 for flxGrdFocus's selected row; nothing happens before either grid
        /// has had focus.
        /// </summary>
        public void SetBuy()
        {
            if (flxGrdFocus != null)
            {
                setOrderDetails("BUY", flxGrdFocus, 0, false);
            }
        }

        public void SetSell()
        {
            if (flxGrdFocus != null)
            {
                setOrderDetails("SELL", flxGrdFocus, 0, false);
            }
        }

        /// <summary>
        /// Delegates used to post calls onto the form's thread with BeginInvoke.
        /// </summary>
        private delegate void DoUpdateDelegate(FEAPICiRecord a_rec);
        private delegate void SubscribeDupeSymbolsThread(List<FEAPIRecordUpdator> lst_DupeSymbols);
        private delegate void TimerDelegate(int nIDEvent, Dictionary<int, FEAPICiRecord> m_arRecords);

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Releases the designer's components, such as the context menus, before the base form
        /// disposes.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the code and venue bar on top, the buying-power and ledger grids above,
        /// and the stock-in-hand and intraday grids with their footer panels below. It also wires
        /// every handler used above, including the form's Enter to fgcIntradayPosition_Enter and
        /// each grid's AfterSort to the matching row-index reset.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PositionForm));
            this.lblUserID = new System.Windows.Forms.Label();
            this.txtUser = new System.Windows.Forms.TextBox();
            this.lblVenue = new System.Windows.Forms.Label();
            this.cmbExchange = new System.Windows.Forms.ComboBox();
            this.btnSearch = new System.Windows.Forms.Button();
            this.btnBuy = new System.Windows.Forms.Button();
            this.btnSell = new System.Windows.Forms.Button();
            this.btnSqrOff = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.cmbTradeCode = new System.Windows.Forms.ComboBox();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.fgcProductBP = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextMnuPosition = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuDetails = new System.Windows.Forms.ToolStripMenuItem();
            this.fgcCash = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.lblasteric = new System.Windows.Forms.Label();
            this.lblStock = new System.Windows.Forms.Label();
            this.fgcTradePosition = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.lblTrdPosition = new System.Windows.Forms.Label();
            this.fgcIntradayPosition = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.panel3 = new System.Windows.Forms.Panel();
            this.lblntpl = new System.Windows.Forms.Label();
            this.lblnetpl = new System.Windows.Forms.Label();
            this.lblBKpl = new System.Windows.Forms.Label();
            this.lblbk = new System.Windows.Forms.Label();
            this.lblmtmval = new System.Windows.Forms.Label();
            this.lblMTM = new System.Windows.Forms.Label();
            this.lblTradeVal = new System.Windows.Forms.Label();
            this.lblTradeValue = new System.Windows.Forms.Label();
            this.lblTotNetVal = new System.Windows.Forms.Label();
            this.lblTotNetValue = new System.Windows.Forms.Label();
            this.lblTotSellVal = new System.Windows.Forms.Label();
            this.lblTotSellValue = new System.Windows.Forms.Label();
            this.lblTotBuyVal = new System.Windows.Forms.Label();
            this.lblTotBuyValue = new System.Windows.Forms.Label();
            this.Total = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblGainLoss = new System.Windows.Forms.Label();
            this.lblGainLossFO = new System.Windows.Forms.Label();
            this.lblGainLossCash = new System.Windows.Forms.Label();
            this.lblGainFO = new System.Windows.Forms.Label();
            this.lblGainCash = new System.Windows.Forms.Label();
            this.lblMKT = new System.Windows.Forms.Label();
            this.lblTotMktValFO = new System.Windows.Forms.Label();
            this.lblTotMktValCash = new System.Windows.Forms.Label();
            this.lblTotalMktVal = new System.Windows.Forms.Label();
            this.lblFOMktVal = new System.Windows.Forms.Label();
            this.lblCashMktVal = new System.Windows.Forms.Label();
            this.lblTotGainorLossVal = new System.Windows.Forms.Label();
            this.lblTotGainorLoss = new System.Windows.Forms.Label();
            this.lblTotal = new System.Windows.Forms.Label();
            this.lblIntra = new System.Windows.Forms.Label();
            this.contextmnuStkinHand = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuBuystock = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSellstock = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuBTSTReports = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.contxtmnuStkinHandfieldChooser = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtmnuStkinHandSaveColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtmnuExporttoExcelStkinHand = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSendMail = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnuIntradayPos = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuBuyIntra = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSellintra = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuproductConvertToToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuConversionHistory = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.contextmnuIntradayFieldChooser = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtmnuInradaySaveColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtmnuExporttoExcelIntraday = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSendMails = new System.Windows.Forms.ToolStripMenuItem();
            this.panel2.SuspendLayout();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcProductBP)).BeginInit();
            this.contextMnuPosition.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcCash)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcTradePosition)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcIntradayPosition)).BeginInit();
            this.panel3.SuspendLayout();
            this.panel1.SuspendLayout();
            this.contextmnuStkinHand.SuspendLayout();
            this.contextmnuIntradayPos.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblUserID
            // 
            this.lblUserID.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUserID.Location = new System.Drawing.Point(119, 7);
            this.lblUserID.Name = "lblUserID";
            this.lblUserID.Size = new System.Drawing.Size(64, 13);
            this.lblUserID.TabIndex = 100;
            this.lblUserID.Text = "Client Code";
            // 
            // txtUser
            // 
            this.txtUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtUser.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtUser.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtUser.Location = new System.Drawing.Point(191, 4);
            this.txtUser.Name = "txtUser";
            this.txtUser.Size = new System.Drawing.Size(86, 21);
            this.txtUser.TabIndex = 0;
            this.txtUser.Visible = false;
            this.txtUser.MouseClick += new System.Windows.Forms.MouseEventHandler(this.txtUser_MouseClick);
            this.txtUser.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtUser_KeyDown);
            // 
            // lblVenue
            // 
            this.lblVenue.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVenue.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblVenue.Location = new System.Drawing.Point(285, 7);
            this.lblVenue.Name = "lblVenue";
            this.lblVenue.Size = new System.Drawing.Size(54, 13);
            this.lblVenue.TabIndex = 26;
            this.lblVenue.Text = "Venue";
            // 
            // cmbExchange
            // 
            this.cmbExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cmbExchange.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbExchange.FormattingEnabled = true;
            this.cmbExchange.Location = new System.Drawing.Point(323, 3);
            this.cmbExchange.Name = "cmbExchange";
            this.cmbExchange.Size = new System.Drawing.Size(80, 21);
            this.cmbExchange.TabIndex = 2;
            this.cmbExchange.SelectedIndexChanged += new System.EventHandler(this.cmbExchange_SelectedIndexChanged);
            this.cmbExchange.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbExchange_KeyDown);
            // 
            // btnSearch
            // 
            this.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnSearch.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSearch.Location = new System.Drawing.Point(902, 3);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(60, 21);
            this.btnSearch.TabIndex = 3;
            this.btnSearch.Text = "V&iew";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnBuy
            // 
            this.btnBuy.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnBuy.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnBuy.Location = new System.Drawing.Point(765, 3);
            this.btnBuy.Name = "btnBuy";
            this.btnBuy.Size = new System.Drawing.Size(60, 21);
            this.btnBuy.TabIndex = 4;
            this.btnBuy.Text = "&Buy";
            this.btnBuy.UseVisualStyleBackColor = true;
            this.btnBuy.Visible = false;
            this.btnBuy.Click += new System.EventHandler(this.btnBuy_Click);
            // 
            // btnSell
            // 
            this.btnSell.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnSell.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSell.Location = new System.Drawing.Point(836, 3);
            this.btnSell.Name = "btnSell";
            this.btnSell.Size = new System.Drawing.Size(60, 21);
            this.btnSell.TabIndex = 5;
            this.btnSell.Text = "&Sell";
            this.btnSell.UseVisualStyleBackColor = true;
            this.btnSell.Visible = false;
            this.btnSell.Click += new System.EventHandler(this.btnSell_Click);
            // 
            // btnSqrOff
            // 
            this.btnSqrOff.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnSqrOff.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSqrOff.Location = new System.Drawing.Point(698, 3);
            this.btnSqrOff.Name = "btnSqrOff";
            this.btnSqrOff.Size = new System.Drawing.Size(60, 21);
            this.btnSqrOff.TabIndex = 6;
            this.btnSqrOff.Text = "Sqr &Off";
            this.btnSqrOff.UseVisualStyleBackColor = true;
            this.btnSqrOff.Visible = false;
            this.btnSqrOff.Click += new System.EventHandler(this.btnSqrOff_Click);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label2);
            this.panel2.Controls.Add(this.txtName);
            this.panel2.Controls.Add(this.cmbTradeCode);
            this.panel2.Controls.Add(this.lblUserID);
            this.panel2.Controls.Add(this.txtUser);
            this.panel2.Controls.Add(this.btnSqrOff);
            this.panel2.Controls.Add(this.btnSell);
            this.panel2.Controls.Add(this.cmbExchange);
            this.panel2.Controls.Add(this.btnBuy);
            this.panel2.Controls.Add(this.lblVenue);
            this.panel2.Controls.Add(this.btnSearch);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(974, 27);
            this.panel2.TabIndex = 104;
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Image = global::SubscribSymbols.Properties.Resources.intrada;
            this.label2.Location = new System.Drawing.Point(2, 12);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(105, 14);
            this.label2.TabIndex = 115;
            this.label2.Text = "Cash Position";
            // 
            // txtName
            // 
            this.txtName.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtName.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtName.Location = new System.Drawing.Point(409, 6);
            this.txtName.Name = "txtName";
            this.txtName.ReadOnly = true;
            this.txtName.Size = new System.Drawing.Size(238, 14);
            this.txtName.TabIndex = 102;
            // 
            // cmbTradeCode
            // 
            this.cmbTradeCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cmbTradeCode.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbTradeCode.FormattingEnabled = true;
            this.cmbTradeCode.Location = new System.Drawing.Point(189, 3);
            this.cmbTradeCode.Name = "cmbTradeCode";
            this.cmbTradeCode.Size = new System.Drawing.Size(76, 21);
            this.cmbTradeCode.TabIndex = 1;
            this.cmbTradeCode.TextChanged += new System.EventHandler(this.cmbTradeCode_TextChanged);
            this.cmbTradeCode.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbTradeCode_KeyDown);
            // 
            // splitContainer3
            // 
            this.splitContainer3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer3.Location = new System.Drawing.Point(0, 27);
            this.splitContainer3.Name = "splitContainer3";
            this.splitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer3.Panel1.Controls.Add(this.splitContainer2);
            this.splitContainer3.Panel2.Controls.Add(this.splitContainer1);
            this.splitContainer3.Size = new System.Drawing.Size(974, 513);
            this.splitContainer3.SplitterDistance = 148;
            this.splitContainer3.TabIndex = 105;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.IsSplitterFixed = true;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Panel1.Controls.Add(this.fgcProductBP);
            this.splitContainer2.Panel2.Controls.Add(this.fgcCash);
            this.splitContainer2.Size = new System.Drawing.Size(974, 148);
            this.splitContainer2.SplitterDistance = 345;
            this.splitContainer2.SplitterWidth = 1;
            this.splitContainer2.TabIndex = 116;
            // 
            // fgcProductBP
            // 
            this.fgcProductBP.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcProductBP.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcProductBP.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcProductBP.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcProductBP.Cols = 3;
            this.fgcProductBP.ColumnInfo = resources.GetString("fgcProductBP.ColumnInfo");
            this.fgcProductBP.ContextMenuStrip = this.contextMnuPosition;
            this.fgcProductBP.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcProductBP.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcProductBP.ExtendLastCol = true;
            this.fgcProductBP.FixedCols = 0;
            this.fgcProductBP.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcProductBP.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcProductBP.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcProductBP.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcProductBP.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus;
            this.fgcProductBP.Location = new System.Drawing.Point(0, 0);
            this.fgcProductBP.Name = "fgcProductBP";
            this.fgcProductBP.NodeClosedPicture = null;
            this.fgcProductBP.NodeOpenPicture = null;
            this.fgcProductBP.OutlineCol = -1;
            this.fgcProductBP.Rows = 1;
            this.fgcProductBP.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;
            this.fgcProductBP.Size = new System.Drawing.Size(345, 148);
            this.fgcProductBP.StyleInfo = resources.GetString("fgcProductBP.StyleInfo");
            this.fgcProductBP.TabIndex = 107;
            this.fgcProductBP.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcProductBP.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcProductBP.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.fgcProductBP_MouseDoubleClick);
            // 
            // contextMnuPosition
            // 
            this.contextMnuPosition.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuDetails});
            this.contextMnuPosition.Name = "contextMnuPosition";
            this.contextMnuPosition.Size = new System.Drawing.Size(107, 26);
            // 
            // mnuDetails
            // 
            this.mnuDetails.Name = "mnuDetails";
            this.mnuDetails.Size = new System.Drawing.Size(106, 22);
            this.mnuDetails.Text = "Details";
            this.mnuDetails.Click += new System.EventHandler(this.mnuDetails_Click);
            // 
            // fgcCash
            // 
            this.fgcCash.AllowBigSelection = false;
            this.fgcCash.AllowSelection = false;
            this.fgcCash.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcCash.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcCash.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcCash.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcCash.Cols = 4;
            this.fgcCash.ColumnInfo = resources.GetString("fgcCash.ColumnInfo");
            this.fgcCash.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcCash.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcCash.ExtendLastCol = true;
            this.fgcCash.FixedCols = 0;
            this.fgcCash.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcCash.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcCash.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcCash.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcCash.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcCash.Location = new System.Drawing.Point(0, 0);
            this.fgcCash.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree;
            this.fgcCash.Name = "fgcCash";
            this.fgcCash.NodeClosedPicture = null;
            this.fgcCash.NodeOpenPicture = null;
            this.fgcCash.OutlineCol = -1;
            this.fgcCash.Rows = 8;
            this.fgcCash.ShowSort = false;
            this.fgcCash.Size = new System.Drawing.Size(628, 148);
            this.fgcCash.StyleInfo = resources.GetString("fgcCash.StyleInfo");
            this.fgcCash.TabIndex = 107;
            this.fgcCash.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcCash.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer1.Panel1.Controls.Add(this.lblasteric);
            this.splitContainer1.Panel1.Controls.Add(this.lblStock);
            this.splitContainer1.Panel1.Controls.Add(this.fgcTradePosition);
            this.splitContainer1.Panel1.Controls.Add(this.lblTrdPosition);
            this.splitContainer1.Panel2.Controls.Add(this.fgcIntradayPosition);
            this.splitContainer1.Panel2.Controls.Add(this.panel3);
            this.splitContainer1.Panel2.Controls.Add(this.panel1);
            this.splitContainer1.Size = new System.Drawing.Size(974, 361);
            this.splitContainer1.SplitterDistance = 180;
            this.splitContainer1.TabIndex = 0;
            // 
            // lblasteric
            // 
            this.lblasteric.AutoSize = true;
            this.lblasteric.Location = new System.Drawing.Point(724, 0);
            this.lblasteric.Name = "lblasteric";
            this.lblasteric.Size = new System.Drawing.Size(247, 13);
            this.lblasteric.TabIndex = 116;
            this.lblasteric.Text = "*For FO Gain\\Loss =  (MktRate-AvgRate)*NetQty";
            // 
            // lblStock
            // 
            this.lblStock.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStock.Image = global::SubscribSymbols.Properties.Resources.intrada;
            this.lblStock.Location = new System.Drawing.Point(2, 0);
            this.lblStock.Name = "lblStock";
            this.lblStock.Size = new System.Drawing.Size(105, 14);
            this.lblStock.TabIndex = 115;
            this.lblStock.Text = "Stock In Hand";
            // 
            // fgcTradePosition
            // 
            this.fgcTradePosition.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcTradePosition.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcTradePosition.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcTradePosition.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcTradePosition.Cols = 23;
            this.fgcTradePosition.ColumnInfo = resources.GetString("fgcTradePosition.ColumnInfo");
            this.fgcTradePosition.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcTradePosition.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcTradePosition.ExtendLastCol = true;
            this.fgcTradePosition.FixedCols = 0;
            this.fgcTradePosition.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcTradePosition.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcTradePosition.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcTradePosition.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcTradePosition.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus;
            this.fgcTradePosition.Location = new System.Drawing.Point(0, 14);
            this.fgcTradePosition.Name = "fgcTradePosition";
            this.fgcTradePosition.NodeClosedPicture = null;
            this.fgcTradePosition.NodeOpenPicture = null;
            this.fgcTradePosition.OutlineCol = -1;
            this.fgcTradePosition.Rows = 1;
            this.fgcTradePosition.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;
            this.fgcTradePosition.Size = new System.Drawing.Size(974, 166);
            this.fgcTradePosition.StyleInfo = resources.GetString("fgcTradePosition.StyleInfo");
            this.fgcTradePosition.TabIndex = 110;
            this.fgcTradePosition.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcTradePosition.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcTradePosition.Leave += new System.EventHandler(this.fgcTradePosition_Leave);
            this.fgcTradePosition.BeforeMouseDown += new C1.Win.C1FlexGrid.BeforeMouseDownEventHandler(this.fgcTradePosition_BeforeMouseDown);
            this.fgcTradePosition.AfterSort += new C1.Win.C1FlexGrid.SortColEventHandler(this.fgcTradePosition_AfterSort);
            this.fgcTradePosition.Enter += new System.EventHandler(this.fgcTradePosition_Enter);
            this.fgcTradePosition.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.tradeposition_doubleclick);
            // 
            // lblTrdPosition
            // 
            this.lblTrdPosition.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTrdPosition.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTrdPosition.Location = new System.Drawing.Point(0, 0);
            this.lblTrdPosition.Name = "lblTrdPosition";
            this.lblTrdPosition.Size = new System.Drawing.Size(974, 14);
            this.lblTrdPosition.TabIndex = 111;
            this.lblTrdPosition.Text = "Stock In Hand";
            // 
            // fgcIntradayPosition
            // 
            this.fgcIntradayPosition.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcIntradayPosition.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcIntradayPosition.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcIntradayPosition.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcIntradayPosition.Cols = 36;
            this.fgcIntradayPosition.ColumnInfo = resources.GetString("fgcIntradayPosition.ColumnInfo");
            this.fgcIntradayPosition.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcIntradayPosition.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcIntradayPosition.ExtendLastCol = true;
            this.fgcIntradayPosition.FixedCols = 0;
            this.fgcIntradayPosition.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcIntradayPosition.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcIntradayPosition.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcIntradayPosition.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcIntradayPosition.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus;
            this.fgcIntradayPosition.Location = new System.Drawing.Point(0, 16);
            this.fgcIntradayPosition.Name = "fgcIntradayPosition";
            this.fgcIntradayPosition.NodeClosedPicture = null;
            this.fgcIntradayPosition.NodeOpenPicture = null;
            this.fgcIntradayPosition.OutlineCol = -1;
            this.fgcIntradayPosition.Rows = 1;
            this.fgcIntradayPosition.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;
            this.fgcIntradayPosition.Size = new System.Drawing.Size(974, 140);
            this.fgcIntradayPosition.StyleInfo = resources.GetString("fgcIntradayPosition.StyleInfo");
            this.fgcIntradayPosition.TabIndex = 115;
            this.fgcIntradayPosition.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcIntradayPosition.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcIntradayPosition.Leave += new System.EventHandler(this.fgcIntradayPosition_Leave);
            this.fgcIntradayPosition.BeforeMouseDown += new C1.Win.C1FlexGrid.BeforeMouseDownEventHandler(this.fgcIntradayPosition_BeforeMouseDown);
            this.fgcIntradayPosition.AfterSort += new C1.Win.C1FlexGrid.SortColEventHandler(this.RowIdxSet_AfterSort);
            this.fgcIntradayPosition.Enter += new System.EventHandler(this.fgcIntradayPosition_Enter);
            this.fgcIntradayPosition.KeyUp += new System.Windows.Forms.KeyEventHandler(this.fgcIntradayPosition_KeyUp);
            this.fgcIntradayPosition.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.Intraday_mouseDoubleClick);
            this.fgcIntradayPosition.Click += new System.EventHandler(this.fgcIntradayPosition_Click);
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.SystemColors.Control;
            this.panel3.Controls.Add(this.lblntpl);
            this.panel3.Controls.Add(this.lblnetpl);
            this.panel3.Controls.Add(this.lblBKpl);
            this.panel3.Controls.Add(this.lblbk);
            this.panel3.Controls.Add(this.lblmtmval);
            this.panel3.Controls.Add(this.lblMTM);
            this.panel3.Controls.Add(this.lblTradeVal);
            this.panel3.Controls.Add(this.lblTradeValue);
            this.panel3.Controls.Add(this.lblTotNetVal);
            this.panel3.Controls.Add(this.lblTotNetValue);
            this.panel3.Controls.Add(this.lblTotSellVal);
            this.panel3.Controls.Add(this.lblTotSellValue);
            this.panel3.Controls.Add(this.lblTotBuyVal);
            this.panel3.Controls.Add(this.lblTotBuyValue);
            this.panel3.Controls.Add(this.Total);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(0, 156);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(974, 21);
            this.panel3.TabIndex = 117;
            // 
            // lblntpl
            // 
            this.lblntpl.Location = new System.Drawing.Point(908, 3);
            this.lblntpl.Name = "lblntpl";
            this.lblntpl.Size = new System.Drawing.Size(67, 14);
            this.lblntpl.TabIndex = 14;
            // 
            // lblnetpl
            // 
            this.lblnetpl.AutoSize = true;
            this.lblnetpl.Location = new System.Drawing.Point(869, 4);
            this.lblnetpl.Name = "lblnetpl";
            this.lblnetpl.Size = new System.Drawing.Size(42, 13);
            this.lblnetpl.TabIndex = 13;
            this.lblnetpl.Text = "Net P&L:";
            // 
            // lblBKpl
            // 
            this.lblBKpl.Location = new System.Drawing.Point(782, 3);
            this.lblBKpl.Name = "lblBKpl";
            this.lblBKpl.Size = new System.Drawing.Size(87, 16);
            this.lblBKpl.TabIndex = 12;
            // 
            // lblbk
            // 
            this.lblbk.AutoSize = true;
            this.lblbk.Location = new System.Drawing.Point(721, 3);
            this.lblbk.Name = "lblbk";
            this.lblbk.Size = new System.Drawing.Size(63, 13);
            this.lblbk.TabIndex = 11;
            this.lblbk.Text = "Booked  P&L:";
            // 
            // lblmtmval
            // 
            this.lblmtmval.Location = new System.Drawing.Point(625, 3);
            this.lblmtmval.Name = "lblmtmval";
            this.lblmtmval.Size = new System.Drawing.Size(93, 15);
            this.lblmtmval.TabIndex = 10;
            // 
            // lblMTM
            // 
            this.lblMTM.AutoSize = true;
            this.lblMTM.Location = new System.Drawing.Point(594, 4);
            this.lblMTM.Name = "lblMTM";
            this.lblMTM.Size = new System.Drawing.Size(33, 13);
            this.lblMTM.TabIndex = 9;
            this.lblMTM.Text = "MTM:";
            // 
            // lblTradeVal
            // 
            this.lblTradeVal.Location = new System.Drawing.Point(497, 3);
            this.lblTradeVal.Name = "lblTradeVal";
            this.lblTradeVal.Size = new System.Drawing.Size(93, 15);
            this.lblTradeVal.TabIndex = 8;
            // 
            // lblTradeValue
            // 
            this.lblTradeValue.AutoSize = true;
            this.lblTradeValue.Location = new System.Drawing.Point(442, 4);
            this.lblTradeValue.Name = "lblTradeValue";
            this.lblTradeValue.Size = new System.Drawing.Size(56, 13);
            this.lblTradeValue.TabIndex = 7;
            this.lblTradeValue.Text = "Trade Val:";
            // 
            // lblTotNetVal
            // 
            this.lblTotNetVal.Location = new System.Drawing.Point(345, 3);
            this.lblTotNetVal.Name = "lblTotNetVal";
            this.lblTotNetVal.Size = new System.Drawing.Size(93, 15);
            this.lblTotNetVal.TabIndex = 6;
            // 
            // lblTotNetValue
            // 
            this.lblTotNetValue.AutoSize = true;
            this.lblTotNetValue.Location = new System.Drawing.Point(302, 3);
            this.lblTotNetValue.Name = "lblTotNetValue";
            this.lblTotNetValue.Size = new System.Drawing.Size(45, 13);
            this.lblTotNetValue.TabIndex = 5;
            this.lblTotNetValue.Text = "Net Val:";
            // 
            // lblTotSellVal
            // 
            this.lblTotSellVal.Location = new System.Drawing.Point(209, 4);
            this.lblTotSellVal.Name = "lblTotSellVal";
            this.lblTotSellVal.Size = new System.Drawing.Size(89, 15);
            this.lblTotSellVal.TabIndex = 4;
            // 
            // lblTotSellValue
            // 
            this.lblTotSellValue.AutoSize = true;
            this.lblTotSellValue.Location = new System.Drawing.Point(168, 4);
            this.lblTotSellValue.Name = "lblTotSellValue";
            this.lblTotSellValue.Size = new System.Drawing.Size(44, 13);
            this.lblTotSellValue.TabIndex = 3;
            this.lblTotSellValue.Text = "Sell Val:";
            // 
            // lblTotBuyVal
            // 
            this.lblTotBuyVal.Location = new System.Drawing.Point(77, 3);
            this.lblTotBuyVal.Name = "lblTotBuyVal";
            this.lblTotBuyVal.Size = new System.Drawing.Size(87, 16);
            this.lblTotBuyVal.TabIndex = 2;
            // 
            // lblTotBuyValue
            // 
            this.lblTotBuyValue.AutoSize = true;
            this.lblTotBuyValue.Location = new System.Drawing.Point(33, 4);
            this.lblTotBuyValue.Name = "lblTotBuyValue";
            this.lblTotBuyValue.Size = new System.Drawing.Size(46, 13);
            this.lblTotBuyValue.TabIndex = 1;
            this.lblTotBuyValue.Text = "Buy Val:";
            // 
            // Total
            // 
            this.Total.AutoSize = true;
            this.Total.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Total.Location = new System.Drawing.Point(2, 4);
            this.Total.Name = "Total";
            this.Total.Size = new System.Drawing.Size(36, 13);
            this.Total.TabIndex = 0;
            this.Total.Text = "Total";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblGainLoss);
            this.panel1.Controls.Add(this.lblGainLossFO);
            this.panel1.Controls.Add(this.lblGainLossCash);
            this.panel1.Controls.Add(this.lblGainFO);
            this.panel1.Controls.Add(this.lblGainCash);
            this.panel1.Controls.Add(this.lblMKT);
            this.panel1.Controls.Add(this.lblTotMktValFO);
            this.panel1.Controls.Add(this.lblTotMktValCash);
            this.panel1.Controls.Add(this.lblTotalMktVal);
            this.panel1.Controls.Add(this.lblFOMktVal);
            this.panel1.Controls.Add(this.lblCashMktVal);
            this.panel1.Controls.Add(this.lblTotGainorLossVal);
            this.panel1.Controls.Add(this.lblTotGainorLoss);
            this.panel1.Controls.Add(this.lblTotal);
            this.panel1.Controls.Add(this.lblIntra);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(974, 16);
            this.panel1.TabIndex = 116;
            // 
            // lblGainLoss
            // 
            this.lblGainLoss.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGainLoss.Location = new System.Drawing.Point(553, -3);
            this.lblGainLoss.Name = "lblGainLoss";
            this.lblGainLoss.Size = new System.Drawing.Size(63, 16);
            this.lblGainLoss.TabIndex = 128;
            this.lblGainLoss.Text = "Gain/Loss";
            // 
            // lblGainLossFO
            // 
            this.lblGainLossFO.AutoSize = true;
            this.lblGainLossFO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGainLossFO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblGainLossFO.Location = new System.Drawing.Point(753, -3);
            this.lblGainLossFO.Name = "lblGainLossFO";
            this.lblGainLossFO.Size = new System.Drawing.Size(52, 13);
            this.lblGainLossFO.TabIndex = 127;
            this.lblGainLossFO.Text = "               ";
            // 
            // lblGainLossCash
            // 
            this.lblGainLossCash.AutoSize = true;
            this.lblGainLossCash.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGainLossCash.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblGainLossCash.Location = new System.Drawing.Point(647, -3);
            this.lblGainLossCash.Name = "lblGainLossCash";
            this.lblGainLossCash.Size = new System.Drawing.Size(52, 13);
            this.lblGainLossCash.TabIndex = 126;
            this.lblGainLossCash.Text = "               ";
            // 
            // lblGainFO
            // 
            this.lblGainFO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGainFO.Location = new System.Drawing.Point(731, -2);
            this.lblGainFO.Name = "lblGainFO";
            this.lblGainFO.Size = new System.Drawing.Size(28, 16);
            this.lblGainFO.TabIndex = 125;
            this.lblGainFO.Text = "Der: ";
            // 
            // lblGainCash
            // 
            this.lblGainCash.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGainCash.Location = new System.Drawing.Point(618, -3);
            this.lblGainCash.Name = "lblGainCash";
            this.lblGainCash.Size = new System.Drawing.Size(35, 16);
            this.lblGainCash.TabIndex = 124;
            this.lblGainCash.Text = "Cash: ";
            // 
            // lblMKT
            // 
            this.lblMKT.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMKT.Location = new System.Drawing.Point(125, -3);
            this.lblMKT.Name = "lblMKT";
            this.lblMKT.Size = new System.Drawing.Size(51, 16);
            this.lblMKT.TabIndex = 123;
            this.lblMKT.Text = "MKT Val";
            // 
            // lblTotMktValFO
            // 
            this.lblTotMktValFO.AutoSize = true;
            this.lblTotMktValFO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotMktValFO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTotMktValFO.Location = new System.Drawing.Point(328, -3);
            this.lblTotMktValFO.Name = "lblTotMktValFO";
            this.lblTotMktValFO.Size = new System.Drawing.Size(52, 13);
            this.lblTotMktValFO.TabIndex = 122;
            this.lblTotMktValFO.Text = "               ";
            // 
            // lblTotMktValCash
            // 
            this.lblTotMktValCash.AutoSize = true;
            this.lblTotMktValCash.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotMktValCash.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTotMktValCash.Location = new System.Drawing.Point(204, -3);
            this.lblTotMktValCash.Name = "lblTotMktValCash";
            this.lblTotMktValCash.Size = new System.Drawing.Size(52, 13);
            this.lblTotMktValCash.TabIndex = 121;
            this.lblTotMktValCash.Text = "               ";
            // 
            // lblTotalMktVal
            // 
            this.lblTotalMktVal.AutoSize = true;
            this.lblTotalMktVal.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotalMktVal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTotalMktVal.Location = new System.Drawing.Point(449, -3);
            this.lblTotalMktVal.Name = "lblTotalMktVal";
            this.lblTotalMktVal.Size = new System.Drawing.Size(52, 13);
            this.lblTotalMktVal.TabIndex = 120;
            this.lblTotalMktVal.Text = "               ";
            // 
            // lblFOMktVal
            // 
            this.lblFOMktVal.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFOMktVal.Location = new System.Drawing.Point(302, -3);
            this.lblFOMktVal.Name = "lblFOMktVal";
            this.lblFOMktVal.Size = new System.Drawing.Size(30, 16);
            this.lblFOMktVal.TabIndex = 119;
            this.lblFOMktVal.Text = "Der:";
            // 
            // lblCashMktVal
            // 
            this.lblCashMktVal.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCashMktVal.Location = new System.Drawing.Point(174, -3);
            this.lblCashMktVal.Name = "lblCashMktVal";
            this.lblCashMktVal.Size = new System.Drawing.Size(35, 16);
            this.lblCashMktVal.TabIndex = 118;
            this.lblCashMktVal.Text = "Cash: ";
            // 
            // lblTotGainorLossVal
            // 
            this.lblTotGainorLossVal.AutoSize = true;
            this.lblTotGainorLossVal.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotGainorLossVal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.lblTotGainorLossVal.Location = new System.Drawing.Point(879, -3);
            this.lblTotGainorLossVal.Name = "lblTotGainorLossVal";
            this.lblTotGainorLossVal.Size = new System.Drawing.Size(52, 13);
            this.lblTotGainorLossVal.TabIndex = 117;
            this.lblTotGainorLossVal.Text = "               ";
            // 
            // lblTotGainorLoss
            // 
            this.lblTotGainorLoss.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotGainorLoss.Location = new System.Drawing.Point(857, -3);
            this.lblTotGainorLoss.Name = "lblTotGainorLoss";
            this.lblTotGainorLoss.Size = new System.Drawing.Size(28, 15);
            this.lblTotGainorLoss.TabIndex = 116;
            this.lblTotGainorLoss.Text = "Net: ";
            // 
            // lblTotal
            // 
            this.lblTotal.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotal.Location = new System.Drawing.Point(427, -3);
            this.lblTotal.Name = "lblTotal";
            this.lblTotal.Size = new System.Drawing.Size(28, 16);
            this.lblTotal.TabIndex = 115;
            this.lblTotal.Text = "Net: ";
            // 
            // lblIntra
            // 
            this.lblIntra.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblIntra.Image = global::SubscribSymbols.Properties.Resources.intrada;
            this.lblIntra.Location = new System.Drawing.Point(0, 2);
            this.lblIntra.Name = "lblIntra";
            this.lblIntra.Size = new System.Drawing.Size(105, 14);
            this.lblIntra.TabIndex = 114;
            this.lblIntra.Text = "Intraday Position";
            // 
            // contextmnuStkinHand
            // 
            this.contextmnuStkinHand.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuBuystock,
            this.mnuSellstock,
            this.toolStripSeparator3,
            this.mnuBTSTReports,
            this.toolStripSeparator2,
            this.contxtmnuStkinHandfieldChooser,
            this.contxtmnuStkinHandSaveColumn,
            this.contxtmnuExporttoExcelStkinHand,
            this.mnuSendMail});
            this.contextmnuStkinHand.Name = "contextmnuIntradayPos";
            this.contextmnuStkinHand.Size = new System.Drawing.Size(179, 170);
            // 
            // mnuBuystock
            // 
            this.mnuBuystock.Name = "mnuBuystock";
            this.mnuBuystock.Size = new System.Drawing.Size(178, 22);
            this.mnuBuystock.Text = "Buy";
            this.mnuBuystock.Click += new System.EventHandler(this.mnuBuystock_Click);
            // 
            // mnuSellstock
            // 
            this.mnuSellstock.Name = "mnuSellstock";
            this.mnuSellstock.Size = new System.Drawing.Size(178, 22);
            this.mnuSellstock.Text = "Sell";
            this.mnuSellstock.Click += new System.EventHandler(this.mnuSellstock_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(175, 6);
            // 
            // mnuBTSTReports
            // 
            this.mnuBTSTReports.Enabled = false;
            this.mnuBTSTReports.Name = "mnuBTSTReports";
            this.mnuBTSTReports.Size = new System.Drawing.Size(178, 22);
            this.mnuBTSTReports.Text = "BTST History";
            this.mnuBTSTReports.Click += new System.EventHandler(this.mnuBTSTReports_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(175, 6);
            // 
            // contxtmnuStkinHandfieldChooser
            // 
            this.contxtmnuStkinHandfieldChooser.Name = "contxtmnuStkinHandfieldChooser";
            this.contxtmnuStkinHandfieldChooser.Size = new System.Drawing.Size(178, 22);
            this.contxtmnuStkinHandfieldChooser.Text = "Field Chooser";
            this.contxtmnuStkinHandfieldChooser.Click += new System.EventHandler(this.On_StkinHand_FieldChooser_Click);
            // 
            // contxtmnuStkinHandSaveColumn
            // 
            this.contxtmnuStkinHandSaveColumn.Name = "contxtmnuStkinHandSaveColumn";
            this.contxtmnuStkinHandSaveColumn.Size = new System.Drawing.Size(178, 22);
            this.contxtmnuStkinHandSaveColumn.Text = "Save Column Settings";
            this.contxtmnuStkinHandSaveColumn.Click += new System.EventHandler(this.On_StkinHandSaveColumn_Click);
            // 
            // contxtmnuExporttoExcelStkinHand
            // 
            this.contxtmnuExporttoExcelStkinHand.Name = "contxtmnuExporttoExcelStkinHand";
            this.contxtmnuExporttoExcelStkinHand.Size = new System.Drawing.Size(178, 22);
            this.contxtmnuExporttoExcelStkinHand.Text = "Export to Excel";
            this.contxtmnuExporttoExcelStkinHand.Click += new System.EventHandler(this.exportToExcel_Click);
            // 
            // mnuSendMail
            // 
            this.mnuSendMail.Enabled = false;
            this.mnuSendMail.Name = "mnuSendMail";
            this.mnuSendMail.Size = new System.Drawing.Size(178, 22);
            this.mnuSendMail.Text = "Send Mail";
            this.mnuSendMail.Click += new System.EventHandler(this.mnuSendMail_Click);
            // 
            // contextmnuIntradayPos
            // 
            this.contextmnuIntradayPos.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuBuyIntra,
            this.mnuSellintra,
            this.toolStripSeparator4,
            this.mnuproductConvertToToolStripMenuItem,
            this.mnuConversionHistory,
            this.toolStripSeparator1,
            this.contextmnuIntradayFieldChooser,
            this.contxtmnuInradaySaveColumn,
            this.contxtmnuExporttoExcelIntraday,
            this.mnuSendMails});
            this.contextmnuIntradayPos.Name = "contextmnuStockinHand";
            this.contextmnuIntradayPos.Size = new System.Drawing.Size(179, 192);
            // 
            // mnuBuyIntra
            // 
            this.mnuBuyIntra.Name = "mnuBuyIntra";
            this.mnuBuyIntra.Size = new System.Drawing.Size(178, 22);
            this.mnuBuyIntra.Text = "Buy";
            this.mnuBuyIntra.Click += new System.EventHandler(this.mnuBuyIntra_Click);
            // 
            // mnuSellintra
            // 
            this.mnuSellintra.Name = "mnuSellintra";
            this.mnuSellintra.Size = new System.Drawing.Size(178, 22);
            this.mnuSellintra.Text = "Sell";
            this.mnuSellintra.Click += new System.EventHandler(this.mnuSellintra_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(175, 6);
            // 
            // mnuproductConvertToToolStripMenuItem
            // 
            this.mnuproductConvertToToolStripMenuItem.Enabled = false;
            this.mnuproductConvertToToolStripMenuItem.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mnuproductConvertToToolStripMenuItem.Name = "mnuproductConvertToToolStripMenuItem";
            this.mnuproductConvertToToolStripMenuItem.Size = new System.Drawing.Size(178, 22);
            this.mnuproductConvertToToolStripMenuItem.Text = "Convert To";
            this.mnuproductConvertToToolStripMenuItem.Click += new System.EventHandler(this.mnuproductConvertToToolStripMenuItem_Click);
            // 
            // mnuConversionHistory
            // 
            this.mnuConversionHistory.Enabled = false;
            this.mnuConversionHistory.Name = "mnuConversionHistory";
            this.mnuConversionHistory.Size = new System.Drawing.Size(178, 22);
            this.mnuConversionHistory.Text = "Conversion History";
            this.mnuConversionHistory.Click += new System.EventHandler(this.mnuConversionHistory_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(175, 6);
            // 
            // contextmnuIntradayFieldChooser
            // 
            this.contextmnuIntradayFieldChooser.Name = "contextmnuIntradayFieldChooser";
            this.contextmnuIntradayFieldChooser.Size = new System.Drawing.Size(178, 22);
            this.contextmnuIntradayFieldChooser.Text = "Field Chooser";
            this.contextmnuIntradayFieldChooser.Click += new System.EventHandler(this.On_Inraday_FieldChooser_Click);
            // 
            // contxtmnuInradaySaveColumn
            // 
            this.contxtmnuInradaySaveColumn.Name = "contxtmnuInradaySaveColumn";
            this.contxtmnuInradaySaveColumn.Size = new System.Drawing.Size(178, 22);
            this.contxtmnuInradaySaveColumn.Text = "Save Column Settings";
            this.contxtmnuInradaySaveColumn.Click += new System.EventHandler(this.On_Intraday_SaveColumn_Click);
            // 
            // contxtmnuExporttoExcelIntraday
            // 
            this.contxtmnuExporttoExcelIntraday.Name = "contxtmnuExporttoExcelIntraday";
            this.contxtmnuExporttoExcelIntraday.Size = new System.Drawing.Size(178, 22);
            this.contxtmnuExporttoExcelIntraday.Text = "Export to Excel";
            this.contxtmnuExporttoExcelIntraday.Click += new System.EventHandler(this.exportToExcel_Click);
            // 
            // mnuSendMails
            // 
            this.mnuSendMails.Enabled = false;
            this.mnuSendMails.Name = "mnuSendMails";
            this.mnuSendMails.Size = new System.Drawing.Size(178, 22);
            this.mnuSendMails.Text = "Send Mail";
            this.mnuSendMails.Click += new System.EventHandler(this.mnuSendMail_Click);
            // 
            // PositionForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(974, 540);
            this.Controls.Add(this.splitContainer3);
            this.Controls.Add(this.panel2);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PositionForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Portfolio";
            this.Deactivate += new System.EventHandler(this.FormDeactivate);
            this.Enter += new System.EventHandler(this.fgcIntradayPosition_Enter);
            this.Activated += new System.EventHandler(this.FormActivated);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.PositionForm_KeyPress);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PositionForm_FormClosing);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.PositionForm_KeyDown);
            this.Load += new System.EventHandler(this.PositionForm_Load);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            this.splitContainer3.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcProductBP)).EndInit();
            this.contextMnuPosition.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcCash)).EndInit();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcTradePosition)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcIntradayPosition)).EndInit();
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.contextmnuStkinHand.ResumeLayout(false);
            this.contextmnuIntradayPos.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label lblUserID;
        private System.Windows.Forms.TextBox txtUser;
        private System.Windows.Forms.Label lblVenue;
        private System.Windows.Forms.ComboBox cmbExchange;
        private System.Windows.Forms.Button btnSearch;
        private System.Windows.Forms.Button btnBuy;
        private System.Windows.Forms.Button btnSell;
        private System.Windows.Forms.Button btnSqrOff;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.SplitContainer splitContainer3;
        private System.Windows.Forms.Label lblTrdPosition;
        private System.Windows.Forms.Label lblIntra;
        private System.Windows.Forms.ComboBox cmbTradeCode;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label lblTotal;
        private System.Windows.Forms.Label lblTotGainorLoss;
        private System.Windows.Forms.Label lblTotGainorLossVal;
        private System.Windows.Forms.Label lblFOMktVal;
        private System.Windows.Forms.Label lblCashMktVal;
        private System.Windows.Forms.Label lblTotalMktVal;
        private System.Windows.Forms.Label lblTotMktValFO;
        private System.Windows.Forms.Label lblTotMktValCash;
        private System.Windows.Forms.Label lblMKT;
        private System.Windows.Forms.Label lblGainLoss;
        private System.Windows.Forms.Label lblGainLossFO;
        private System.Windows.Forms.Label lblGainLossCash;
        private System.Windows.Forms.Label lblGainFO;
        private System.Windows.Forms.Label lblGainCash;
        private System.Windows.Forms.Label lblStock;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ContextMenuStrip contextmnuStkinHand;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuStkinHandfieldChooser;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuStkinHandSaveColumn;
        private System.Windows.Forms.ContextMenuStrip contextmnuIntradayPos;
        private System.Windows.Forms.ToolStripMenuItem contextmnuIntradayFieldChooser;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuInradaySaveColumn;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuExporttoExcelStkinHand;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuExporttoExcelIntraday;
        private System.Windows.Forms.TextBox txtName;
        private System.Windows.Forms.ToolStripMenuItem mnuSendMail;
        private System.Windows.Forms.ToolStripMenuItem mnuSendMails;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label Total;
        private System.Windows.Forms.Label lblTotBuyValue;
        private System.Windows.Forms.Label lblTotBuyVal;
        private System.Windows.Forms.Label lblTotSellVal;
        private System.Windows.Forms.Label lblTotSellValue;
        private System.Windows.Forms.Label lblTotNetVal;
        private System.Windows.Forms.Label lblTotNetValue;
        private System.Windows.Forms.Label lblTradeValue;
        private System.Windows.Forms.Label lblTradeVal;
        private System.Windows.Forms.Label lblmtmval;
        private System.Windows.Forms.Label lblMTM;
        private System.Windows.Forms.Label lblbk;
        private System.Windows.Forms.Label lblBKpl;
        private System.Windows.Forms.Label lblntpl;
        private System.Windows.Forms.Label lblnetpl;
        private System.Windows.Forms.Label lblasteric;
        private System.Windows.Forms.ToolStripMenuItem mnuBTSTReports;
        private System.Windows.Forms.ToolStripMenuItem mnuproductConvertToToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.SplitContainer splitContainer2;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcProductBP;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcCash;
        private System.Windows.Forms.ContextMenuStrip contextMnuPosition;
        private System.Windows.Forms.ToolStripMenuItem mnuDetails;
        /// <summary>
        /// The two position grids are public, so code outside the form can reach them.
        /// </summary>
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcTradePosition;
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcIntradayPosition;
        private System.Windows.Forms.ToolStripMenuItem mnuConversionHistory;
        private System.Windows.Forms.ToolStripMenuItem mnuBuyIntra;
        private System.Windows.Forms.ToolStripMenuItem mnuSellintra;
        private System.Windows.Forms.ToolStripMenuItem mnuBuystock;
        private System.Windows.Forms.ToolStripMenuItem mnuSellstock;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;

        #endregion
    }

}
