/*
 * Shows a scrolling log of incoming messages, filtered by a toolbar combo of sources. Other code
 * calls UpdateWatch from any thread. UpdateWatch marshals each message through BeginInvoke to
 * DoUpdate on the UI thread, which appends a grid row when the message's title matches the
 * selected combo item, or when "All" is selected. InitialSubscribe picks the starting selection.
 * The grid's right-click menu exports its contents to an .xls file through a save dialog.
 */
namespace SubscribSymbols.MarketWatch
{
    using C1.Win.C1FlexGrid;
    using C1.Win.C1FlexGrid.Classic;
    using SubscribSymbols.gclass;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class Announcements : Form
    {
        private IContainer components;
        public C1FlexGridClassic fgcAnnouncements;
        private string m_ExgOld = "";
        private ToolStripMenuItem ContxtmnuExportToExcel;
        private ToolStripComboBox cmbExchange;
        private ContextMenuStrip contextmnuAnnouncementToExcel;
        private MdiTrading m_frmMDi;
        /// <summary>
        /// Set through SetExchange and read through GetExchange; nothing in this class ties it to
        /// the combo selection.
        /// </summary>
        public string m_Exchange;
        private SplitContainer splitAnnoncement;
        private ToolStripLabel tslblAnnouncements;
        private ToolStrip tsAnnouncement;

        public Announcements(MdiTrading frmParent)
        {
            this.InitializeComponent();
            this.m_frmMDi = frmParent;
            // Item order matters: "All" is index 0, which InitialSubscribe() selects. After it
            // come the current exchange keys, then four fixed titles that DoUpdate compares
            // against MsgStruct.MsgTitle.
            this.cmbExchange.Items.Add("All");
            foreach (string str in MdiTrading.CurrentExchanges.Keys)
            {
                this.cmbExchange.Items.Add(str);
            }
            this.cmbExchange.Items.Add("MktPointer-Cash");
            this.cmbExchange.Items.Add("MktPointer-Comm");
            this.cmbExchange.Items.Add("Admin-Message");
            this.cmbExchange.Items.Add("Order");
            this.m_Exchange = MdiTrading.DefaultExchange;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Announcements_KeyDown(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Clears the grid back to a single row and disables sorting on every column so rows stay
        /// in arrival order. Setting TopRow to Rows scrolls to the newest row.
        /// </summary>
        private void Announcements_Load(object sender, EventArgs e)
        {
            this.fgcAnnouncements.AutoSizeRows();
            this.fgcAnnouncements.WordWrap = true;
            this.fgcAnnouncements.Rows = 1;
            this.fgcAnnouncements.TopRow = this.fgcAnnouncements.Rows;
            for (int i = 0; i < this.fgcAnnouncements.Cols; i++)
            {
                this.fgcAnnouncements.ColumnCollection[i].AllowSorting = false;
            }
        }

        /// <summary>
        /// Any key other than Escape opens the drop-down, as long as the list has items and is not
        /// already open.
        /// </summary>
        private void cmbExchange_KeyDown(object sender, KeyEventArgs e)
        {
            if (((e.KeyCode != Keys.Escape) && (this.cmbExchange.Items.Count > 0)) && !this.cmbExchange.DroppedDown)
            {
                this.cmbExchange.DroppedDown = true;
            }
        }

        /// <summary>
        /// Re-applies the typed text as the selection when focus leaves, then runs the
        /// selection-changed handler directly with null arguments.
        /// </summary>
        private void cmbExchange_Leave(object sender, EventArgs e)
        {
            this.cmbExchange.SelectedItem = this.cmbExchange.Text;
            this.cmbExchange_SelectedIndexChanged(null, null);
        }

        private void cmbExchange_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Must run on the UI thread; UpdateWatch arranges that. Nothing is added while no combo
        /// item is selected. With "NSE" selected, a message titled "NSE" is shown and one titled
        /// "Order" is dropped.
        /// </summary>
        public void DoUpdate(MsgStruct newMsg)
        {
            string str = "";
            string msgTitle = newMsg.MsgTitle;
            if (this.cmbExchange.SelectedIndex >= 0)
            {
                string selected = this.cmbExchange.SelectedItem.ToString();
                if (selected.Equals(msgTitle))
                {
                    str = newMsg.Time + "\t" + newMsg.Msg;
                }
                else if (selected.Equals("All"))
                {
                    str = string.Concat(new object[] { newMsg.Time, "\t [", msgTitle, "] ", newMsg.Msg });
                }
                // str only decides whether a row is added. Both branches write the same cells: the
                // time, and the message prefixed with " [title] ".
                if (!str.Equals(""))
                {
                    // AddItem appends a row, so Rows - 1 is its index. The columns are found by
                    // the keys "time" and "message", which come from the ColumnInfo resource.
                    this.fgcAnnouncements.AddItem("");
                    this.fgcAnnouncements.set_TextMatrix(this.fgcAnnouncements.Rows - 1, this.fgcAnnouncements.ColumnCollection.IndexOf("time"), newMsg.Time);
                    this.fgcAnnouncements.set_TextMatrix(this.fgcAnnouncements.Rows - 1, this.fgcAnnouncements.ColumnCollection.IndexOf("message"), " [" + msgTitle + "] " + newMsg.Msg);
                    this.fgcAnnouncements.AutoSizeRows();
                    // Keeps the newest message in view after each append.
                    this.fgcAnnouncements.TopRow = this.fgcAnnouncements.Rows;
                }
            }
        }

        /// <summary>
        /// Always shows the save dialog, because fileName starts empty. Cancelling returns without
        /// writing. The fixed header cells are included in the workbook.
        /// </summary>
        internal static void ExporttoExcel(C1FlexGridClassic fgcGrid)
        {
            string fileName = "";
            SaveFileDialog dialog = new SaveFileDialog {
                AddExtension = true,
                CheckPathExists = true,
                Filter = "Excel Workbooks (*.xls) | *.xls",
                OverwritePrompt = true,
                Title = "Save Excel Formatted Report"
            };
            if (fileName.Equals(""))
            {
                if (dialog.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                fileName = dialog.FileName;
            }
            fgcGrid.SaveExcel(fileName, "Sheet1", FileFlags.IncludeFixedCells);
            // SaveFileDialog can change the process's current directory, so it is reset to the
            // application path afterwards.
            Environment.CurrentDirectory = MdiTrading.AppPath;
        }

        public string GetExchange()
        {
            return this.m_Exchange;
        }

        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager manager = new ComponentResourceManager(typeof(Announcements));
            this.fgcAnnouncements = new C1FlexGridClassic();
            this.contextmnuAnnouncementToExcel = new ContextMenuStrip(this.components);
            this.ContxtmnuExportToExcel = new ToolStripMenuItem();
            this.tsAnnouncement = new ToolStrip();
            this.tslblAnnouncements = new ToolStripLabel();
            this.cmbExchange = new ToolStripComboBox();
            this.splitAnnoncement = new SplitContainer();
            ((ISupportInitialize) this.fgcAnnouncements).BeginInit();
            this.contextmnuAnnouncementToExcel.SuspendLayout();
            this.tsAnnouncement.SuspendLayout();
            this.splitAnnoncement.Panel1.SuspendLayout();
            this.splitAnnoncement.Panel2.SuspendLayout();
            this.splitAnnoncement.SuspendLayout();
            base.SuspendLayout();
            this.fgcAnnouncements.AutoResize = false;
            this.fgcAnnouncements.BackColorAlternate = Color.FromArgb(0xe7, 0xee, 0xf8);
            this.fgcAnnouncements.BackColorBkg = Color.FromArgb(0xe7, 0xee, 0xf8);
            this.fgcAnnouncements.BackColorFixed = Color.DarkGray;
            this.fgcAnnouncements.Cols = 2;
            this.fgcAnnouncements.ColumnInfo = manager.GetString("fgcAnnouncements.ColumnInfo");
            this.fgcAnnouncements.ContextMenuStrip = this.contextmnuAnnouncementToExcel;
            this.fgcAnnouncements.Dock = DockStyle.Fill;
            this.fgcAnnouncements.ExplorerBar = ExplorerBarSettings.SortShow;
            this.fgcAnnouncements.ExtendLastCol = true;
            this.fgcAnnouncements.FixedCols = 0;
            this.fgcAnnouncements.FocusRect = FocusRectEnum.None;
            this.fgcAnnouncements.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.fgcAnnouncements.GridColorFixed = SystemColors.ControlDark;
            this.fgcAnnouncements.HighLight = HighLightEnum.Never;
            this.fgcAnnouncements.Location = new Point(0, 0);
            this.fgcAnnouncements.Name = "fgcAnnouncements";
            this.fgcAnnouncements.NodeClosedPicture = null;
            this.fgcAnnouncements.NodeOpenPicture = null;
            this.fgcAnnouncements.OutlineCol = -1;
            this.fgcAnnouncements.Rows = 1;
            this.fgcAnnouncements.SheetBorder = Color.Transparent;
            this.fgcAnnouncements.ShowSort = false;
            this.fgcAnnouncements.Size = new Size(0x312, 0xdd);
            this.fgcAnnouncements.StyleInfo = manager.GetString("fgcAnnouncements.StyleInfo");
            this.fgcAnnouncements.TabIndex = 1;
            this.fgcAnnouncements.TextStyleFixed = TextStyleSettings.InsetLight;
            this.fgcAnnouncements.TreeColor = Color.DarkGray;
            this.fgcAnnouncements.WordWrap = true;
            this.contextmnuAnnouncementToExcel.Items.AddRange(new ToolStripItem[] { this.ContxtmnuExportToExcel });
            this.contextmnuAnnouncementToExcel.Name = "contextmnuAnnouncementToExcel";
            this.contextmnuAnnouncementToExcel.Size = new Size(159, 0x1a);
            this.ContxtmnuExportToExcel.Name = "ContxtmnuExportToExcel";
            this.ContxtmnuExportToExcel.Size = new Size(158, 0x16);
            this.ContxtmnuExportToExcel.Text = "Export to Excel";
            this.ContxtmnuExportToExcel.Click += new EventHandler(this.On_Export_Click);
            this.tsAnnouncement.Font = new Font("Tahoma", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.tsAnnouncement.GripStyle = ToolStripGripStyle.Hidden;
            this.tsAnnouncement.Items.AddRange(new ToolStripItem[] { this.tslblAnnouncements, this.cmbExchange });
            this.tsAnnouncement.Location = new Point(0, 0);
            this.tsAnnouncement.Name = "tsAnnouncement";
            this.tsAnnouncement.Size = new Size(0x312, 0x19);
            this.tsAnnouncement.TabIndex = 0;
            this.tslblAnnouncements.Font = new Font("Tahoma", 9f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.tslblAnnouncements.Name = "tslblAnnouncements";
            this.tslblAnnouncements.Size = new Size(188, 0x16);
            this.tslblAnnouncements.Text = "Announcements /Messages...";
            this.tslblAnnouncements.MouseHover += new EventHandler(this.tslblAnnouncements_MouseHover);
            this.tslblAnnouncements.MouseLeave += new EventHandler(this.tslblAnnouncements_MouseLeave);
            this.tslblAnnouncements.Click += new EventHandler(this.tslblAnnouncements_Click);
            this.cmbExchange.Alignment = ToolStripItemAlignment.Right;
            this.cmbExchange.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbExchange.Margin = new Padding(1, 3, 1, 0);
            this.cmbExchange.MaxDropDownItems = 9;
            this.cmbExchange.Name = "cmbExchange";
            this.cmbExchange.Size = new Size(110, 0x16);
            this.cmbExchange.Leave += new EventHandler(this.cmbExchange_Leave);
            this.cmbExchange.KeyDown += new KeyEventHandler(this.cmbExchange_KeyDown);
            this.cmbExchange.SelectedIndexChanged += new EventHandler(this.cmbExchange_SelectedIndexChanged);
            this.splitAnnoncement.Dock = DockStyle.Fill;
            this.splitAnnoncement.FixedPanel = FixedPanel.Panel1;
            this.splitAnnoncement.IsSplitterFixed = true;
            this.splitAnnoncement.Location = new Point(0, 0);
            this.splitAnnoncement.Name = "splitAnnoncement";
            this.splitAnnoncement.Orientation = Orientation.Horizontal;
            this.splitAnnoncement.Panel1.Controls.Add(this.tsAnnouncement);
            this.splitAnnoncement.Panel2.Controls.Add(this.fgcAnnouncements);
            this.splitAnnoncement.Size = new Size(0x312, 0xf7);
            this.splitAnnoncement.SplitterDistance = 0x19;
            this.splitAnnoncement.SplitterWidth = 1;
            this.splitAnnoncement.TabIndex = 2;
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(0x312, 0xf7);
            base.Controls.Add(this.splitAnnoncement);
            base.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            base.Icon = (Icon) manager.GetObject("$this.Icon");
            base.KeyPreview = true;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "Announcements";
            base.StartPosition = FormStartPosition.Manual;
            this.Text = "Announcements / Messages";
            base.KeyDown += new KeyEventHandler(this.Announcements_KeyDown);
            base.Load += new EventHandler(this.Announcements_Load);
            ((ISupportInitialize) this.fgcAnnouncements).EndInit();
            this.contextmnuAnnouncementToExcel.ResumeLayout(false);
            this.tsAnnouncement.ResumeLayout(false);
            this.tsAnnouncement.PerformLayout();
            this.splitAnnoncement.Panel1.ResumeLayout(false);
            this.splitAnnoncement.Panel1.PerformLayout();
            this.splitAnnoncement.Panel2.ResumeLayout(false);
            this.splitAnnoncement.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Selects "All", the first item added in the constructor.
        /// </summary>
        public void InitialSubscribe()
        {
            this.cmbExchange.SelectedIndex = 0;
        }

        /// <summary>
        /// Names that are not in the combo are ignored, and the current selection is kept.
        /// </summary>
        public void InitialSubscribe(string strExg)
        {
            if (this.cmbExchange.Items.Contains(strExg))
            {
                this.cmbExchange.SelectedItem = strExg;
            }
        }

        private void On_Export_Click(object sender, EventArgs e)
        {
            ExporttoExcel(this.fgcAnnouncements);
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// Detaches the label's click and hover handlers and reloads its text from resources.
        /// MouseLeave stays attached.
        /// </summary>
        public void RemoveEvents()
        {
            this.tslblAnnouncements.Click -= new EventHandler(this.tslblAnnouncements_Click);
            this.tslblAnnouncements.MouseHover -= new EventHandler(this.tslblAnnouncements_MouseHover);
            this.tslblAnnouncements.Text = MdiTrading.resources.GetString("Announcements.Text");
        }

        public void SetExchange(string strExc)
        {
            this.m_Exchange = strExc;
        }

        private void tslblAnnouncements_Click(object sender, EventArgs e)
        {
        }

        private void tslblAnnouncements_MouseHover(object sender, EventArgs e)
        {
            base.Cursor = Cursors.Hand;
        }

        private void tslblAnnouncements_MouseLeave(object sender, EventArgs e)
        {
            base.Cursor = Cursors.Arrow;
        }

        public void UnSubscribe()
        {
        }

        /// <summary>
        /// Can be called from a non-UI thread. BeginInvoke queues DoUpdate on the form's thread and
        /// returns without waiting. Messages arriving after disposal are dropped.
        /// </summary>
        public void UpdateWatch(MsgStruct newMsg)
        {
            if (!base.IsDisposed)
            {
                base.BeginInvoke(new DoUpdateDelegate(this.DoUpdate), new object[] { newMsg });
            }
        }

        private delegate void DoUpdateDelegate(MsgStruct newMsg);
    }
}
