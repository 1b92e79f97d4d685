/*
 * Keeps a grid of market instruments, each a CiRecord stored in m_arDispRecords under keys 1..n,
 * and keeps their live quotes up to date in the fgcMarketAll grid. Symbols come in through
 * AddSelectedSymbols, AddSymbolsToWatch (fed by the AddInstruments dialog) or SetSymbolsRec
 * followed by LoadSymbolsToWatch and StartSubscribe. Each one gets its RIC from its exchange
 * helper, a grid row and a RecordUpdater, which the code reads back from m_arUpdate at position
 * key - 1. Quote ticks come in through UpdateWatch, which posts DoUpdate to the form's thread with
 * BeginInvoke; DoUpdate writes the changed fields and draws up/down images, which a timer or the
 * next tick clears. Each row carries its record key in a hidden Key column, so every insert,
 * delete, sort or row drag ends with SetRowIdx, which rebuilds p_RowIndex from that column.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// The host uses the overrides UpdateWatch, AddSelectedSymbols and AddSymbolsToWatch of the
    /// MagicForm base to push ticks and symbol lists into this window; everything else here is
    /// driven by the grid's and toolbar's events.
    /// </summary>
    public class Watch : SubscribSymbols.gclass.MagicForm
    {
        #region class variable
        /// <summary>
        /// Grid row being dragged. fgcMarketAll_BeforeMouseDown sets it before DoDragDrop.
        /// fgcMarketAll_DragDrop copies the cell images from it, and after the drag the mouse-down
        /// handler removes it, one row further down when the copy was inserted above it.
        /// </summary>
        private int indexDelete;
        /// <summary>
        /// Row at which fgcMarketAll_DragDrop inserted the copy. After DoDragDrop returns, it is
        /// compared with indexDelete to decide whether a row must be removed and which one.
        /// </summary>
        private int indexAddRow;
        /// <summary>
        /// Key of the row last read by GetActiveRow.
        /// </summary>
        private int rowkey;
        /// <summary>
        /// Set on each mouse-down. It is true when the row under the mouse has no expDate value, so
        /// that DragDrop can store null in that cell of the inserted copy, as the add methods do
        /// for an empty expiry.
        /// </summary>
        private bool IsExpNull = true;
        public Clipboard ClipFlex;
        /// <summary>
        /// Non-null only while a drag that started in this grid is running. DragOver allows a move
        /// only then. DragLeave clears it, so a drag that leaves the grid does not remove the
        /// source row afterwards.
        /// </summary>
        private C1FlexGridClassic _src;
        /// <summary>
        /// While it is true, StartSubscribe sends nothing. Subscribe flips it and StopSubscribe
        /// sets it to false.
        /// </summary>
        public bool SubscribeStarted = false;
        private string SectorName = "";
        private bool b_showPopup = false;
        private bool b_FaoColumnsView = false;
        private bool b_FAOWatch = false;
        private SortedList recBatchSymbol = new SortedList();
        private SortedList recBatchSectorSymbol = new SortedList();
        /// <summary>
        /// Records by key. The add paths use Count + 1 as the new key, and the delete paths shift
        /// every later key down by one, so the keys stay 1..Count. That is why loops here can index
        /// 1..Count directly.
        /// </summary>
        public Dictionary<int, SubscribSymbols.gclass.CiRecord> m_arDispRecords;
        /// <summary>
        /// Column widths keyed by column name. widthDict fills it once in the constructor, storing
        /// 90 for columns whose width is -1; the RestoreWidth overloads read it back.
        /// </summary>
        private Dictionary<string, int> m_WidthDict = new Dictionary<string, int>();
        /// <summary>
        /// One RecordUpdater per record. Unsubscribe and delete read it at position key - 1, and
        /// removals use RemoveAt(key - 1), so later updaters move down in step with the key shift
        /// in m_arDispRecords.
        /// </summary>
        private List<gclass.RecordUpdater> m_arUpdate;
        private SortedList recbatchsub;
        private SubscribSymbols.gclass.RecordUpdater recUpdate;
        private AddAlert frmAlert;
        public List<SubscribSymbols.gclass.SelectedSymbol> a_AddSymWatch;
        public List<int> a_DeletedSymWatch;
        public bool isOk = false;
        public bool isSector = false;
        public string SetGetSector
        {
            get { return SectorName; }
            set { SectorName = value; }
        }
        private SubscribSymbols.gclass.MdiTrading frmMain;
        public SubscribSymbols.MarketWatch.FAOMBPForm faoMbpfrm;
        public bool b_isClassic = false;
        public bool b_isColorFont = false;
        
        /// <summary>
        /// Limit on the number of records. AddSelectedSymbols checks it, and it is passed to the
        /// AddInstruments dialog.
        /// </summary>
        private int Max_Rows = 300;
        /// <summary>
        /// Splitter distance saved by btnExpandSector_Click and restored by both collapse handlers;
        /// before any expand it is 0.
        /// </summary>
        private int nWatchWidth;
        /// <summary>
        /// Parsed from the connection settings. When true, each tick starts a 2000 ms CTimer that
        /// clears that record's flash images. When false, DoUpdate clears the previous images of
        /// the row at the start of the next tick.
        /// </summary>
        private bool BlinkTimer;
        /// <summary>
        /// Created on first use in ShowPopUpinWatch as a non-top-level child of this form, and
        /// created again if it has been disposed.
        /// </summary>
        private PopUp windowpopup;
        private SubscribSymbols.gclass.ExchangeHelper a_ExgHelper;
        private string FeedData;
        private Workspace pWrkSpc;
        /// <summary>
        /// Img1 and Img2 hold the Alert and corporate images of a row while OnTickWithoutTimer
        /// wipes the row, so that they can be put back. rngImg is only read, so the image set on
        /// the wiped range is null.
        /// </summary>
        private Image Img1;
        private Image Img2;
        private Image rngImg;
        /// <summary>
        /// Fields 10 and 90 of the record that DoUpdate is handling; they are used only to compute
        /// the Spread column.
        /// </summary>
        SubscribSymbols.gclass.CiField TTPrice;
        SubscribSymbols.gclass.CiField SpotPrice;
        #endregion

        #region delegate
        private delegate void DoUpdateDelegate(SubscribSymbols.gclass.CiRecord a_rec);
        private delegate void TimerDelegate(int nIDEvent);
        private delegate void SubscribeSymbolsThread(FEAPI.SubscriptionRequest m_subscriptionRequest);
        private delegate void SectorSymbolAdd(List<string> lst_Symbols);
        private delegate void FAOSymbolDetails(List<SubscribSymbols.gclass.SelectedSymbol> a_SymAddToWatch, SubscribSymbols.gclass.CiRecord a_rec);
        #endregion

        #region constructor,destructor
        /// <summary>
        /// Sets up the grid on top of the designer layout. The steps rely on InitializeComponent
        /// having created the named columns. frmParent is kept as frmMain so that workspaces can be
        /// saved and new watches opened later.
        /// </summary>
        public Watch(SubscribSymbols.gclass.MdiTrading frmParent)
        {
            InitializeComponent();
            CompanyProfile.CreateMenu(contextMnuCompanyInfo);
            this.FormBorderStyle = FormBorderStyle.None;
            // TryParse leaves BlinkTimer false when the setting is missing or is not
            // "true"/"false", so ticks then use the no-timer clearing path.
            bool.TryParse(frmParent.m_ConnSettingsReader.BlinkTimer, out BlinkTimer);
            isSector = false;
            frmMain = frmParent;
            //added for drag and drop
            fgcMarketAll.DragMode = DragModeEnum.Manual;
            fgcMarketAll.DropMode = DropModeEnum.Manual;
            b_FaoColumnsView = false;
            recUpdate = new gclass.RecordUpdater();
            SubscribeStarted = false;
            fgcMarketAll.SelectionMode = SelModeSettings.flexSelectionByRow;
            fgcMarketAll.AllowSelection = true;
            fgcMarketAll.AllowBigSelection = false;
            // The AutoSearch match is highlighted with the selection color, so a row found by
            // typing looks like a selected row.
            fgcMarketAll.Styles.Search.BackColor = fgcMarketAll.BackColorSel;
            fgcMarketAll.AutoSearch = AutoSearchEnum.FromCursor;
            m_arDispRecords = new Dictionary<int, SubscribSymbols.gclass.CiRecord>();
            m_arUpdate = new List<SubscribSymbols.gclass.RecordUpdater>();
            recbatchsub = new SortedList();
            // The Key column is only hidden. It still holds each row's record key, which
            // SetRowIdx, GetActiveRow and DeleteSymbol parse.
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("Key"), true);
            fgcMarketAll.Styles.Frozen.Clear(StyleElementFlags.BackColor);
            // The F&O columns start hidden. The first symbol from an FO exchange shows them once,
            // and b_FaoColumnsView stops that from running again.
            HideFAOColumns();
            a_AddSymWatch = new List<SubscribSymbols.gclass.SelectedSymbol>();
            a_DeletedSymWatch = new List<int>();
            isOk = false;
            if (SubscribSymbols.gclass.MdiTrading.m_bCMExchange == false)
            {
                contextmnuAddSymbols.Enabled = false;
            }
            fgcMarketAll.SheetBorder = SystemColors.ControlDark;
            // Has to run exactly once, on the designer widths. A second call would throw, because
            // Dictionary.Add rejects a column name that is already present.
            widthDict();
            // These two columns lose their captions and stay hidden. LoadColumnDetails(Dictionary)
            // hides them again after it reorders the columns.
            fgcMarketAll.ColumnCollection["SymbolNameARB"].Caption = "";
            fgcMarketAll.ColumnCollection["CompanyName"].Caption = "";
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("SymbolNameARB"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("CompanyName"), true);
        }

        /// <summary>
        /// The add-symbol button is enabled only when at least one connected exchange has type
        /// "CM"; with no exchanges connected it stays disabled.
        /// </summary>
        private void Watch_Load(object sender, EventArgs e)
        {
            bool atleastOneCMExchange = false;
            foreach (SubscribSymbols.gclass.ExchangeHelper pEx in SubscribSymbols.gclass.MdiTrading.CurrentExchanges.Values)
            {
                if (pEx.SetGetExgType.Equals("CM"))
                {
                    atleastOneCMExchange = true;
                    break;
                }
            }

            this.btnAddSymbol.Enabled = atleastOneCMExchange;
        }
        #endregion

        #region public methods
        /// <summary>
        /// Passes no form list and an empty index; StartSubscribe does not use either.
        /// </summary>
        public void InitialSubscribe()
        {
            StartSubscribe(null, "");
        }

        /// <summary>
        /// The workspace name chooses the layout. "Sector" switches to the sector toolbar and its
        /// dropdown. "Sector" and "MiniWatch" both call LoadColumnDetails(), which hides every
        /// column except the core price and F&amp;O ones. "Classic" and conditional workspaces lose
        /// the expand/collapse buttons.
        /// </summary>
        public void SetWorkSpace(Workspace aWrkSpc)
        {
            pWrkSpc = aWrkSpc;
            if (pWrkSpc.GetName() == "Sector")
            {
                isSector = true;
                SectorToolStripSetting();
                LoadColumnDetails();
                btnExpandSector.Visible = false;
                btnCollapseSector.Visible = false;
            }
            else if (pWrkSpc.GetName() == "MiniWatch")
            {
                LoadColumnDetails();
                btnSetAlert.Visible = false;
            }
            if (pWrkSpc.GetName() == "Classic" || aWrkSpc.m_bConditional)
            {
                btnExpandAll.Visible = false;
                btnCollapseAll.Visible = false;
            }
            if (pWrkSpc.GetName() == "Classic")
            {
                contextmnuClassicView.Name = "ClassicView";
                contextmnuClassicView.Visible = true;
            }
        }

        public int GetRecordCount()
        {
            return (m_arDispRecords.Count);
        }

        /// <summary>
        /// Stores the caller's dictionary reference, not a copy. The caller then runs
        /// LoadSymbolsToWatch and StartSubscribe, which write to the grid at each record's
        /// p_RowIndex, so the keys and row indices have to run 1..n already.
        /// </summary>
        public void SetSymbolsRec(Dictionary<int, SubscribSymbols.gclass.CiRecord> ar_symbol)
        {
            m_arDispRecords = ar_symbol;
        }

        public Dictionary<int, SubscribSymbols.gclass.CiRecord> GetSymbolsRec()
        {
            return m_arDispRecords;
        }

        /// <summary>
        /// Reloads the field list from MdiTrading.WatchFid into every record and reapplies the
        /// display format, so later ticks cover the current field set.
        /// </summary>
        public void LoadFidAll()
        {
            foreach (SubscribSymbols.gclass.CiRecord pRec in m_arDispRecords.Values)
            {
                pRec.LoadFIDs(SubscribSymbols.gclass.MdiTrading.WatchFid);
                pRec.SetFieldDisplayFormat();
            }
        }

        /// <summary>
        /// Appends one grid row for each record whose exchange is connected and fills its static
        /// columns. Cells are written at p_RowIndex, not at the row just appended, so the stored
        /// indices are expected to match the dictionary's order, starting at 1.
        /// </summary>
        public void LoadSymbolsToWatch()
        {
            try
            {
                List<int> ar_key = new List<int>();
                SubscribSymbols.gclass.ExchangeHelper pEx;

                foreach (SubscribSymbols.gclass.CiRecord pRec in m_arDispRecords.Values)
                {
                    pEx = null;
                    if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(pRec.p_Exchange))
                    {
                        pEx = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[pRec.p_Exchange];
                        fgcMarketAll.AddItem("");
                        System.Collections.Generic.SortedList<int, gclass.CiField> arField = pRec.GetArrayList();
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), pRec.p_strName);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Series"), pRec.p_strSeries);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Key"), pRec.p_Key.ToString());
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Exchange"), pRec.p_Exchange);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("instType"), pRec.p_instType);
                        // An empty expiry is stored as null rather than "", so the cell is really
                        // empty; the drag code tests for that null through IsExpNull.
                        if (pRec.p_expDate == "")
                        {
                            fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("expDate"), null);
                        }
                        else
                        {
                            fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("expDate"), pRec.p_expDate);
                        }
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("strike"), pRec.p_strikePrice);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("optType"), pRec.p_optType);
                        fgcMarketAll.SetCellImage(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("corporate"), setCorpIcon(pRec));
                        fgcMarketAll.SetCellImage(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Alert"), SetIconAlertResearchDesk(pRec));

                        string pScrip = CommonModule.GetScripType(pEx.GetScripType(pRec.p_strScripcode));
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("ScripType"), pScrip);
                        // Mutual-fund exchanges get extra columns read from the helper's data row
                        // for the scrip code. Nothing is written for them when GetEachRow returns
                        // null.
                        if (pEx.SetGetExgType.Equals("MF"))
                        {
                            DataRow exDr = pEx.GetEachRow(pRec.p_strScripcode);
                            if (exDr != null)
                            {
                                fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("CompanyName"), CommonModule.GetVal(exDr, "SecurityName", exDr.Table).ToString());
                                fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Amccode"), CommonModule.GetVal(exDr, "Amccode", exDr.Table).ToString());
                                fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Nav"), CommonModule.GetVal(exDr, "Nav", exDr.Table).ToString());
                                fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Navdate"), CommonModule.GetVal(exDr, "Navdate", exDr.Table).ToString());
                                fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("CategoryCode"), CommonModule.GetVal(exDr, "CATEGORYCODE", exDr.Table).ToString());                               
                            }
                        }
                        // Runs for every exchange type, after the MF block, so for MF rows the
                        // value from GetCompanyName replaces the SecurityName just written to
                        // CompanyName.
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("CompanyName"), pEx.GetCompanyName(pRec));
                    }
                }
                // Row 0 is the header, so after loading the current row is not a data row.
                fgcMarketAll.Row = 0;
            }
            catch
            {
                // Any exception stops the filling of the remaining rows; it is only logged.
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Error, " LoadSymbolsToWatch Error ..");
            }
        }

        /// <summary>
        /// Builds one BatchSubscribe request for every record of a connected exchange. Each record
        /// gets its RIC from GetRIC, is tied to this form with SetDisplayForm so that its ticks
        /// come back through UpdateWatch, and gets a RecordUpdater appended to m_arUpdate. A record
        /// with an empty RIC still gets an updater, which keeps the positions aligned, but it is
        /// left out of the request.
        /// </summary>
        public void StartSubscribe(Dictionary<string, Form> ListFrm, string strIndex)
        {
            if (!SubscribeStarted)
            {
                SubscribSymbols.gclass.CiRecord pRec;
                FEAPI.SubscriptionRequest m_subscriptionRequest = new FEAPI.SubscriptionRequest(FEAPI.SubscriptionReqType.BatchSubscribe);
                SubscribSymbols.gclass.RecordUpdater pUpdate;
                foreach (SubscribSymbols.gclass.CiRecord rec in m_arDispRecords.Values)
                {
                    pRec = rec;
                    if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(pRec.p_Exchange))
                    {
                        a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[pRec.p_Exchange];
                        a_ExgHelper.GetRIC(ref pRec, "FD");
                        pRec.SetDisplayForm(this);
                        pUpdate = new gclass.RecordUpdater();
                        pUpdate.ListenSubject = pRec.p_RIC;
                        pUpdate.RemoveSubject = pRec.p_RIC;                        
                        pUpdate.SetDisplayRecord(ref pRec);
                        if (!pRec.p_RIC.Equals(""))
                        {
                            pUpdate.ListenSubject = pRec.p_RIC;
                            pUpdate.RemoveSubject = pRec.p_RIC;
                            m_subscriptionRequest.Add(pUpdate);
                        }
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Pivot"), pRec.p_Pivot);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Margin"), pRec.p_Margin);
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("AprxSpanMargin"), pRec.p_AppSpan);
                        m_arUpdate.Add(pUpdate);
                    }
                }
                // The request is not sent here; SubscribeSymbols posts it to the form's message
                // loop.
                SubscribeSymbols(m_subscriptionRequest);
            }
        }

        /// <summary>
        /// BeginInvoke returns at once, and Subscribe runs later on the UI thread. It needs the
        /// form's window handle to exist, or BeginInvoke throws.
        /// </summary>
        public void SubscribeSymbols(FEAPI.SubscriptionRequest m_subscriptionRequest)
        {
            SubscribeSymbolsThread threadHandler = new SubscribeSymbolsThread(Subscribe);
            this.BeginInvoke(threadHandler, m_subscriptionRequest);
        }

        /// <summary>
        /// Sends the request and flips SubscribeStarted rather than setting it, so the first call
        /// after StartSubscribe leaves the flag true.
        /// </summary>
        public void Subscribe(FEAPI.SubscriptionRequest m_subscriptionRequest)
        {
            SubscribSymbols.gclass.MdsRequests.Subscribe(m_subscriptionRequest);
            SubscribeStarted = !SubscribeStarted;
        }

        /// <summary>
        /// Sets the flag to false first, then sends one BatchUnsubscribe holding the updater at key
        /// - 1 for each record that has both a RIC and a scrip code, and finally empties
        /// m_arUpdate. The records stay in m_arDispRecords; callers that want an empty watch clear
        /// it themselves. If anything throws, the error is logged and m_arUpdate is left as it was.
        /// </summary>
        public void StopSubscribe()
        {
            SubscribeStarted = false;
            try
            {               
                FEAPI.SubscriptionRequest m_subscriptionRequest = new FEAPI.SubscriptionRequest(FEAPI.SubscriptionReqType.BatchUnsubscribe);
                for (int cnt = 1; cnt <= m_arDispRecords.Count; cnt++)
                {
                    SubscribSymbols.gclass.CiRecord pRec = m_arDispRecords[(int)cnt];
                    if (pRec.p_RIC != "" && !pRec.p_strScripcode.Equals(""))
                    {
                        // Setting RemoveSubject to the record's RIC names the subject that this
                        // unsubscribe drops.
                        m_arUpdate[pRec.p_Key - 1].RemoveSubject = pRec.p_RIC;
                        m_subscriptionRequest.Add(m_arUpdate[pRec.p_Key - 1]);
                    }
                }
                SubscribSymbols.gclass.MdsRequests.Subscribe(m_subscriptionRequest);
                m_arUpdate.Clear();
            }
            catch (System.Exception)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Error, "Error in unsubscription- StopSubscribe()");
            }
        }

        /// <summary>
        /// Called on every mouse-down. MouseRow above 0 means the mouse is on a data row, since row
        /// 0 is the header. It moves the current row there and enables the row menus according to
        /// that row's exchange type. For an unconnected exchange it returns early and leaves the
        /// menu states as they were. Types other than FO and CM keep the previous mnuSetSymbol
        /// state.
        /// </summary>
        private void SetSelectRow()
        {
            if (fgcMarketAll.MouseRow > 0)
            {
                ShowPopUpinWatch();
                fgcMarketAll.Row = fgcMarketAll.MouseRow;
                string strExg = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Exchange"));
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                {
                    a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                }
                else
                {
                    return;
                }
                if (a_ExgHelper.SetGetExgType.Equals("FO"))
                {
                    mnuSetSymbol.Enabled = false;
                }
                else if (a_ExgHelper.SetGetExgType.Equals("CM"))
                {
                    mnuSetSymbol.Enabled = true;
                }
                SetActiveWatch();
                contextmnusetAlert.Enabled = true;
                contextMnuFreezeColumn.Enabled = true;
                contextMnuUnfreezeColumn.Enabled = true;
                contextMnuShowTickListing.Enabled = true;
                contextMnuCompanyInfo.Enabled = true;
            }
            else
            {
                mnuSetSymbol.Enabled = false;
                contextmnusetAlert.Enabled = false;
                contextMnuFreezeColumn.Enabled = false;
                contextMnuUnfreezeColumn.Enabled = false;
                contextMnuShowTickListing.Enabled = false;
                contextMnuCompanyInfo.Enabled = false;
            }
        }

        /// <summary>
        /// Tests RowSel, then reads the key from Row and keeps it in rowkey. Returns null when no
        /// data row is selected.
        /// </summary>
        public SubscribSymbols.gclass.CiRecord GetActiveRow()
        {
            if (fgcMarketAll.RowSel > 0)
            {
                string strKey = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, (fgcMarketAll.ColumnCollection.IndexOf("Key")));
                rowkey = int.Parse(strKey);
                return m_arDispRecords[rowkey];
            }
            return null;
        }

        private void corp_FormClosing(Object sender, FormClosingEventArgs e)
        {
        }

        #region Flextgrid cell update
        /// <summary>
        /// Can be called from any thread, so it only posts DoUpdate with BeginInvoke. It is skipped
        /// once the form is disposed. Exceptions from BeginInvoke, for example when the handle is
        /// gone between the check and the call, are swallowed, and that tick is dropped.
        /// </summary>
        public override void UpdateWatch(SubscribSymbols.gclass.CiRecord rec)
        {
            try
            {
                if (!this.IsDisposed)
                {
                    DoUpdateDelegate threadHandler = new DoUpdateDelegate(DoUpdate);
                    this.BeginInvoke(threadHandler, rec);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Runs on the UI thread for one record. It fills Spread, clears the old flashes when
        /// BlinkTimer is off, and writes every field marked Modified (every field on the record's
        /// first update). It flashes the changed visible cells, then sets their state to NoChange,
        /// so the next tick writes only new changes.
        /// </summary>
        public void DoUpdate(SubscribSymbols.gclass.CiRecord a_rec)
        {
            int rowNo = a_rec.p_RowIndex;
            int colNo = 0;
            int colNoSpread;
            SubscribSymbols.gclass.CiField pfield;
            // Spread appears only for records with an instrument type, when field 10 or 90 has
            // state 1 and both are non-zero. For example, 105.5 and 100.25 with a precision format
            // of "0.00" give "5.25".
            if (!string.IsNullOrEmpty(a_rec.p_instType))
            {
                TTPrice = a_rec.GetFieldByFid(10);
                SpotPrice = a_rec.GetFieldByFid(90);
                if (TTPrice.p_State == 1 || SpotPrice.p_State == 1)
                {
                    if ((Double)TTPrice.p_Data != 0.00 && (Double)SpotPrice.p_Data != 0.00)
                    {
                        colNoSpread = fgcMarketAll.ColumnCollection.IndexOf("Spread");
                        fgcMarketAll.SetData(rowNo, colNoSpread, ((Double)TTPrice.p_Data - (Double)SpotPrice.p_Data).ToString(SpotPrice.SetGetPrecision));
                    }
                }
            }               

            // Without the timer, this row's previous images are wiped here, before the new ones
            // are drawn. The row number is passed as the argument.
            if (!BlinkTimer)
            {
                OnTickWithoutTimer(rowNo);
            }
                       

            System.Collections.Generic.IList<SubscribSymbols.gclass.CiField> arrFidKeys = a_rec.GetArrayList().Values;
            for (int cnt = 0; cnt < arrFidKeys.Count; cnt++)
            {
                pfield = arrFidKeys[cnt];
                if (pfield.p_State == (int)Enums.marketFidState.Modified || a_rec.isInitial == true)
                {
                    // The static FieldUpdate hook runs for every field that is written, including
                    // fields that have no grid column.
                    if (SubscribSymbols.gclass.MdiTrading.FieldUpdate != null)
                        SubscribSymbols.gclass.MdiTrading.FieldUpdate(a_rec, pfield);
                    // Columns are named after the field id. The test colNo >= 1 skips fields with
                    // no column (IndexOf gives -1) and column 0.
                    colNo = fgcMarketAll.ColumnCollection.IndexOf(pfield.p_Fid.ToString());
                    if (colNo >= 1)
                    {
                        // Numeric fields are formatted with their precision string; for example,
                        // 1234.5 with "0.00" shows as "1234.50". Other fields are stored as they
                        // are.
                        if ((int)pfield.setGetCheckNumeric == 1)
                        {
                            fgcMarketAll.SetData(rowNo, colNo, ((double)pfield.p_Data).ToString(pfield.SetGetPrecision));
                        }
                        else
                        {                            
                            fgcMarketAll.SetData(rowNo, colNo, pfield.p_Data);
                        }

                        // Flashes are drawn only while the form is visible. A hidden column gets
                        // no image, but field 10 still updates the arrow in the symbol column.
                        if (pfield.p_ShowIndicator == true && this.Visible == true)
                        {
                            if (fgcMarketAll.get_ColHidden(colNo) == false)
                            {
                                CellColorBlink(rowNo, colNo, pfield.p_Indicator);
                            }
                            if (pfield.p_Fid == 10)
                            {
                                SetIndicatorImage(rowNo, pfield.p_Indicator);
                            }
                        }
                        // The state is reset only for fields that have a column, so a Modified
                        // field with no column stays Modified and reaches FieldUpdate again on
                        // every tick.
                        pfield.p_State = (int)Enums.marketFidState.NoChange;
                    }
                }
            }

            // After the first pass, updates are incremental.
            a_rec.isInitial = false;
            // When an alert is set and p_StopAlert has been raised, the Alert icon is redrawn once
            // and the flag is cleared, so this runs a single time per trigger.
            if (a_rec.p_SetAlert && a_rec.p_StopAlert)
            {
                a_rec.p_StopAlert = false;
                fgcMarketAll.SetCellImage(a_rec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Alert"), SetIconAlertResearchDesk(a_rec));
            }
            // While the form is visible and BlinkTimer is on, each tick starts its own timer
            // carrying the record key. OnTimer posts the clearing back to the UI thread.
            if (this.Visible == true)
                if (BlinkTimer)
                {
                    try
                    {
                        // timer removal of cell colors
                        gclass.CTimer t = new gclass.CTimer(a_rec.p_Key, 2000);
                        t.Elapsed += OnTimer;
                        t.Start();
                    }
                    catch (System.Exception ex)
                    {
                        MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message151") + ex.Message);
                    }
                }
        }

        /// <summary>
        /// Stops the timer so that it fires only once, then posts OnTickTimer with the timer's ID,
        /// which is the record key. The timer is disposed only when the form is still alive. Errors
        /// are shown in a message box.
        /// </summary>
        public void OnTimer(Object sender, System.Timers.ElapsedEventArgs e)
        {
            try
            {
                gclass.CTimer pTimer = (gclass.CTimer)sender;
                pTimer.Stop();
                if (!(this.IsDisposed))
                {
                    TimerDelegate threadHandler = new TimerDelegate(OnTickTimer);
                    this.BeginInvoke(threadHandler, pTimer.nTimerID);
                    pTimer.Dispose();
                }
            }
            catch (System.Exception er)
            {
                MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message152") + er.Message);                
            }
        }

        /// <summary>
        /// Finds the record by the key from the timer and skips keys that are no longer present.
        /// For each indicator field whose column is visible, it removes the cell's image and style.
        /// </summary>
        public void OnTickTimer(int nIDEvent)
        {
            if (m_arDispRecords.ContainsKey(nIDEvent))
            {
                gclass.CiRecord m_pRec = m_arDispRecords[(int)nIDEvent];
                int rowNo = m_pRec.p_RowIndex;
                int colNo = 0;
                gclass.CiField pField;
                System.Collections.Generic.IList<gclass.CiField> arrFidKeys = m_pRec.GetArrayList().Values;
                for (int cnt = 0; cnt < arrFidKeys.Count; cnt++)
                {
                    pField = arrFidKeys[cnt];
                    colNo = fgcMarketAll.ColumnCollection.IndexOf(pField.p_Fid.ToString());
                    if (pField.p_ShowIndicator == true && fgcMarketAll.get_ColHidden(colNo) == false)
                    {
                        Image theImage = null;

                        CellRange rng = fgcMarketAll.GetCellRange(rowNo, colNo, rowNo, colNo);
                        rng.Image = theImage;
                        rng.Style = null;
                    }
                }
            }            
        }

        /// <summary>
        /// The argument is checked as a dictionary key and then used as a grid row. The row loses
        /// its images and styles from column 1 to the last column, after which the saved Alert and
        /// corporate images are restored. Column 0 is left untouched.
        /// </summary>
        public void OnTickWithoutTimer(int nIDEvent)
        {            
            if (m_arDispRecords.ContainsKey(nIDEvent))
            {
                Img1 = fgcMarketAll.GetCellImage(nIDEvent, fgcMarketAll.ColumnCollection.IndexOf("Alert"));
                Img2 = fgcMarketAll.GetCellImage(nIDEvent, fgcMarketAll.ColumnCollection.IndexOf("corporate"));
                CellRange rng = fgcMarketAll.GetCellRange(nIDEvent, 1, nIDEvent, fgcMarketAll.ColumnCollection.Count - 1);
                rng.Image = rngImg;
                rng.Style = null;
                fgcMarketAll.SetCellImage(nIDEvent, fgcMarketAll.ColumnCollection.IndexOf("Alert"), Img1);
                fgcMarketAll.SetCellImage(nIDEvent, fgcMarketAll.ColumnCollection.IndexOf("corporate"), Img2);
            }
           
        }

        /// <summary>
        /// 'E' leaves the cell as it is, and 'Z' also blanks its text. 'U' and 'D' choose the up or
        /// down image, from the classic set when b_isClassic is true. Any other character leaves
        /// the image null but still applies the image-only style.
        /// </summary>
        public void CellColorBlink(int a_rowNo, int a_colNo, Char indicator)
        {
            Image theImage = null;
            if (indicator.Equals('E') || indicator.Equals('Z'))
            {
                if (indicator.Equals('Z'))
                {
                    fgcMarketAll.set_TextMatrix(a_rowNo, a_colNo, null);
                }
                return;
            }
            if (indicator.Equals('U'))
            {
                theImage = b_isClassic ? Properties.Resources.Up_ClassicBlue : Properties.Resources.Up_blue;
            }
            else if (indicator.Equals('D'))
            {
                theImage = b_isClassic ? Properties.Resources.Down_ClassicRed : Properties.Resources.Down_red;
            }
            
            CellRange rng = fgcMarketAll.GetCellRange(a_rowNo, a_colNo, a_rowNo, a_colNo);
            rng.Image = theImage;            
            // The image is tiled over the cell in image-only mode. OnTickTimer or OnTickWithoutTimer
            // clears it and drops this style, so the cell shows its text again.
            rng.StyleNew.Display = DisplayEnum.ImageOnly;
            rng.StyleNew.ImageAlign = ImageAlignEnum.Tile;            
        }


        /// <summary>
        /// Parses with the current culture; for example, "1,234.5" with NumberStyles.Any succeeds
        /// under an English culture.
        /// </summary>
        public bool isNumeric(String val, NumberStyles NumberStyle)
        {
            double result;
            return Double.TryParse(val, NumberStyle,
                System.Globalization.CultureInfo.CurrentCulture, out result);
        }

        /// <summary>
        /// Sets the arrow in the symbol column for 'E', 'U' or 'D'. Any other character leaves the
        /// current arrow in place.
        /// </summary>
        public void SetIndicatorImage(int a_rowNo, Char indicator)
        {
            if (indicator.Equals('E'))
            {
                Image theImage = Properties.Resources.normalarrow;
                fgcMarketAll.SetCellImage(a_rowNo, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), theImage);
            }
            else if (indicator.Equals('U'))
            {
                Image theImage = Properties.Resources.uparrow;
                fgcMarketAll.SetCellImage(a_rowNo, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), theImage);
            }
            else if (indicator.Equals('D'))
            {
                Image theImage = Properties.Resources.downarrow1;
                fgcMarketAll.SetCellImage(a_rowNo, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), theImage);
            }
        }
        #endregion

        #region Add Symbols to Watch
        #region Toolstrip Button and Context menu click events
        /// <summary>
        /// Passes "NSE". AddSymbols falls back to any connected CM exchange when NSE is not
        /// connected.
        /// </summary>
        private void btnAddSymbol_Click(object sender, EventArgs e)
        {
            AddSymbols("NSE");
        }
        #endregion

        #region AddSymbols
        /// <summary>
        /// Adds one symbol. Unlike AddSymbolsToWatch, it inserts the row below the current row and
        /// subscribes its updater at once with pUpdate.Subscribe, instead of batching.
        /// MdiTrading.changed is set before any check, so even an ignored symbol marks the profile
        /// as changed.
        /// </summary>
        public override void AddSelectedSymbols(SubscribSymbols.gclass.SelectedSymbol a_Symbol)
        {
            SubscribSymbols.gclass.MdiTrading.changed = true;
            Image corpsound = Properties.Resources.sound;
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(a_Symbol.strExchange))
            {
                a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[a_Symbol.strExchange];
            }
            else
            {
                return;
            }
            SubscribSymbols.gclass.CiRecord pRec;
            SubscribSymbols.gclass.CiRecord ciRec = new SubscribSymbols.gclass.CiRecord(a_Symbol.strSymbol);

            ciRec.p_Exchange = a_Symbol.strExchange;
            ciRec.p_instType = a_Symbol.strInstType;
            ciRec.p_expDate = a_Symbol.strExpDate;
            ciRec.p_strikePrice = a_Symbol.strStrike;
            ciRec.p_optType = a_Symbol.strOptType;
            ciRec.p_strSeries = a_Symbol.strSeries;           
            // GetRIC fills the RIC and scrip code. An empty scrip code means the exchange does not
            // know the symbol, and nothing is added.
            a_ExgHelper.GetRIC(ref ciRec, "FD");
            if (ciRec.p_strScripcode.Equals(""))
            {
                return;
            }
            bool blnSymbol = false;           
            // the following loop is to check if the user tries to add same symbol again
            for (int cnt = 1; cnt <= m_arDispRecords.Count; cnt++)
            {
                pRec = m_arDispRecords[(int)cnt];
                if (pRec.p_RIC == ciRec.p_RIC)
                {
                    blnSymbol = true;
                    fgcMarketAll.Focus();
                    fgcMarketAll.Select(pRec.p_RowIndex,0);
                    break;
                }
            }
            
            // The limit applies only to new symbols: with 300 records a duplicate still gets its
            // row selected, while a new symbol shows the warning.
            if (m_arDispRecords.Count >= Max_Rows && !blnSymbol)
            {
                MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message20") + " " + Max_Rows + " " + SubscribSymbols.gclass.MdiTrading.resources.GetString("rows are allowed"),
                                    SubscribSymbols.gclass.MdiTrading.resources.GetString("message33"), MessageBoxButtons.OK, MessageBoxIcon.Warning,MessageBoxDefaultButton.Button1,SubscribSymbols.gclass.MdiTrading.msgOptions);
                return;
            }
            if (!blnSymbol)
            {
                // Count + 1 as the key keeps the keys contiguous; p_Key is set to the same value
                // just below.
                m_arDispRecords.Add(m_arDispRecords.Count + 1, ciRec);
                if (a_ExgHelper.SetGetExgType.Equals("FO") && b_FaoColumnsView == false)
                {
                    ShowFAOColumns(a_ExgHelper.SetGetExgName);
                    b_FaoColumnsView = true;
                }
                ciRec.p_Key = m_arDispRecords.Count;
                int rowInd;
                // With a data row current, the new row goes just below it, and later rows shift
                // down. For example, with row 3 current the symbol lands on row 4, and SetRowIdx
                // then corrects the p_RowIndex of the shifted records.
                if (fgcMarketAll.Row > 0 && fgcMarketAll.Rows>1)
                    rowInd = fgcMarketAll.Row + 1;
                else
                    rowInd = m_arDispRecords.Count;
                ciRec.p_RowIndex = rowInd;
                ciRec.LoadFIDs(SubscribSymbols.gclass.MdiTrading.WatchFid);
                ciRec.setVenueDisplayFormat = a_ExgHelper.SetGetPrecision;
                ciRec.SetFieldDisplayFormat();                
                string strScrip = CommonModule.GetScripType(a_ExgHelper.GetScripType(ciRec.p_strScripcode));
                SortedList<int, SubscribSymbols.gclass.CiField> FidKeys = ciRec.GetArrayList();
                fgcMarketAll.AddItem("", rowInd);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), ciRec.p_strName);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Series"), ciRec.p_strSeries);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Key"), ciRec.p_Key.ToString());
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Exchange"), ciRec.p_Exchange.ToString());
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("instType"), ciRec.p_instType);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("ScripType"), strScrip);
                if (ciRec.p_expDate == "")
                {
                    fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("expDate"), null);
                }
                else
                {
                    fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("expDate"), ciRec.p_expDate);
                }
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("strike"), ciRec.p_strikePrice);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("optType"), ciRec.p_optType);
                fgcMarketAll.SetCellImage(rowInd, fgcMarketAll.ColumnCollection.IndexOf("corporate"), setCorpIcon(ciRec));
                fgcMarketAll.SetCellImage(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Alert"), SetIconAlertResearchDesk(ciRec));
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Pivot"), ciRec.p_Pivot);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Margin"), ciRec.p_Margin);
                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("AprxSpanMargin"), ciRec.p_AppSpan);               
                // Writes the initial value of each field into the column named after its id; the
                // bounds check skips -1 (no column) and column 0.
                foreach (int k in FidKeys.Keys)
                {
                    int colNo = fgcMarketAll.ColumnCollection.IndexOf(k.ToString());
                    if (colNo < fgcMarketAll.Cols && colNo > 0)
                    {
                        fgcMarketAll.set_TextMatrix(rowInd, colNo, FidKeys[k].p_Data.ToString());
                    }
                }
                // Needed because inserting in the middle moved the rows below.
                SetRowIdx();
                ciRec.SetDisplayForm(this);
                gclass.RecordUpdater pUpdate = new gclass.RecordUpdater();
                // The updater subscribes at once and is appended at position key - 1.
                pUpdate.SetDisplayRecord(ref ciRec);
                pUpdate.Subscribe();
                m_arUpdate.Add(pUpdate);
                fgcMarketAll.Focus();
                fgcMarketAll.Select(rowInd, 0);

            }
        }

        /// <summary>
        /// Applies the result of the AddInstruments dialog: first it removes the deleted keys, then
        /// it subscribes all new symbols in one batch. The keys are sorted in descending order
        /// because each removal shifts the higher keys down by one. For example, deleting {2, 5}
        /// out of 6: removing 5 first turns 6 into 5, then removing 2 turns 3, 4 and 5 into 2, 3
        /// and 4.
        /// </summary>
        public override void AddSymbolsToWatch(List<SubscribSymbols.gclass.SelectedSymbol> List_arSymbols, List<int> a_deletedSymbol)
        {
            string strRIC = "";
            SubscribSymbols.gclass.MdiTrading.changed = true;
            Image corpsound = Properties.Resources.sound;
            a_deletedSymbol.Sort();
            a_deletedSymbol.Reverse();
            SubscribSymbols.gclass.CiRecord pRec;
            SubscribSymbols.gclass.ExchangeHelper pEx;
            // When every record is deleted, StopSubscribe and clearing replace the per-key
            // removal, and the grid keeps only its header row.
            if (m_arDispRecords.Count == a_deletedSymbol.Count)
            {
                StopSubscribe();
                m_arDispRecords.Clear();
                m_arUpdate.Clear();
                fgcMarketAll.Rows = 1;
            }
            else
            {
                // The deleted records are unsubscribed in one batch before anything is removed,
                // while their updaters still sit at key - 1.
                FEAPI.SubscriptionRequest m_subscriptionRequest = new FEAPI.SubscriptionRequest(FEAPI.SubscriptionReqType.BatchUnsubscribe);
                foreach (int key in a_deletedSymbol)
                {
                    SubscribSymbols.gclass.RecordUpdater pUpdate = m_arUpdate[key - 1];
                    pRec = m_arDispRecords[key];
                    m_subscriptionRequest.Add(m_arUpdate[pRec.p_Key - 1]);
                }
                SubscribSymbols.gclass.MdsRequests.Subscribe(m_subscriptionRequest);
                foreach (int key in a_deletedSymbol)
                {
                    SubscribSymbols.gclass.RecordUpdater pUpdate = m_arUpdate[key - 1];                    
                    if (fgcMarketAll.Rows > 0)
                    {
                        // The row is removed through the record's p_RowIndex before the record
                        // itself is dropped.
                        fgcMarketAll.RemoveItem(m_arDispRecords[key].p_RowIndex);
                    }
                    //remove record
                    m_arDispRecords[key].ResetContent();
                    m_arDispRecords[key] = null;
                    m_arDispRecords.Remove(key);
                    m_arUpdate[key - 1] = null;
                    // RemoveAt shifts the later updaters down by one, in step with the key
                    // renumbering below.
                    m_arUpdate.RemoveAt(key - 1);
                    SetRowIdx();
                    // Moves each later record down one key and rewrites its Key cell. For example,
                    // after removing key 2 of 5, Count is 4 and c runs 3..5, so 3→2, 4→3 and 5→4.
                    for (int c = key + 1; c <= m_arDispRecords.Count + 1; c++)
                    {
                        pRec = m_arDispRecords[c];
                        int key1 = pRec.p_Key - 1;
                        m_arDispRecords.Remove(c);
                        m_arDispRecords.Add(key1, pRec);
                        pRec.p_Key = key1;
                        fgcMarketAll.set_TextMatrix(pRec.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Key"), pRec.p_Key.ToString());
                    }
                }
            }
            {
                // Runs in both branches. New symbols are collected into one BatchSubscribe
                // request, which is sent even if it ends up empty.
                FEAPI.SubscriptionRequest m_subscriptionRequest = new FEAPI.SubscriptionRequest(FEAPI.SubscriptionReqType.BatchSubscribe);
                foreach (SubscribSymbols.gclass.SelectedSymbol Symbol in List_arSymbols)
                {
                    // The exchange name is trimmed and upper-cased before the lookup, unlike in
                    // AddSelectedSymbols.
                    string strExg = Symbol.strExchange.Trim().ToUpper();
                    if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                    {
                        pEx = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                    }
                    else
                    {
                        // An unknown exchange skips only this symbol. The batch subscription
                        // below still goes out.
                        continue;
                    }
                    SubscribSymbols.gclass.CiRecord ciRec = new SubscribSymbols.gclass.CiRecord(Symbol.strSymbol);
                    ciRec.p_Exchange = strExg;
                    ciRec.p_instType = Symbol.strInstType;
                    ciRec.p_expDate = Symbol.strExpDate;
                    ciRec.p_strikePrice = Symbol.strStrike;
                    ciRec.p_optType = Symbol.strOptType;
                    ciRec.p_strSeries = Symbol.strSeries;
                    pEx.GetRIC(ref ciRec, "FD");
                    if (!ciRec.p_strScripcode.Equals(""))
                    {
                        strRIC = ciRec.p_RIC;
                        bool blnSymbol = false;
                        // Duplicate check by RIC against records already present. A repeat selects
                        // its row and is not added again.
                        foreach (int key in m_arDispRecords.Keys)
                        {
                            pRec = m_arDispRecords[key];
                            if (pRec.p_RIC == strRIC)
                            {
                                blnSymbol = true;
                                fgcMarketAll.Select(pRec.p_RowIndex, 0);
                                break;
                            }
                        }
                        if (!blnSymbol)
                        {
                            
                            m_arDispRecords.Add(m_arDispRecords.Count + 1, ciRec);
                            if (pEx.SetGetExgType.Equals("FO") && b_FaoColumnsView == false)
                            {
                                ShowFAOColumns(pEx.SetGetExgName);
                                b_FaoColumnsView = true;
                            }
                            ciRec.p_Key = m_arDispRecords.Count;
                            // New rows are appended, so this assumes the grid holds exactly rows
                            // 1..Count for the existing records.
                            int rowInd = m_arDispRecords.Count;
                            ciRec.p_RowIndex = rowInd;
                            ciRec.LoadFIDs(SubscribSymbols.gclass.MdiTrading.WatchFid);
                            ciRec.setVenueDisplayFormat = pEx.SetGetPrecision;
                            ciRec.SetFieldDisplayFormat();                            
                            string strScrip = CommonModule.GetScripType(pEx.GetScripType(ciRec.p_strScripcode));                            
                            SortedList<int, SubscribSymbols.gclass.CiField> FidKeys = ciRec.GetArrayList();
                            fgcMarketAll.AddItem("");
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), ciRec.p_strName);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Series"), ciRec.p_strSeries);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Key"), ciRec.p_Key.ToString());
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Exchange"), ciRec.p_Exchange.ToString());
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("instType"), ciRec.p_instType);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("ScripType"), strScrip);
                            if (ciRec.p_expDate == "")
                            {
                                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("expDate"), null);
                            }
                            else
                            {
                                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("expDate"), ciRec.p_expDate);
                            }
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("strike"), ciRec.p_strikePrice);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("optType"), ciRec.p_optType);
                            fgcMarketAll.SetCellImage(rowInd, fgcMarketAll.ColumnCollection.IndexOf("corporate"), setCorpIcon(ciRec));
                            fgcMarketAll.SetCellImage(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Alert"), SetIconAlertResearchDesk(ciRec));
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Pivot"), ciRec.p_Pivot);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Margin"), ciRec.p_Margin);
                            fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("AprxSpanMargin"), ciRec.p_AppSpan);
                            if (pEx != null)
                            {
                                if (pEx.SetGetExgType.Equals("MF"))
                                {
                                    DataRow exDr = pEx.GetEachRow(ciRec.p_strScripcode);
                                    if (exDr != null)
                                    {
                                        fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Amccode"), CommonModule.GetVal(exDr, "Amccode", exDr.Table).ToString());
                                        fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Nav"), CommonModule.GetVal(exDr, "Nav", exDr.Table).ToString());
                                        fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("Navdate"), CommonModule.GetVal(exDr, "Navdate", exDr.Table).ToString());
                                        fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("CategoryCode"), CommonModule.GetVal(exDr, "CATEGORYCODE", exDr.Table).ToString());
                                    }
                                }
                                fgcMarketAll.set_TextMatrix(rowInd, fgcMarketAll.ColumnCollection.IndexOf("CompanyName"), pEx.GetCompanyName(ciRec));
                            }
                            ciRec.SetDisplayForm(this);                            
                            gclass.RecordUpdater pUpdate = new gclass.RecordUpdater();
                            // The updater goes into m_arUpdate at position key - 1 and also into
                            // the batch; it is not subscribed on its own.
                            pUpdate.ListenSubject = ciRec.p_RIC;
                            pUpdate.RemoveSubject = ciRec.p_RIC;
                            pUpdate.SetDisplayRecord(ref ciRec);
                            m_arUpdate.Add(pUpdate);
                            m_subscriptionRequest.Add(pUpdate);                            
                        }
                    }
                }
                SubscribSymbols.gclass.MdsRequests.Subscribe(m_subscriptionRequest);
                // Logs the record and updater counts and each record's name and RIC, for comparing
                // the two lists.
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " CiRecord count " + m_arDispRecords.Count.ToString());
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " RecordUpdater count " + m_arUpdate.Count.ToString());
                foreach (SubscribSymbols.gclass.CiRecord p in m_arDispRecords.Values)
                {
                    SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " " + p.p_strName + "  " + p.p_RIC);
                }
            }
        }
        #endregion
        #endregion

        #region Minimize and expand
        /// <summary>
        /// Restores the saved column widths and moves the splitter back to nWatchWidth. The form's
        /// grandparent has to be a SplitContainer, or the cast throws.
        /// </summary>
        private void btnCollapseAll_Click(object sender, EventArgs e)
        {
            RestoreWidth(m_WidthDict);
            SplitContainer pContainer = (SplitContainer)this.Parent.Parent;
            pContainer.SplitterDistance = nWatchWidth;
            btnExpandAll.Visible = true;
            btnCollapseAll.Visible = false;
            if(gclass.MdiTrading.Arabic)
                arabicWidth();
        }

        private void btnExpandAll_Click(object sender, EventArgs e)
        {
        }

        public void BtnExpandView()
        {
        }
        #endregion

        #region Popup in Watch
        private void fgcMarketAll_MouseHoverCell(object sender, EventArgs e)
        {
            ShowPopUpinWatch();
        }
        /// <summary>
        /// Shows the popup only when it is switched on and the mouse is over a non-empty symbol
        /// cell; in any other case it hides an existing popup.
        /// </summary>
        private void ShowPopUpinWatch()
        {
            if (!b_showPopup)
                return;
            int curCol = fgcMarketAll.MouseCol;
            int curRow = fgcMarketAll.MouseRow;
            int symbolcolIndex = fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll");
            if (symbolcolIndex == curCol && curRow > 0 && b_showPopup && fgcMarketAll.get_TextMatrix(curRow, symbolcolIndex) != "")
            {
                if (windowpopup == null || windowpopup.IsDisposed)
                {
                    windowpopup = new PopUp();
                    windowpopup.TopLevel = false;
                    windowpopup.Parent = this;
                }
                // Placement is worked out in screen coordinates and converted to client
                // coordinates at the end. For example, with a 1920 wide work area and a 300 wide
                // popup, a cursor at x 1700 is past 1620, so x becomes 1390 and the popup is shown
                // at 1400.
                Point topLeft = Cursor.Position;
                int popx = topLeft.X;
                int popy = topLeft.Y;
                Rectangle workingArea = Screen.PrimaryScreen.WorkingArea;
                if (!SubscribSymbols.gclass.MdiTrading.Arabic)
                {
                    if (popx > workingArea.Width - windowpopup.Width)
                    {
                        popx = popx - windowpopup.Width - 10;
                    }
                    // Near the bottom the popup is lifted. For example, with a work-area height of
                    // 1040, a 200 high popup and the cursor at y 1000: the limit is 830,
                    // titleheight is 170, and popy becomes 1000 - 170 - 20 = 810.
                    if (popy > workingArea.Height - windowpopup.Height - 10)
                    {
                        int displayheight = workingArea.Height - windowpopup.Height - 10;
                        int titleheight = popy - displayheight;
                        popy = popy - titleheight - 20;
                    }
                }
                else if (SubscribSymbols.gclass.MdiTrading.Arabic)
                {
                    // In Arabic mode x is mirrored across the work area (200 becomes 1720 on a
                    // 1920 wide screen), with no edge adjustment.
                    popx = workingArea.Width - popx;
                }
                windowpopup.Location = this.PointToClient(new Point(popx + 10, popy));
                windowpopup.BringToFront();
                windowpopup.Show();
                // The record is found through the row's hidden Key value, not through the row
                // number.
                int key = int.Parse(fgcMarketAll.GetData(curRow, "Key").ToString());
                gclass.CiRecord crec = m_arDispRecords[(int)key];
                windowpopup.SetDataToPopUP(curRow, fgcMarketAll, crec);
                windowpopup.LanguageChange();
            }
            else if (windowpopup != null && !(windowpopup.IsDisposed))
            {
                windowpopup.Visible = false;
            }
        }
        #endregion

        #region Show/Hide popup
        /// <summary>
        /// Both branches flip b_showPopup, so each click toggles the popup on or off.
        /// </summary>
        private void btnShowPopup_Click(object sender, EventArgs e)
        {
            if (!b_showPopup)
            {
                b_showPopup = !b_showPopup;
            }
            else
            {
                b_showPopup = !b_showPopup;
            }
        }
        #endregion

        #region Delete Symbol
        private void btnDeleteSymbol_Click(object sender, EventArgs e)
        {
            DeleteSymbol();
        }

        /// <summary>
        /// Delete removes the current symbol, after confirmation. Return only looks up the active
        /// row.
        /// </summary>
        private void fgcMarketAll_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                DeleteSymbol();
            }
            else if (e.KeyCode == Keys.Return)
            {
                SubscribSymbols.gclass.CiRecord ciRec = GetActiveRow();
            }
        }

        /// <summary>
        /// After confirmation, removes the record behind the current row. If it has a scrip code,
        /// it unsubscribes and drops its updater. It then removes the record and grid row, runs
        /// SetRowIdx and shifts later keys down by one. If UnSubscribe returns -1, nothing is
        /// removed. The profile is marked as changed and the counts are logged even when the user
        /// answers No.
        /// </summary>
        public void DeleteSymbol()
        {
            SubscribSymbols.gclass.MdiTrading.changed = true;
            if (fgcMarketAll.Row > 0)
            {
                if (MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message153"), SubscribSymbols.gclass.MdiTrading.resources.GetString("message154"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning,MessageBoxDefaultButton.Button1,SubscribSymbols.gclass.MdiTrading.msgOptions) == DialogResult.Yes)
                {
                    int nRow = fgcMarketAll.Row;
                    string strRowkey = fgcMarketAll.get_TextMatrix(nRow, fgcMarketAll.ColumnCollection.IndexOf("Key"));
                    int rowkey = int.Parse(strRowkey);
                    SubscribSymbols.gclass.CiRecord pRec = m_arDispRecords[(int)rowkey];
                    // Goes ahead only if the key read from the grid matches the record's own
                    // p_Key.
                    if (strRowkey.Equals(pRec.p_Key.ToString()))
                    {
                        SubscribSymbols.gclass.RecordUpdater pUpdate = m_arUpdate[rowkey - 1];
                        if (pRec.p_strScripcode != "")
                        {
                            if (pUpdate.UnSubscribe() == -1)
                            {
                                return;
                            }
                            m_arUpdate[(int)rowkey - 1] = null;
                            pUpdate = null;
                            m_arUpdate.RemoveAt((int)rowkey - 1);
                        }
                        m_arDispRecords[(int)rowkey] = null;
                        m_arDispRecords.Remove((int)rowkey);
                        pRec = null;
                        fgcMarketAll.RemoveItem(nRow);
                        SetRowIdx();
                        // Same renumbering as in AddSymbolsToWatch: every key above the removed
                        // one moves down by one, and its Key cell is rewritten.
                        for (int c = (int)rowkey + 1; c <= m_arDispRecords.Count + 1; c++)
                        {
                            SubscribSymbols.gclass.CiRecord pRec1 = m_arDispRecords[c];
                            int key1 = pRec1.p_Key - 1;
                            m_arDispRecords.Remove(c);
                            m_arDispRecords.Add(key1, pRec1);
                            pRec1.p_Key = key1;                            
                            fgcMarketAll.set_TextMatrix(pRec1.p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Key"), pRec1.p_Key.ToString());
                        }
                        
                        // The selection stays in place or moves up. For example, with 4 data rows
                        // (Rows 5), deleting row 4 leaves Rows 4, so row 3 is selected; deleting
                        // row 2 leaves Rows 4 > 2, so the record that moved up into row 2 is
                        // selected.
                        if (fgcMarketAll.Rows > 1)
                        {
                            int row;
                            if (fgcMarketAll.Rows > nRow)
                                row = nRow;
                            else
                                row = nRow - 1;
                            SubscribSymbols.gclass.CiRecord pRec1 = m_arDispRecords[row];
                            fgcMarketAll.Select(row, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
                        }                                               
                    }
                }
            }
            SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " RecordUpdater count after  delete " + m_arUpdate.Count.ToString());
            SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " CiRecord count after  delete " + m_arDispRecords.Count.ToString());
            foreach (SubscribSymbols.gclass.CiRecord p in m_arDispRecords.Values)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Info, " " + p.p_strName + "  " + p.p_RIC);
            }
        }
        #endregion

        #region Field choser
        /// <summary>
        /// IsFno is true when any record belongs to an FO exchange, and it decides which columns
        /// the chooser offers. A record on an unconnected exchange ends the click without opening
        /// the chooser.
        /// </summary>
        private void btnFieldchooser_Click(object sender, EventArgs e)
        {
            bool IsFno = false;
            foreach (SubscribSymbols.gclass.CiRecord pRec in m_arDispRecords.Values)
            {
                string strExg = pRec.p_Exchange;
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                {
                    a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                }
                else
                {
                    return;
                }
                if (a_ExgHelper.SetGetExgType.Equals("FO"))
                {
                    IsFno = true;
                    break;
                }
            }
            AddRemoveCols addremsetcols = new AddRemoveCols();
            addremsetcols.AddColumnToList(this, IsFno, "Watch");
        }

        /// <summary>
        /// Same check as the watch chooser, opened for "Sector". The Key column is hidden again
        /// afterwards, since the chooser may have shown it.
        /// </summary>
        private void btnFieldchooserSector_Click(object sender, EventArgs e)
        {
            bool IsFno = false;
            foreach (SubscribSymbols.gclass.CiRecord pRec in m_arDispRecords.Values)
            {
                string strExg = pRec.p_Exchange;
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                {
                    a_ExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                }
                else
                {
                    return;
                }
                if (a_ExgHelper.SetGetExgType.Equals("FO"))
                {
                    IsFno = true;
                    break;
                }
            }
            AddRemoveCols addremsetcols = new AddRemoveCols();
            addremsetcols.AddColumnToList(this, IsFno, "Sector");
            fgcMarketAll.set_ColHidden(fgcMarketAll.get_ColIndex("Key"), true);
        }
        #endregion

        #region Color and settings
        /// <summary>
        /// The dialog edits the grid directly through the ref. When it reports that the colors are
        /// not custom, the classic menu item goes back to offering "ClassicView".
        /// </summary>
        private void btn_ColorAndFontSettings(object sender, EventArgs e)
        {
            SubscribSymbols.gclass.MdiTrading.changed = true;
            ColorFontSettings pColorLettype = new ColorFontSettings(ref fgcMarketAll, b_isColorFont);
            pColorLettype.ShowDialog();
            b_isColorFont = pColorLettype.b_ColorChanged;
            if (b_isColorFont == false)
            {
                contextmnuClassicView.Name = "ClassicView";
                contextmnuClassicView.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("ClassicView");
            }                        
        }
        #endregion

        #region Sectors
        /// <summary>
        /// Swaps the main toolbar and F&amp;O grid for the sector toolbar, then adds one dropdown
        /// item for every key in SectorNames.Mainsector.
        /// </summary>
        public void SectorToolStripSetting()
        {
            this.tstripClassic.Visible = false;
            this.fgcFOMarketAll.Visible = false;
            this.tsSector.Visible = true;
            foreach (string key in SubscribSymbols.gclass.SectorNames.Mainsector.Keys)
            {
                LoadSector(key);
            }
        }

        public void MiniWatchToolStripSetting()
        {            
            this.btnShowPopup.Visible = false;            
        }

        /// <summary>
        /// SectorName is used as a resource key. An empty translation gives the default label (form
        /// name plus label name). Arabic puts the sector text before the prefix. The dropdown item
        /// whose Name equals SectorName is checked and the others are cleared.
        /// </summary>
        public void SetToolstripName()
        {
                string strsector = SubscribSymbols.gclass.MdiTrading.resources.GetString(SectorName);
                if (strsector == "")
                {
                    this.tslblSector.Text = strsector + SubscribSymbols.gclass.MdiTrading.resources.GetString(this.Name + this.tslblSector.Name);
                }
                else if (gclass.MdiTrading.Arabic == true)
                {
                    this.tslblSector.Text = strsector + SubscribSymbols.gclass.MdiTrading.resources.GetString("Sector :-");
                }
                else
                {
                    this.tslblSector.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("Sector :-") + strsector;
                }
                foreach (ToolStripMenuItem item in btnAddSector.DropDownItems)
                {
                    if (SectorName.Equals(item.Name))
                    {
                        item.Checked = true;
                    }
                    else
                    {
                        item.Checked = false;
                    }
                }
        }

        private void btnAddSectorSymbol_Click(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// A connected exchange that is named must be of type CM, otherwise nothing opens. An
        /// unconnected name still opens the dialog, with that name, when any connected exchange is
        /// CM. For example, "BSE" is not connected but a CM "NSE" is, so the dialog opens with
        /// "BSE".
        /// </summary>
        private void AddSymbols(string strexg)
        {
            bool IsCM = false;
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strexg))
            {
                if (!SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strexg].SetGetExgType.Equals("CM"))
                {
                    return;
                }
                else
                {
                    IsCM = true;
                }
            }
            else
            {
                foreach (string key in SubscribSymbols.gclass.MdiTrading.CurrentExchanges.Keys)
                {
                    if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges[key].SetGetExgType.Equals("CM"))
                    {
                        IsCM = true;
                        break;
                    }
                    else
                    {
                        IsCM = false;
                    }
                }
            }
            if(IsCM)
            {                
                SubscribSymbols.gclass.MdiTrading.changed = true;
                frmAddSymbols AddSymbol = new frmAddSymbols();
                AddSymbol.SetWatchInAddSymbol(this, strexg);                
                AddSymbol.ShowDialog();
            }
        }

        private void btnDeleteSectorSymbol_Click(object sender, EventArgs e)
        {
            DeleteSymbol();
        }

        /// <summary>
        /// Saves the splitter position, then moves the splitter to the full width with a minimum
        /// panel-2 size of 0, so the watch takes the whole container.
        /// </summary>
        private void btnExpandSector_Click(object sender, EventArgs e)
        {
            SplitContainer pContainer = (SplitContainer)this.Parent.Parent;
            nWatchWidth = pContainer.SplitterDistance;
            pContainer.SplitterDistance = pContainer.Width;
            pContainer.Panel2MinSize = 0;
            btnExpandSector.Visible = false;
            btnCollapseSector.Visible = true;
        }
        private void btnCollapseSector_Click(object sender, EventArgs e)
        {
            SplitContainer pContainer = (SplitContainer)this.Parent.Parent;
            pContainer.SplitterDistance = nWatchWidth;
            btnExpandSector.Visible = true;
            btnCollapseSector.Visible = false;
        }
        #endregion

        /// <summary>
        /// Sorting moves rows, so each record's p_RowIndex is rebuilt.
        /// </summary>
        private void RowIdxSet_AfterSort(object sender, SortColEventArgs e)
        {
            SetRowIdx();
        }

        /// <summary>
        /// The grid holds the order. Each data row's hidden Key is parsed, and that record's
        /// p_RowIndex is set to the row number; for example, if row 1 holds key 3 after a sort,
        /// record 3 gets p_RowIndex 1. Every data row needs a key present in m_arDispRecords, or
        /// the parse or the lookup throws.
        /// </summary>
        public void SetRowIdx()
        {
            for (int cnt = 1; cnt < fgcMarketAll.Rows; cnt++)
            {
                string strkey = fgcMarketAll.get_TextMatrix(cnt, fgcMarketAll.ColumnCollection.IndexOf("Key"));
                int key = int.Parse(strkey);
                m_arDispRecords[key].p_RowIndex = cnt;
            }
            fgcMarketAll.Refresh();
        }

        /// <summary>
        /// Hides every column whose name is not in the fixed list. It never shows a column, so
        /// columns already hidden stay hidden.
        /// </summary>
        public void LoadColumnDetails()
        {
            foreach (Column fgcCol in fgcMarketAll.ColumnCollection)
            {
                if (!fgcCol.Name.Equals("7") && !fgcCol.Name.Equals("9") && !fgcCol.Name.Equals("10") &&
                    !fgcCol.Name.Equals("instType") && !fgcCol.Name.Equals("expDate") &&
                    !fgcCol.Name.Equals("symbolMarketAll") && !fgcCol.Name.Equals("strike") && !fgcCol.Name.Equals("optType"))
                {
                    int startIndex = fgcCol.Index;
                    fgcMarketAll.set_ColHidden(startIndex, true);
                }
            }
        }

        /// <summary>
        /// Applies a saved layout in dictionary order: each column is moved to the next position,
        /// shown when its value is true and hidden when false. For example, {"symbolMarketAll":
        /// true, "10": false} puts the symbol column first and visible, and "10" second and hidden.
        /// </summary>
        public void LoadColumnDetails(Dictionary<string, bool> columnDetails)
        {
            int position = 0;
            foreach (string pColumn in columnDetails.Keys)
            {
                bool value = columnDetails[pColumn];
                int colstartIndex = fgcMarketAll.get_ColIndex(pColumn);
                fgcMarketAll.set_ColHidden(colstartIndex, !value);
                fgcMarketAll.ColumnCollection.Move(colstartIndex, position++);
            }
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("SymbolNameARB"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("CompanyName"), true);
        }

        /// <summary>
        /// Re-translates each sector item's text; the checked item also sets the label. While
        /// SectorName is empty, the default label replaces it on every pass.
        /// </summary>
        public void addSectorNames()
        {
            string strsector = "";
            foreach (ToolStripMenuItem item in btnAddSector.DropDownItems)
            {
                strsector = SubscribSymbols.gclass.MdiTrading.resources.GetString(item.Name);                
                item.Text = strsector;
                if (item.Checked)
                {                    
                    if (SubscribSymbols.gclass.MdiTrading.Arabic)
                    {
                        this.tslblSector.Text = strsector + SubscribSymbols.gclass.MdiTrading.resources.GetString("Sector :-");
                    }
                    else
                    {
                        this.tslblSector.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("Sector :-") + strsector;
                    }
                }
                if (SectorName == "")
                {
                    tslblSector.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString(this.Name + tslblSector.Name);
                }
            }             
        }

        /// <summary>
        /// The item's Name keeps the untranslated key, which other methods compare with SectorName;
        /// only its Text is translated.
        /// </summary>
        private void LoadSector(string sector)
        {
            string strsector = SubscribSymbols.gclass.MdiTrading.resources.GetString(sector);
            ToolStripMenuItem tsItem = new ToolStripMenuItem(strsector);
            tsItem.Name = sector;
            btnAddSector.DropDown.Items.Add(tsItem);
        }

        public void CurrentSectorChecked()
        {
            foreach (ToolStripMenuItem item in btnAddSector.DropDownItems)
            {
                if (item.Name.Equals(SectorName))
                {
                    item.Checked = true;
                }
            }
        }
        
        /// <summary>
        /// Choosing a different sector unsubscribes and empties the watch first. The AddInstruments
        /// dialog opens for any item with a name, including the current sector, whose records are
        /// then kept.
        /// </summary>
        private void btnAddSector_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            if ((!e.ClickedItem.Name.Equals(SectorName)) && SectorName != null)
            {
                StopSubscribe();
                m_arDispRecords.Clear();
                fgcMarketAll.Rows = 1;
            }
            if (e.ClickedItem.Name != "")
            {
                SectorName = e.ClickedItem.Name;
                SetToolstripName();
                this.AddInstruments();
            }
        }

        private void fgcMarketAll_CellChanged(object sender, RowColEventArgs e)
        {
        }

        #region Alerts
        /// <summary>
        /// Needs both Row and RowSel on a data row. It opens the modal AddAlert on that record and
        /// redraws its Alert icon once the dialog closes. When only Row is on a data row one
        /// message appears, when Row is below 0 another, and when Row is 0 nothing happens.
        /// </summary>
        private void btnSetAlert_Click(object sender, EventArgs e)
        {
            if (fgcMarketAll.Row > 0 && fgcMarketAll.RowSel > 0)
            {                
                string strRowkey = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Key"));
                int rowKey = int.Parse(strRowkey);
                frmAlert = new AddAlert(m_arDispRecords[rowKey]);
                frmAlert.ShowDialog();
                fgcMarketAll.SetCellImage(m_arDispRecords[rowKey].p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Alert"), SetIconAlertResearchDesk(m_arDispRecords[rowKey]));
                if (m_arDispRecords[rowKey].p_SetAlert == true)
                {
                    contextmnusetAlert.Visible = true;
                }
                else
                {
                    contextmnusetAlert.Visible = true;
                }
            }
            else if (fgcMarketAll.Row > 0)
            {                
                MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message157"), SubscribSymbols.gclass.MdiTrading.resources.GetString("message158"), MessageBoxButtons.OK, MessageBoxIcon.Warning,MessageBoxDefaultButton.Button1,SubscribSymbols.gclass.MdiTrading.msgOptions);
            }
            else if (fgcMarketAll.Row < 0)
            {                
                MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message159"), SubscribSymbols.gclass.MdiTrading.resources.GetString("message160"), MessageBoxButtons.OK, MessageBoxIcon.Warning,MessageBoxDefaultButton.Button1,SubscribSymbols.gclass.MdiTrading.msgOptions);
            }            
        }

        /// <summary>
        /// Clears the alert fields of the current record, raises the static AlertChanged event so
        /// that other views follow, and removes the Alert icon. A record with no alert set is left
        /// alone.
        /// </summary>
        private void DisableAlert()
        {
            // set the changed value to save the user profile
            SubscribSymbols.gclass.MdiTrading.changed = true;
            if (fgcMarketAll.Row > 0 && fgcMarketAll.RowSel > 0)
            {                
                string strRowkey = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Key"));
                int key = int.Parse(strRowkey);                
                Image theImage = Properties.Resources.afteralert;
                if (m_arDispRecords[key].p_SetAlert == true)
                {
                    m_arDispRecords[key].p_SetAlert = false;
                    m_arDispRecords[key].p_AlertValue = 0;
                    m_arDispRecords[key].p_Alert = "";
                    m_arDispRecords[key].p_ShowAlert = false;                    
                    if (AddAlert.AlertChanged != null) AddAlert.AlertChanged(m_arDispRecords[key]);
                    fgcMarketAll.SetCellImage(m_arDispRecords[key].p_RowIndex, fgcMarketAll.ColumnCollection.IndexOf("Alert"), null);
                    contextmnusetAlert.Visible = true;
                }
            }
        }  
        #endregion

        public void SetToolStripLabel()
        {
            // The label text is looked up under the form name followed by the label name.
            tslMarketALL.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString(this.Name + tslMarketALL.Name);
        }

        /// <summary>
        /// Used for read-only watches: the add and delete buttons are hidden and the label shows
        /// the given text.
        /// </summary>
        public void ToolBarConditional(string strlbl)
        {
            btnAddSymbol.Visible = false;
            btnAddInstruments.Visible = false;
            btnDeleteSymbol.Visible = false;
            this.tslMarketALL.Text = strlbl;
        }

        /// <summary>
        /// Needs at least one data row and reads the key from the current row; unlike GetActiveRow,
        /// it does not check RowSel.
        /// </summary>
        public SubscribSymbols.gclass.CiRecord GetSelectedSymbolRec()
        {
            if (fgcMarketAll.Rows > 1)
            {
                string strKey = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Key"));
                int rowkey = int.Parse(strKey);
                return m_arDispRecords[rowkey];
            }
            return null;
        }

        #region Color and Font Settings
        /// <summary>
        /// Colors come as signed decimal ARGB integers for Color.FromArgb(int); for example,
        /// "-16777216" is opaque black. Fonts come as "name:size" for the header and
        /// "name:size:bold:italic" for rows. Any parse error jumps to the catch, which logs it and
        /// skips the remaining settings.
        /// </summary>
        public void SetColorFont(string headcolor, string oddcolor, string evencolor, string headfont,
            string rowfont, string fontcolor, string headfontcolor, string gridbackcolor, string gridcellcheck, string selRowBckClr)
        {
            try
            {
                string[] fonTokens;                
                float fontszie = 0;
                string[] tokenArray = { "", "", "" };

                fgcMarketAll.BackColorFixed = Color.FromArgb(int.Parse(headcolor));
                fgcMarketAll.BackColor = Color.FromArgb(int.Parse(oddcolor));
                fgcMarketAll.BackColorAlternate = Color.FromArgb(int.Parse(evencolor));
                if (selRowBckClr != null)
                {
                    fgcMarketAll.Styles.Focus.BackColor = Color.FromArgb(int.Parse(selRowBckClr));                
                    fgcMarketAll.BackColorSel = Color.FromArgb(int.Parse(selRowBckClr));
                }

                string[] fontheadtokens = headfont.Split(':');
                fgcMarketAll.Styles.Fixed.Font = new Font(fontheadtokens[0], float.Parse(fontheadtokens[1].ToString()));
                fonTokens = new string[3] { "", "", "" };
                fonTokens = rowfont.Split(':');
                fontszie = float.Parse(fonTokens[1].ToString());
                // Bold wins over italic. "Tahoma:8:True:False" gives bold and
                // "Tahoma:8:False:True" gives italic. A value with only three parts and a third
                // part other than "True" throws at fonTokens[3].
                if (fonTokens[2] != null && fonTokens[2].Equals("True"))
                {
                    fgcMarketAll.Font = new Font(fonTokens[0], fontszie, FontStyle.Bold);
                }
                else if (fonTokens[3] != null && fonTokens[3].Equals("True"))
                {
                    fgcMarketAll.Font = new Font(fonTokens[0], fontszie, FontStyle.Italic);
                }
                else if (fonTokens[2] != null && fonTokens[2].Equals("False"))
                {
                    fgcMarketAll.Font = new Font(fonTokens[0], fontszie, FontStyle.Regular);
                }
                fgcMarketAll.ForeColor = Color.FromArgb(int.Parse(fontcolor));
                fgcMarketAll.Styles.Fixed.ForeColor = Color.FromArgb(int.Parse(headfontcolor));
                fgcMarketAll.BackColorBkg = Color.FromArgb(int.Parse(gridbackcolor));
                // The grid-line setting is compared with the enum's name, so any string other than
                // "flexGridFlat" turns grid lines off.
                if (gridcellcheck == GridStyleSettings.flexGridFlat.ToString())
                {
                    fgcMarketAll.GridLinesFixed = GridStyleSettings.flexGridFlat;
                    fgcMarketAll.GridLines = GridStyleSettings.flexGridFlat;
                }
                else
                {
                    fgcMarketAll.GridLinesFixed = GridStyleSettings.flexGridNone;
                    fgcMarketAll.GridLines = GridStyleSettings.flexGridNone;
                }
                // In classic mode the fixed black palette replaces the colors just applied, with
                // the row font size kept.
                if (b_isClassic)
                {
                    contextmnuClassicView.Name = "Classic";
                    contextmnuClassicView.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("Classic");
                    ClassicView(fgcMarketAll, b_isClassic, fontszie);
                    this.fgcMarketAll.BackColor = Color.Black;
                    fgcMarketAll.BackColorAlternate = Color.Black;
                    this.fgcMarketAll.ForeColor = Color.White;
                    fgcMarketAll.BackColorSel = Color.Navy;
                    fgcMarketAll.Styles.Search.BackColor = fgcMarketAll.BackColorSel;
                }
                else
                {
                    contextmnuClassicView.Name = "ClassicView";
                    contextmnuClassicView.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("ClassicView");
                }
            }
            catch
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Error, "Error in flexgrid font & color setting");
            }
        }

        #endregion

        #region Keyboard and Alert Events
        /// <summary>
        /// KeyPreview is on, so these keys reach the form before the grid. Home and End jump to the
        /// first or last visible row. Alt+A, Alt+N and Alt+B open the add dialogs. A Ctrl
        /// combination is passed on. Escape closes only an F&amp;O detail watch.
        /// </summary>
        public void Watch_KeyDown(Object sender, KeyEventArgs e)
        {
            if (fgcMarketAll.Rows > 0)
            {
                if (e.KeyCode == Keys.Home)
                {
                    fgcMarketAll.Row = fgcMarketAll.TopRow;
                }
                else if (e.KeyCode == Keys.End)
                {
                    fgcMarketAll.Row = fgcMarketAll.BottomRow;
                    e.Handled = true;
                }
            }
            // Row is -1 when no row is chosen (C1 hides the selection so; the watch does it on a
            // click in an empty grid): there is no row to read then.
            if (fgcMarketAll.Row >= 0)
            {
                string strsymbol = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
                string strExg = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Exchange"));
                string strInst = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("instType"));
                string strExpdate = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("expDate"));
                string strStrike = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("strike"));
                string strOptType = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("optType"));
            }
            if (e.Alt && e.KeyCode == Keys.A)
            {
                this.AddInstruments();
            }
            else if (e.Alt && e.KeyCode == Keys.N)
            {
                AddSymbols("NSE");
            }
            else if (e.Alt && e.KeyCode == Keys.B)
            {
                AddSymbols("BSE");
            }
			else if (e.Control)
            {
                e.Handled = false;
                return;
            }
            else if (e.KeyCode == Keys.Escape)
            {
                if (b_FAOWatch)
                {
                    this.Close(); 
                }

            }
        }

        /// <summary>
        /// Clearing the reference stops ShowHideMBP from touching the closed form.
        /// </summary>
        private void faoMbpfrm_FormClosing(object sender, FormClosingEventArgs e)
        {
            faoMbpfrm = null;
            fgcMarketAll.Focus();
        } 

        private void contextmnudisableAlert_Click(object sender, EventArgs e)
        {
            DisableAlert();
        }
        private void Watch_Activated(object sender, EventArgs e)
        {
            
        }
        #endregion

        #region MBP

        #region Show and Hide
        /// <summary>
        /// Does nothing when no market-by-price form is attached.
        /// </summary>
        public void ShowHideMBP(bool bShow)
        {
            if (faoMbpfrm != null)
            {                    
                faoMbpfrm.Visible = bShow;
            }
        }
        #endregion
        #endregion

        #region webser view
        public void webserFormShow(Form webserForm)
        {
        }

        #endregion

        #region FO Events in Watch
        private void fgcMarketAll_GridChanged(object sender, GridChangedEventArgs e)
        {
            try
            {
                fgcMarketAll.MouseRow.Equals(null);
            }
            catch
            {
            }
        }

        public void ShowAllFOSegments(MouseEventArgs e)
        {
            int symbolcolIndex = fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll");
            if (e.Button == System.Windows.Forms.MouseButtons.Left && fgcMarketAll.Rows > 1 && fgcMarketAll.Col == symbolcolIndex
                    && fgcMarketAll.MouseCol == symbolcolIndex && fgcMarketAll.Row == fgcMarketAll.MouseRow)
            {

                SubscribSymbols.gclass.CiRecord pRec = GetActiveRow();
                string strExg = pRec.p_Exchange;
                SubscribSymbols.gclass.ExchangeHelper helper;
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                {
                    helper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                }
                else
                {
                    return;
                }
                helper.SetGetExgType.Equals("FO");
            }
        }
        #endregion

        #region Corporate Announcements

        public void CorporateFormData(MouseEventArgs e)
        {
            string strSymbol = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
            string strExchange = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Exchange"));
            int corpCol = fgcMarketAll.ColumnCollection.IndexOf("corporate");
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                if (fgcMarketAll.Rows > 1)
                {
                    if (checkAnouncement(strSymbol, strExchange).Trim().Equals("1") || checkAnouncement(strSymbol, strExchange).Trim().Equals("3"))
                    {
                        if (fgcMarketAll.Rows > 1)
                            if(fgcMarketAll.Col == corpCol && fgcMarketAll.MouseCol == corpCol)
                        {
                            int nRow = fgcMarketAll.Row;
                            int nCol = fgcMarketAll.MouseRow;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// For CM exchanges, returns the trimmed value of GetNonDelivery_CorpAnnounce; otherwise,
        /// or when the exchange is not connected, returns "".
        /// </summary>
        public string checkAnouncement(string symbol, string exchange)
        {
            SubscribSymbols.gclass.ExchangeHelper helper;
            string corpAnnounce = "";
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(exchange))
            {
                helper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[exchange];
            }
            else
            {
                return corpAnnounce;
            }
            if (helper.SetGetExgType.Equals("CM"))
            {
                corpAnnounce = helper.GetNonDelivery_CorpAnnounce(symbol).Trim();
            }
            return corpAnnounce;
        }
        #endregion
        #region Research Desk
        /// <summary>
        /// Only "NSE" and "BSE" can have a research URL; any other exchange, or an empty URL, gives
        /// "".
        /// </summary>
        public string CheckResearchUrl(string symbol, string exchange)
        {
            SubscribSymbols.gclass.ExchangeHelper helper;
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(exchange))
            {
                helper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[exchange];
            }
            else
            {
                return "";
            }
            if (helper.SetGetExgName == "NSE" || helper.SetGetExgName =="BSE")
            {
                string researchurl = helper.GetSymbolListCM()[symbol].ResearchDeskUrl;
                if (!researchurl.Equals(""))
                {
                    return researchurl;
                }
                else
                {
                    return "";
                }
            }
            return "";
        }

        /// <summary>
        /// True only for a left click on the Alert cell of the current row whose symbol has a
        /// research URL.
        /// </summary>
        public bool ShowResearchDesk(MouseEventArgs e)
        {            
            string strSymbol = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
            string strExchange = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Exchange"));
            int corpCol = fgcMarketAll.ColumnCollection.IndexOf("Alert");
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                if (fgcMarketAll.Rows > 1)
                {
                    string researchurl = CheckResearchUrl(strSymbol, strExchange);
                    if (!researchurl.Equals(""))
                    {
                        if (fgcMarketAll.Rows > 1)
                            if (fgcMarketAll.Col == corpCol && fgcMarketAll.MouseCol == corpCol && fgcMarketAll.Row == fgcMarketAll.MouseRow)
                            {
                                return true;
                            }
                    }
                }
            }
            return false;
        }
        private void ResearchDeskView_FormClosing(object sender, FormClosingEventArgs e)
        {
            fgcMarketAll.Focus();
        }
        #endregion

        #region Icons for corporate announcement and Alerts and Research Desk
        /// <summary>
        /// setCorpIcon method is to show/hide the corporate announcement icon in each cell  in the corporate column
        /// </summary>
        public Image setCorpIcon(gclass.CiRecord a_rec)
        {
            // Codes from GetNonDelivery_CorpAnnounce: "1" gives the sound icon, "2" NDelivery and
            // "3" sound_nd. Any other value, a non-CM exchange or an unconnected exchange gives
            // null.
            SubscribSymbols.gclass.ExchangeHelper pExg;
            string strSymbol = a_rec.p_strName;
            string strExg = a_rec.p_Exchange;
            Image corpimage = null;
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
            {
                pExg = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
            }
            else
            {
                return corpimage;
            }
            if (pExg.SetGetExgType.Equals("CM"))
            {
                string strval = pExg.GetNonDelivery_CorpAnnounce(strSymbol);
                switch (strval)
                {
                    case "1":
                        {
                            corpimage = Properties.Resources.sound;
                            break;
                        }
                    case "2":
                        {
                            corpimage = Properties.Resources.NDelivery;
                            break;
                        }
                    case "3":
                        {
                            corpimage = Properties.Resources.sound_nd;
                            break;
                        }
                    default:
                        corpimage = null;
                        break;
                }
            }
            return corpimage;
        }

        /// <summary>
        /// Chooses the Alert cell's icon. On NSE and BSE it combines alert state and research
        /// status: with alert and ShowAlert, the alert_rd_* icons or Showalert; with alert only,
        /// the alertshow_rd* icons or afteralert; with no alert, the rd_* icons or null. A symbol
        /// the exchange does not know gets null. Other exchanges show only the alert state.
        /// </summary>
        public Image SetIconAlertResearchDesk(gclass.CiRecord rec1)
        {
            SubscribSymbols.gclass.ExchangeHelper pExg;
            string strSymbol = rec1.p_strName;
            string strExg = rec1.p_Exchange;
            bool SetAlert = rec1.p_SetAlert;
            bool ShowAlert = rec1.p_ShowAlert;
            Image alertResearchdeskimg = null;
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
            {
                pExg = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
            }
            else
            {
                return alertResearchdeskimg;
            }
            if (pExg.SetGetExgName == "NSE" || pExg.SetGetExgName == "BSE")
            {
                if (pExg.GetSymbol(strSymbol) == null)
                {
                    return alertResearchdeskimg;
                }
                string researchStatus = pExg.GetSymbol(strSymbol).ResearchStatus;
                if (SetAlert == true)
                {
                    if (ShowAlert == true)
                    {
                        switch (researchStatus)
                        {
                            //* 1 – Buy
                            //* 2 – Sell
                            //* 3 – Hold
                            case "1":
                                {
                                    alertResearchdeskimg = Properties.Resources.alert_rd_buy;
                                    break;
                                }
                            case "2":
                                {
                                    alertResearchdeskimg = Properties.Resources.alert_rd_sell;
                                    break;
                                }
                            case "3":
                                {
                                    alertResearchdeskimg = Properties.Resources.alert_rd_hold;
                                    break;
                                }
                            default:
                                {
                                    alertResearchdeskimg = Properties.Resources.Showalert;
                                    break;
                                }
                        }
                    }
                    else
                    {
                        switch (researchStatus)
                        {
                            case "1":
                                {
                                    alertResearchdeskimg = Properties.Resources.alertshow_rdbuy;
                                    break;
                                }
                            case "2":
                                {
                                    alertResearchdeskimg = Properties.Resources.alertshow_rdsell;
                                    break;
                                }
                            case "3":
                                {
                                    alertResearchdeskimg = Properties.Resources.alertshow_rdhold;
                                    break;
                                }
                            default:
                                {
                                    alertResearchdeskimg = Properties.Resources.afteralert;
                                    break;
                                }
                        }
                    }
                }
                else
                {
                    switch (researchStatus)
                    {
                        case "1":
                            {
                                alertResearchdeskimg = Properties.Resources.rd_buy;
                                break;
                            }
                        case "2":
                            {
                                alertResearchdeskimg = Properties.Resources.rd_sell;
                                break;
                            }
                        case "3":
                            {
                                alertResearchdeskimg = Properties.Resources.rd_hold;
                                break;
                            }
                        default:
                            {
                                alertResearchdeskimg = null;
                                break;
                            }
                    }
                }

            }
            else
            {
                if (SetAlert == true)
                {
                    if (ShowAlert == true)
                    {
                        alertResearchdeskimg = Properties.Resources.Showalert;
                    }
                    else
                    {
                        alertResearchdeskimg = Properties.Resources.afteralert;
                    }
                }
                else
                {
                    alertResearchdeskimg = null;
                }
            }
            return alertResearchdeskimg;
        }
        #endregion
        private void fgcMarketAll_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                if (fgcMarketAll.Rows > 1)
                {
                    SubscribSymbols.gclass.CiRecord pRec = GetActiveRow();
                }
            }
            catch
            {
            }
        }

        private void Watch_FormClosing(object sender, FormClosingEventArgs e)
        {          
        }

        private void mnuSetSymbol_Click(object sender, EventArgs e)
        {
            string strexchange = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("Exchange"));
            string strSymbol = fgcMarketAll.get_TextMatrix(fgcMarketAll.Row, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
        }

        private void btnAllSymbolAdd_Click(object sender, EventArgs e)
        {
            this.AddInstruments();
        }

        private void btnAddInstruments_Click(object sender, EventArgs e)
        {
            this.AddInstruments();
        }

        /// <summary>
        /// The two lists are cleared before the dialog gets them by ref, so earlier choices do not
        /// carry over. The changes are applied only when the dialog closes with OK.
        /// </summary>
        public void AddInstruments()
        {
            SubscribSymbols.gclass.MdiTrading.changed = true;
            AddInstruments AddIns = new AddInstruments(Max_Rows);
            AddIns.SetCurrentInstruments(GetSymbolsRec(),"");
            a_AddSymWatch.Clear();
            a_DeletedSymWatch.Clear();
            AddIns.SetWatchInAddSymbol(ref a_AddSymWatch, ref a_DeletedSymWatch);
            AddIns.ShowDialog();
            if (AddIns.isOkClick == true)
            {
                AddSymbolsToWatch(a_AddSymWatch, a_DeletedSymWatch);
            }
        }

        /// <summary>
        /// Runs from the constructor. ShowFAOColumns shows these columns again once an FO symbol
        /// arrives.
        /// </summary>
        public void HideFAOColumns()
        {
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("instType"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("expDate"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("strike"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("optType"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("28"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("90"), true);
        }

        /// <summary>
        /// Column "90" is shown only for the exchange named "NMCE"; nothing here hides the columns
        /// again later.
        /// </summary>
        public void ShowFAOColumns(string strExgname)
        {
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("instType"), false);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("expDate"), false);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("strike"), false);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("optType"), false);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("28"), false);
                if (strExgname.Equals("NMCE"))
                {
                    fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("90"), false);
                }
        }
        #region btnCorpAnnounce_Click
        /// <summary>
        /// In Arabic mode the current column follows the mouse before the row selection logic runs.
        /// </summary>
        private void fgcMarketAll_MouseDown(object sender, MouseEventArgs e)
        {
            if (SubscribSymbols.gclass.MdiTrading.Arabic)
            {
                fgcMarketAll.Col = fgcMarketAll.MouseCol;
            }
            SetSelectRow();
        }

        #endregion btnCorpAnnounce_Click

        #region Classic view
        private void fgcMarketAll_BackColorChanged(object sender, EventArgs e)
        {
            this.Refresh();
        }

        private void Watch_SystemColorsChanged(object sender, EventArgs e)
        {
            this.Refresh();
        }

        /// <summary>
        /// The menu item's Name holds the state: "ClassicView" means the normal palette is active
        /// and a click switches to classic, "Classic" means the reverse. The font is set back to 8,
        /// replacing any size from SetColorFont.
        /// </summary>
        private void contextmnuClassicView_Click(object sender, EventArgs e)
        {
            if (contextmnuClassicView.Name.Equals("ClassicView"))
            {
                contextmnuClassicView.Name = "Classic";
                contextmnuClassicView.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("Classic");
                b_isClassic = true;
                SubscribSymbols.gclass.MdiTrading.changed = true;
            }
            else if (contextmnuClassicView.Name.Equals("Classic"))
            {
                contextmnuClassicView.Name = "ClassicView";
                contextmnuClassicView.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("ClassicView");
                b_isClassic = false;
                SubscribSymbols.gclass.MdiTrading.changed = true;
            }
            ClassicView(fgcMarketAll, b_isClassic, 8f);
            if (b_isClassic)
            {
                this.fgcMarketAll.BackColor = Color.Black;
                fgcMarketAll.BackColorAlternate = Color.Black;
                this.fgcMarketAll.ForeColor = Color.White;
            }
            SetRowIdx();
        }

        /// <summary>
        /// Applies one of two fixed palettes. In the classic branch GridLinesFixed is assigned
        /// twice, and the later value, None, is the one that stays.
        /// </summary>
        private void ClassicView(C1FlexGridClassic fgcflex, bool b_IsClassic, float fontsize)
        {
            if (b_IsClassic)
            {
                fgcflex.BackColorBkg = Color.Black;
                fgcflex.Styles.Fixed.ForeColor = Color.LightGray;
                fgcflex.GridLines = GridStyleSettings.flexGridNone;
                fgcflex.GridLinesFixed = GridStyleSettings.flexGridFlat;
                fgcflex.BackColorFixed = Color.FromArgb(169, 169, 169);
                fgcflex.Font = new Font("Tahoma", fontsize);
                fgcflex.ForeColorSel = Color.White;
                fgcflex.Styles.Fixed.ForeColor = Color.FromArgb(0, 0, 0);
                fgcflex.GridColorFixed = Color.FromArgb(128, 128, 128);
                fgcflex.BackColorSel = Color.Navy;
                fgcMarketAll.Styles.Search.BackColor = fgcMarketAll.BackColorSel;
                fgcflex.Styles.Focus.BackColor = Color.Navy;
                fgcflex.GridColor = Color.FromArgb(212, 208, 200);
                fgcflex.Styles.Fixed.Font = new Font("Tahoma", 8f);
                fgcflex.SheetBorder = Color.Transparent;
                fgcflex.GridLinesFixed = GridStyleSettings.flexGridNone;
                fgcflex.Refresh();
            }
            else
            {
                fgcflex.BackColorAlternate = Color.FromArgb(231, 238, 248);
                fgcflex.BackColor = Color.FromArgb(255, 255, 255);
                fgcflex.BackColorBkg = Color.AliceBlue;
                fgcflex.Styles.Fixed.ForeColor = Color.Black;
                fgcflex.GridLines = GridStyleSettings.flexGridFlat;
                fgcflex.GridLinesFixed = GridStyleSettings.flexGridFlat;
                fgcflex.BackColorFixed = Color.FromArgb(169, 169, 169);
                fgcflex.Font = new Font("Tahoma", fontsize);
                fgcflex.ForeColor = Color.Black;
                fgcflex.ForeColorSel = Color.Black;
                fgcflex.Styles.Fixed.ForeColor = Color.FromArgb(0, 0, 0);
                fgcflex.GridColorFixed = Color.FromArgb(128, 128, 128);
                fgcflex.BackColorSel = Color.FromArgb(150, 204, 51);
                fgcflex.Styles.Focus.BackColor = Color.FromArgb(145, 200, 60);
                fgcflex.GridColor = Color.FromArgb(212, 208, 200);
                fgcflex.Styles.Fixed.Font = new Font("Tahoma", 8f);
                fgcflex.SheetBorder = SystemColors.ControlDark;
                fgcflex.Refresh();
            }
        }
        #endregion
        #endregion

        #region Clear copy to clipboard
        /// <summary>
        /// Builds tab-separated text: a header of the visible captions without Alert and corporate,
        /// then one line per record in dictionary order, not grid order. The symbol column gives
        /// name and exchange as two cells. Other data columns become "=FLIP|&lt;RIC&gt;!'&lt;column
        /// name&gt;'"; for example, RIC "ABC.X" and column "10" give "=FLIP|ABC.X!'10'".
        /// </summary>
        public void FlexToClip()
        {
            string Copytext = "";
            foreach (Column ccol in fgcMarketAll.ColumnCollection)
            {
                if (ccol.Visible == true && !ccol.Name.Equals("Alert") && !ccol.Name.Equals("corporate"))
                {
                    Copytext = Copytext + ccol.Caption + "\t";
                }
            }
            Copytext += "\n";
            foreach (SubscribSymbols.gclass.CiRecord rec in m_arDispRecords.Values)
            {
                foreach (Column fgCol in fgcMarketAll.ColumnCollection)
                {
                    if (fgCol.Visible == true && !fgCol.Name.Equals("Alert") && !fgCol.Name.Equals("corporate") && !fgCol.Name.Equals("symbolMarketAll")
                        && !fgCol.Name.Equals("Exchange") && !fgCol.Name.Equals("instType") && !fgCol.Name.Equals("expDate")
                        && !fgCol.Name.Equals("strike") && !fgCol.Name.Equals("optType"))
                    {
                        Copytext = Copytext + "=FLIP|" + rec.p_RIC + "!'" + fgCol.Name + "'\t";
                    }
                    else if (fgCol.Name.Equals("symbolMarketAll"))
                    {
                        Copytext = Copytext + rec.p_strName + "\t" + rec.p_Exchange + "\t";
                    }
                    else if (fgCol.Visible == true && fgCol.Name.Equals("instType"))
                    {
                        Copytext = Copytext + rec.p_instType + "\t";
                    }
                    else if (fgCol.Visible == true && fgCol.Name.Equals("expDate"))
                    {
                        Copytext = Copytext + rec.p_expDate + "\t";
                    }
                    else if (fgCol.Visible == true && fgCol.Name.Equals("optType"))
                    {
                        Copytext = Copytext + rec.p_optType + "\t";
                    }
                    else if (fgCol.Visible == true && fgCol.Name.Equals("strike"))
                    {
                        Copytext = Copytext + rec.p_strikePrice + "\t";
                    }
                }
                Copytext += "\n";
            }
            // With copy set to false, the text does not stay on the clipboard after the
            // application exits.
            Clipboard.SetDataObject(Copytext, false);
        }
        #endregion

        #region TickListing
        public void SetActiveWatch()
        {
        }

        private void contextMnuShowTickListing_Click(object sender, EventArgs e)
        {
        }

        private void marketMovement_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        /// <summary>
        /// Any key typed moves the current column to the symbols, so the FromCursor AutoSearch
        /// searches names.
        /// </summary>
        private void fgcMarketAll_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (fgcMarketAll.ColumnCollection.Contains("symbolMarketAll"))
            {
                fgcMarketAll.Col = fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll");

            }
        }

        /// <summary>
        /// Columns with width -1 (automatic) are stored as 90, so the restore paths always have a
        /// number to set.
        /// </summary>
        private void widthDict()
        {
            foreach (Column clm in fgcMarketAll.ColumnCollection)
            {
                if (clm.Width == -1)
                    m_WidthDict.Add(clm.Name, 90);
                else
                    m_WidthDict.Add(clm.Name, clm.Width);
            }
        }

        /// <summary>
        /// Restores only visible columns, and throws for a visible column whose name is missing
        /// from the dictionary.
        /// </summary>
        public void RestoreWidth(Dictionary<string, int> m_ColWidth)
        {
            foreach (Column clm in fgcMarketAll.ColumnCollection)
            {
                if (clm.Visible == true)
                    clm.Width = m_ColWidth[clm.Name];
            }
        }

        public void RestoreWidth()
        {
            foreach (Column clm in fgcMarketAll.ColumnCollection)
            {
                if (clm.Visible == true)
                    clm.Width = m_WidthDict[clm.Name];
            }
            for (int colCount = fgcMarketAll.ColumnCollection.Count - 1;
                colCount >= 0; colCount--)
            {
                Column clm = fgcMarketAll.ColumnCollection[colCount];
                if (clm.Visible == true)
                    clm.Width = m_WidthDict[clm.Name];
            }
        }

        /// <summary>
        /// Adds the unused grid width, less 25, to the first visible column. For example, a grid
        /// 800 wide with columns totalling 600 adds 175. Nothing changes when the columns already
        /// fill the grid.
        /// </summary>
        public void arabicWidth()
        {
            int totWidth = getTotalWidth();
            int extraWidth = fgcMarketAll.Width - totWidth-25;
            if (extraWidth > 0)
            {
                foreach (Column clm in fgcMarketAll.ColumnCollection)
                {
                    if (clm.Visible == true)
                    {
                        clm.Width = clm.Width + extraWidth;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Sums the widths of visible columns, counting width -1 as 90, the same default that
        /// widthDict uses.
        /// </summary>
        public int getTotalWidth()
        {
            int tot = 0;
            foreach (Column clm in fgcMarketAll.ColumnCollection)
            {
                if (clm.Visible == true)
                {
                    if (clm.Width == -1)
                        tot += 90;
                    else
                        tot += clm.Width;
                }
            }
            return tot;
        }

        #region Section for FO Toggle
        /// <summary>
        /// Calls FAOSymbolView directly on the UI thread and posts it with BeginInvoke from any
        /// other thread.
        /// </summary>
        public void FAOSymbolViewOnDoubleClick(List<SubscribSymbols.gclass.SelectedSymbol> a_SymAddToWatch, SubscribSymbols.gclass.CiRecord a_rec)
        {
            if (this.InvokeRequired)
            {
                FAOSymbolDetails faosymthreadHandler = new FAOSymbolDetails(FAOSymbolView);
                this.BeginInvoke(faosymthreadHandler, a_SymAddToWatch, a_rec);
            }
            else
            {
                FAOSymbolView(a_SymAddToWatch, a_rec);
            }
        }

        /// <summary>
        /// Replaces the whole content: it unsubscribes, clears the records, leaves the grid with
        /// only its header row, then adds the symbols with nothing to delete.
        /// </summary>
        public void FAOSymbolView(List<SubscribSymbols.gclass.SelectedSymbol> a_SymAddToWatch, SubscribSymbols.gclass.CiRecord a_rec)
        {
            List<int> a_deletedSymbol = new List<int>();
            StopSubscribe();
            m_arDispRecords.Clear();
            fgcMarketAll.Rows = 1;
            AddSymbolsToWatch(a_SymAddToWatch, a_deletedSymbol);
        }
        /// <summary>
        /// Turns this window into an F&amp;O detail view. The context menu is disposed, so it
        /// cannot be enabled again. b_FAOWatch lets Escape close the window.
        /// </summary>
        public void HideButtonsInFAODetails()
        {
            this.tstripClassic.Visible = false;
            this.tsSector.Visible = false;
            this.fgcFOMarketAll.Visible = true;
            this.contextMenuWatch.Enabled = false;
            this.contextMenuWatch.Dispose();
            b_FAOWatch = true;
            this.Text = SubscribSymbols.gclass.MdiTrading.resources.GetString("FO Symbols");
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("Alert"), true);
            fgcMarketAll.set_ColHidden(fgcMarketAll.ColumnCollection.IndexOf("corporate"), true);
        }

        #endregion

        #region Save Screen Layout in  Context Menu
        /// <summary>
        /// Saves every market watch open in the host (its MDI children).
        /// </summary>
        private void On_SaveAllWsp_Click(object sender, EventArgs e)
        {
            // Collects every Watch among the host's MDI children under the keys "0", "1", … in
            // child order. The form has to have an MDI parent, or MdiParent is null here.
            Dictionary<string, Watch> workspaces = new Dictionary<string, Watch>();
            foreach (Form frm in this.MdiParent.MdiChildren)
            {
                if (frm is Watch)
                    workspaces.Add(workspaces.Count.ToString(), (Watch)frm);
            }
            frmMain.SaveWorkSpaces(ref workspaces);
        }

        /// <summary>
        /// Opens one more, empty watch in the same host.
        /// </summary>
        private void On_contxtCustomWsp_Click(object sender, EventArgs e)
        {
            // The new watch shares the same host but starts with no records and no subscription.
            Watch frmWatch = new Watch(frmMain);
            frmWatch.MdiParent = this.MdiParent;
            frmWatch.Show();
        }

        /// <summary>
        /// Takes the saved watches out of the workspace file; this watch stays as it is.
        /// </summary>
        private void On_contxtmnuDelete_Click(object sender, EventArgs e)
        {
            // Removes the saved "Watch" entries and writes the document straight back to
            // m_FileName.
            frmMain.m_saveRestore.Clear("Watch");
            frmMain.m_saveRestore.m_xmlDoc.Save(frmMain.m_FileName);
        }
        #endregion

        #region Calculate Pivot
        /// <summary>
        /// The mean of the three prices; for example, high 110, low 90 and close 103 give 101.
        /// </summary>
        public double CalculatePivot(double high, double low, double close)
        {
            return (high + low + close) / 3;
        }
        #endregion

        /// <summary>
        /// Gives focus back to the grid after a row drag.
        /// </summary>
        private void fgcMarketAll_AfterDragRow(object sender, DragRowColEventArgs e)
        {
            fgcMarketAll.Select();
        }

        /// <summary>
        /// Menu items built by CompanyProfile.CreateMenu carry a CompanyProfile.MenuItem in Tag,
        /// and only those open a report. The report URL is built from the company code of the
        /// active row's symbol.
        /// </summary>
        private void contextMnuCompanyInfo_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            if (item.Tag != null)
            {
                SubscribSymbols.gclass.CiRecord pRec = GetActiveRow();
                string strExg = pRec.p_Exchange.ToString();
                SubscribSymbols.gclass.ExchangeHelper pEx;
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(strExg))
                {
                    pEx = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[strExg];
                }
                else
                {
                    return;
                }
                string strName = pEx.GetCompanyCode(pRec.p_strName);
                string url = CompanyProfile.GetReportUrl(((CompanyProfile.MenuItem)item.Tag).Report, strName);
                // Mono (6.x) opens no address given as the file to start (it looks for a program of
                // that name only): on Unix the address goes to xdg-open, which opens the browser.
                if (Environment.OSVersion.Platform == PlatformID.Unix)
                    System.Diagnostics.Process.Start("xdg-open", "\"" + url + "\"");
                else
                    System.Diagnostics.Process.Start(url);
                // Clears the Tag of the parent menu item once the report is opened.
                contextMnuCompanyInfo.Tag = null;
            }
        }

        private void Watch_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        /// <summary>
        /// Ctrl+Tab takes focus back to the form.
        /// </summary>
        private void Watch_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.Tab)
            {
                this.Focus();
            }
        }
        #endregion

        /// <summary>
        /// Shows the hand cursor and a tooltip only when the mouse is on the Alert cell of the
        /// current row and that record has an alert set; errors are ignored.
        /// </summary>
        private void fgcMarketAll_MouseHover(object sender, EventArgs e)
        {
            try
            {
                SubscribSymbols.gclass.CiRecord pRec = GetActiveRow();
                if (pRec != null)
                {
                    if (pRec.p_SetAlert)
                    {
                        int alertcolIndex = fgcMarketAll.ColumnCollection.IndexOf("Alert");
                        if (fgcMarketAll.Rows > 1 && fgcMarketAll.Col == alertcolIndex && fgcMarketAll.MouseCol == alertcolIndex && fgcMarketAll.Row == fgcMarketAll.MouseRow)
                        {
                            this.Cursor = System.Windows.Forms.Cursors.Hand;
                            tooltipShowAlert.SetToolTip(fgcMarketAll, "Show all Alerts");
                        }
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Undoes the hover cursor and tooltip when the mouse leaves the grid.
        /// </summary>
        private void fgcMarketAll_MouseLeave(object sender, EventArgs e)
        {
            this.Cursor = System.Windows.Forms.Cursors.Arrow;
            tooltipShowAlert.RemoveAll();
        }

        #region Drag and Drop Flexgrid

        /// <summary>
        /// Clicks on the Alert, corporate or instType column, double clicks, and clicks on an empty
        /// grid set Row to -1 and return, so no drag starts. A left click on a cell selects the
        /// whole row and starts a blocking DoDragDrop with the row's Clip text. When that ends with
        /// Move, the source row is removed.
        /// </summary>
        private void fgcMarketAll_BeforeMouseDown(object sender, BeforeMouseDownEventArgs e)
        {
            try
            {
                IsExpNull = false;
                int alertcolIndex = fgcMarketAll.ColumnCollection.IndexOf("Alert");
                int corpcolIndex = fgcMarketAll.ColumnCollection.IndexOf("corporate");
                int instcolIndex = fgcMarketAll.ColumnCollection.IndexOf("instType");
                int mousecol = fgcMarketAll.MouseCol;
                int mouserow = fgcMarketAll.MouseRow;
                if(mouserow > 0)
                IsExpNull = fgcMarketAll.GetData(mouserow, "expDate")== null ? true : false;
                if (mousecol == alertcolIndex || mousecol == corpcolIndex || mousecol == instcolIndex || e.Clicks == 2 || fgcMarketAll.Rows <= 1)
                {
                    fgcMarketAll.Row = -1;
                    return;
                }
                if (e.Button == System.Windows.Forms.MouseButtons.Left)
                {
                    C1FlexGridClassic flex = sender as C1FlexGridClassic;
                    HitTestInfo hit = flex.HitTest(e.X, e.Y);
                    if (hit.Type == C1.Win.C1FlexGrid.HitTestTypeEnum.Cell)
                    {
                        int nRow = hit.Row;
                        // The whole row is selected so that Clip carries every cell of it,
                        // tab-separated, as the drag data.
                        flex.Select(nRow, 0, nRow, flex.Cols - 1, false);
                        indexDelete = nRow;
                        _src = flex;
                        DragDropEffects result = flex.DoDragDrop(flex.Clip, DragDropEffects.Move);
                        if (_src != null && result == DragDropEffects.Move)
                        {
                            // For example, dragging row 2 to row 5: DragDrop inserts the copy at
                            // 6, below the old row 5, then row 2 is removed and the copy ends up
                            // on row 5. Dragging row 5 to row 2 inserts at 2, so the source moves
                            // to 6 and that row is removed.
                            if (indexAddRow != indexDelete && flex.Row != indexAddRow - 1)
                            {
                                flex.Row = indexAddRow;
                                if (indexDelete > indexAddRow && indexAddRow > -1)
                                {
                                    indexDelete = indexDelete + 1;
                                }
                                flex.RemoveItem(indexDelete);
                                SetRowIdx();
                                SubscribSymbols.gclass.MdiTrading.changed = true;
                            }
                        }
                        _src = null;

                    }
                }
                // After any drag the clicked cell is selected again and the grid keeps focus; on
                // the header or an empty grid the focus rectangle is hidden.
                if (fgcMarketAll.Rows > 1 && mouserow > 0)
                {
                    fgcMarketAll.Select(mouserow, mousecol);
                    fgcMarketAll.FocusRect = FocusRectEnum.Light;
                    fgcMarketAll.Focus();
                }
                else
                {
                    fgcMarketAll.FocusRect = FocusRectEnum.None;
                }
            }
            catch (Exception ex)
            {
                SubscribSymbols.gclass.MdiTrading.pLogger.WriteLine(gclass.LogType.Error, ex.ToString());
            }
        }

        /// <summary>
        /// Allows a move only for drags that started in this grid and carry string data; a drag
        /// from anywhere else gets None.
        /// </summary>
        private void fgcMarketAll_DragOver(object sender, DragEventArgs e)
        {
            if (_src != null)
            {
                if (e.Data.GetDataPresent(typeof(string)))
                {
                    e.Effect = DragDropEffects.Move;
                }
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Maps the drop point to a row. The header (0) becomes 1, and a point outside the rows
        /// (-1) becomes Rows, which appends the copy. Dropping onto the dragged row, or just below
        /// the current row when that is the last row, does nothing.
        /// </summary>
        private void fgcMarketAll_DragDrop(object sender, DragEventArgs e)
        {
            C1FlexGridClassic flex = sender as C1FlexGridClassic;
            Point p = flex.PointToClient(new Point(e.X, e.Y));
            HitTestInfo hit = flex.HitTest(p.X, p.Y);
            int nRow = hit.Row;
            if (nRow < 1 && nRow > -1)
                nRow = 1;
            else if (nRow < 0)
                nRow = flex.Rows;
            indexAddRow = nRow;
            if (indexAddRow == indexDelete || flex.Row == indexAddRow - 1 && flex.Row == flex.Rows - 1)
                return;
            // When dragging downwards, the copy goes one row lower, below the target row, because
            // the source row above it is removed afterwards.
            if (indexDelete < indexAddRow && indexAddRow > -1 && indexAddRow < flex.Rows)
            {
                indexAddRow = indexAddRow + 1;
            }

            // Clip carries only text, so the arrow, Alert and corporate images are copied from the
            // source row by hand.
            Image img = flex.GetCellImage(indexDelete, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"));
            Image img1 = flex.GetCellImage(indexDelete, fgcMarketAll.ColumnCollection.IndexOf("Alert"));
            Image img2 = flex.GetCellImage(indexDelete, fgcMarketAll.ColumnCollection.IndexOf("corporate"));
            flex.AddItem((String)e.Data.GetData(typeof(String)), indexAddRow);
            if (IsExpNull.Equals(true))
                flex.SetData(indexAddRow, "expDate", null);
            flex.SetCellImage(indexAddRow, fgcMarketAll.ColumnCollection.IndexOf("symbolMarketAll"), img);
            flex.SetCellImage(indexAddRow, fgcMarketAll.ColumnCollection.IndexOf("Alert"), img1);
            flex.SetCellImage(indexAddRow, fgcMarketAll.ColumnCollection.IndexOf("corporate"), img2);
            flex.Col = flex.MouseCol;
        }

        private void fgcMarketAll_DragLeave(object sender, EventArgs e)
        {
            _src = null;
        }

        #endregion

        /// <summary>
        /// Freezes every column up to and including the selected one; for example, ColSel 3 freezes
        /// columns 0 to 3.
        /// </summary>
        private void contextMnuFreezeColumn_Click(object sender, EventArgs e)
        {
            fgcMarketAll.ColumnCollection.Frozen = fgcMarketAll.ColSel + 1;
            
        }

        private void contextMnuUnfreezeColumn_Click(object sender, EventArgs e)
        {
            // Back to the designer's setting of one frozen column.
            fgcMarketAll.ColumnCollection.Frozen = 1;
        }

        #region Windows Form Designer generated code
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.SplitContainer splitClassic;
        private System.Windows.Forms.ToolStrip tstripClassic;
        private System.Windows.Forms.ToolStripButton btnExpandAll;
        private System.Windows.Forms.ToolStripButton btnCollapseAll;
        private System.Windows.Forms.ToolStripButton btnFieldchooser;
        private System.Windows.Forms.ToolStripButton btnColorSettings;
        private System.Windows.Forms.ToolStripButton btnAddSymbol;
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcMarketAll;
        private System.Windows.Forms.ToolStripButton btnShowPopup;
        private System.Windows.Forms.ToolStripButton btnDeleteSymbol;
        private System.Windows.Forms.ToolStrip tsSector;
        public System.Windows.Forms.ToolStripLabel tslblSector;
        private System.Windows.Forms.ToolStripButton btnAddSectorSymbol;
        private System.Windows.Forms.ToolStripButton btnDeleteSectorSymbol;
        private System.Windows.Forms.ToolStripButton btnCollapseSector;
        private System.Windows.Forms.ToolStripButton btnExpandSector;
        public System.Windows.Forms.ToolStripDropDownButton btnAddSector;
        private System.Windows.Forms.ContextMenuStrip contextMenuWatch;
        private System.Windows.Forms.ToolStripMenuItem contextmnuAddSymbols;
        private System.Windows.Forms.ToolStripMenuItem contextmnuDeleteSymbols;
        private System.Windows.Forms.ToolStripMenuItem contextmnuFieldChooser;
        private System.Windows.Forms.ToolStripButton btnSetAlert;
        private System.Windows.Forms.ToolStripButton btnFieldChooserSector;
        private System.Windows.Forms.ToolStripMenuItem contextmnusetAlert;
        private System.Windows.Forms.ToolStripButton tsbtnSettingsSector;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem mnuSetSymbol;
        private System.Windows.Forms.ToolStripButton btnAllSymbolAdd;
        private System.Windows.Forms.ToolStripButton btnAddInstruments;
        private System.Windows.Forms.ToolStripMenuItem contextmnuClassicView;
        private System.Windows.Forms.ToolStripMenuItem contextMnuFreezeColumn;
        private System.Windows.Forms.ToolStripMenuItem contextMnuUnfreezeColumn;
        private System.Windows.Forms.ToolTip tooltipShowAlert;
        public System.Windows.Forms.ToolStripLabel tslMarketALL;
        private System.Windows.Forms.ToolStripMenuItem contextMnuShowTickListing;
        private System.Windows.Forms.ToolStripMenuItem contextMnuCompanyInfo;
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcFOMarketAll;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem contxtSaveAllWsp;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuCustomWorkspace;
        private System.Windows.Forms.ToolStripMenuItem contxtmnuDelete;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;

        /// <summary>
        /// Disposes the designer's components container, which owns the context menu and tooltip,
        /// then lets the base form clean up.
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
        /// Designer layout. Panel 1 of splitClassic holds the sector toolbar, the F&amp;O grid and
        /// the main toolbar, and panel 2 holds the main grid. Sizes and texts come from the form's
        /// resources, and every handler above is connected here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Watch));
            this.splitClassic = new System.Windows.Forms.SplitContainer();
            this.tsSector = new System.Windows.Forms.ToolStrip();
            this.tslblSector = new System.Windows.Forms.ToolStripLabel();
            this.btnCollapseSector = new System.Windows.Forms.ToolStripButton();
            this.btnExpandSector = new System.Windows.Forms.ToolStripButton();
            this.tsbtnSettingsSector = new System.Windows.Forms.ToolStripButton();
            this.btnFieldChooserSector = new System.Windows.Forms.ToolStripButton();
            this.btnAddSector = new System.Windows.Forms.ToolStripDropDownButton();
            this.btnAddSectorSymbol = new System.Windows.Forms.ToolStripButton();
            this.btnDeleteSectorSymbol = new System.Windows.Forms.ToolStripButton();
            this.btnAllSymbolAdd = new System.Windows.Forms.ToolStripButton();
            this.fgcFOMarketAll = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.tstripClassic = new System.Windows.Forms.ToolStrip();
            this.btnExpandAll = new System.Windows.Forms.ToolStripButton();
            this.btnCollapseAll = new System.Windows.Forms.ToolStripButton();
            this.btnColorSettings = new System.Windows.Forms.ToolStripButton();
            this.btnSetAlert = new System.Windows.Forms.ToolStripButton();
            this.btnShowPopup = new System.Windows.Forms.ToolStripButton();
            this.btnFieldchooser = new System.Windows.Forms.ToolStripButton();
            this.btnDeleteSymbol = new System.Windows.Forms.ToolStripButton();
            this.btnAddSymbol = new System.Windows.Forms.ToolStripButton();
            this.btnAddInstruments = new System.Windows.Forms.ToolStripButton();
            this.tslMarketALL = new System.Windows.Forms.ToolStripLabel();
            this.fgcMarketAll = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextMenuWatch = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.contextmnuAddSymbols = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnuDeleteSymbols = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.contxtmnuCustomWorkspace = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtSaveAllWsp = new System.Windows.Forms.ToolStripMenuItem();
            this.contxtmnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.mnuSetSymbol = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMnuCompanyInfo = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnusetAlert = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnuFieldChooser = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.contextmnuClassicView = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMnuFreezeColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMnuUnfreezeColumn = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMnuShowTickListing = new System.Windows.Forms.ToolStripMenuItem();
            this.tooltipShowAlert = new System.Windows.Forms.ToolTip(this.components);
            this.splitClassic.Panel1.SuspendLayout();
            this.splitClassic.Panel2.SuspendLayout();
            this.splitClassic.SuspendLayout();
            this.tsSector.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcFOMarketAll)).BeginInit();
            this.tstripClassic.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcMarketAll)).BeginInit();
            this.contextMenuWatch.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitClassic
            // 
            resources.ApplyResources(this.splitClassic, "splitClassic");
            this.splitClassic.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitClassic.Name = "splitClassic";
            this.splitClassic.Panel1.Controls.Add(this.tsSector);
            this.splitClassic.Panel1.Controls.Add(this.fgcFOMarketAll);
            this.splitClassic.Panel1.Controls.Add(this.tstripClassic);
            this.splitClassic.Panel2.Controls.Add(this.fgcMarketAll);
            // 
            // tsSector
            // 
            resources.ApplyResources(this.tsSector, "tsSector");
            this.tsSector.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tsSector.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tslblSector,
            this.btnCollapseSector,
            this.btnExpandSector,
            this.tsbtnSettingsSector,
            this.btnFieldChooserSector,
            this.btnAddSector,
            this.btnAddSectorSymbol,
            this.btnDeleteSectorSymbol,
            this.btnAllSymbolAdd});
            this.tsSector.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.tsSector.Name = "tsSector";
            // 
            // tslblSector
            // 
            resources.ApplyResources(this.tslblSector, "tslblSector");
            this.tslblSector.Name = "tslblSector";
            // 
            // btnCollapseSector
            // 
            this.btnCollapseSector.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnCollapseSector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnCollapseSector, "btnCollapseSector");
            this.btnCollapseSector.Name = "btnCollapseSector";
            this.btnCollapseSector.Click += new System.EventHandler(this.btnCollapseSector_Click);
            // 
            // btnExpandSector
            // 
            this.btnExpandSector.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnExpandSector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnExpandSector, "btnExpandSector");
            this.btnExpandSector.Name = "btnExpandSector";
            this.btnExpandSector.Click += new System.EventHandler(this.btnExpandSector_Click);
            // 
            // tsbtnSettingsSector
            // 
            this.tsbtnSettingsSector.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbtnSettingsSector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnSettingsSector.Image = global::SubscribSymbols.Properties.Resources.font_settings;
            resources.ApplyResources(this.tsbtnSettingsSector, "tsbtnSettingsSector");
            this.tsbtnSettingsSector.Name = "tsbtnSettingsSector";
            this.tsbtnSettingsSector.Click += new System.EventHandler(this.btn_ColorAndFontSettings);
            // 
            // btnFieldChooserSector
            // 
            this.btnFieldChooserSector.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnFieldChooserSector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnFieldChooserSector, "btnFieldChooserSector");
            this.btnFieldChooserSector.Name = "btnFieldChooserSector";
            this.btnFieldChooserSector.Click += new System.EventHandler(this.btnFieldchooserSector_Click);
            // 
            // btnAddSector
            // 
            this.btnAddSector.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnAddSector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnAddSector, "btnAddSector");
            this.btnAddSector.Name = "btnAddSector";
            this.btnAddSector.ShowDropDownArrow = false;
            this.btnAddSector.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.btnAddSector_DropDownItemClicked);
            // 
            // btnAddSectorSymbol
            // 
            this.btnAddSectorSymbol.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnAddSectorSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnAddSectorSymbol, "btnAddSectorSymbol");
            this.btnAddSectorSymbol.Name = "btnAddSectorSymbol";
            this.btnAddSectorSymbol.Click += new System.EventHandler(this.btnAddSectorSymbol_Click);
            // 
            // btnDeleteSectorSymbol
            // 
            this.btnDeleteSectorSymbol.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnDeleteSectorSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnDeleteSectorSymbol, "btnDeleteSectorSymbol");
            this.btnDeleteSectorSymbol.Name = "btnDeleteSectorSymbol";
            this.btnDeleteSectorSymbol.Click += new System.EventHandler(this.btnDeleteSectorSymbol_Click);
            // 
            // btnAllSymbolAdd
            // 
            this.btnAllSymbolAdd.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnAllSymbolAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnAllSymbolAdd.Image = global::SubscribSymbols.Properties.Resources.add_instruments;
            resources.ApplyResources(this.btnAllSymbolAdd, "btnAllSymbolAdd");
            this.btnAllSymbolAdd.Name = "btnAllSymbolAdd";
            this.btnAllSymbolAdd.Click += new System.EventHandler(this.btnAllSymbolAdd_Click);
            // 
            // fgcFOMarketAll
            // 
            this.fgcFOMarketAll.AllowBigSelection = false;
            this.fgcFOMarketAll.AllowSelection = false;
            this.fgcFOMarketAll.AutoResize = false;
            this.fgcFOMarketAll.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor;
            this.fgcFOMarketAll.BackColor = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.BackColorAlternate = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.BackColorBkg = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.BackColorFixed = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.BackColorSel = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None;
            this.fgcFOMarketAll.Cols = 32;
            resources.ApplyResources(this.fgcFOMarketAll, "fgcFOMarketAll");
            this.fgcFOMarketAll.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy;
            this.fgcFOMarketAll.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw;
            this.fgcFOMarketAll.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic;
            this.fgcFOMarketAll.Ellipsis = C1.Win.C1FlexGrid.Classic.EllipsisSettings.flexEllipsisEnd;
            this.fgcFOMarketAll.ExtendLastCol = true;
            this.fgcFOMarketAll.FixedCols = 0;
            this.fgcFOMarketAll.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcFOMarketAll.ForeColor = System.Drawing.Color.Black;
            this.fgcFOMarketAll.ForeColorFixed = System.Drawing.Color.Black;
            this.fgcFOMarketAll.ForeColorSel = System.Drawing.Color.Black;
            this.fgcFOMarketAll.GridColor = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.GridColorFixed = System.Drawing.Color.Black;
            this.fgcFOMarketAll.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcFOMarketAll.Name = "fgcFOMarketAll";
            this.fgcFOMarketAll.NodeClosedPicture = null;
            this.fgcFOMarketAll.NodeOpenPicture = null;
            this.fgcFOMarketAll.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone;
            this.fgcFOMarketAll.OutlineCol = -1;
            this.fgcFOMarketAll.Rows = 1;
            this.fgcFOMarketAll.SheetBorder = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcFOMarketAll.StyleInfo = resources.GetString("fgcFOMarketAll.StyleInfo");
            this.fgcFOMarketAll.Tree.LineColor = System.Drawing.Color.DarkGreen;
            this.fgcFOMarketAll.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None;
            this.fgcFOMarketAll.TreeColor = System.Drawing.Color.DarkGreen;
            // 
            // tstripClassic
            // 
            resources.ApplyResources(this.tstripClassic, "tstripClassic");
            this.tstripClassic.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tstripClassic.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnExpandAll,
            this.btnCollapseAll,
            this.btnColorSettings,
            this.btnSetAlert,
            this.btnShowPopup,
            this.btnFieldchooser,
            this.btnDeleteSymbol,
            this.btnAddSymbol,
            this.btnAddInstruments,
            this.tslMarketALL});
            this.tstripClassic.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.tstripClassic.Name = "tstripClassic";
            this.tstripClassic.TabStop = true;
            // 
            // btnExpandAll
            // 
            this.btnExpandAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnExpandAll, "btnExpandAll");
            this.btnExpandAll.Name = "btnExpandAll";
            this.btnExpandAll.Click += new System.EventHandler(this.btnExpandAll_Click);
            // 
            // btnCollapseAll
            // 
            this.btnCollapseAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnCollapseAll, "btnCollapseAll");
            this.btnCollapseAll.Name = "btnCollapseAll";
            this.btnCollapseAll.Click += new System.EventHandler(this.btnCollapseAll_Click);
            // 
            // btnColorSettings
            // 
            this.btnColorSettings.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnColorSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnColorSettings, "btnColorSettings");
            this.btnColorSettings.Name = "btnColorSettings";
            this.btnColorSettings.Click += new System.EventHandler(this.btn_ColorAndFontSettings);
            // 
            // btnSetAlert
            // 
            this.btnSetAlert.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnSetAlert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnSetAlert, "btnSetAlert");
            this.btnSetAlert.Name = "btnSetAlert";
            this.btnSetAlert.Click += new System.EventHandler(this.btnSetAlert_Click);
            // 
            // btnShowPopup
            // 
            this.btnShowPopup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnShowPopup.CheckOnClick = true;
            this.btnShowPopup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnShowPopup, "btnShowPopup");
            this.btnShowPopup.Name = "btnShowPopup";
            this.btnShowPopup.Click += new System.EventHandler(this.btnShowPopup_Click);
            // 
            // btnFieldchooser
            // 
            this.btnFieldchooser.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnFieldchooser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnFieldchooser, "btnFieldchooser");
            this.btnFieldchooser.Name = "btnFieldchooser";
            this.btnFieldchooser.Click += new System.EventHandler(this.btnFieldchooser_Click);
            // 
            // btnDeleteSymbol
            // 
            this.btnDeleteSymbol.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnDeleteSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnDeleteSymbol, "btnDeleteSymbol");
            this.btnDeleteSymbol.Name = "btnDeleteSymbol";
            this.btnDeleteSymbol.Click += new System.EventHandler(this.btnDeleteSymbol_Click);
            // 
            // btnAddSymbol
            // 
            this.btnAddSymbol.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnAddSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.btnAddSymbol, "btnAddSymbol");
            this.btnAddSymbol.Name = "btnAddSymbol";
            this.btnAddSymbol.Click += new System.EventHandler(this.btnAddSymbol_Click);
            // 
            // btnAddInstruments
            // 
            this.btnAddInstruments.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnAddInstruments.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnAddInstruments.Image = global::SubscribSymbols.Properties.Resources.add_instruments;
            resources.ApplyResources(this.btnAddInstruments, "btnAddInstruments");
            this.btnAddInstruments.Name = "btnAddInstruments";
            this.btnAddInstruments.Click += new System.EventHandler(this.btnAddInstruments_Click);
            // 
            // tslMarketALL
            // 
            resources.ApplyResources(this.tslMarketALL, "tslMarketALL");
            this.tslMarketALL.Name = "tslMarketALL";
            // 
            // fgcMarketAll
            // 
            this.fgcMarketAll.AllowBigSelection = false;
            this.fgcMarketAll.AllowSelection = false;
            this.fgcMarketAll.AutoResize = false;
            this.fgcMarketAll.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor;
            this.fgcMarketAll.BackColorAlternate = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcMarketAll.BackColorBkg = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcMarketAll.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcMarketAll.BackColorSel = System.Drawing.Color.FromArgb(150, 204, 51);
            this.fgcMarketAll.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcMarketAll.Cols = 44;
            resources.ApplyResources(this.fgcMarketAll, "fgcMarketAll");
            this.fgcMarketAll.ContextMenuStrip = this.contextMenuWatch;
            this.fgcMarketAll.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy;
            this.fgcMarketAll.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw;
            this.fgcMarketAll.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Automatic;
            this.fgcMarketAll.Ellipsis = C1.Win.C1FlexGrid.Classic.EllipsisSettings.flexEllipsisEnd;
            this.fgcMarketAll.ExtendLastCol = true;
            this.fgcMarketAll.FixedCols = 0;
            this.fgcMarketAll.ForeColorSel = System.Drawing.SystemColors.ControlText;
            this.fgcMarketAll.FrozenCols = 1;
            this.fgcMarketAll.GridColorFixed = System.Drawing.Color.Black;
            this.fgcMarketAll.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus;
            this.fgcMarketAll.Name = "fgcMarketAll";
            this.fgcMarketAll.NodeClosedPicture = null;
            this.fgcMarketAll.NodeOpenPicture = null;
            this.fgcMarketAll.OutlineCol = -1;
            this.fgcMarketAll.Rows = 1;
            this.fgcMarketAll.SheetBorder = System.Drawing.SystemColors.ControlDark;
            this.fgcMarketAll.StyleInfo = resources.GetString("fgcMarketAll.StyleInfo");
            this.fgcMarketAll.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcMarketAll.MouseHoverCell += new System.EventHandler(this.fgcMarketAll_MouseHoverCell);
            this.fgcMarketAll.DragLeave += new System.EventHandler(this.fgcMarketAll_DragLeave);
            this.fgcMarketAll.MouseHover += new System.EventHandler(this.fgcMarketAll_MouseHover);
            this.fgcMarketAll.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fgcMarketAll_KeyDown);
            this.fgcMarketAll.BeforeMouseDown += new C1.Win.C1FlexGrid.BeforeMouseDownEventHandler(this.fgcMarketAll_BeforeMouseDown);
            this.fgcMarketAll.DragOver += new System.Windows.Forms.DragEventHandler(this.fgcMarketAll_DragOver);
            this.fgcMarketAll.AfterSort += new C1.Win.C1FlexGrid.SortColEventHandler(this.RowIdxSet_AfterSort);
            this.fgcMarketAll.MouseLeave += new System.EventHandler(this.fgcMarketAll_MouseLeave);
            this.fgcMarketAll.MouseDown += new System.Windows.Forms.MouseEventHandler(this.fgcMarketAll_MouseDown);
            this.fgcMarketAll.GridChanged += new C1.Win.C1FlexGrid.GridChangedEventHandler(this.fgcMarketAll_GridChanged);
            this.fgcMarketAll.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.fgcMarketAll_MouseDoubleClick);
            this.fgcMarketAll.AfterDragRow += new C1.Win.C1FlexGrid.DragRowColEventHandler(this.fgcMarketAll_AfterDragRow);
            this.fgcMarketAll.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.fgcMarketAll_KeyPress);
            this.fgcMarketAll.DragDrop += new System.Windows.Forms.DragEventHandler(this.fgcMarketAll_DragDrop);
            this.fgcMarketAll.BackColorChanged += new System.EventHandler(this.fgcMarketAll_BackColorChanged);
            this.fgcMarketAll.CellChanged += new C1.Win.C1FlexGrid.RowColEventHandler(this.fgcMarketAll_CellChanged);
            // 
            // contextMenuWatch
            // 
            this.contextMenuWatch.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.contextmnuAddSymbols,
            this.contextmnuDeleteSymbols,
            this.toolStripSeparator3,
            this.contxtmnuCustomWorkspace,
            this.contxtSaveAllWsp,
            this.contxtmnuDelete,
            this.toolStripSeparator1,
            this.mnuSetSymbol,
            this.contextMnuCompanyInfo,
            this.contextmnusetAlert,
            this.contextmnuFieldChooser,
            this.toolStripSeparator2,
            this.contextmnuClassicView,
            this.contextMnuFreezeColumn,
            this.contextMnuUnfreezeColumn,
            this.contextMnuShowTickListing});
            this.contextMenuWatch.Name = "contextMenuWatch";
            resources.ApplyResources(this.contextMenuWatch, "contextMenuWatch");
            // 
            // contextmnuAddSymbols
            // 
            resources.ApplyResources(this.contextmnuAddSymbols, "contextmnuAddSymbols");
            this.contextmnuAddSymbols.Name = "contextmnuAddSymbols";
            this.contextmnuAddSymbols.Click += new System.EventHandler(this.btnAddSymbol_Click);
            // 
            // contextmnuDeleteSymbols
            // 
            resources.ApplyResources(this.contextmnuDeleteSymbols, "contextmnuDeleteSymbols");
            this.contextmnuDeleteSymbols.Name = "contextmnuDeleteSymbols";
            this.contextmnuDeleteSymbols.Click += new System.EventHandler(this.btnDeleteSymbol_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // contxtmnuCustomWorkspace
            // 
            this.contxtmnuCustomWorkspace.Image = global::SubscribSymbols.Properties.Resources.add_new;
            this.contxtmnuCustomWorkspace.Name = "contxtmnuCustomWorkspace";
            resources.ApplyResources(this.contxtmnuCustomWorkspace, "contxtmnuCustomWorkspace");
            this.contxtmnuCustomWorkspace.Click += new System.EventHandler(this.On_contxtCustomWsp_Click);
            // 
            // contxtSaveAllWsp
            // 
            this.contxtSaveAllWsp.Image = global::SubscribSymbols.Properties.Resources.save;
            this.contxtSaveAllWsp.Name = "contxtSaveAllWsp";
            resources.ApplyResources(this.contxtSaveAllWsp, "contxtSaveAllWsp");
            this.contxtSaveAllWsp.Click += new System.EventHandler(this.On_SaveAllWsp_Click);
            // 
            // contxtmnuDelete
            // 
            this.contxtmnuDelete.Image = global::SubscribSymbols.Properties.Resources.del_1;
            this.contxtmnuDelete.Name = "contxtmnuDelete";
            resources.ApplyResources(this.contxtmnuDelete, "contxtmnuDelete");
            this.contxtmnuDelete.Click += new System.EventHandler(this.On_contxtmnuDelete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // mnuSetSymbol
            // 
            this.mnuSetSymbol.Name = "mnuSetSymbol";
            resources.ApplyResources(this.mnuSetSymbol, "mnuSetSymbol");
            this.mnuSetSymbol.Click += new System.EventHandler(this.mnuSetSymbol_Click);
            // 
            // contextMnuCompanyInfo
            // 
            this.contextMnuCompanyInfo.Name = "contextMnuCompanyInfo";
            resources.ApplyResources(this.contextMnuCompanyInfo, "contextMnuCompanyInfo");
            this.contextMnuCompanyInfo.Click += new System.EventHandler(this.contextMnuCompanyInfo_Click);
            // 
            // contextmnusetAlert
            // 
            this.contextmnusetAlert.Name = "contextmnusetAlert";
            resources.ApplyResources(this.contextmnusetAlert, "contextmnusetAlert");
            this.contextmnusetAlert.Click += new System.EventHandler(this.btnSetAlert_Click);
            // 
            // contextmnuFieldChooser
            // 
            resources.ApplyResources(this.contextmnuFieldChooser, "contextmnuFieldChooser");
            this.contextmnuFieldChooser.Name = "contextmnuFieldChooser";
            this.contextmnuFieldChooser.Click += new System.EventHandler(this.btnFieldchooser_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // contextmnuClassicView
            // 
            this.contextmnuClassicView.Name = "contextmnuClassicView";
            resources.ApplyResources(this.contextmnuClassicView, "contextmnuClassicView");
            this.contextmnuClassicView.Click += new System.EventHandler(this.contextmnuClassicView_Click);
            // 
            // contextMnuFreezeColumn
            // 
            this.contextMnuFreezeColumn.Name = "contextMnuFreezeColumn";
            resources.ApplyResources(this.contextMnuFreezeColumn, "contextMnuFreezeColumn");
            this.contextMnuFreezeColumn.Click += new System.EventHandler(this.contextMnuFreezeColumn_Click);
            // 
            // contextMnuUnfreezeColumn
            // 
            this.contextMnuUnfreezeColumn.Name = "contextMnuUnfreezeColumn";
            resources.ApplyResources(this.contextMnuUnfreezeColumn, "contextMnuUnfreezeColumn");
            this.contextMnuUnfreezeColumn.Click += new System.EventHandler(this.contextMnuUnfreezeColumn_Click);
            // 
            // contextMnuShowTickListing
            // 
            this.contextMnuShowTickListing.Name = "contextMnuShowTickListing";
            resources.ApplyResources(this.contextMnuShowTickListing, "contextMnuShowTickListing");
            this.contextMnuShowTickListing.Click += new System.EventHandler(this.contextMnuShowTickListing_Click);
            // 
            // Watch
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ContextMenuStrip = this.contextMenuWatch;
            this.ControlBox = false;
            this.Controls.Add(this.splitClassic);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Watch";
            this.PreviewKeyDown += new System.Windows.Forms.PreviewKeyDownEventHandler(this.Watch_PreviewKeyDown);
            this.Activated += new System.EventHandler(this.Watch_Activated);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Watch_KeyPress);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Watch_FormClosing);
            this.SystemColorsChanged += new System.EventHandler(this.Watch_SystemColorsChanged);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Watch_KeyDown);
            this.Load += new System.EventHandler(this.Watch_Load);
            this.splitClassic.Panel1.ResumeLayout(false);
            this.splitClassic.Panel1.PerformLayout();
            this.splitClassic.Panel2.ResumeLayout(false);
            this.splitClassic.ResumeLayout(false);
            this.tsSector.ResumeLayout(false);
            this.tsSector.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcFOMarketAll)).EndInit();
            this.tstripClassic.ResumeLayout(false);
            this.tstripClassic.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcMarketAll)).EndInit();
            this.contextMenuWatch.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
