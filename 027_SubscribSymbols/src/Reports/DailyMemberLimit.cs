/*
 * Shows each user's daily buy and sell limits for the chosen exchange, fed by two subscriptions.
 * Subscribe and SubscribeSecond each build a CiRecord with fields 76 and 0x20, get its subject
 * from the exchange's ExchangeHelper with "ML1" or "ML", and start a RecordUpdater on it. Each
 * update arrives through UpdateWatch and DoUpdate, which moves onto the UI thread, splits field
 * 0x20 into the buy limit, sell limit and user id, writes them to the database, and hands them to
 * FillGrid. FillGrid updates the user's row or appends a new one. DailyLimitSettings has to run
 * before the form loads, since it creates the updaters and the list both subscribe methods use.
 */
namespace SubscribSymbols.Reports
{
    using C1.Win.C1FlexGrid;
    using SubscribSymbols;
    using SubscribSymbols.gclass;
    using SubscribSymbols.SurvForms;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Collections.Generic;
    using C1.Win.C1FlexGrid.Classic;
    
    /// <summary>
    /// Grid of daily buy and sell limits per user, filled from two feed subscriptions of the
    /// chosen exchange and written to the database on every update.
    /// </summary>
    public class DailyMemberLimit : MagicForm
    {
        private IContainer components;
        private Panel pnlTop;
        public ComboBox cmbExchange;
        private Label lblExchange;
        private System.Windows.Forms.Button btnRefresh;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcTerminal;
        /// <summary>
        /// Record of the "ML1" subscription, rebuilt on every Subscribe call, including each
        /// Refresh.
        /// </summary>
        public CiRecord m_record;
        /// <summary>
        /// Record of the "ML" subscription, built once when the form loads.
        /// </summary>
        public CiRecord m_record2;
        /// <summary>
        /// Helper of the selected exchange; whichever subscribe method ran last sets it.
        /// </summary>
        private ExchangeHelper a_ExgHelper;
        private RecordUpdater m_recUpdate = new RecordUpdater();
        private MdiTrading m_frmMDi;
        /// <summary>
        /// Updaters started by this form; Subscribe adds recUpd again on each Refresh.
        /// </summary>
        private List<RecordUpdater> m_arRecUpdate;
        private RecordUpdater recUpd;
        private RecordUpdater recUpd2;
        /// <summary>
        /// Lets DoUpdate re-post itself to the UI thread through BeginInvoke.
        /// </summary>
        private delegate void DoUpdateDelegate(CiRecord a_rec);
        /// <summary>
        /// Lets FillGrid re-post itself to the UI thread with its five values.
        /// </summary>
        private delegate void GripUpdate(string UserID, int BFlag, int SFlag,double Buy,double Sell);

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(DailyMemberLimit));
            this.pnlTop = new Panel();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.cmbExchange = new ComboBox();
            this.lblExchange = new Label();
            this.fgcTerminal = new C1FlexGridClassic();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcTerminal)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.btnRefresh);
            this.pnlTop.Controls.Add(this.cmbExchange);
            this.pnlTop.Controls.Add(this.lblExchange);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(290, 44);
            this.pnlTop.TabIndex = 0;
            // 
            // btnRefresh
            // 
            this.btnRefresh.FlatStyle = FlatStyle.Flat;
            this.btnRefresh.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.btnRefresh.Location = new Point(118, 15);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(66, 23);
            this.btnRefresh.TabIndex = 57;
            this.btnRefresh.Text = "Refresh";
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // cmbExchange
            // 
            this.cmbExchange.DropDownHeight = 0x90;
            this.cmbExchange.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbExchange.FlatStyle = FlatStyle.Popup;
            this.cmbExchange.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.cmbExchange.FormattingEnabled = true;
            this.cmbExchange.IntegralHeight = false;
            this.cmbExchange.Items.AddRange(new object[] { "MCX"});
            this.cmbExchange.Location = new System.Drawing.Point(0x13, 0x13);
            this.cmbExchange.MaxDropDownItems = 5;
            this.cmbExchange.Name = "cmbExchange";
            this.cmbExchange.Size = new System.Drawing.Size(0x44, 0x15);
            this.cmbExchange.TabIndex = 0x37;
            // 
            // lblExchange
            // 
            this.lblExchange.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.lblExchange.Location = new System.Drawing.Point(0x13, 3);
            this.lblExchange.Name = "lblExchange";
            this.lblExchange.Size = new System.Drawing.Size(60, 13);
            this.lblExchange.TabIndex = 56;
            this.lblExchange.Text = "Exchange";
            // 
            // fgcTerminal
            // 
            this.fgcTerminal.AutoResize = false;
            this.fgcTerminal.BackColorAlternate = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcTerminal.BackColorBkg = System.Drawing.Color.FromArgb(231, 238, 248);
            this.fgcTerminal.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcTerminal.BackColorSel = System.Drawing.SystemColors.Window;
            this.fgcTerminal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcTerminal.Cols = 3;
            this.fgcTerminal.ColumnInfo = resources.GetString("fgcTerminal.ColumnInfo");
            this.fgcTerminal.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcTerminal.ExplorerBar = ExplorerBarSettings.SortShow;
            this.fgcTerminal.ExtendLastCol = true;
            this.fgcTerminal.FixedCols = 0;
            this.fgcTerminal.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcTerminal.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.fgcTerminal.ForeColorSel = SystemColors.WindowText;
            this.fgcTerminal.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcTerminal.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcTerminal.Location = new System.Drawing.Point(0, 44);
            this.fgcTerminal.Name = "fgcTerminal";
            this.fgcTerminal.NodeClosedPicture = null;
            this.fgcTerminal.NodeOpenPicture = null;
            this.fgcTerminal.OutlineCol = -1;
            this.fgcTerminal.Rows = 9;
            this.fgcTerminal.SheetBorder = Color.Transparent;
            this.fgcTerminal.ShowSort = false;
            this.fgcTerminal.Size = new System.Drawing.Size(290, 167);
            this.fgcTerminal.StyleInfo = resources.GetString("fgcTerminal.StyleInfo");
            this.fgcTerminal.TabIndex = 9;
            this.fgcTerminal.TabStop = false;
            this.fgcTerminal.TextStyleFixed = TextStyleSettings.InsetLight;
            this.fgcTerminal.TreeColor = Color.DarkGray;
            // 
            // DailyMemberLimit
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(290, 211);
            this.Controls.Add(this.fgcTerminal);
            this.Controls.Add(this.pnlTop);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "DailyMemberLimit";
            this.Text = " Daily Member Limit";
            this.FormClosing += new FormClosingEventHandler(this.DailyMemberLimit_FormClosing);
            this.KeyDown += new KeyEventHandler(this.DailyMemberLimit_KeyDown);
            this.Load += new System.EventHandler(this.DailyMemberLimit_Load);
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcTerminal)).EndInit();
            this.ResumeLayout(false);
           
        }

        public DailyMemberLimit()
        {
            this.InitializeComponent();
        }

        public void DailyLimitSettings(MdiTrading frmParent)
        {
            m_arRecUpdate = new List<RecordUpdater>();
            m_frmMDi = frmParent;

            recUpd = new RecordUpdater();
            recUpd2 = new RecordUpdater();
            // The exchanges of the trading session, whose member limits the feed sends.
            cmbExchange.Items.Clear();
            foreach (string strExg in MdiTrading.CurrentExchanges.Keys)
            {
                cmbExchange.Items.Add(strExg);
            }
        }

        // Methods
        private void DailyMemberLimit_KeyDown(object sender, KeyEventArgs e)
        {
            // Closing raises FormClosing, which calls UnSubscribeDailyMemberLimit.
            if (e.KeyCode == Keys.Escape)
            {
                base.Close();
                e.Handled = false;
            }
        }

        private void DailyMemberLimit_FormClosing(object sender, FormClosingEventArgs e)
        {
            this.UnSubscribeDailyMemberLimit();
        }

        private void DailyMemberLimit_Load(object sender, EventArgs e)
        {
            // Needs at least one exchange in the list, and selects the first one for both
            // subscriptions.
            cmbExchange.SelectedIndex = 0;
            // Leaves only the header row, so FillGrid starts with no user rows.
            fgcTerminal.Rows = 1;
            Subscribe();
            SubscribeSecond();
        }

        public void UnSubscribeDailyMemberLimit()
        {
            if (this.m_record.p_RIC != null)
            {
                this.m_record.p_RIC.Equals("");
            }
        }
        
        public void Subscribe()
        {
            string a_strExg = cmbExchange.Text;
            this.m_record = new CiRecord();
            this.m_record.SetDisplayForm(this);
            this.m_record.m_bDailyMemberLimit = true;
            CiField ciField = new CiField(76);
            this.m_record.Add(76, ref ciField, 7);
            CiField field2 = new CiField(11);
            CiField field3 = new CiField(12);
            // Field 0x20 is the one DoUpdate reads; its data holds the pipe-separated limits.
            this.m_record.Add(0x20, ref field2, 7);
            // Without the chosen exchange the record is built but never subscribed, so no updates arrive.
            if (!MdiTrading.CurrentExchanges.ContainsKey(a_strExg))
            {
                return;
            }
            else
            {
                this.a_ExgHelper = MdiTrading.CurrentExchanges[a_strExg];
            }
          
            
            this.m_record.p_Exchange = a_strExg;

            // GetRIC sets m_record.p_RIC, which then serves as both the listen and the remove
            // subject.
            this.a_ExgHelper.GetRIC(ref this.m_record, "ML1");
            this.recUpd.ListenSubject = m_record.p_RIC;
            this.recUpd.RemoveSubject = m_record.p_RIC;

            this.recUpd.SetDisplayRecord(ref m_record);
            // The same updater is reused on every call, so Refresh runs UnSubscribe and then
            // Subscribe on it again.
            recUpd.UnSubscribe();
            recUpd.Subscribe();
            m_arRecUpdate.Add(recUpd);

        }

        public void SubscribeSecond()
        {
            string a_strExg = cmbExchange.Text;
            this.m_record2 = new CiRecord();
            this.m_record2.SetDisplayForm(this);
            this.m_record2.m_bDailyMemberLimitSecond = true;
            CiField ciField = new CiField(76);
            this.m_record2.Add(76, ref ciField, 7);
            CiField field2 = new CiField(11);
            CiField field3 = new CiField(12);
            this.m_record2.Add(0x20, ref field2, 7);
            // Same exchange check as Subscribe; without a match, m_record2 never gets a subject.
            if (!MdiTrading.CurrentExchanges.ContainsKey(a_strExg))
            {
                return;
            }
            else
            {
                this.a_ExgHelper = MdiTrading.CurrentExchanges[a_strExg];
            }


            this.m_record2.p_Exchange = a_strExg;

            this.a_ExgHelper.GetRIC(ref this.m_record2, "ML");
            this.recUpd2.ListenSubject = m_record2.p_RIC;
            this.recUpd2.RemoveSubject = m_record2.p_RIC;

            this.recUpd2.SetDisplayRecord(ref m_record2);
            recUpd2.UnSubscribe();
            recUpd2.Subscribe();
            m_arRecUpdate.Add(recUpd2);
        }
        public override void UpdateWatch(CiRecord a_rec)
        {
           this.DoUpdate(a_rec);
        }

        public void DoUpdate(CiRecord a_rec)
        {
            try
            {
                // BeginInvoke queues the call and returns at once, so the database write and the
                // grid change happen later on the UI thread.
                if (base.InvokeRequired)
                {
                    DoUpdateDelegate method = new DoUpdateDelegate(this.DoUpdate);
                    base.BeginInvoke(method, new object[] { a_rec });
                }
                else
                {
                    CiField fieldByFid = a_rec.GetFieldByFid(0x20);
                    a_rec.p_Exchange.ToString().Trim();
                    // The data must have at least three parts; with fewer, the indexing throws and
                    // the empty catch drops the update.
                    string[] values = fieldByFid.p_Data.ToString().Split(new char[] { '|' });
                    string sBuy = values[0];
                    string sSell = values[1];
                    string sUserid = values[2];
                    int iBFlag;
                    int iSFlag;
                    // "-1" marks no limit. For example, "500|-1|U01" gives buy flag 1 with 500,
                    // and sell flag 0 with -1, since TryParse reads "-1" as -1.
                    if (sBuy.Equals("-1"))
                        iBFlag = 0;
                    else
                        iBFlag = 1;
                    if (sSell.Equals("-1"))
                        iSFlag = 0;
                    else
                        iSFlag = 1;
                    SubscribSymbols.SurvForms.DBOperations _dbOperations = new SurvForms.DBOperations();
                    double iBSide;
                    double iSSide;
                    // Text that isn't a number parses to 0, while its flag stays 1.
                    double.TryParse(sBuy.ToString(), out iBSide);
                    double.TryParse(sSell.ToString(), out iSSide);
                    // The row is stored before the grid changes, so a database exception skips the
                    // grid update.
                    _dbOperations.SPUPDATEDAILYMEMBERLIMIT(sUserid, iBFlag, iSFlag, iBSide, iSSide);
                    
                    FillGrid(sUserid, iBFlag, iSFlag, iBSide, iSSide);
                }
            }
            catch (Exception exception)
            {
            }
        }

        /// <summary>
        /// DoUpdate calls this on the UI thread already; the InvokeRequired check covers calls from
        /// other threads.
        /// </summary>
        public void FillGrid(string UserID, int BFlag, int SFlag,double Buy,double Sell)
        {
            if (InvokeRequired)
            {
                GripUpdate method = new GripUpdate(this.FillGrid);
                base.BeginInvoke(method, new object[] { UserID, BFlag, SFlag, Buy, Sell });
                return;
            }

            bool bFlag = false;
            // Row 0 is the header. The search is linear and stops at the first row whose "UserID"
            // cell matches.
            for (int iSkin = 1; iSkin < fgcTerminal.Rows; iSkin++)
            {
                String s = fgcTerminal.GetData(iSkin, fgcTerminal.ColumnCollection.IndexOf("UserID")).ToString();
                if (s == UserID)
                {
                    // Column "91" holds the sell limit and "90" the buy limit; a zero flag shows
                    // "Unlimited" in place of the number.
                    if (SFlag == 0)
                    {
                        fgcTerminal.SetData(iSkin, fgcTerminal.ColumnCollection.IndexOf("91"), "Unlimited");
                    }
                    else
                    {
                        fgcTerminal.SetData(iSkin, fgcTerminal.ColumnCollection.IndexOf("91"), Sell);
                    }
                    if (BFlag == 0)
                    {
                        fgcTerminal.SetData(iSkin, fgcTerminal.ColumnCollection.IndexOf("90"), "Unlimited");
                    }
                    else
                    {
                        fgcTerminal.SetData(iSkin, fgcTerminal.ColumnCollection.IndexOf("90"), Buy);
                    }
                    bFlag = true;
                    break;
                }
            }
            // An unknown user gets a new row at the bottom. Only this path calls Refresh.
            if(!bFlag)
            {
                fgcTerminal.Rows = fgcTerminal.Rows + 1;
                int li_Row = fgcTerminal.Rows - 1;
                fgcTerminal.SetData(li_Row, fgcTerminal.ColumnCollection.IndexOf("UserID"), UserID);
                if (SFlag == 0)
                {
                    fgcTerminal.SetData(li_Row, fgcTerminal.ColumnCollection.IndexOf("91"), "Unlimited");
                }
                else
                {
                    fgcTerminal.SetData(li_Row, fgcTerminal.ColumnCollection.IndexOf("91"), Sell);
                }
                if(BFlag==0)
                {
                    fgcTerminal.SetData(li_Row, fgcTerminal.ColumnCollection.IndexOf("90"), "Unlimited");
                }
                else
                {
                    fgcTerminal.SetData(li_Row, fgcTerminal.ColumnCollection.IndexOf("90"), Buy);
                }
                fgcTerminal.Refresh();
            }
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            // Only the "ML1" subscription is rebuilt, using the exchange now shown in the combo
            // box.
            this.Subscribe();
        }
    }
}
