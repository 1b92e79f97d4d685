/*
 * Shows a market-by-price depth table and a block of quote statistics for one instrument, and
 * keeps both live through two record subscriptions. The user picks the instrument through
 * cascading combo boxes. For exchanges typed "FO" the order is exchange, instrument type, symbol,
 * expiry date, strike and option type; for "CM" exchanges it is symbol and series. Each loader
 * refills its own combo and selects the first item, and the SelectedIndexChanged handlers then
 * load the next level. Enter in a combo or Refresh calls addSymol, and LoadInitialData restores a
 * saved selection; both end in Subscribe. Subscribe copies the selection into m_record (depth
 * grid) and m_MWrecord (statistics grid), resolves their RICs and moves the updaters to them. The
 * updaters call back through the two UpdateWatch overrides, which run on the UI thread and are
 * muted while ResetFAOMBPContent has set IsResetContent.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SubscribSymbols.gclass;
using System.Data;
using C1.Win.C1FlexGrid;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Derives from MagicForm and overrides both UpdateWatch overloads, which the RecordUpdater
    /// pairs call with data. Grid cells are addressed through the string keys of each grid's
    /// ColumnCollection. In the depth grid, a column whose key equals a fid number receives that
    /// fid's array.
    /// </summary>
    public class FAOMBPForm : gclass.MagicForm
    {
        /// <summary>
        /// Static, so one value is shared by every instance: Escape closes a form only while this
        /// is true.
        /// </summary>
        public static bool b_Active = true;

        /// <summary>
        /// UpdateWatch(CiRecord) wraps itself in this delegate to re-post a call onto the UI thread
        /// with BeginInvoke.
        /// </summary>
        private delegate void DoUpdateDelegate(CiRecord a_rec);

        /// <summary>
        /// The dictionary overload of UpdateWatch uses this delegate the same way.
        /// </summary>
        private delegate void DoUpdateArrayDelegate(Dictionary<int, ArrayList> a_arrMbpList);

        private delegate void TimerDelegate();
		private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnRefresh;
        private System.Windows.Forms.Label lblOptType;
        private System.Windows.Forms.Label StrikePrice;
        private System.Windows.Forms.Label lblExpDate;
        private System.Windows.Forms.Label lblSymbol;
        private System.Windows.Forms.Label lblInsType;

        /// <summary>
        /// Header row 0 plus row 1, which holds the last requested selection under the keys Exg,
        /// symbol, instType, expDate, strikePrice and optType; addSymol reads its values back from
        /// here as strings.
        /// </summary>
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcFaoSymbols;
        /// <summary>
        /// The constructor assigns a fresh RecordUpdater here and binds it to m_record, so this
        /// updater carries the depth subscription.
        /// </summary>
        private RecordUpdater m_recUpdate = new RecordUpdater();
        /// <summary>
        /// Bound to m_MWrecord in the constructor, so this updater carries the statistics
        /// subscription.
        /// </summary>
        private RecordUpdater m_MWrecUpdate = new RecordUpdater();
        private System.Windows.Forms.Label lbl100000; 
        private System.Windows.Forms.Label label6;
        /// <summary>
        /// RIC last handed to m_recUpdate. Subscribe passes it by ref to OnSubscribeUnSubscribe,
        /// then stores the record's new RIC, so each change of instrument passes in the previous
        /// RIC. Empty before the first subscription.
        /// </summary>
        private String oldRicMbp = "";
        /// <summary>
        /// Same bookkeeping for m_MWrecUpdate; it is updated only when the selection actually
        /// changes.
        /// </summary>
        private String oldRicWatch = "";
        private System.Windows.Forms.Label lblLine;
        public System.Windows.Forms.ComboBox cmbStrike;
        public System.Windows.Forms.ComboBox cmbDate;
        public System.Windows.Forms.ComboBox cmbSymbol;
        public System.Windows.Forms.ComboBox cmbInstType;
        public System.Windows.Forms.ComboBox cmbOptType;
        public System.Windows.Forms.ComboBox cmbExchange;
        private System.Windows.Forms.Label lblExchange;
        public System.Windows.Forms.ComboBox cmbSeries;
        private System.Windows.Forms.Label lblSeries;

        /// <summary>
        /// Holds the subscribed exchange, instrument type, symbol, expiry, strike, option type and
        /// series; the change handlers compare the combos against these fields to decide whether to
        /// blank the display.
        /// </summary>
        public CiRecord m_record;
        /// <summary>
        /// Subscribe writes the same seven values into this record as into m_record, and
        /// GetMBPSelectedSymbol reads the selection back from here.
        /// </summary>
        public CiRecord m_MWrecord;

        /// <summary>
        /// Buffers passed by ref to ExchangeHelper.GetSymbolList, GetDates and GetStrikes, which
        /// fill them; the loaders then copy them into the combos.
        /// </summary>
        public List<string> a_SymList;
        public List<string> a_DateList;
        public List<string> a_strikeList;
        private System.Windows.Forms.ToolStrip tstripMBPAll;
        public System.Windows.Forms.ToolStripLabel tslMBPAll;
        private SplitContainer splitContainer1;
        public Panel panel1;
        /// <summary>
        /// Depth grid, eight rows by design. Rows 1 to 5 receive the per-fid arrays. Row 6 holds
        /// the TBQty and TSQty labels with fids 23 and 24 as values, and row 7 holds the DPR labels
        /// with fids 72 and 73 while b_rowCount is true.
        /// </summary>
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcMBPFAO;
        /// <summary>
        /// The Workspace form to which this MBP window is linked
        /// </summary>
        private Workspace pWrkSpc;
        /// <summary>
        /// Cell ranges for rows 5 and 6 of fgcValues: rngsector and rngsubsect cover the label
        /// cells, rngsectVal and rngsubsectVal the value cells. setFlexGrid recomputes them and
        /// mirrors the columns when MdiTrading.Arabic is set.
        /// </summary>
        private CellRange rngsector;
        private CellRange rngsubsect;
        private CellRange rngsectVal;
        private CellRange rngsubsectVal;
        private CTimer m_Timer = null;
        private String a_strBBQ = "";
        private String a_strBBP = "";
        private String a_strBSQ = "";
        private String a_strBSP = "";
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcValues;
        /// <summary>
        /// Window-title prefix read from resources by Subscribe; kept as a field because the
        /// toolstrip text built after both exchange branches reuses it.
        /// </summary>
        string s = "";
        /// <summary>
        /// First element of the last arrays received for fids 6, 7, 8 and 9, stored by the
        /// dictionary UpdateWatch and compared by CheckChangesMBP.
        /// </summary>
        string strBBQ = "";
        string strBBP = "";
        string strBSQ = "";
        string strBSP = "";
        /// <summary>
        /// Start as a single space and are overwritten only when the new symbol supplies a non-null
        /// value, so a symbol without a sector keeps the previous symbol's text.
        /// </summary>
        string strSector = " ";
        string strSubSector = " ";
        string strindustry = " ";

        /// <summary>
        /// InitializeComponent must run first because it creates every control field, fgcValues
        /// included. Each record gets this form as its display target and its fid list before its
        /// updater is bound to it by ref. The ranges computed here are the left-to-right ones;
        /// setFlexGrid replaces them on Load.
        /// </summary>
        public FAOMBPForm()
        {
            InitializeComponent();

            //Load the combobox with list of exchanges from ExchageHelper table
            foreach (String exg in MdiTrading.CurrentExchanges.Keys)
            {
                cmbExchange.Items.Add(exg);
            }
            a_DateList = new List<string>();
            a_strikeList = new List<string>();
            a_SymList = new List<string>();
            m_record = new CiRecord();
            m_record.SetDisplayForm(this);
            m_record.LoadFIDs(MdiTrading.MBPFid);
            m_recUpdate = new RecordUpdater();
            m_recUpdate.SetDisplayRecord(ref m_record);
            m_MWrecord = new CiRecord();
            m_MWrecord.SetDisplayForm(this);
            m_MWrecord.LoadFIDs(MdiTrading.WatchFid);
            m_MWrecUpdate = new RecordUpdater();
            m_MWrecUpdate.SetDisplayRecord(ref m_MWrecord);
            // GetCellRange takes top row, left column, bottom row and right column: row 5 uses
            // columns 0 to 1 for the label and 2 to 5 for the value.
            rngsector = fgcValues.GetCellRange(5, 0, 5, 1);
            rngsubsect = fgcValues.GetCellRange(6, 0, 6, 1);
            rngsectVal = fgcValues.GetCellRange(5, 2, 5, 5);
            rngsubsectVal = fgcValues.GetCellRange(6, 2, 6, 5);
            // False keeps the header rows visible and sets every row of both grids to 15 pixels.
            SetFormSize(false);
        }

        /// <summary>
        /// Disposes the designer components only on an explicit Dispose, not from the finalizer,
        /// then lets the base form release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// panel1, docked on top, carries the selection combos and Refresh. splitContainer1 fills
        /// the rest, with the depth grid on the left and the statistics grid on the right.
        /// tstripMBPAll stays hidden until SetFAOMBPinWsp. KeyPreview is on, so the form's KeyDown
        /// and KeyPress handlers see keys before the focused combo. Column keys and styles of the
        /// three grids come from resources.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FAOMBPForm));
            this.panel1 = new System.Windows.Forms.Panel();
            this.cmbSeries = new System.Windows.Forms.ComboBox();
            this.lblSeries = new System.Windows.Forms.Label();
            this.cmbExchange = new System.Windows.Forms.ComboBox();
            this.lblExchange = new System.Windows.Forms.Label();
            this.lblLine = new System.Windows.Forms.Label();
            this.cmbStrike = new System.Windows.Forms.ComboBox();
            this.cmbDate = new System.Windows.Forms.ComboBox();
            this.cmbSymbol = new System.Windows.Forms.ComboBox();
            this.cmbInstType = new System.Windows.Forms.ComboBox();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.cmbOptType = new System.Windows.Forms.ComboBox();
            this.lblOptType = new System.Windows.Forms.Label();
            this.StrikePrice = new System.Windows.Forms.Label();
            this.lblExpDate = new System.Windows.Forms.Label();
            this.lblSymbol = new System.Windows.Forms.Label();
            this.lblInsType = new System.Windows.Forms.Label();
            this.fgcFaoSymbols = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.fgcMBPFAO = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.lbl100000 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.fgcValues = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.tstripMBPAll = new System.Windows.Forms.ToolStrip();
            this.tslMBPAll = new System.Windows.Forms.ToolStripLabel();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcFaoSymbols)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcMBPFAO)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcValues)).BeginInit();
            this.tstripMBPAll.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.cmbSeries);
            this.panel1.Controls.Add(this.lblSeries);
            this.panel1.Controls.Add(this.cmbExchange);
            this.panel1.Controls.Add(this.lblExchange);
            this.panel1.Controls.Add(this.lblLine);
            this.panel1.Controls.Add(this.cmbStrike);
            this.panel1.Controls.Add(this.cmbDate);
            this.panel1.Controls.Add(this.cmbSymbol);
            this.panel1.Controls.Add(this.cmbInstType);
            this.panel1.Controls.Add(this.btnRefresh);
            this.panel1.Controls.Add(this.cmbOptType);
            this.panel1.Controls.Add(this.lblOptType);
            this.panel1.Controls.Add(this.StrikePrice);
            this.panel1.Controls.Add(this.lblExpDate);
            this.panel1.Controls.Add(this.lblSymbol);
            this.panel1.Controls.Add(this.lblInsType);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(655, 38);
            this.panel1.TabIndex = 1;
            // 
            // cmbSeries
            // 
            this.cmbSeries.DropDownHeight = 144;
            this.cmbSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSeries.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSeries.FormattingEnabled = true;
            this.cmbSeries.IntegralHeight = false;
            this.cmbSeries.Location = new System.Drawing.Point(282, 13);
            this.cmbSeries.MaxDropDownItems = 5;
            this.cmbSeries.Name = "cmbSeries";
            this.cmbSeries.Size = new System.Drawing.Size(50, 21);
            this.cmbSeries.TabIndex = 3;
            this.cmbSeries.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSeries_KeyDown);
            // 
            // lblSeries
            // 
            this.lblSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSeries.Location = new System.Drawing.Point(282, -1);
            this.lblSeries.Name = "lblSeries";
            this.lblSeries.Size = new System.Drawing.Size(50, 13);
            this.lblSeries.TabIndex = 56;
            this.lblSeries.Text = "Series";
            // 
            // cmbExchange
            // 
            this.cmbExchange.DropDownHeight = 144;
            this.cmbExchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbExchange.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbExchange.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbExchange.FormattingEnabled = true;
            this.cmbExchange.IntegralHeight = false;
            this.cmbExchange.Location = new System.Drawing.Point(5, 13);
            this.cmbExchange.MaxDropDownItems = 5;
            this.cmbExchange.Name = "cmbExchange";
            this.cmbExchange.Size = new System.Drawing.Size(71, 21);
            this.cmbExchange.TabIndex = 0;
            this.cmbExchange.SelectionChangeCommitted += new System.EventHandler(this.cmbExchange_SelectionChangeCommitted);
            this.cmbExchange.Leave += new System.EventHandler(this.cmbExchange_Leave);
            this.cmbExchange.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbExchange_KeyDown);
            // 
            // lblExchange
            // 
            this.lblExchange.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExchange.Location = new System.Drawing.Point(5, -1);
            this.lblExchange.Name = "lblExchange";
            this.lblExchange.Size = new System.Drawing.Size(71, 13);
            this.lblExchange.TabIndex = 54;
            this.lblExchange.Text = "Exchange";
            // 
            // lblLine
            // 
            this.lblLine.BackColor = System.Drawing.Color.Black;
            this.lblLine.Location = new System.Drawing.Point(1, 37);
            this.lblLine.Name = "lblLine";
            this.lblLine.Size = new System.Drawing.Size(712, 3);
            this.lblLine.TabIndex = 52;
            this.lblLine.Visible = false;
            // 
            // cmbStrike
            // 
            this.cmbStrike.DropDownHeight = 144;
            this.cmbStrike.Enabled = false;
            this.cmbStrike.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbStrike.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbStrike.FormattingEnabled = true;
            this.cmbStrike.IntegralHeight = false;
            this.cmbStrike.Location = new System.Drawing.Point(437, 13);
            this.cmbStrike.MaxDropDownItems = 5;
            this.cmbStrike.Name = "cmbStrike";
            this.cmbStrike.Size = new System.Drawing.Size(74, 21);
            this.cmbStrike.TabIndex = 4;
            this.cmbStrike.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cmbStrike_KeyPress);
            this.cmbStrike.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbStrike_KeyDown);
            // 
            // cmbDate
            // 
            this.cmbDate.DropDownHeight = 144;
            this.cmbDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbDate.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbDate.FormattingEnabled = true;
            this.cmbDate.IntegralHeight = false;
            this.cmbDate.Location = new System.Drawing.Point(344, 13);
            this.cmbDate.MaxDropDownItems = 5;
            this.cmbDate.Name = "cmbDate";
            this.cmbDate.Size = new System.Drawing.Size(81, 21);
            this.cmbDate.TabIndex = 3;
            this.cmbDate.SelectionChangeCommitted += new System.EventHandler(this.cmbDate_SelectionChangeCommitted);
            this.cmbDate.SelectedIndexChanged += new System.EventHandler(this.cmbDate_SelectedIndexChanged);
            this.cmbDate.Leave += new System.EventHandler(this.cmbDate_Leave);
            this.cmbDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDate_KeyDown);
            // 
            // cmbSymbol
            // 
            this.cmbSymbol.DropDownHeight = 144;
            this.cmbSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSymbol.FormattingEnabled = true;
            this.cmbSymbol.IntegralHeight = false;
            this.cmbSymbol.Location = new System.Drawing.Point(171, 13);
            this.cmbSymbol.MaxDropDownItems = 5;
            this.cmbSymbol.Name = "cmbSymbol";
            this.cmbSymbol.Size = new System.Drawing.Size(99, 21);
            this.cmbSymbol.TabIndex = 2;
            this.cmbSymbol.SelectionChangeCommitted += new System.EventHandler(this.cmbSymbol_SelectionChangeCommitted);
            this.cmbSymbol.SelectedIndexChanged += new System.EventHandler(this.cmbSymbol_SelectedIndexChanged);
            this.cmbSymbol.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSymbol_KeyDown);
            this.cmbSymbol.TextChanged += new System.EventHandler(this.cmbSymbol_TextChanged);
            // 
            // cmbInstType
            // 
            this.cmbInstType.DropDownHeight = 144;
            this.cmbInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstType.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbInstType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbInstType.FormattingEnabled = true;
            this.cmbInstType.IntegralHeight = false;
            this.cmbInstType.Location = new System.Drawing.Point(88, 13);
            this.cmbInstType.MaxDropDownItems = 5;
            this.cmbInstType.Name = "cmbInstType";
            this.cmbInstType.Size = new System.Drawing.Size(71, 21);
            this.cmbInstType.TabIndex = 1;
            this.cmbInstType.SelectionChangeCommitted += new System.EventHandler(this.cmbInstType_SelectionChangeCommitted);
            this.cmbInstType.SelectedIndexChanged += new System.EventHandler(this.cmbInstType_SelectedIndexChanged);
            this.cmbInstType.Leave += new System.EventHandler(this.cmbInstType_Leave);
            this.cmbInstType.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbInstType_KeyDown);
            // 
            // btnRefresh
            // 
            this.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnRefresh.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRefresh.Location = new System.Drawing.Point(585, 11);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(63, 23);
            this.btnRefresh.TabIndex = 6;
            this.btnRefresh.Text = "Refresh";
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // cmbOptType
            // 
            this.cmbOptType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbOptType.Enabled = false;
            this.cmbOptType.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbOptType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbOptType.FormattingEnabled = true;
            this.cmbOptType.Location = new System.Drawing.Point(523, 13);
            this.cmbOptType.Name = "cmbOptType";
            this.cmbOptType.Size = new System.Drawing.Size(50, 21);
            this.cmbOptType.TabIndex = 5;
            this.cmbOptType.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbOptType_KeyDown);
            // 
            // lblOptType
            // 
            this.lblOptType.AutoSize = true;
            this.lblOptType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOptType.Location = new System.Drawing.Point(523, -1);
            this.lblOptType.Name = "lblOptType";
            this.lblOptType.Size = new System.Drawing.Size(53, 13);
            this.lblOptType.TabIndex = 10;
            this.lblOptType.Text = "Opt.Type";
            // 
            // StrikePrice
            // 
            this.StrikePrice.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.StrikePrice.Location = new System.Drawing.Point(437, -1);
            this.StrikePrice.Name = "StrikePrice";
            this.StrikePrice.Size = new System.Drawing.Size(74, 13);
            this.StrikePrice.TabIndex = 8;
            this.StrikePrice.Text = "Strike Price";
            // 
            // lblExpDate
            // 
            this.lblExpDate.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExpDate.Location = new System.Drawing.Point(344, -1);
            this.lblExpDate.Name = "lblExpDate";
            this.lblExpDate.Size = new System.Drawing.Size(81, 13);
            this.lblExpDate.TabIndex = 6;
            this.lblExpDate.Text = "Exp.Date";
            // 
            // lblSymbol
            // 
            this.lblSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSymbol.Location = new System.Drawing.Point(171, -1);
            this.lblSymbol.Name = "lblSymbol";
            this.lblSymbol.Size = new System.Drawing.Size(99, 13);
            this.lblSymbol.TabIndex = 4;
            this.lblSymbol.Text = "Symbol";
            // 
            // lblInsType
            // 
            this.lblInsType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblInsType.Location = new System.Drawing.Point(88, -1);
            this.lblInsType.Name = "lblInsType";
            this.lblInsType.Size = new System.Drawing.Size(71, 13);
            this.lblInsType.TabIndex = 2;
            this.lblInsType.Text = "Inst.Type";
            // 
            // fgcFaoSymbols
            // 
            this.fgcFaoSymbols.AutoResize = false;
            this.fgcFaoSymbols.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcFaoSymbols.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcFaoSymbols.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcFaoSymbols.BackColorSel = System.Drawing.SystemColors.Window;
            ((C1.Win.C1FlexGrid.Util.BaseControls.ScrollableControl)(this.fgcFaoSymbols)).BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcFaoSymbols.Cols = 6;
            this.fgcFaoSymbols.ColumnInfo = resources.GetString("fgcFaoSymbols.ColumnInfo");
            this.fgcFaoSymbols.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcFaoSymbols.ExtendLastCol = true;
            this.fgcFaoSymbols.FixedCols = 0;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcFaoSymbols)).FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcFaoSymbols.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcFaoSymbols.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcFaoSymbols.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcFaoSymbols)).HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcFaoSymbols.Location = new System.Drawing.Point(0, 56);
            this.fgcFaoSymbols.Name = "fgcFaoSymbols";
            this.fgcFaoSymbols.NodeClosedPicture = null;
            this.fgcFaoSymbols.NodeOpenPicture = null;
            this.fgcFaoSymbols.OutlineCol = -1;
            this.fgcFaoSymbols.Rows = 2;
            ((C1.Win.C1FlexGrid.Util.BaseControls.ScrollableControl)(this.fgcFaoSymbols)).ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.fgcFaoSymbols.SheetBorder = System.Drawing.Color.Transparent;
            this.fgcFaoSymbols.ShowSort = false;
            this.fgcFaoSymbols.Size = new System.Drawing.Size(351, 14);
            this.fgcFaoSymbols.StyleInfo = resources.GetString("fgcFaoSymbols.StyleInfo");
            this.fgcFaoSymbols.TabIndex = 7;
            this.fgcFaoSymbols.TabStop = false;
            this.fgcFaoSymbols.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcFaoSymbols.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // fgcMBPFAO
            // 
            this.fgcMBPFAO.AutoResize = false;
            this.fgcMBPFAO.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcMBPFAO.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcMBPFAO.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcMBPFAO.BackColorSel = System.Drawing.SystemColors.Window;
            ((C1.Win.C1FlexGrid.Util.BaseControls.ScrollableControl)(this.fgcMBPFAO)).BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcMBPFAO.Cols = 6;
            this.fgcMBPFAO.ColumnInfo = resources.GetString("fgcMBPFAO.ColumnInfo");
            this.fgcMBPFAO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcMBPFAO.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcMBPFAO.ExtendLastCol = true;
            this.fgcMBPFAO.FixedCols = 0;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcMBPFAO)).FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcMBPFAO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcMBPFAO.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcMBPFAO.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcMBPFAO)).HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcMBPFAO.Location = new System.Drawing.Point(0, 0);
            this.fgcMBPFAO.Name = "fgcMBPFAO";
            this.fgcMBPFAO.NodeClosedPicture = null;
            this.fgcMBPFAO.NodeOpenPicture = null;
            this.fgcMBPFAO.OutlineCol = -1;
            this.fgcMBPFAO.Rows = 8;
            this.fgcMBPFAO.SheetBorder = System.Drawing.Color.Transparent;
            this.fgcMBPFAO.ShowSort = false;
            this.fgcMBPFAO.Size = new System.Drawing.Size(335, 122);
            this.fgcMBPFAO.StyleInfo = resources.GetString("fgcMBPFAO.StyleInfo");
            this.fgcMBPFAO.TabIndex = 8;
            this.fgcMBPFAO.TabStop = false;
            this.fgcMBPFAO.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcMBPFAO.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // lbl100000
            // 
            this.lbl100000.AutoSize = true;
            this.lbl100000.Location = new System.Drawing.Point(51, 31);
            this.lbl100000.Name = "lbl100000";
            this.lbl100000.Size = new System.Drawing.Size(18, 13);
            this.lbl100000.TabIndex = 4;
            this.lbl100000.Text = "Lp";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(75, 3);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(18, 13);
            this.label6.TabIndex = 9;
            this.label6.Text = "Lp";
            // 
            // fgcValues
            // 
            this.fgcValues.AutoResize = false;
            this.fgcValues.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcValues.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcValues.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcValues.BackColorSel = System.Drawing.SystemColors.Window;
            ((C1.Win.C1FlexGrid.Util.BaseControls.ScrollableControl)(this.fgcValues)).BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcValues.Cols = 6;
            this.fgcValues.ColumnInfo = resources.GetString("fgcValues.ColumnInfo");
            this.fgcValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcValues.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcValues.ExtendLastCol = true;
            this.fgcValues.FixedCols = 0;
            this.fgcValues.FixedRows = 0;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcValues)).FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcValues.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcValues.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcValues.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            ((C1.Win.C1FlexGrid.C1FlexGridBase)(this.fgcValues)).HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcValues.Location = new System.Drawing.Point(0, 0);
            this.fgcValues.Name = "fgcValues";
            this.fgcValues.NodeClosedPicture = null;
            this.fgcValues.NodeOpenPicture = null;
            this.fgcValues.OutlineCol = -1;
            this.fgcValues.Rows = 7;
            this.fgcValues.SheetBorder = System.Drawing.Color.Transparent;
            this.fgcValues.ShowSort = false;
            this.fgcValues.Size = new System.Drawing.Size(319, 122);
            this.fgcValues.StyleInfo = resources.GetString("fgcValues.StyleInfo");
            this.fgcValues.TabIndex = 8;
            this.fgcValues.TabStop = false;
            this.fgcValues.TextStyleFixed = C1.Win.C1FlexGrid.Classic.TextStyleSettings.flexTextInsetLight;
            this.fgcValues.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // tstripMBPAll
            // 
            this.tstripMBPAll.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tstripMBPAll.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.tstripMBPAll.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tslMBPAll});
            this.tstripMBPAll.Location = new System.Drawing.Point(0, 0);
            this.tstripMBPAll.Name = "tstripMBPAll";
            this.tstripMBPAll.Size = new System.Drawing.Size(655, 25);
            this.tstripMBPAll.TabIndex = 57;
            this.tstripMBPAll.Visible = false;
            // 
            // tslMBPAll
            // 
            this.tslMBPAll.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tslMBPAll.Image = global::SubscribSymbols.Properties.Resources.mbp;
            this.tslMBPAll.ImageTransparentColor = System.Drawing.Color.Transparent;
            this.tslMBPAll.Name = "tslMBPAll";
            this.tslMBPAll.Size = new System.Drawing.Size(47, 22);
            this.tslMBPAll.Text = "MBP";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 38);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.Controls.Add(this.fgcMBPFAO);
            this.splitContainer1.Panel2.Controls.Add(this.fgcValues);
            this.splitContainer1.Size = new System.Drawing.Size(655, 122);
            this.splitContainer1.SplitterDistance = 335;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 58;
            // 
            // FAOMBPForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(655, 160);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.fgcFaoSymbols);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.tstripMBPAll);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FAOMBPForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Market by Price ";
            this.Deactivate += new System.EventHandler(this.FAOMBPForm_Deactivate);
            this.Load += new System.EventHandler(this.FAOMBPForm_Load);
            this.Activated += new System.EventHandler(this.FAOMBPForm_Activated);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FAOMBPForm_KeyPress);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FAOMBPForm_FormClosing);
            this.LocationChanged += new System.EventHandler(this.FAOMBPForm_LocationChanged);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FAOMBPForm_KeyDown);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcFaoSymbols)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcMBPFAO)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcValues)).EndInit();
            this.tstripMBPAll.ResumeLayout(false);
            this.tstripMBPAll.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        /// <summary>
        /// Links the form to a workspace; while one is set, Escape no longer closes the form.
        /// </summary>
        public void SetWorkSpace(Workspace aWrkSpc)
        {
            pWrkSpc = aWrkSpc;
        }

        /// <summary>
        /// Labels are laid out on Load, after the constructor, so the Arabic-aware ranges chosen by
        /// setFlexGrid replace the constructor's.
        /// </summary>
        private void FAOMBPForm_Load(object sender, EventArgs e)
        {
            setFlexGrid();
        }

        /// <summary>
        /// When true, the combo change handlers blank the display as soon as the chosen value
        /// differs from the one in m_record; when false they only refill the combos.
        /// </summary>
        public bool b_AfterLoad;

        /// <summary>
        /// Restores a saved selection into the combos and subscribes to it. A null argument does
        /// nothing. An exchange not in CurrentExchanges moves focus to the exchange combo and
        /// returns before any grid or combo changes. The exchange precision is stored first, so
        /// values arriving after the subscription are formatted with it.
        /// </summary>
        public void LoadInitialData(SelectedSymbol a_SelectedSymbol)
        {
            if (a_SelectedSymbol != null)
            {
                String Exchange, InsType, Symbol, ExpDate, StrikePrice, OptType;
                OptType = "";
                Exchange = a_SelectedSymbol.strExchange;
                InsType = a_SelectedSymbol.strInstType;
                Symbol = a_SelectedSymbol.strSymbol;
                ExpDate = a_SelectedSymbol.strExpDate;
                StrikePrice = a_SelectedSymbol.strStrike;
                OptType = a_SelectedSymbol.strOptType;
                String series = a_SelectedSymbol.strSeries;
                ExchangeHelper exhelper;
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    exhelper = MdiTrading.CurrentExchanges[Exchange];
                    nPrecision = exhelper.GetPrecision();
                }
                else
                {
                    cmbExchange.Focus();
                    return;
                }
                // Subscribe runs after the combos are filled, so a reset made by the change
                // handlers while they cascade is followed by a fresh subscription.
                fgcFaoSymbols.SetData(1, "Exg", Exchange);
                fgcFaoSymbols.SetData(1, "symbol", Symbol);
                fgcFaoSymbols.SetData(1, "instType", InsType);
                fgcFaoSymbols.SetData(1, "expDate", ExpDate);
                fgcFaoSymbols.SetData(1, "strikePrice", StrikePrice);
                fgcFaoSymbols.SetData(1, "optType", OptType);

                // Selecting programmatically does not raise SelectionChangeCommitted, so the
                // exchange handler does not run; this method enables and fills the dependent
                // combos itself.
                cmbExchange.SelectedItem = Exchange;
                if (exhelper.SetGetExgType.Equals("FO"))
                {
                    cmbSeries.Items.Clear();
                    addInstrumentType();
                    // This selection raises SelectedIndexChanged, which for FO exchanges runs the
                    // instrument-type handler. That handler fills cmbOptType with CE and PE for
                    // OPTIDX, or CA and PA for other OPT types, so the option type set below can
                    // be found. The order matters: LoadSymbol empties the symbol, date and strike
                    // lists, and LoadDates and LoadStrikePrice empty their own.
                    cmbInstType.SelectedItem = InsType;
                    LoadSymbol();
                    // Selecting the symbol already loads its dates through the symbol handler, and
                    // selecting the date loads strikes for option types through the date handler;
                    // the explicit loads then rebuild the lists for the restored values.
                    cmbSymbol.SelectedItem = Symbol;
                    LoadDates();
                    cmbDate.SelectedItem = ExpDate;

                    cmbInstType.Enabled = true;
                    cmbDate.Enabled = true;
                    cmbSeries.Enabled = false;

                    // By prefix: FUT types need only an expiry, OPT types also need a strike and
                    // an option type, and any other type uses none of the three.
                    if (InsType.StartsWith("FUT"))
                    {
                        cmbStrike.Enabled = false;
                        cmbOptType.Enabled = false;
                    }
                    else if (InsType.StartsWith("OPT"))
                    {
                        cmbStrike.Enabled = true;
                        cmbOptType.Enabled = true;
                        LoadStrikePrice();
                        cmbStrike.SelectedItem = StrikePrice;
                        cmbOptType.SelectedItem = OptType;
                    }
                    else
                    {
                        cmbDate.Enabled = false;
                        cmbStrike.Enabled = false;
                        cmbOptType.Enabled = false;
                    }
                }
                else
                {
                    // Non-FO exchanges choose by symbol and series. For CM exchanges, LoadCMSymbol
                    // selects the first symbol, whose handler loads its series. Selecting the
                    // saved symbol reloads the series before the saved series is chosen.
                    cmbSeries.Enabled = true;
                    cmbInstType.Enabled = false;
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                    LoadCMSymbol();
                    cmbSymbol.SelectedItem = Symbol;
                    cmbSeries.SelectedItem = series;
                }
                Subscribe(Exchange, InsType, Symbol, ExpDate, StrikePrice, OptType,series);
                cmbSymbol.Focus();
            }
        }
        /// <summary>
        /// Performs the same restoration from a CiRecord's fields, with the same order of combo
        /// selections; on an unknown exchange it returns without moving focus.
        /// </summary>
        public void LoadInitialData(CiRecord cRec)
        {
            String Exchange, InsType, Symbol, ExpDate, StrikePrice, OptType;
            OptType = "";
            Exchange = cRec.p_Exchange;
            InsType = cRec.p_instType;
            Symbol = cRec.p_strName;
            ExpDate = cRec.p_expDate;
            StrikePrice = cRec.p_strikePrice;
            OptType = cRec.p_optType;
            String series = cRec.p_strSeries;
            ExchangeHelper exhelper;
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                exhelper = MdiTrading.CurrentExchanges[Exchange];
                nPrecision = exhelper.GetPrecision();
            }
            else
            {
                return;
            }
            fgcFaoSymbols.SetData(1, "Exg", Exchange);
            fgcFaoSymbols.SetData(1, "symbol", Symbol);
            fgcFaoSymbols.SetData(1, "instType", InsType);
            fgcFaoSymbols.SetData(1, "expDate", ExpDate);
            fgcFaoSymbols.SetData(1, "strikePrice", StrikePrice);
            fgcFaoSymbols.SetData(1, "optType", OptType);

            cmbExchange.SelectedItem = Exchange;
            if (exhelper.SetGetExgType.Equals("FO"))
            {
                cmbSeries.Items.Clear();
                addInstrumentType();
                cmbInstType.SelectedItem = InsType;
                LoadSymbol();
                cmbSymbol.SelectedItem = Symbol;
                LoadDates();
                cmbDate.SelectedItem = ExpDate;

                cmbInstType.Enabled = true;
                cmbDate.Enabled = true;
                cmbSeries.Enabled = false;

                if (InsType.StartsWith("FUT"))
                {
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }
                else if (InsType.StartsWith("OPT"))
                {
                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;
                    LoadStrikePrice();
                    cmbStrike.SelectedItem = StrikePrice;
                    cmbOptType.SelectedItem = OptType;
                }
                else
                {
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }
            }
            else
            {
                cmbSeries.Enabled = true;
                cmbInstType.Enabled = false;
                cmbDate.Enabled = false;
                cmbStrike.Enabled = false;
                cmbOptType.Enabled = false;
                LoadCMSymbol();
                cmbSymbol.SelectedItem = Symbol;
                cmbSeries.SelectedItem = series;
            }
            Subscribe(Exchange, InsType, Symbol, ExpDate, StrikePrice, OptType, series);
            cmbSymbol.Focus();
        }

        /// <summary>
        /// Builds the selection from m_MWrecord, which Subscribe keeps equal to m_record. It
        /// returns null only when that record is null; before any subscription it returns whatever
        /// values the new record starts with.
        /// </summary>
        public SelectedSymbol GetMBPSelectedSymbol()
        {
            SelectedSymbol retSymbol = null;

            if (m_MWrecord != null)
            {
                retSymbol = new SelectedSymbol();

                retSymbol.strSymbol = m_MWrecord.p_strName;
                retSymbol.strExchange = m_MWrecord.p_Exchange;
                retSymbol.strSeries = m_MWrecord.p_strSeries;
                retSymbol.strOptType = m_MWrecord.p_optType;
                retSymbol.strExpDate = m_MWrecord.p_expDate;
                retSymbol.strStrike = m_MWrecord.p_strikePrice;
                retSymbol.strInstType = m_MWrecord.p_instType;

            }

            return retSymbol;
        }

        /// <summary>
        /// Static switch shared by every instance. True keeps the eighth depth row for the DPR
        /// values. False trims both grids to seven rows in setFlexGrid and shifts the clear range
        /// of ResetFAOMBPContent to match.
        /// </summary>
        public static bool b_rowCount = true;

        /// <summary>
        /// Writes static labels into the label columns keyed 0, 2 and 4 of fgcValues, whose value
        /// columns 1, 3 and 5 UpdateWatch fills. It also writes the total and DPR labels of the
        /// depth grid and sets per-cell bold and colours. It runs on Load and again from addSymol
        /// before every subscription.
        /// </summary>
        public void setFlexGrid()
        {
            // With b_rowCount false the grids have 7 rows, so row index 7 no longer exists; the
            // b_rowCount checks below keep the code away from it.
            if (!b_rowCount)
            {
                fgcValues.Rows = 7;
                fgcMBPFAO.Rows = 7;
            }
            fgcValues.set_TextMatrix(0, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("LTQ"));
            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("LTT"));
            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("ATP"));
            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("TTQty"));
            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("TTVal"));


            fgcValues.set_TextMatrix(0, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Open"));
            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("High"));
            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Low"));
            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Close"));
            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("PrvC Price"));

            fgcValues.set_TextMatrix(0, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("%Chg"));
            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("Net Chg"));

            fgcMBPFAO.set_TextMatrix(6, fgcMBPFAO.ColumnCollection.IndexOf("74"), MdiTrading.resources.GetString("TBQty"));
            fgcMBPFAO.set_TextMatrix(6, fgcMBPFAO.ColumnCollection.IndexOf("9"), MdiTrading.resources.GetString("TSQty"));

            if (b_rowCount)
            {
                fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("74"), MdiTrading.resources.GetString("DPRCeil"));
                fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("9"), MdiTrading.resources.GetString("DPRFloor"));
            }
            if (b_rowCount)
            {
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, 6, fgcMBPFAO.ColumnCollection.IndexOf("74"), true);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, 6, fgcMBPFAO.ColumnCollection.IndexOf("9"), true);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("74"), true);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("9"), true);
            }
            // Bolds the label columns for every row, including the sector rows 5 and 6.
            for (int i = 0; i < fgcValues.Rows; i++)
            {
                fgcValues.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("0"), true);
                fgcValues.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("2"), true);
                fgcValues.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("4"), true);
            }

            // Free merging on rows 5 and 6 lets adjacent cells with the same content show as one,
            // which is how the sector label and value span two and four columns.
            fgcValues.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
            fgcValues.set_MergeRow(5, true);
            fgcValues.set_MergeRow(6, true);
            //-------------------Arabic Change------------------------

            if (MdiTrading.Arabic)
            {
                rngsector = fgcValues.GetCellRange(5, 5, 5, 4);
                rngsubsect = fgcValues.GetCellRange(6, 5, 6, 4);
                rngsectVal = fgcValues.GetCellRange(5, 3, 5, 0);
                rngsubsectVal = fgcValues.GetCellRange(6, 3, 6, 0);
            }
            else
            {
                rngsector = fgcValues.GetCellRange(5, 0, 5, 1);
                rngsubsect = fgcValues.GetCellRange(6, 0, 6, 1);
                rngsectVal = fgcValues.GetCellRange(5, 2, 5, 5);
                rngsubsectVal = fgcValues.GetCellRange(6, 2, 6, 5);
            }

            //------------------------------------------------------
            rngsector.Data = MdiTrading.resources.GetString("Sector");
            rngsubsect.Data = MdiTrading.resources.GetString("Subsector");
            rngsector.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter;
            rngsubsect.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter;
            rngsectVal.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter;
            rngsubsectVal.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter;

            // Colours the depth rows only: with 8 rows j runs from 1 to 5, with 7 rows from 1 to
            // 4, so the bottom rows keep their default colour. Columns keyed 74, 6 and 7 turn
            // blue; 9, 8 and 75 turn red.
            for (int j = 1; j < fgcMBPFAO.Rows - 2; j++)
            {
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("74"), Color.Blue);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("6"), Color.Blue);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("7"), Color.Blue);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("9"), Color.Red);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("8"), Color.Red);
                fgcMBPFAO.set_Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, j, fgcMBPFAO.ColumnCollection.IndexOf("75"), Color.Red);
            }
        }

        /// <summary>
        /// This function loads the symbol combo box with the symbols based on the selection of 
        /// exchange, Instrument type and expiry date
        /// (This is called for exchanges of type CM)
        /// </summary>
        public void LoadCMSymbol()
        {
            // Only the exchange is used: SetAllSymbols fills the combo by ref. Setting
            // SelectedIndex to 0 raises SelectedIndexChanged, so the symbol handler then loads the
            // series for the first symbol. Does nothing without an exchange selection or for an
            // unknown exchange.
            if (cmbExchange.SelectedItem != null)
            {
                String Exchange = cmbExchange.SelectedItem.ToString();
                ExchangeHelper curExchange;
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    curExchange = MdiTrading.CurrentExchanges[Exchange];
                }

                else
                {
                    return;
                }

                cmbSymbol.Items.Clear();
                curExchange.SetAllSymbols(ref cmbSymbol);

                cmbSymbol.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// This function loads the Series combo box 
        /// (This is called for exchanges of type CM)
        /// </summary>
        private void LoadSeries()
        {
            // Requires both the exchange and the symbol combo to have a selection; the symbol
            // handler checks the symbol before calling. GetSeriesCombo fills cmbSeries by ref for
            // that symbol.
            ExchangeHelper exhelper;
            String Exchange = cmbExchange.SelectedItem.ToString();
            String Symbol = cmbSymbol.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                exhelper = MdiTrading.CurrentExchanges[Exchange];
            }

            else
            {
                return;
            }

            exhelper.GetSeriesCombo(ref cmbSeries, Symbol);
        }

        /// <summary>
        /// This function loads the symbol combo box with the symbols based on the selection of 
        /// exchange, Instrument type and expiry date
        /// (This is called for exchanges of type FO)
        /// </summary>
        public void LoadSymbol()
        {
            // The symbol, date and strike lists are emptied before the instrument type is checked,
            // so with no type selected all three stay empty. GetSymbolList fills a_SymList for the
            // type. Choosing the first symbol raises SelectedIndexChanged and cascades into date
            // loading.
            cmbSymbol.Items.Clear();
            cmbSymbol.Text = "";

            cmbDate.Items.Clear();
            cmbStrike.Items.Clear();
            if (cmbInstType.SelectedItem != null)
            {
                String Exchange = cmbExchange.SelectedItem.ToString();
                ExchangeHelper curExchange;
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    curExchange = MdiTrading.CurrentExchanges[Exchange];
                }

                else
                {
                    return;
                }

                curExchange.GetSymbolList(cmbInstType.SelectedItem.ToString(), ref a_SymList);
                foreach (String tmpstr in a_SymList)
                {
                    cmbSymbol.Items.Add(tmpstr);
                }
                if (cmbSymbol.Items.Count > 0)
                {
                    cmbSymbol.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// This function loads the dates combo box based on the selection in exchange, Instrument
        /// type and Symbol
        /// (This is called for exchanges of type FO)
        /// </summary>
        public void LoadDates()
        {
            // Calls ToString on the exchange and symbol selections before its null check, so both
            // must be selected on entry. GetDates fills a_DateList for the symbol and instrument
            // type. Selecting the first date raises SelectedIndexChanged, which loads strikes for
            // OPT types.
            cmbDate.Items.Clear();
            String Exchange = cmbExchange.SelectedItem.ToString();
            ExchangeHelper curExchange = null;
            String Symbol = cmbSymbol.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                curExchange = MdiTrading.CurrentExchanges[Exchange];
            }
            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
                curExchange.GetDates(Symbol, cmbInstType.SelectedItem.ToString(), ref a_DateList);
                foreach (String tmpstr in a_DateList)
                {
                    cmbDate.Items.Add(tmpstr);
                }

                if (cmbDate.Items.Count > 0)
                {
                    cmbDate.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// This function loads the strike price combo box based on the selection in exchange, Instrument
        /// type, Symbol and date
        /// (This is called for exchanges of type FO)
        /// </summary>
        public void LoadStrikePrice()
        {
            // Enables the strike combo whether or not strikes are found; the list is filled only
            // when type, symbol and a non-empty date are selected.
            cmbStrike.Enabled = true;

            cmbStrike.Items.Clear();

            String Exchange = cmbExchange.SelectedItem.ToString();
            ExchangeHelper curExchange = null;
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                curExchange = MdiTrading.CurrentExchanges[Exchange];
            }

            List<double> a_DoubleStrk = new List<double>();
            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null && cmbDate.SelectedItem != null && (!cmbDate.SelectedItem.Equals("")))
            {
                a_DoubleStrk.Clear();
                curExchange.GetStrikes(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), cmbDate.SelectedItem.ToString(), ref a_strikeList);
                foreach (String tmpstr in a_strikeList)
                {
                    a_DoubleStrk.Add(Convert.ToDouble(tmpstr));
                }
                a_DoubleStrk.Sort();
                foreach (double tmpstr in a_DoubleStrk)
                {
                    double b = tmpstr;
                    cmbStrike.Items.Add(b.ToString());
                }
                if (cmbStrike.Items.Count > 0)
                {
                    cmbStrike.SelectedIndex = 0;
                }
            }
        }
        #region ChangeEventHandlers
        /// <summary>
        /// EventHandler for InstTypeChange
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">EventArgs class object</param>
        private void cmbInstType_SelectionChangeCommitted(object sender, EventArgs e)
        {
            // Clears symbol, date, strike and option type and re-enables date, strike and option
            // type. The branches below then disable what the new type does not use.
            if (cmbInstType.SelectedItem != null)
            {
                cmbSymbol.SelectedIndex = -1;
                cmbSymbol.Items.Clear();

                cmbDate.SelectedIndex = -1;
                cmbDate.Items.Clear();

                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();

                cmbOptType.SelectedIndex = -1;
                cmbOptType.Items.Clear();

                cmbOptType.Enabled = true;
                cmbStrike.Enabled = true;
                cmbDate.Enabled = true;

                if (cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                {
                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;
                    // OPTIDX gets option types CE and PE; every other OPT type gets CA and PA.
                    if (cmbInstType.SelectedItem.ToString() == "OPTIDX")
                    {
                        cmbOptType.SelectedIndex = -1;
                        cmbOptType.Items.Clear();
                        cmbOptType.Items.Add("CE");
                        cmbOptType.Items.Add("PE");
                    }
                    else
                    {
                        cmbOptType.SelectedIndex = -1;
                        cmbOptType.Items.Clear();
                        cmbOptType.Items.Add("CA");
                        cmbOptType.Items.Add("PA");
                    }
                }
                else if (cmbInstType.SelectedItem.ToString().StartsWith("FUT"))
                {
                    cmbOptType.Enabled = false;
                    cmbStrike.Enabled = false;
                }
                else
                {
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }

                if (cmbInstType.SelectedItem != null)
                {
                    // Option type stays unselected after the symbol cascade, so addSymol asks for
                    // it whenever the combo is enabled.
                    LoadSymbol();
                    cmbOptType.SelectedIndex = -1;
                }

                // b_AfterLoad guards the reset so that it happens only when the new selection
                // differs from the subscribed record. LoadInitialData calls Subscribe after it
                // sets the combos, so a reset made by its own selections is followed by a new subscription.
                if (b_AfterLoad && m_record.p_instType != cmbInstType.SelectedItem.ToString())
                {
                    ResetFAOMBPContent();
                }
            }
        }

        /// <summary>
        /// EventHandler for SymbolChange
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">EventArgs class object</param>
        private void cmbSymbol_SelectionChangeCommitted(object sender, EventArgs e)
        {
            // For FO exchanges a new symbol clears date and strike and reloads the dates; for CM
            // it reloads the series. It returns before any reset for an exchange missing from
            // CurrentExchanges. It is also reached from SelectedIndexChanged, so programmatic
            // selections take this path too.
            String Exchange = cmbExchange.SelectedItem.ToString();
            ExchangeHelper curExchange;
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                curExchange = MdiTrading.CurrentExchanges[Exchange];
            }

            else
            {
                return;
            }

            if (curExchange.SetGetExgType.Equals("FO"))
            {
                cmbDate.SelectedIndex = -1;
                cmbDate.Items.Clear();

                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();

                cmbOptType.SelectedIndex = -1;

                if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
                {
                    LoadDates();
                }
            }
            else if (curExchange.SetGetExgType.Equals("CM"))
            {
                if (cmbSymbol.SelectedItem != null)
                {
                    LoadSeries();
                }
            }

            // Blanks the display only when b_AfterLoad is set and the symbol differs from the
            // subscribed one.
            if (cmbSymbol.SelectedItem != null && b_AfterLoad && m_record.p_strName != cmbSymbol.SelectedItem.ToString())
            {
                ResetFAOMBPContent();
            }
        }

        /// <summary>
        /// EventHandler for DateChange
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">EventArgs class object</param>
        private void cmbDate_SelectionChangeCommitted(object sender, EventArgs e)
        {
            // Clearing strike and option type first means a new expiry never keeps a strike chosen
            // for the previous one; strikes reload only for OPT types.
            cmbStrike.SelectedIndex = -1;
            cmbStrike.Items.Clear();
            cmbOptType.SelectedIndex = -1;

            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
                if (cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                {
                    LoadStrikePrice();
                }
                // A date different from the subscribed expiry blanks the display under b_AfterLoad
                // until the next Subscribe.
                if (b_AfterLoad && m_record.p_expDate != cmbDate.SelectedItem.ToString())
                {
                    ResetFAOMBPContent();
                }
            }
        }
        #endregion
        /// <summary>
        /// Gathers the selection for Refresh and Enter. A missing or unknown exchange returns
        /// silently. Each other combo is checked only when enabled, and an enabled combo without a
        /// selection shows a warning from resources and stops. Disabled fields go to Subscribe as
        /// empty strings.
        /// </summary>
        public void addSymol()
        {
            string Exchange = "";
            string symbolName = "";
            string instType = "";
            string expDate = "";
            string strikePrice = "";
            string optType = "";
            string series = "";
            if (cmbExchange.SelectedItem != null)
            {
                Exchange = cmbExchange.SelectedItem.ToString();
            }
            else { return; }
            if (!MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                return;
            }

            //Check whether the user has missed any selections in the notebook
            if (cmbInstType.Enabled == true)
            {
                if (cmbInstType.SelectedItem == null)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message60"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }
            }
            // The symbol combo is editable, so typed text counts only once it is matched to an
            // item; the KeyDown handlers do this with FindString before calling here.
            if (cmbSymbol.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbDate.Enabled == true)
            {
                if (cmbDate.SelectedItem == null)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message63"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }
            }
            if (cmbStrike.Enabled == true)
            {
                if (cmbStrike.SelectedItem == null)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message64"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }
            }
            if (cmbOptType.Enabled == true)
            {
                if (cmbOptType.SelectedItem == null)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message65"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }
            }

            fgcFaoSymbols.SetData(1, "Exg", Exchange);
            fgcFaoSymbols.SetData(1, "symbol", cmbSymbol.SelectedItem);
            // Reading the value back through the grid turns the selected item object into the
            // string passed to Subscribe.
            symbolName = fgcFaoSymbols.GetData(1, "symbol").ToString();
            //Record arguments must be in the order .... Exchange, InSym, Symbol, ExpDate, Strike, OptType
            if (cmbInstType.Enabled == true)
            {
                fgcFaoSymbols.SetData(1, "instType", cmbInstType.SelectedItem);
                instType = fgcFaoSymbols.GetData(1, "instType").ToString();
            }
            else
            {
                instType = "";
                fgcFaoSymbols.SetData(1, "instType", instType);
            }
            if (cmbDate.Enabled == true)
            {
                fgcFaoSymbols.SetData(1, "expDate", cmbDate.SelectedItem);
                expDate = fgcFaoSymbols.GetData(1, "expDate").ToString();
            }
            else
            {
                expDate = "";
                fgcFaoSymbols.SetData(1, "expDate", expDate);

            }
            if (cmbStrike.Enabled == true)
            {
                fgcFaoSymbols.SetData(1, "strikePrice", cmbStrike.SelectedItem);
                strikePrice = fgcFaoSymbols.GetData(1, "strikePrice").ToString();
            }
            else
            {
                strikePrice = "";
                fgcFaoSymbols.SetData(1, "strikePrice", strikePrice);
            }
            if (cmbOptType.Enabled == true)
            {
                fgcFaoSymbols.SetData(1, "optType", cmbOptType.SelectedItem);
                optType = fgcFaoSymbols.GetData(1, "optType").ToString();
            }
            else
            {
                optType = "";
                fgcFaoSymbols.SetData(1, "optType", optType);
            }
            // Series is read only when its combo is enabled, that is for CM exchanges; other
            // exchanges send an empty series.
            if (cmbSeries.Enabled == true)
            {
                series = cmbSeries.SelectedItem.ToString();
            }
            else
            {
                series = "";
            }
            // Labels are rewritten before subscribing; setFlexGrid writes only label cells and
            // styles, so live values stay in place.
            setFlexGrid();
            Subscribe(Exchange, instType, symbolName, expDate, strikePrice, optType, series);

        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {

            addSymol();

        }

        /// <summary>
        /// Forwards programmatic selections to the committed handler so they cascade like user
        /// choices, but only for FO exchanges. Examples are SelectedIndex = 0 from the exchange
        /// handler and a restored instrument type. The CM branch of the exchange handler sets
        /// SelectedIndex to -1, which arrives here with a null item and stops.
        /// </summary>
        private void cmbInstType_SelectedIndexChanged(object sender, EventArgs e)
        {
            String Exchange;
            if (cmbExchange.SelectedItem != null)
            {
                Exchange = cmbExchange.SelectedItem.ToString();
            }
            else
            {
                return;
            }

            ExchangeHelper curExchange;
            if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
            {
                curExchange = MdiTrading.CurrentExchanges[Exchange];
            }

            else
            {
                return;
            }

            if (curExchange.SetGetExgType.Equals("FO") && cmbInstType.SelectedItem != null)
            {
                cmbInstType_SelectionChangeCommitted(null, null);
            }
        }

        /// <summary>
        /// Forwards non-empty selections, so LoadCMSymbol, LoadSymbol and LoadInitialData trigger
        /// the same date or series loading as a user pick.
        /// </summary>
        private void cmbSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbSymbol.SelectedItem != null && !(cmbSymbol.SelectedItem.Equals("")))
            {
                cmbSymbol_SelectionChangeCommitted(sender, e);
            }
        }
        /// <summary>
        /// Makes the given selection the live one. A null or empty symbol does nothing, and every
        /// other argument must be non-null because it is compared with Equals. If any of the seven
        /// values differs from m_record, both records take the new values, get exchange precision
        /// and RICs, the titles and labels are written, and the updaters move to the new RICs. If
        /// all seven match, it only re-formats the numbers already shown.
        /// </summary>
        public void Subscribe(string Exchange, string InstType, string symbolName, string expDate,
            string strikePrice, string optionType, string series)
        {
            SelectedSymbol selSym = new SelectedSymbol();
            SortedList tmpsortLst = new SortedList();

            if (symbolName != null)
            {
                if (symbolName != "")
                {
                    if (!(symbolName.Equals(m_record.p_strName)) || !(Exchange.Equals(m_record.p_Exchange))
                            || !(InstType.Equals(m_record.p_instType)) || !(expDate.Equals(m_record.p_expDate))
                            || !(strikePrice.Equals(m_record.p_strikePrice)) || !(optionType.Equals(m_record.p_optType))
                            || !(series.Equals(m_record.p_strSeries)))
                    {
                        if (!MdiTrading.b_console)
                        {
                            ResetFAOMBPContent();
                        }
                        // Records are updated before the exchange lookup, so for an exchange
                        // missing from CurrentExchanges the method returns with the records
                        // changed but no subscription change.
                        m_record.p_Exchange = Exchange;
                        m_record.p_instType = InstType;
                        m_record.p_strName = symbolName;
                        m_record.p_expDate = expDate;
                        m_record.p_strikePrice = strikePrice;
                        m_record.p_optType = optionType;
                        m_record.p_strSeries = series;

                        //************************************ Market Watch ***************************************

                        m_MWrecord.p_Exchange = Exchange;
                        m_MWrecord.p_instType = InstType;
                        m_MWrecord.p_strName = symbolName;
                        m_MWrecord.p_expDate = expDate;
                        m_MWrecord.p_strikePrice = strikePrice;
                        m_MWrecord.p_optType = optionType;
                        m_MWrecord.p_strSeries = series;

                        //*****************************************************************************************

                        selSym.strExchange = Exchange;
                        selSym.strInstType = InstType;
                        selSym.strSymbol = symbolName;
                        selSym.strExpDate = expDate;
                        selSym.strStrike = strikePrice;
                        selSym.strOptType = optionType;
                        selSym.strSeries = series;

                        ExchangeHelper curExchange;
                        if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                        {
                            curExchange = MdiTrading.CurrentExchanges[Exchange];
                        }

                        else
                        {
                            return;
                        }

                        // The display format follows the exchange precision, so values formatted
                        // by the records carry that many decimals.
                        m_record.setVenueDisplayFormat = curExchange.SetGetPrecision;
                        m_record.SetFieldDisplayFormat();

                        m_MWrecord.setVenueDisplayFormat = curExchange.SetGetPrecision;
                        m_MWrecord.SetFieldDisplayFormat();

                        // The second argument selects the RIC kind: MB for the depth record, FD
                        // for the watch record.
                        curExchange.GetRIC(ref m_record, "MB");
                        curExchange.GetRIC(ref m_MWrecord, "FD");

                        Symbol curSym;
                        if (curExchange.SetGetExgType.Equals("FO"))
                        {
                            curSym = curExchange.GetSymbol(symbolName);
                            if (curSym == null)
                            {
                                return;
                            }
                            // A null Sector or SubSector leaves the previous symbol's text in
                            // place. A null GetSymbol result stops the method before any title or
                            // subscription change.
                            if (curSym.Sector != null)
                            {
                                strSector = curSym.Sector.ToString();
                            }
                            if (curSym.SubSector != null)
                            {
                                strSubSector = curSym.SubSector.ToString();
                            }
                            string cur_str = expDate.Length >= 7 ? expDate.Substring(2, 3).ToString().ToUpper() + expDate.Substring(5, 2).ToString() : "";
                            // Description for the title, with no separator between symbol and
                            // expiry: symbol ABC with expiry X gives ABCX FUT for futures, and
                            // with strike 100 and type CE gives ABCX 100CE for options.
                            strindustry = symbolName + expDate + " ";
                            if (InstType.StartsWith("FUT"))
                            {
                                strindustry = strindustry + "FUT";
                            }
                            else
                            {
                                strindustry = strindustry + strikePrice + optionType;
                            }
                            rngsectVal.Data = strSector;
                            rngsubsectVal.Data = strSubSector;
                            s = MdiTrading.resources.GetString("FAOMBPFO");
                            // For FO exchanges the toolstrip gets this shorter text first; the
                            // full text is written after both branches.
                            this.Text = tslMBPAll.Text = s + " - " + strindustry;
                            // FO rows 2 to 4 of column 4 get the CONH, CONL and LUTIME labels.
                            // Column 5 of rows 2 and 3 is blanked for UpdateWatch to fill from
                            // fids 42 and 43. Row 4 takes fid 35 only when its label reads LUT.
                            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("CONH"));
                            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("CONL"));
                            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("LUTIME"));
                            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("5"), "");
                            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("5"), "");
                        }
                        else
                        {
                            curSym = curExchange.GetSymbol(symbolName);
                            if (curSym == null)
                            {
                                return;
                            }
                            if (curSym.Sector != null)
                            {
                                strSector = curSym.Sector.ToString();
                            }
                            if (curSym.SubSector != null)
                            {
                                strSubSector = curSym.SubSector.ToString();
                            }
                            rngsubsectVal.Data = strSubSector;

                            if (curSym.SymbolFullName != null)
                            {
                                strindustry = curSym.SymbolFullName.ToString();
                            }

                            rngsectVal.Data = strSector;
                            s = MdiTrading.resources.GetString("FAOMBPCM");
                            this.Text = s + " - " + strindustry;
                            // For CM the values in rows 2 to 4 of column 5 come from the symbol
                            // itself rather than from updates; null values leave those cells as
                            // they were.
                            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("52WH"));
                            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("52WL"));
                            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("Face Value"));

                            if (curSym.m_52WeekHigh != null)
                            {
                                fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("5"), curSym.m_52WeekHigh);
                            }
                            if (curSym.m_52WeekLow != null)
                            {
                                fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("5"), curSym.m_52WeekLow);
                            }
                            if (curSym.Facevalue != null)
                            {
                                fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("5"), curSym.Facevalue);
                            }
                        }

                        // Parts are joined with single spaces, so empty parts leave runs of
                        // spaces; this is the text the toolstrip shows when the form sits in a
                        // workspace.
                        tslMBPAll.Text = s + " - " + Exchange + " " + symbolName + " " + series + " " + InstType + " " + expDate + " " + strikePrice + " " + optionType;
                        // IsResetContent is cleared before the updaters subscribe, so the
                        // UpdateWatch overloads accept the data that follows.
                        b_IsMbpInitialData = true;
                        IsResetContent = false;
                        // Each updater gets the RIC it used before; the new RICs come from GetRIC
                        // above and are remembered here for the next change.
                        m_recUpdate.OnSubscribeUnSubscribe(ref oldRicMbp);
                        m_MWrecUpdate.OnSubscribeUnSubscribe(ref oldRicWatch);
                        oldRicMbp = m_record.p_RIC;
                        oldRicWatch = m_MWrecord.p_RIC;
                    }
                    else
                    {
                        // Same selection: m_recUpdate is called with oldRicMbp, which already
                        // equals the current RIC, and the watch updater is not called.
                        m_recUpdate.OnSubscribeUnSubscribe(ref oldRicMbp);
                        oldRicMbp = m_record.p_RIC;

                        // Re-formats with f plus the precision: with precision 2, 12.5 becomes
                        // 12.50. The regex accepts only an optional sign, digits and an optional
                        // fraction, so blanks, labels and text such as 25.5 @ 500 are left alone.
                        // Precision 0 leaves every cell unchanged.
                        int a_nPrecision = Convert.ToInt32(MdiTrading.CurrentExchanges[Exchange].GetPrecision());
                        string a_strFormat = "f" + a_nPrecision.ToString();
                        for (int i = 0; i < fgcMBPFAO.Rows; i++)
                        {

                            string st1 = fgcMBPFAO.get_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("1"));
                            if (System.Text.RegularExpressions.Regex.IsMatch(st1, @"^[-+]?\d+(\.\d+)?$") == true)
                            {
                                if (a_nPrecision > 0)
                                {
                                    fgcMBPFAO.set_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("1"), Convert.ToDouble(fgcMBPFAO.get_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("1"))).ToString(a_strFormat));
                                }
                            }
                            string st2 = fgcMBPFAO.get_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("3"));
                            if (System.Text.RegularExpressions.Regex.IsMatch(st2, @"^[-+]?\d+(\.\d+)?$") == true)
                            {
                                if (a_nPrecision > 0)
                                {
                                    fgcMBPFAO.set_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("3"), Convert.ToDouble(fgcMBPFAO.get_TextMatrix(i, fgcMBPFAO.ColumnCollection.IndexOf("3"))).ToString(a_strFormat));
                                }
                            }

                        }
                        // The statistics grid gets the same treatment for its value columns 1 and
                        // 3; column 5 is not re-formatted.
                        for (int i = 0; i < fgcValues.Rows; i++)
                        {
                            string st1 = fgcValues.get_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("1"));
                            if (System.Text.RegularExpressions.Regex.IsMatch(st1, @"^[-+]?\d+(\.\d+)?$") == true)
                            {
                                if (a_nPrecision > 0)
                                {
                                    fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("1"), Convert.ToDouble(fgcValues.get_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("1"))).ToString(a_strFormat));
                                }
                            }
                            string st2 = fgcValues.get_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("3"));
                            if (System.Text.RegularExpressions.Regex.IsMatch(st2, @"^[-+]?\d+(\.\d+)?$") == true)
                            {
                                if (a_nPrecision > 0)
                                {
                                    fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("3"), Convert.ToDouble(fgcValues.get_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("3"))).ToString(a_strFormat));
                                }
                            }
                        }

                        m_recUpdate.OnSubscribeUnSubscribe(ref oldRicMbp);
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Blanks the live values and closes the UpdateWatch gate until the next changed
        /// subscription. It returns at once on a disposed form, since FormClosing reaches here
        /// through UnSubscribe.
        /// </summary>
        public void ResetFAOMBPContent()
        {
            if (this.IsDisposed) return;

            b_IsMbpInitialData = false;
            // Both branches clear the five depth rows 1 to 5: with 8 rows Rows - 3 is 5, and with
            // 7 rows Rows - 2 is 5. The last two rows then lose only the values in columns 6 and
            // 8, keeping the labels in columns 74 and 9.
            if (b_rowCount)
            {
                fgcMBPFAO.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, 1, 0, fgcMBPFAO.Rows - 3, fgcMBPFAO.Cols - 1);
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 1, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 1, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
            }
            else
            {
                fgcMBPFAO.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, 1, 0, fgcMBPFAO.Rows - 2, fgcMBPFAO.Cols - 1);
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 1, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 1, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
                fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");

            }
            // Rows 0 to 4 of value columns 1, 3 and 5 get the MdiTrading.strDigits placeholder;
            // rows 5 and 6 are the sector rows, cleared just below.
            for (int i = 0; i < fgcValues.Rows - 2; i++)
            {
                
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("1"), MdiTrading.strDigits );
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("3"), MdiTrading.strDigits);
            }
            for (int i = 0; i < fgcValues.Rows - 2; i++)
            {
                
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("5"), MdiTrading.strDigits);
            }
            rngsectVal.Data = "";
            rngsubsectVal.Data = "";

            // A record is reset only once it has a RIC.
            if (m_record.p_RIC != null)
            {
                m_record.ResetContent();
            }

            if (m_MWrecord.p_RIC != null)
            {
                m_MWrecord.ResetContent();
            }

            // The title falls back to the FAOMBPCM resource text whatever the exchange type.
            this.Text = MdiTrading.resources.GetString("FAOMBPCM");
            IsResetContent = true;
        }

        /// <summary>
        /// Set by a changed subscription in Subscribe, cleared by ResetFAOMBPContent and by every
        /// depth update.
        /// </summary>
        private bool b_IsMbpInitialData = false;

        public bool IsActiveMBPFAO;

        /// <summary>
        /// True from ResetFAOMBPContent until the next changed subscription in Subscribe; while it
        /// is true, both UpdateWatch overloads drop incoming data.
        /// </summary>
        private bool IsResetContent;

        private MdiTrading frmMdi;

        /// <summary>
        /// Format string passed to double.ToString for incoming values, taken from
        /// ExchangeHelper.GetPrecision when an exchange is chosen or initial data is loaded. Until
        /// then it is null, and ToString(null) uses the general format.
        /// </summary>
        private string nPrecision;

        /// <summary>
        /// Stops and resets only the records that hold a non-empty RIC, then always blanks the
        /// display; FormClosing calls it.
        /// </summary>
        public void UnSubscribe()
        {
            if (m_record.p_RIC != null)
            {
                if (!m_record.p_RIC.Equals(""))
                {
                    m_recUpdate.UnSubscribe();
                    m_record.ResetContent();
                }
            }

            if (m_MWrecord.p_RIC != null)
            {
                if (!m_MWrecord.p_RIC.Equals(""))
                {
                    m_MWrecUpdate.UnSubscribe();
                    m_MWrecord.ResetContent();
                }
            }

            ResetFAOMBPContent();
        }

        /// <summary>
        /// Receives depth arrays keyed by fid. When called off the UI thread it re-posts itself
        /// with BeginInvoke and returns, so the grid is only touched on the UI thread, later and
        /// asynchronously. Each fid writes into the column whose key is that fid's number; fids
        /// without such a column are ignored.
        /// </summary>
        public override void UpdateWatch(Dictionary<int, ArrayList> a_arrMbpList)
        {
            //This portion is executed if not called from the main thread
            if (this.InvokeRequired)
            {
                DoUpdateArrayDelegate DUAD = new DoUpdateArrayDelegate(UpdateWatch);
                this.BeginInvoke(DUAD, new object[] { a_arrMbpList });
                return;
            }
            if (IsResetContent)
            {
                return;
            }
            fgcMBPFAO.SuspendLayout();
            ArrayList a_array;
            int colForFid;
            foreach (int fid in a_arrMbpList.Keys)
            {
                b_IsMbpInitialData = false;
                a_array = a_arrMbpList[fid];
                colForFid = fgcMBPFAO.ColumnCollection.IndexOf(fid.ToString());
                if (colForFid > -1)
                {
                    if (!this.IsDisposed)
                    {
                        // Rows 1 to 5 of the column are cleared first, so a shorter array leaves
                        // no old levels behind: an array of 3 fills rows 1 to 3 and leaves 4 and 5
                        // blank.
                        fgcMBPFAO.Clear(C1.Win.C1FlexGrid.ClearFlags.Content, 1, colForFid, 5, colForFid);
                        // Writing stops at the last grid row or the last array item, whichever
                        // comes first; double items are formatted with nPrecision, and other items
                        // are stored as they are.
                        for (int i = 1; i < fgcMBPFAO.Rows && i <= a_array.Count; i++)
                        {
                            fgcMBPFAO.SetData(i, colForFid, (a_array[i - 1].GetType() == typeof (double) ? ((double) a_array[i - 1]).ToString(nPrecision) : a_array[i - 1]));
                        }

                        // Keeps the first element for fids 6 to 9 in the strBBQ to strBSP fields.
                        switch (fid)
                        {
                            case 6:
                                strBBQ = a_array[0].ToString();
                                break;

                            case 7:
                                strBBP = a_array[0].ToString();
                                break;

                            case 8:
                                strBSQ = a_array[0].ToString();
                                break;

                            case 9:
                                strBSP = a_array[0].ToString();
                                break;
                        }
                    }
                }
            }
            fgcMBPFAO.ResumeLayout();
        }

        /// <summary>
        /// Row 0 of label column 0 gets an arrow picture: E for normal, U for up, D for down; any
        /// other character leaves the current picture.
        /// </summary>
        public void SetIndicatorImage(char indicator)
        {
            if (indicator.Equals('E'))
            {
                
                Image img = Properties.Resources.normalarrow;
                fgcValues.SetCellImage(0, fgcValues.ColumnCollection.IndexOf("0"), img);
                
            }
            else
            {
            if (indicator.Equals('U'))
            {
                Image img = Properties.Resources.uparrow;
                fgcValues.SetCellImage(0, fgcValues.ColumnCollection.IndexOf("0"), img);
            }
            else
            {
                if (indicator.Equals('D'))
                {
                    Image img = Properties.Resources.downarrow1;
                    fgcValues.SetCellImage(0, fgcValues.ColumnCollection.IndexOf("0"), img);
                }
            }
        }
        }

        public override void UpdateWatch(CiRecord a_rec)
        {

            // strREAL is the label text in row 4 of column 4; it decides below whether fid 35 is
            // shown.
            String strREAL = (fgcValues.GetData(4, fgcValues.ColumnCollection.IndexOf("4"))).ToString();
            //This portion is executed if not called from the main thread

            if (this.InvokeRequired)
            {
                DoUpdateDelegate DUD = new DoUpdateDelegate(UpdateWatch);
                this.BeginInvoke(DUD, new object[] { a_rec });
                return;
            }
            if (IsResetContent)
            {
                return;
            }
            CiField fld;
            String indicator = " ";
            // Fields are visited in the order of the record's list. Each field's p_State is set to
            // 0 as it is read, and doubles are formatted with nPrecision before the switch picks
            // the cell.
            IList<CiField> arrlst = a_rec.GetArrayList().Values;
            fgcValues.SuspendLayout();
            for (int i = 0; i < arrlst.Count; i++)
            {
                fld = (CiField)arrlst[i];
                fld.p_State = 0;
                String fldDat = (fld.p_Data.GetType() == typeof(double) ? ((double)fld.p_Data).ToString(nPrecision) : fld.p_Data.ToString());
                switch (fld.p_Fid)
                {
                    // Fid 10 keeps its text for fid 20 and sets the arrow from the field's
                    // indicator character.
                    case (10):
                        indicator = fldDat;
                        SetIndicatorImage(fld.p_Indicator);
                        break;

                    case (11):
                        fgcValues.SetData(1, fgcValues.ColumnCollection.IndexOf("5"), fldDat);
                        break;

                    case (12):
                        fgcValues.SetData(0, fgcValues.ColumnCollection.IndexOf("5"), fldDat);
                        break;

                    case (13):
                        fgcValues.SetData(1, fgcValues.ColumnCollection.IndexOf("3"), fldDat);
                        break;

                    case (14):
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("3"), fldDat);
                        break;

                    case (15):
                        fgcValues.SetData(0, fgcValues.ColumnCollection.IndexOf("3"), fldDat);
                        break;

                    case (16):
                        fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("3"), fldDat);
                        break;

                    case (17):
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("1"), fldDat);
                        break;

                    case (18):
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("1"), fldDat);
                        break;

                    case (19):
                        fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("1"), fldDat);
                        break;

                    // Fid 20 shows its raw value, without precision formatting, followed by @ and
                    // the text kept from fid 10: values 25.5 and 500 give 25.5 @ 500. If fid 10
                    // has not been visited earlier in this call, the suffix is the single space
                    // that indicator starts with.
                    case (20):
                        indicator = fld.p_Data + " @ " + indicator;
                        fgcValues.SetData(0, fgcValues.ColumnCollection.IndexOf("1"), indicator);
                        break;

                    case (21):
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("3"), fldDat);
                        break;

                    case (22):
                        fgcValues.SetData(1, fgcValues.ColumnCollection.IndexOf("1"), fldDat);
                        break;

                    // Fids 23 and 24 go to totals row 6 of the depth grid, next to the TBQty and
                    // TSQty labels.
                    case (23):
                        fgcMBPFAO.SetData(6, fgcMBPFAO.ColumnCollection.IndexOf("6"), fldDat);
                        break;

                    case (24):
                        fgcMBPFAO.SetData(6, fgcMBPFAO.ColumnCollection.IndexOf("8"), fldDat);
                        break;

                    // Fid 35 is shown only when the label that Subscribe placed in row 4 of column
                    // 4 reads exactly LUT.
                    case (35):
                        if (strREAL.Equals("LUT"))
                            fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("5"), fldDat);
                        break;

                    case (42):
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("5"), fldDat);
                        break;

                    case (43):
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("5"), fldDat);
                        break;

                    // DPR CEIL . FLOOR rows
                    case (72):
                        // Row 7 exists only while b_rowCount is true.
                        if (b_rowCount)
                            fgcMBPFAO.SetData(7, fgcMBPFAO.ColumnCollection.IndexOf("6"), fldDat);
                        break;

                    case (73):
                        if (b_rowCount)
                            fgcMBPFAO.SetData(7, fgcMBPFAO.ColumnCollection.IndexOf("8"), fldDat);
                        break;
                }
            }
            fgcValues.ResumeLayout();
        }
        
        /// <summary>
        /// Check whether the Bid Quantity or Bid price or Sell Qty or Sell price has changed
        /// </summary>
        /// <param name="a_strBBQ"></param>
        /// <param name="a_strBBP"></param>
        /// <param name="a_strBSQ"></param>
        /// <param name="a_strBSP"></param>
        /// <returns>Returns true, if anyone of the value has been changed</returns>
        private bool CheckChangesMBP(string a_strBBQ, string a_strBBP, string a_strBSQ, string a_strBSP)
        {
            // The parameters shadow the like-named fields inside this method. The comparison is
            // ordinal and stops at the first difference, so 12.50 against a stored 12.5 counts as
            // changed.
            bool retString = false;
            if (!a_strBBQ.Equals(strBBQ))
            {
                retString = true;
            }
            else if (!a_strBBP.Equals(strBBP))
            {
                retString = true;
            }
            else if (!a_strBSQ.Equals(strBSQ))
            {
                retString = true;
            }
            else if (!a_strBSP.Equals(strBSP))
            {
                retString = true;
            }
            return retString;
        }

        /// <summary>
        /// Enter selects the first item starting with the typed text, ignoring case, then requests
        /// data. When nothing matches, FindString gives -1, which clears the selection, so addSymol
        /// warns. Other keys except Escape, F5 and F6 open the drop-down while typing.
        /// </summary>
        private void cmbSymbol_KeyDown(object sender, KeyEventArgs e)
        {
            if(e.KeyCode == Keys.Return)
            {
                cmbSymbol.SelectedIndex = cmbSymbol.FindString(cmbSymbol.Text);
                addSymol();
            }
            else if(e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbSymbol.Items.Count > 0 && !cmbSymbol.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbSymbol.DroppedDown = true;
            }
        }

        /// <summary>
        /// Enter requests data for the current selection; other keys except Escape, F5 and F6 open
        /// the list.
        /// </summary>
        private void cmbDate_KeyDown(object sender, KeyEventArgs e)
        {
            if(e.KeyCode == Keys.Return)
            {
                addSymol();
            }
            else if(e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbDate.Items.Count > 0 && !cmbDate.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbDate.DroppedDown = true;
            }
        }

        /// <summary>
        /// Typed strike text is matched to the first item it prefixes before the request, so the
        /// text sent is the list's double.ToString() form.
        /// </summary>
        private void cmbStrike_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                cmbStrike.SelectedIndex = cmbStrike.FindString(cmbStrike.Text);
                addSymol();
            }
            else if (e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbStrike.Items.Count > 0 && !cmbStrike.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbStrike.DroppedDown = true;
            }
        }

        /// <summary>
        /// KeyPreview routes keys here first; Escape closes the form only while b_Active is true
        /// and no workspace is linked.
        /// </summary>
        private void FAOMBPForm_KeyDown(object sender, KeyEventArgs e)
        {
            if (b_Active)
            {
                if (e.KeyCode == Keys.Escape)
                {
                    if (pWrkSpc == null)
                    {
                        this.Close();
                        e.Handled = false;
                    }
                }
            }
        }

        private void cmbOptType_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                addSymol();
            }
        }

        /// <summary>
        /// Lets through digits, control keys such as Backspace and the decimal point, and swallows
        /// every other character; more than one point can still be typed.
        /// </summary>
        private void cmbStrike_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!Char.IsDigit(e.KeyChar) && !Char.IsControl(e.KeyChar))
            {
                if (!e.KeyChar.Equals('.'))
                    e.Handled = true;
            }
        }

        /// <summary>
        /// Enter on the series requests data, the usual last step for CM exchanges.
        /// </summary>
        private void cmbSeries_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                addSymol();
            }
            else if (e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbSeries.Items.Count > 0 && !cmbSeries.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbSeries.DroppedDown = true;
            }
        }

        /// <summary>
        /// Only opens the list; Enter does nothing on this combo.
        /// </summary>
        private void cmbInstType_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbInstType.Items.Count > 0 && !cmbInstType.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbInstType.DroppedDown = true;
            }
        }

        /// <summary>
        /// Upper-cases typed symbols; the caret position is saved and restored so typing continues
        /// where it was.
        /// </summary>
        private void cmbSymbol_TextChanged(object sender, EventArgs e)
        {
            ComboBox a_cmb = (ComboBox)sender;
            int saveSelStart = a_cmb.SelectionStart;
            a_cmb.Text = a_cmb.Text.ToUpper();
            a_cmb.SelectionStart = saveSelStart;
        }
        /// <summary>
        /// Refills instrument types from the exchange's SetGetSegments; without a known exchange
        /// selection the list is left as it is.
        /// </summary>
        public void addInstrumentType()
        {
            ExchangeHelper exh = null;
            String Exchange;
            if (cmbExchange.SelectedItem != null)
            {
                Exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    exh = MdiTrading.CurrentExchanges[Exchange];
                    cmbInstType.Items.Clear();
                    foreach (String tmp in exh.SetGetSegments)
                    {
                        cmbInstType.Items.Add(tmp);
                    }
                }
            }
        }

        /// <summary>
        /// EventHandler for ExchangeChange
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">EventArgs class object</param>
        private void cmbExchange_SelectionChangeCommitted(object sender, EventArgs e)
        {
            // Stores the exchange precision, then rebuilds the combos for the exchange type. CM
            // disables instrument type, date, strike and option type, enables series and loads
            // symbols at once. Any other type loads instrument types and selects the first, which
            // for FO cascades into symbols and dates; for a type that is neither CM nor FO that
            // cascade does not run.
            if (cmbExchange.SelectedItem != null)
            {
                String Exchange = cmbExchange.SelectedItem.ToString();
                ExchangeHelper curExchange;
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    curExchange = MdiTrading.CurrentExchanges[Exchange];
                    nPrecision = curExchange.GetPrecision();
                }

                else
                {
                    return;
                }

                if (curExchange.SetGetExgType.Equals("CM"))
                {
                    cmbInstType.SelectedIndex = -1;

                    cmbSymbol.Items.Clear();
                    cmbSymbol.Text = "";

                    cmbDate.Items.Clear();
                    cmbDate.Text = "";

                    cmbStrike.Items.Clear();
                    cmbStrike.Text = "";

                    cmbOptType.SelectedIndex = -1;

                    cmbInstType.Enabled = false;
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;

                    cmbSeries.Items.Clear();
                    cmbSeries.Text = "";
                    cmbSeries.Enabled = true;

                    LoadCMSymbol();
                    cmbSymbol.Focus();
                }
                else
                {
                    cmbInstType.Items.Clear();
                    cmbInstType.Text = "";

                    cmbSymbol.Items.Clear();
                    cmbSymbol.Text = "";

                    cmbDate.Items.Clear();
                    cmbDate.Text = "";

                    cmbStrike.Items.Clear();
                    cmbStrike.Text = "";

                    cmbOptType.SelectedIndex = -1;

                    cmbInstType.Enabled = true;
                    cmbDate.Enabled = true;
                    addInstrumentType();
                    cmbInstType.SelectedIndex = 0;
                    cmbInstType.Focus();

                    cmbSeries.Items.Clear();
                    cmbSeries.Text = "";
                    cmbSeries.Enabled = false;
                }

                // A different exchange under b_AfterLoad blanks the display at once.
                if (b_AfterLoad && m_record.p_Exchange != cmbExchange.SelectedItem.ToString())
                {
                    ResetFAOMBPContent();
                }
            }
        }

        /// <summary>
        /// Opens the list on typing keys; the choice itself arrives through
        /// SelectionChangeCommitted.
        /// </summary>
        private void cmbExchange_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Escape && e.KeyCode != Keys.F5 && e.KeyCode != Keys.F6
                && cmbExchange.Items.Count > 0 && !cmbExchange.DroppedDown
                && e.KeyCode != Keys.Return)
            {
                cmbExchange.DroppedDown = true;
            }
        }

        /// <summary>
        /// Forwards non-empty date selections, including LoadDates picking index 0, so strikes
        /// reload for OPT types.
        /// </summary>
        private void cmbDate_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbDate.SelectedItem != null && !(cmbDate.SelectedItem.Equals("")))
            {
                cmbDate_SelectionChangeCommitted(sender, e);
            }
        }

        /// <summary>
        /// EventHandler for LeaveEvent of Combobox
        /// </summary>
        /// <param name="sender">Sender object</param>
        /// <param name="e">EventArgs class object</param>
        private void Combo_Leave(object sender, EventArgs e)
        {
            // If the typed text equals an item, selects it and puts the caret after the text;
            // otherwise the selection is left as it was.
            ComboBox cmbBox = (ComboBox)sender;

            if (cmbBox.Items.Contains(cmbBox.Text))
            {
                cmbBox.SelectedItem = cmbBox.Text;
                cmbBox.SelectionStart = cmbBox.Text.Length;
            }
        }

        private void FAOMBPForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Releases both subscriptions and blanks the grids before the form closes.
            UnSubscribe();
        }

        private void cmbExchange_Leave(object sender, EventArgs e)
        {
            // Runs the exchange handler again when the combo text differs from the subscribed
            // exchange; nothing happens while p_Exchange is empty, before the first subscription.
            if (!(m_record.p_Exchange.Equals("")) && !(m_record.p_Exchange.Equals(cmbExchange.Text)))
            {
                cmbExchange.SelectedItem = cmbExchange.Text;
                cmbExchange_SelectionChangeCommitted(null, null);
            }
        }

        private void cmbInstType_Leave(object sender, EventArgs e)
        {
            // Re-selects the item matching the text and runs the instrument-type cascade again,
            // which for FO exchanges reloads symbols and clears the date and strike choices.
            cmbInstType.SelectedItem = cmbInstType.Text;
            cmbInstType_SelectedIndexChanged(null, null);
        }

        private void cmbDate_Leave(object sender, EventArgs e)
        {
            // Same for the date: a non-empty selection reloads strikes for OPT types.
            cmbDate.SelectedItem = cmbDate.Text;
            cmbDate_SelectedIndexChanged(null, null);
        }

        /// <summary>  
        /// To make the window look smaller chop off the non-dealer portion
        /// </summary>
        /// <param name="m_Dealer"></param>
        public void SetFormSize(Boolean m_Dealer)
        {
            // Row heights are fixed at 15 pixels, which is why hiding header row 0 shrinks the
            // form by exactly 15.
            for (int i = 0; i < fgcMBPFAO.Rows; i++)
            {
                fgcMBPFAO.set_RowHeight(i, 15);
            }
            for (int i = 0; i < fgcValues.Rows; i++)
            {
                fgcValues.set_RowHeight(i, 15);
            }
            if (m_Dealer)
            {
                fgcMBPFAO.set_RowHidden(0, true);
                fgcFaoSymbols.set_RowHidden(0, true);
                Height = Height - 15;
            }
            else
            {
                fgcMBPFAO.set_RowHidden(0, false);
                fgcFaoSymbols.set_RowHidden(0, false);
            }
        }

        private void FAOMBPForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            // KeyPreview lets the form swallow + and - before any combo receives them.
            if (e.KeyChar.Equals('+') || e.KeyChar.Equals('-'))
            {
                e.Handled = true;
            }
        }

        /// <summary>  
        /// Changing the workspace window to have a smaller height
        /// </summary>
        public void SetFAOMBPinWsp()
        {
            // In the workspace the selection panel is hidden and the toolstrip, carrying the
            // description from Subscribe, takes its place; the form becomes 10 pixels shorter.
            Height = Height - 10;
            panel1.Visible = false;
            this.tstripMBPAll.Visible = true;
        }

        private void FAOMBPForm_Activated(object sender, EventArgs e)
        {
        }

        private void FAOMBPForm_Deactivate(object sender, EventArgs e)
        {
        }

        private void FAOMBPForm_LocationChanged(object sender, EventArgs e)
        {
        }
    }
}
