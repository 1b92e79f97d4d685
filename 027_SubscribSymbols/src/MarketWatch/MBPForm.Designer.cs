namespace SubscribSymbols.MarketWatch
{
    partial class MBPForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MBPForm));
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblCode = new System.Windows.Forms.Label();
            this.cmbScripcode = new System.Windows.Forms.ComboBox();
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
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.mbpContextMnu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.colorFontSettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveColumnSettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcFaoSymbols)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcMBPFAO)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fgcValues)).BeginInit();
            this.tstripMBPAll.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.mbpContextMnu.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblCode);
            this.panel1.Controls.Add(this.cmbScripcode);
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
            this.panel1.Size = new System.Drawing.Size(654, 38);
            this.panel1.TabIndex = 1;
            // 
            // lblCode
            // 
            this.lblCode.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCode.Location = new System.Drawing.Point(69, -1);
            this.lblCode.Name = "lblCode";
            this.lblCode.Size = new System.Drawing.Size(71, 13);
            this.lblCode.TabIndex = 58;
            this.lblCode.Text = "Scrip.Code";
            // 
            // cmbScripcode
            // 
            this.cmbScripcode.DropDownHeight = 144;
            this.cmbScripcode.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbScripcode.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbScripcode.FormattingEnabled = true;
            this.cmbScripcode.IntegralHeight = false;
            this.cmbScripcode.Location = new System.Drawing.Point(69, 13);
            this.cmbScripcode.MaxDropDownItems = 5;
            this.cmbScripcode.Name = "cmbScripcode";
            this.cmbScripcode.Size = new System.Drawing.Size(95, 21);
            this.cmbScripcode.TabIndex = 1;
            this.cmbScripcode.Leave += new System.EventHandler(this.Combo_Leave);
            this.cmbScripcode.SelectedIndexChanged += new System.EventHandler(this.cmbScripcode_SelectedIndexChanged);
            this.cmbScripcode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cmbScripcode_KeyPress);
            this.cmbScripcode.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbScripcode_KeyDown);
            // 
            // cmbSeries
            // 
            this.cmbSeries.DropDownHeight = 144;
            this.cmbSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSeries.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSeries.FormattingEnabled = true;
            this.cmbSeries.IntegralHeight = false;
            this.cmbSeries.Location = new System.Drawing.Point(340, 13);
            this.cmbSeries.MaxDropDownItems = 5;
            this.cmbSeries.Name = "cmbSeries";
            this.cmbSeries.Size = new System.Drawing.Size(40, 21);
            this.cmbSeries.TabIndex = 4;
            this.cmbSeries.SelectedIndexChanged += new System.EventHandler(this.cmbSeries_SelectedIndexChanged);
            this.cmbSeries.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSeries_KeyDown);
            // 
            // lblSeries
            // 
            this.lblSeries.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSeries.Location = new System.Drawing.Point(340, -1);
            this.lblSeries.Name = "lblSeries";
            this.lblSeries.Size = new System.Drawing.Size(43, 13);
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
            this.cmbExchange.Size = new System.Drawing.Size(60, 21);
            this.cmbExchange.TabIndex = 0;
            this.cmbExchange.Leave += new System.EventHandler(this.cmbExchange_Leave);
            this.cmbExchange.SelectionChangeCommitted += new System.EventHandler(this.cmbExchange_SelectionChangeCommitted);
            this.cmbExchange.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbExchange_KeyDown);
            // 
            // lblExchange
            // 
            this.lblExchange.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExchange.Location = new System.Drawing.Point(5, -1);
            this.lblExchange.Name = "lblExchange";
            this.lblExchange.Size = new System.Drawing.Size(60, 13);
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
            this.cmbStrike.Location = new System.Drawing.Point(463, 13);
            this.cmbStrike.MaxDropDownItems = 5;
            this.cmbStrike.Name = "cmbStrike";
            this.cmbStrike.Size = new System.Drawing.Size(74, 21);
            this.cmbStrike.TabIndex = 6;
            this.cmbStrike.Leave += new System.EventHandler(this.cmbStrike_Leave);
            this.cmbStrike.SelectionChangeCommitted += new System.EventHandler(this.cmbStrike_SelectionChangeCommitted);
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
            this.cmbDate.Location = new System.Drawing.Point(384, 13);
            this.cmbDate.MaxDropDownItems = 5;
            this.cmbDate.Name = "cmbDate";
            this.cmbDate.Size = new System.Drawing.Size(75, 21);
            this.cmbDate.TabIndex = 5;
            this.cmbDate.Leave += new System.EventHandler(this.cmbDate_Leave);
            this.cmbDate.SelectionChangeCommitted += new System.EventHandler(this.cmbDate_SelectionChangeCommitted);
            this.cmbDate.SelectedIndexChanged += new System.EventHandler(this.cmbDate_SelectedIndexChanged);
            this.cmbDate.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbDate_KeyDown);
            // 
            // cmbSymbol
            // 
            this.cmbSymbol.DropDownHeight = 144;
            this.cmbSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbSymbol.FormattingEnabled = true;
            this.cmbSymbol.IntegralHeight = false;
            this.cmbSymbol.Location = new System.Drawing.Point(243, 13);
            this.cmbSymbol.MaxDropDownItems = 5;
            this.cmbSymbol.Name = "cmbSymbol";
            this.cmbSymbol.Size = new System.Drawing.Size(93, 21);
            this.cmbSymbol.TabIndex = 3;
            this.cmbSymbol.SelectionChangeCommitted += new System.EventHandler(this.cmbSymbol_SelectionChangeCommitted);
            this.cmbSymbol.SelectedIndexChanged += new System.EventHandler(this.cmbSymbol_SelectedIndexChanged);
            this.cmbSymbol.TextChanged += new System.EventHandler(this.cmbSymbol_TextChanged);
            this.cmbSymbol.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSymbol_KeyDown);
            // 
            // cmbInstType
            // 
            this.cmbInstType.DropDownHeight = 144;
            this.cmbInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstType.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.cmbInstType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cmbInstType.FormattingEnabled = true;
            this.cmbInstType.IntegralHeight = false;
            this.cmbInstType.Location = new System.Drawing.Point(168, 13);
            this.cmbInstType.MaxDropDownItems = 5;
            this.cmbInstType.Name = "cmbInstType";
            this.cmbInstType.Size = new System.Drawing.Size(71, 21);
            this.cmbInstType.TabIndex = 2;
            this.cmbInstType.Leave += new System.EventHandler(this.cmbInstType_Leave);
            this.cmbInstType.SelectionChangeCommitted += new System.EventHandler(this.cmbInstType_SelectionChangeCommitted);
            this.cmbInstType.SelectedIndexChanged += new System.EventHandler(this.cmbInstType_SelectedIndexChanged);
            this.cmbInstType.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbInstType_KeyDown);
            // 
            // btnRefresh
            // 
            this.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnRefresh.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRefresh.Location = new System.Drawing.Point(586, 11);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(66, 23);
            this.btnRefresh.TabIndex = 8;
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
            this.cmbOptType.Location = new System.Drawing.Point(541, 13);
            this.cmbOptType.Name = "cmbOptType";
            this.cmbOptType.Size = new System.Drawing.Size(40, 21);
            this.cmbOptType.TabIndex = 7;
            this.cmbOptType.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbOptType_KeyDown);
            // 
            // lblOptType
            // 
            this.lblOptType.AutoSize = true;
            this.lblOptType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOptType.Location = new System.Drawing.Point(541, -1);
            this.lblOptType.Name = "lblOptType";
            this.lblOptType.Size = new System.Drawing.Size(53, 13);
            this.lblOptType.TabIndex = 10;
            this.lblOptType.Text = "Opt.Type";
            // 
            // StrikePrice
            // 
            this.StrikePrice.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.StrikePrice.Location = new System.Drawing.Point(463, -1);
            this.StrikePrice.Name = "StrikePrice";
            this.StrikePrice.Size = new System.Drawing.Size(64, 13);
            this.StrikePrice.TabIndex = 8;
            this.StrikePrice.Text = "Strike Price";
            // 
            // lblExpDate
            // 
            this.lblExpDate.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExpDate.Location = new System.Drawing.Point(384, -1);
            this.lblExpDate.Name = "lblExpDate";
            this.lblExpDate.Size = new System.Drawing.Size(74, 13);
            this.lblExpDate.TabIndex = 6;
            this.lblExpDate.Text = "Exp.Date";
            // 
            // lblSymbol
            // 
            this.lblSymbol.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSymbol.Location = new System.Drawing.Point(243, -1);
            this.lblSymbol.Name = "lblSymbol";
            this.lblSymbol.Size = new System.Drawing.Size(73, 13);
            this.lblSymbol.TabIndex = 4;
            this.lblSymbol.Text = "Symbol";
            // 
            // lblInsType
            // 
            this.lblInsType.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblInsType.Location = new System.Drawing.Point(168, -1);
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
            this.fgcFaoSymbols.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcFaoSymbols.Cols = 6;
            this.fgcFaoSymbols.ColumnInfo = resources.GetString("fgcFaoSymbols.ColumnInfo");
            this.fgcFaoSymbols.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcFaoSymbols.ExtendLastCol = true;
            this.fgcFaoSymbols.FixedCols = 0;
            this.fgcFaoSymbols.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcFaoSymbols.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcFaoSymbols.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcFaoSymbols.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcFaoSymbols.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcFaoSymbols.Location = new System.Drawing.Point(0, 56);
            this.fgcFaoSymbols.Name = "fgcFaoSymbols";
            this.fgcFaoSymbols.NodeClosedPicture = null;
            this.fgcFaoSymbols.NodeOpenPicture = null;
            this.fgcFaoSymbols.OutlineCol = -1;
            this.fgcFaoSymbols.Rows = 2;
            this.fgcFaoSymbols.ScrollBars = System.Windows.Forms.ScrollBars.None;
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
            this.fgcMBPFAO.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcMBPFAO.Cols = 6;
            this.fgcMBPFAO.ColumnInfo = resources.GetString("fgcMBPFAO.ColumnInfo");
            this.fgcMBPFAO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcMBPFAO.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcMBPFAO.ExtendLastCol = true;
            this.fgcMBPFAO.FixedCols = 0;
            this.fgcMBPFAO.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcMBPFAO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcMBPFAO.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcMBPFAO.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcMBPFAO.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcMBPFAO.Location = new System.Drawing.Point(0, 0);
            this.fgcMBPFAO.Name = "fgcMBPFAO";
            this.fgcMBPFAO.NodeClosedPicture = null;
            this.fgcMBPFAO.NodeOpenPicture = null;
            this.fgcMBPFAO.OutlineCol = -1;
            this.fgcMBPFAO.Rows = 9;
            this.fgcMBPFAO.SheetBorder = System.Drawing.Color.Transparent;
            this.fgcMBPFAO.ShowSort = false;
            this.fgcMBPFAO.Size = new System.Drawing.Size(349, 165);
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
            this.fgcValues.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle;
            this.fgcValues.Cols = 6;
            this.fgcValues.ColumnInfo = resources.GetString("fgcValues.ColumnInfo");
            this.fgcValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcValues.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcValues.ExtendLastCol = true;
            this.fgcValues.FixedCols = 0;
            this.fgcValues.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcValues.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcValues.ForeColorSel = System.Drawing.SystemColors.WindowText;
            this.fgcValues.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcValues.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never;
            this.fgcValues.Location = new System.Drawing.Point(0, 0);
            this.fgcValues.Name = "fgcValues";
            this.fgcValues.NodeClosedPicture = null;
            this.fgcValues.NodeOpenPicture = null;
            this.fgcValues.OutlineCol = -1;
            this.fgcValues.Rows = 9;
            this.fgcValues.SheetBorder = System.Drawing.Color.Transparent;
            this.fgcValues.ShowSort = false;
            this.fgcValues.Size = new System.Drawing.Size(304, 165);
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
            this.tstripMBPAll.Size = new System.Drawing.Size(654, 25);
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
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.fgcMBPFAO);
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer2);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.fgcValues);
            this.splitContainer1.Size = new System.Drawing.Size(654, 165);
            this.splitContainer1.SplitterDistance = 349;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 58;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Size = new System.Drawing.Size(349, 165);
            this.splitContainer2.SplitterDistance = 167;
            this.splitContainer2.TabIndex = 9;
            // 
            // mbpContextMnu
            // 
            this.mbpContextMnu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.colorFontSettingsToolStripMenuItem,
            this.saveColumnSettingsToolStripMenuItem});
            this.mbpContextMnu.Name = "mbpContextMnu";
            this.mbpContextMnu.Size = new System.Drawing.Size(179, 48);
            this.mbpContextMnu.Text = "Color && Font Settings";
            // 
            // colorFontSettingsToolStripMenuItem
            // 
            this.colorFontSettingsToolStripMenuItem.Name = "colorFontSettingsToolStripMenuItem";
            this.colorFontSettingsToolStripMenuItem.Size = new System.Drawing.Size(178, 22);
            this.colorFontSettingsToolStripMenuItem.Text = "Color && Font Settings";
            this.colorFontSettingsToolStripMenuItem.Visible = false;
            this.colorFontSettingsToolStripMenuItem.Click += new System.EventHandler(this.colorFontSettingsToolStripMenuItem_Click);
            // 
            // saveColumnSettingsToolStripMenuItem
            // 
            this.saveColumnSettingsToolStripMenuItem.Name = "saveColumnSettingsToolStripMenuItem";
            this.saveColumnSettingsToolStripMenuItem.Size = new System.Drawing.Size(178, 22);
            this.saveColumnSettingsToolStripMenuItem.Text = "Save Column Settings";
            this.saveColumnSettingsToolStripMenuItem.Click += new System.EventHandler(this.saveColumnSettingsToolStripMenuItem_Click_1);
            // 
            // MBPForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(654, 203);
            this.ContextMenuStrip = this.mbpContextMnu;
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.fgcFaoSymbols);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.tstripMBPAll);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "MBPForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Market by Price ";
            this.Deactivate += new System.EventHandler(this.FAOMBPForm_Deactivate);
            this.Activated += new System.EventHandler(this.FAOMBPForm_Activated);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FAOMBPForm_KeyPress);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FAOMBPForm_FormClosing);
            this.LocationChanged += new System.EventHandler(this.FAOMBPForm_LocationChanged);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FAOMBPForm_KeyDown);
            this.Load += new System.EventHandler(this.FAOMBPForm_Load);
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
            this.splitContainer2.ResumeLayout(false);
            this.mbpContextMnu.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnRefresh;
        private System.Windows.Forms.Label lblOptType;
        private System.Windows.Forms.Label StrikePrice;
        private System.Windows.Forms.Label lblExpDate;
        private System.Windows.Forms.Label lblSymbol;
        private System.Windows.Forms.Label lblInsType;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcMBPFAO;
        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcFaoSymbols;
        private System.Windows.Forms.Label lbl100000;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label lblLine;
        public System.Windows.Forms.ComboBox cmbStrike;
        public System.Windows.Forms.ComboBox cmbDate;
        public System.Windows.Forms.ComboBox cmbSymbol;
        public System.Windows.Forms.ComboBox cmbInstType;
        public System.Windows.Forms.ComboBox cmbOptType;
        public System.Windows.Forms.ComboBox cmbExchange;
        private System.Windows.Forms.Label lblExchange;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcValues;
        public System.Windows.Forms.ComboBox cmbSeries;
        private System.Windows.Forms.Label lblSeries;
        private System.Windows.Forms.ToolStrip tstripMBPAll;
        public System.Windows.Forms.ToolStripLabel tslMBPAll;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.ContextMenuStrip mbpContextMnu;
        private System.Windows.Forms.ToolStripMenuItem colorFontSettingsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem saveColumnSettingsToolStripMenuItem;
        private System.Windows.Forms.SplitContainer splitContainer2;
        public System.Windows.Forms.ComboBox cmbScripcode;
        private System.Windows.Forms.Label lblCode;
    }
}
