/*
 * Keeps a window of pending one-touch orders for a dealer. A full list is pulled from the OMS
 * through the receiver object, then live status messages add or update rows. The dealer accepts or
 * rejects the selected row, which sends the reply back through that same receiver and drops the
 * row. Each order exists twice: as an OrderInfo in m_arOrdOneTchDeler, keyed by the transaction ID
 * text joined to the leg number text, and as a grid row holding the same two values, so both must
 * be changed together. Live messages that arrive during the full fetch are queued and replayed on
 * the UI thread by one background thread, and a gap in message serial numbers triggers a fetch of
 * the missed range. An optional timer accepts the top row on each tick, and sound, popup and
 * column-layout settings are read on load and saved when changed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Exceptions;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using SubscribSymbols.Order;
using SubscribSymbols.SaveRestore;
using OneTouchLogging;
using System.Threading;

namespace OneTouch
{
    /// <summary>
    /// A form whose close is always cancelled and whose Escape key is routed to
    /// m_OtReceiver.CloseOTOrder, so it is never closed by the user directly. Only the dealer grid
    /// and the bottom button bar are shown. The receiver grid and the Submit/Cancel panel are built
    /// hidden.
    /// </summary>
    public class OneTouchOrder : Form
    {
        private System.ComponentModel.IContainer components;
        private GroupBox groupBox1;
        private GroupBox groupBox3;
        private Panel panel1;
        private Button btnReject;
        private Button btnAccept;
        /// <summary>
        /// Session key placed in the header of the pending-order report request.
        /// </summary>
        private string OmsSesssionKey;
        private Panel panel2;
        private Button btnCancel;
        private Button btnSubmit;
        /// <summary>
        /// Only the value 2 lets OnetouchPendingOrders send its query. With any other value, both
        /// the Refresh button and the menu item do nothing.
        /// </summary>
        private Int32 DealerType;
        /// <summary>
        /// Owner object used for every server round trip in this form (pending list, gap fetch,
        /// accept, reject), and also for CloseOTOrder and the popup message.
        /// </summary>
        public OTReceiver m_OtReceiver;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcOneTchDealer;
        private C1.Win.C1FlexGrid.Classic.C1FlexGridClassic fgcOneTchReceiver;
        private Button cmdRefresh;
        private string loginID;
        private ContextMenuStrip contextOntouch;
        private ToolStripMenuItem contextmnuReject;
        private ToolStripMenuItem contextmnuRefresh;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem contextmnuNotifySoundOnOff;
        private ToolStripMenuItem mnuChangeNotifySound;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem contextmnuShowPopupMessage;
        private ToolStripMenuItem contextmnuAccept;
        /// <summary>
        /// Pending orders by key, transaction ID text followed by leg number text. RemoveRow,
        /// AcceptOTOrders and the reject handler rebuild the same key from the selected grid row,
        /// so the dictionary and the grid must always hold the same set of orders.
        /// </summary>
        public Dictionary<string, OrderInfo> m_arOrdOneTchDeler = new Dictionary<string, OrderInfo>();
        public Dictionary<string, OrderInfo> m_arOrdOneTchReceiver = new Dictionary<string, OrderInfo>();
        /// <summary>
        /// Scratch reference used only by GetOneTchOrdDealerRequest; the other methods use their
        /// own local or parameter of the same name.
        /// </summary>
        private OrderInfo Ordinfo;
        private Dictionary<string, bool> colDetails;
        /// <summary>
        /// True from the start of a pending-order query until GetOneTchOrdDealerRequest finishes;
        /// while it is true, UpdateOneTchOrd queues live messages instead of applying them. If the
        /// query throws a FrontEndException before that call, the flag stays true and later
        /// messages keep going through the queue.
        /// </summary>
        private bool b_IsQueryActive = false;
        /// <summary>
        /// Column name to width, filled once in the constructor from the designer layout and handed
        /// to the field chooser.
        /// </summary>
        private Dictionary<string, int> col_width = new Dictionary<string, int>();
        private int ErrCode = -1;
        private Workspace pWrkSpc;
        /// <summary>
        /// Application settings holding the notify sound file name and the sound and popup flags;
        /// every change in this form is saved at once.
        /// </summary>
        private Properties.Settings OTsettings = new Properties.Settings();

        /// <summary>
        /// Read by UpdateOnetouchOrders after each applied message; set from the context menu and
        /// from the saved settings on load.
        /// </summary>
        private bool b_IsPlaySound = false;
        private bool b_IsShowPopup = false;
        /// <summary>
        /// Auto-accept interval in milliseconds, kept as text and parsed only when a timer is
        /// created; the default means one accepted row every 300 ms.
        /// </summary>
        private string AutoSubmitTime = "300";
        private bool b_AutoSubmit = false;
        /// <summary>
        /// Null whenever no auto-accept timer exists. FillOrderStatusData uses that null to decide
        /// to start one, and the tick handler sets it back to null when the grid empties.
        /// </summary>
        private System.Windows.Forms.Timer m_AutoSubmitTimer;
        public SaveAndRestore3 saveandrestore;//R045
        public OneTouchLogging.Logger OTLogger = new OneTouchLogging.Logger();

        /// <summary>
        /// Live messages held while b_IsQueryActive is set; always touched under a lock on the
        /// queue object itself.
        /// </summary>
        private Queue<OrderStatusDTO> OnetouchOrderQ = new Queue<OrderStatusDTO>();
        /// <summary>
        /// The single worker that drains OnetouchOrderQ; created lazily by UpdateOneTchOrd and
        /// marked as a background thread so it does not keep the process alive.
        /// </summary>
        private Thread OnetouchOrderThread;

        #region Constructor, Destructor and init

        /// <summary>
        /// Stores the dealer type, login, session and auto-accept choice, then turns on whole-row
        /// selection for both grids, which the designer left off. Accept and Reject stay disabled
        /// until the first row is filled. Nothing is fetched here; OnetouchPendingOrders must be
        /// called to load the initial list.
        /// </summary>
        public OneTouchOrder(int nDealerType, string strLoginID, string OmsSession, bool AutoSubmit, string Time, OTReceiver OTRec)
        {
            InitializeComponent();
            DealerType = nDealerType;
            loginID = strLoginID;
            OmsSesssionKey = OmsSession;
            m_OtReceiver = OTRec;
            b_AutoSubmit = AutoSubmit;
            AutoSubmitTime = Time;
            fgcOneTchDealer.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;
            fgcOneTchDealer.AllowSelection = true;
            fgcOneTchDealer.AllowBigSelection = false;
            foreach (C1.Win.C1FlexGrid.Column C1Col in fgcOneTchDealer.ColumnCollection)
            {
                // A column without an explicit width reports -1 and is recorded as 90, so the
                // field chooser gets a usable width for every column.
                if (C1Col.Width == -1)
                {
                    col_width.Add(C1Col.Name, 90);
                }
                else
                {
                    col_width.Add(C1Col.Name, C1Col.Width);
                }
            }

            fgcOneTchReceiver.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow;
            fgcOneTchReceiver.AllowSelection = true;
            fgcOneTchReceiver.AllowBigSelection = false;
            btnAccept.Enabled = false;
            btnReject.Enabled = false;
        }

        /// <summary>
        /// Releases the designer components container, which owns the context menu.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout. The dealer grid fills the window above a bottom bar holding Accept,
        /// Reject, Refresh and a speaker icon, and it carries the context menu. Accept and Reject
        /// buttons share handlers with the matching menu items, and both Refresh entries call
        /// cmdRefresh_Click. KeyPreview is on so the form sees Escape before the focused grid.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OneTouchOrder));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.fgcOneTchDealer = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.contextOntouch = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.contextmnuAccept = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnuReject = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnuRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.contextmnuNotifySoundOnOff = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuChangeNotifySound = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.contextmnuShowPopupMessage = new System.Windows.Forms.ToolStripMenuItem();
            this.contextmnufieldchooser = new System.Windows.Forms.ToolStripMenuItem();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.fgcOneTchReceiver = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblMute = new System.Windows.Forms.Label();
            this.cmdRefresh = new System.Windows.Forms.Button();
            this.btnReject = new System.Windows.Forms.Button();
            this.btnAccept = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnSubmit = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcOneTchDealer)).BeginInit();
            this.contextOntouch.SuspendLayout();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.fgcOneTchReceiver)).BeginInit();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.fgcOneTchDealer);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox1.Location = new System.Drawing.Point(0, 0);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(942, 157);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "One Touch Dealer";
            // 
            // fgcOneTchDealer
            // 
            this.fgcOneTchDealer.AllowBigSelection = false;
            this.fgcOneTchDealer.AllowSelection = false;
            this.fgcOneTchDealer.AutoResize = false;
            this.fgcOneTchDealer.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcOneTchDealer.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcOneTchDealer.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcOneTchDealer.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcOneTchDealer.Cols = 25;
            this.fgcOneTchDealer.ColumnInfo = resources.GetString("fgcOneTchDealer.ColumnInfo");
            this.fgcOneTchDealer.ContextMenuStrip = this.contextOntouch;
            this.fgcOneTchDealer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcOneTchDealer.Ellipsis = C1.Win.C1FlexGrid.Classic.EllipsisSettings.flexEllipsisEnd;
            this.fgcOneTchDealer.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcOneTchDealer.FixedCols = 0;
            this.fgcOneTchDealer.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcOneTchDealer.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcOneTchDealer.ForeColorSel = System.Drawing.SystemColors.ControlDarkDark;
            this.fgcOneTchDealer.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcOneTchDealer.Location = new System.Drawing.Point(3, 17);
            this.fgcOneTchDealer.Name = "fgcOneTchDealer";
            this.fgcOneTchDealer.NodeClosedPicture = null;
            this.fgcOneTchDealer.NodeOpenPicture = null;
            this.fgcOneTchDealer.OutlineCol = -1;
            this.fgcOneTchDealer.Rows = 1;
            this.fgcOneTchDealer.ShowSort = false;
            this.fgcOneTchDealer.Size = new System.Drawing.Size(936, 137);
            this.fgcOneTchDealer.StyleInfo = resources.GetString("fgcOneTchDealer.StyleInfo");
            this.fgcOneTchDealer.TabIndex = 21;
            this.fgcOneTchDealer.TreeColor = System.Drawing.Color.DarkGray;
            // 
            // contextOntouch
            // 
            this.contextOntouch.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.contextmnuAccept,
            this.contextmnuReject,
            this.contextmnuRefresh,
            this.toolStripSeparator1,
            this.contextmnuNotifySoundOnOff,
            this.mnuChangeNotifySound,
            this.toolStripSeparator2,
            this.contextmnuShowPopupMessage,
            this.contextmnufieldchooser});
            this.contextOntouch.Name = "contextOntouch";
            this.contextOntouch.Size = new System.Drawing.Size(190, 170);
            // 
            // contextmnuAccept
            // 
            this.contextmnuAccept.Name = "contextmnuAccept";
            this.contextmnuAccept.Size = new System.Drawing.Size(189, 22);
            this.contextmnuAccept.Text = "Accept";
            this.contextmnuAccept.ToolTipText = "Accept one touch order";
            this.contextmnuAccept.Click += new System.EventHandler(this.OnOneTchOrdAccept_Click);
            // 
            // contextmnuReject
            // 
            this.contextmnuReject.Name = "contextmnuReject";
            this.contextmnuReject.Size = new System.Drawing.Size(189, 22);
            this.contextmnuReject.Text = "Reject ";
            this.contextmnuReject.ToolTipText = "Reject one touch order";
            this.contextmnuReject.Click += new System.EventHandler(this.OnOneTchOrdReject_Click);
            // 
            // contextmnuRefresh
            // 
            this.contextmnuRefresh.Name = "contextmnuRefresh";
            this.contextmnuRefresh.Size = new System.Drawing.Size(189, 22);
            this.contextmnuRefresh.Text = "Refresh";
            this.contextmnuRefresh.Click += new System.EventHandler(this.cmdRefresh_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(186, 6);
            // 
            // contextmnuNotifySoundOnOff
            // 
            this.contextmnuNotifySoundOnOff.Name = "contextmnuNotifySoundOnOff";
            this.contextmnuNotifySoundOnOff.Size = new System.Drawing.Size(189, 22);
            this.contextmnuNotifySoundOnOff.Text = "Notify Sound On/Off";
            this.contextmnuNotifySoundOnOff.Click += new System.EventHandler(this.On_NotifysoundOnOff_click);
            // 
            // mnuChangeNotifySound
            // 
            this.mnuChangeNotifySound.Name = "mnuChangeNotifySound";
            this.mnuChangeNotifySound.Size = new System.Drawing.Size(189, 22);
            this.mnuChangeNotifySound.Text = "Change Notify Sound";
            this.mnuChangeNotifySound.Click += new System.EventHandler(this.mnuChangeNotifySound_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(186, 6);
            // 
            // contextmnuShowPopupMessage
            // 
            this.contextmnuShowPopupMessage.Name = "contextmnuShowPopupMessage";
            this.contextmnuShowPopupMessage.Size = new System.Drawing.Size(189, 22);
            this.contextmnuShowPopupMessage.Text = "Show Popup Message";
            this.contextmnuShowPopupMessage.Click += new System.EventHandler(this.contextmnuShowPopupMessage_Click);
            // 
            // contextmnufieldchooser
            // 
            this.contextmnufieldchooser.Name = "contextmnufieldchooser";
            this.contextmnufieldchooser.Size = new System.Drawing.Size(189, 22);
            this.contextmnufieldchooser.Text = "Field Chooser";
            this.contextmnufieldchooser.Click += new System.EventHandler(this.mnufieldchooser_Click);
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.fgcOneTchReceiver);
            this.groupBox3.Location = new System.Drawing.Point(0, 40);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(942, 57);
            this.groupBox3.TabIndex = 1;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "One Touch Receiver";
            this.groupBox3.Visible = false;
            // 
            // fgcOneTchReceiver
            // 
            this.fgcOneTchReceiver.AllowBigSelection = false;
            this.fgcOneTchReceiver.AllowSelection = false;
            this.fgcOneTchReceiver.AutoResize = false;
            this.fgcOneTchReceiver.BackColorAlternate = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcOneTchReceiver.BackColorBkg = System.Drawing.Color.FromArgb(((int)(((byte)(231)))), ((int)(((byte)(238)))), ((int)(((byte)(248)))));
            this.fgcOneTchReceiver.BackColorFixed = System.Drawing.Color.DarkGray;
            this.fgcOneTchReceiver.BackColorSel = System.Drawing.Color.LightGreen;
            this.fgcOneTchReceiver.Cols = 27;
            this.fgcOneTchReceiver.ColumnInfo = resources.GetString("fgcOneTchReceiver.ColumnInfo");
            this.fgcOneTchReceiver.Dock = System.Windows.Forms.DockStyle.Fill;
            this.fgcOneTchReceiver.Ellipsis = C1.Win.C1FlexGrid.Classic.EllipsisSettings.flexEllipsisEnd;
            this.fgcOneTchReceiver.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow;
            this.fgcOneTchReceiver.FixedCols = 0;
            this.fgcOneTchReceiver.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None;
            this.fgcOneTchReceiver.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fgcOneTchReceiver.ForeColorSel = System.Drawing.SystemColors.ControlDarkDark;
            this.fgcOneTchReceiver.GridColorFixed = System.Drawing.SystemColors.ControlDark;
            this.fgcOneTchReceiver.Location = new System.Drawing.Point(3, 17);
            this.fgcOneTchReceiver.Name = "fgcOneTchReceiver";
            this.fgcOneTchReceiver.NodeClosedPicture = null;
            this.fgcOneTchReceiver.NodeOpenPicture = null;
            this.fgcOneTchReceiver.OutlineCol = -1;
            this.fgcOneTchReceiver.Rows = 1;
            this.fgcOneTchReceiver.ShowSort = false;
            this.fgcOneTchReceiver.Size = new System.Drawing.Size(936, 37);
            this.fgcOneTchReceiver.StyleInfo = resources.GetString("fgcOneTchReceiver.StyleInfo");
            this.fgcOneTchReceiver.TabIndex = 21;
            this.fgcOneTchReceiver.TreeColor = System.Drawing.Color.DarkGray;
            this.fgcOneTchReceiver.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblMute);
            this.panel1.Controls.Add(this.cmdRefresh);
            this.panel1.Controls.Add(this.btnReject);
            this.panel1.Controls.Add(this.btnAccept);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 157);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(942, 40);
            this.panel1.TabIndex = 2;
            // 
            // lblMute
            // 
            this.lblMute.Dock = System.Windows.Forms.DockStyle.Right;
            this.lblMute.Image = OneTouch.Properties.Resources.sound;
            this.lblMute.Location = new System.Drawing.Point(917, 0);
            this.lblMute.Name = "lblMute";
            this.lblMute.Size = new System.Drawing.Size(25, 40);
            this.lblMute.TabIndex = 3;
            // 
            // cmdRefresh
            // 
            this.cmdRefresh.Location = new System.Drawing.Point(529, 8);
            this.cmdRefresh.Name = "cmdRefresh";
            this.cmdRefresh.Size = new System.Drawing.Size(82, 24);
            this.cmdRefresh.TabIndex = 2;
            this.cmdRefresh.Text = "R&efresh";
            this.cmdRefresh.UseVisualStyleBackColor = true;
            this.cmdRefresh.Click += new System.EventHandler(this.cmdRefresh_Click);
            // 
            // btnReject
            // 
            this.btnReject.Location = new System.Drawing.Point(430, 8);
            this.btnReject.Name = "btnReject";
            this.btnReject.Size = new System.Drawing.Size(82, 24);
            this.btnReject.TabIndex = 1;
            this.btnReject.Text = "&Reject";
            this.btnReject.UseVisualStyleBackColor = true;
            this.btnReject.Click += new System.EventHandler(this.OnOneTchOrdReject_Click);
            // 
            // btnAccept
            // 
            this.btnAccept.Location = new System.Drawing.Point(332, 8);
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.Size = new System.Drawing.Size(82, 24);
            this.btnAccept.TabIndex = 0;
            this.btnAccept.Text = "Acce&pt";
            this.btnAccept.UseVisualStyleBackColor = true;
            this.btnAccept.Click += new System.EventHandler(this.OnOneTchOrdAccept_Click);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.btnCancel);
            this.panel2.Controls.Add(this.btnSubmit);
            this.panel2.Location = new System.Drawing.Point(0, 97);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(942, 35);
            this.panel2.TabIndex = 3;
            this.panel2.Visible = false;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(510, 6);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(82, 24);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnSubmit
            // 
            this.btnSubmit.Location = new System.Drawing.Point(407, 6);
            this.btnSubmit.Name = "btnSubmit";
            this.btnSubmit.Size = new System.Drawing.Size(82, 24);
            this.btnSubmit.TabIndex = 2;
            this.btnSubmit.Text = "&Submit";
            this.btnSubmit.UseVisualStyleBackColor = true;
            // 
            // OneTouchOrder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(942, 197);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.panel1);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.Name = "OneTouchOrder";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "Order Desk";
            this.Load += new System.EventHandler(this.OneTouchOrder_Load);
            this.Activated += new System.EventHandler(this.OneTouchOrder_Activated);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OneTouchOrder_FormClosing);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OneTouchOrder_KeyDown);
            this.groupBox1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcOneTchDealer)).EndInit();
            this.contextOntouch.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.fgcOneTchReceiver)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);
        }
       #endregion

        private void button1_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The close is always cancelled, so the form and its grid state survive; the receiver's
        /// CloseOTOrder is called instead.
        /// </summary>
        private void OneTouchOrder_FormClosing(object sender, FormClosingEventArgs e)
        {
            e.Cancel = true;
            m_OtReceiver.CloseOTOrder();
        }
        #region  Get One Touch Orders
        /// <summary>
        /// Get one touch messages to qurey window based onserial no
        /// </summary>
        /// <param name="OneTouchOrders"></param>
        /// <param name="b_RowActive"></param>
        private void GetOneTchOrdDealerRequest(OMSDTO[] OneTouchOrders, bool b_RowActive)
        {
            // A null array adds nothing but still falls through to clear b_IsQueryActive.
            if (OneTouchOrders != null)
            {
                // A full refresh cuts the grid back to its header row and empties the dictionary,
                // so the list is rebuilt only from this response. A gap fill passes false and
                // keeps what is already there.
                if (b_RowActive)
                {
                    fgcOneTchDealer.Rows = 1;
                    m_arOrdOneTchDeler.Clear();
                }
                // Every element is cast to OrderStatusDTO, so the array must contain only status
                // messages or the cast throws.
                foreach (OMSDTO oms in OneTouchOrders)
                {
                    OrderStatusDTO statusDto = (OrderStatusDTO)oms;
                    long nTransId = statusDto.getTransID();
                    int nLeg_No = statusDto.getLegNO();
                    // The two numbers are joined as text with no separator. For example,
                    // transaction 1045 and leg 2 give "10452". Accept, Reject and RemoveRow build
                    // the same string from the grid cells.
                    string sOrderKey = nTransId.ToString().Trim() + nLeg_No.ToString().Trim();
                    // Orders already known are skipped entirely, so a gap fill never overwrites
                    // newer data for an existing key and never adds a second row for it.
                    if (!m_arOrdOneTchDeler.ContainsKey(sOrderKey))
                    {
                        Ordinfo = new OrderInfo();
                        Ordinfo.SetGetTransID = nTransId;
                        Ordinfo.SetGetLegNo = nLeg_No;
                        Ordinfo.SetGetOTOslNo = statusDto.getOrdReqSerialNo();
                        Ordinfo.SetGetOTRMsgSlNo = statusDto.getMsgSerialNo();
                        // Each field goes through CheckOrdInfoUpdation, which takes the incoming
                        // value when it is not null. Some results are stored as text via ToString
                        // and others as the raw object.
                        Ordinfo.SetGetOrderID = CheckOrdInfoUpdation(Ordinfo.SetGetOrderID, statusDto.getOrderID()).ToString();
                        Ordinfo.SetGetOrder_type = CheckOrdInfoUpdation(Ordinfo.SetGetOrder_type, statusDto.getOrderType());
                        Ordinfo.SetGetOrdering_User_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_User_id, statusDto.getEnteringUserCode()).ToString();
                        Ordinfo.SetGetOrdering_client_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_client_id, statusDto.getOrderingUserCode()).ToString();
                        Ordinfo.SetGetProduct_type = CheckOrdInfoUpdation(Ordinfo.SetGetProduct_type, statusDto.getProductType());
                        Ordinfo.SetGetScripCode = CheckOrdInfoUpdation(Ordinfo.SetGetScripCode, statusDto.getVenueScripCode()).ToString();
                        Ordinfo.SetGetExchange = CheckOrdInfoUpdation(Ordinfo.SetGetExchange, statusDto.getVenueCode()).ToString();
                        Ordinfo.SetGetLookup_symbol = CheckOrdInfoUpdation(Ordinfo.SetGetLookup_symbol, statusDto.getSecurityCode()).ToString();
                        Ordinfo.SetGetSegment = CheckOrdInfoUpdation(Ordinfo.SetGetSegment, statusDto.getSegment());
                        Ordinfo.SetGetInstType = CheckOrdInfoUpdation(Ordinfo.SetGetInstType, statusDto.getInstrumentType()).ToString();
                        Ordinfo.SetGetSeries = CheckOrdInfoUpdation(Ordinfo.SetGetSeries, statusDto.getSeries()).ToString();
                        Ordinfo.SetGetStrikePrice = CheckOrdInfoUpdation(Ordinfo.SetGetStrikePrice, statusDto.getStrikePrice()).ToString();
                        Ordinfo.SetGetExpDate = CheckOrdInfoUpdation(Ordinfo.SetGetExpDate, statusDto.getExpirationDate()).ToString();
                        Ordinfo.SetGetCallPut = CheckOrdInfoUpdation(Ordinfo.SetGetCallPut, statusDto.getCallPut()).ToString();
                        Ordinfo.SetGetStyle = CheckOrdInfoUpdation(Ordinfo.SetGetStyle, statusDto.getStyle()).ToString();
                        Ordinfo.SetGetQty = CheckOrdInfoUpdation(Ordinfo.SetGetQty, statusDto.getQty());
                        Ordinfo.SetGetDiscQty = CheckOrdInfoUpdation(Ordinfo.SetGetDiscQty, statusDto.getDiscloseQty());
                        Ordinfo.SetGetPrice = CheckOrdInfoUpdation(Ordinfo.SetGetPrice, statusDto.getPrice());
                        Ordinfo.SetGetBookedPrice = CheckOrdInfoUpdation(Ordinfo.SetGetBookedPrice, statusDto.getBookedPrice());
                        Ordinfo.SetGetBuy_sell = CheckOrdInfoUpdation(Ordinfo.SetGetBuy_sell, statusDto.getBuySell());
                        Ordinfo.SetGetExecAvgRate = CheckOrdInfoUpdation(Ordinfo.SetGetExecAvgRate, statusDto.getExecAvgRate());
                        Ordinfo.SetGetExecQty = CheckOrdInfoUpdation(Ordinfo.SetGetExecQty, statusDto.getExecQty());
                        Ordinfo.SetGetReducedQty = CheckOrdInfoUpdation(Ordinfo.SetGetReducedQty, statusDto.getReducedQty());
                        Ordinfo.SetGetstrOrdStatus = CheckOrdInfoUpdation(Ordinfo.SetGetstrOrdStatus, statusDto.getOrderStatus());
                        Ordinfo.SetGetOrderReplyTime = CheckOrdInfoUpdation(Ordinfo.SetGetOrderReplyTime, statusDto.getOrderReplyTime()).ToString();
                        Ordinfo.SetGetCurrencyCode = CheckOrdInfoUpdation(Ordinfo.SetGetCurrencyCode, statusDto.getCurrencyCode()).ToString();
                        Ordinfo.SetGetChannel = CheckOrdInfoUpdation(Ordinfo.SetGetChannel, statusDto.getChannel()).ToString();
                        Ordinfo.SetGetTriggerPrice = CheckOrdInfoUpdation(Ordinfo.SetGetTriggerPrice, statusDto.getTriggerPrice());
                        Ordinfo.SetGetPrice_cond = CheckOrdInfoUpdation(Ordinfo.SetGetPrice_cond, statusDto.getPriceCondition());
                        Ordinfo.SetGetbIOC = CheckOrdInfoUpdation(Ordinfo.SetGetbIOC, statusDto.getIoc());
                        Ordinfo.SetGetAnywhereTrade = CheckOrdInfoUpdation(Ordinfo.SetGetAnywhereTrade, statusDto.getAnywhereOrder());

                        m_arOrdOneTchDeler.Add(sOrderKey, Ordinfo);
                        // The row number passed is ignored because b_Createnew makes
                        // FillOrderStatusData append at the end.
                        FillOrderStatusData(Ordinfo, 1, true);
                    }
                }
            }
            // The flag is cleared here rather than in OnetouchPendingOrders, so it is also reset
            // after every gap fill from UpdateOnetouchOrders.
            b_IsQueryActive = false;
        }
        #endregion

        /// <summary>
        /// Entry point for live order messages. While a pending-order query is running
        /// (b_IsQueryActive), messages are queued and passed by a worker thread to the UI thread,
        /// so they are applied only after the query result has filled the grid. Otherwise they are
        /// handled at once on the calling thread.
        /// </summary>
        public void UpdateOneTchOrd(OrderStatusDTO StatusDTO)
        {
            if (b_IsQueryActive)
            {
                try
                {
                    // This Monitor pair and the lock in DeQOnetouchOrders use the same queue
                    // object, so an enqueue never overlaps the worker's count check or dequeue.
                    Monitor.Enter(OnetouchOrderQ);
                    OnetouchOrderQ.Enqueue(StatusDTO);
                    Monitor.Exit(OnetouchOrderQ);
                    // A single worker thread is kept. If it is alive, it is blocked in
                    // Thread.Sleep(Timeout.Infinite), and Interrupt wakes it. If it has never started or has
                    // ended, a new one is created.
                    if (OnetouchOrderThread != null)
                    {
                        if (OnetouchOrderThread.IsAlive)
                        {
                            OnetouchOrderThread.Interrupt();
                        }
                        else
                        {
                            OnetouchOrderThread = new Thread(new ThreadStart(DeQOnetouchOrders));
                            OnetouchOrderThread.IsBackground = true;
                            OnetouchOrderThread.Start();
                        }
                    }
                    else
                    {
                        OnetouchOrderThread = new Thread(new ThreadStart(DeQOnetouchOrders));
                        OnetouchOrderThread.IsBackground = true;
                        OnetouchOrderThread.Start();
                    }
                }
                catch (Exception ex)
                {
                    // Failures here only show the stack trace. If Enqueue had already run, the
                    // message stays in the queue for a later wake-up.
                    MessageBox.Show(ex.StackTrace.ToString());
                }
            }
            else
            {
                UpdateOnetouchOrders(StatusDTO);
            }
        }

        /// <summary>
        /// Worker loop that drains OnetouchOrderQ. It sleeps with an infinite timeout until
        /// UpdateOneTchOrd interrupts it, then hands items to the UI thread in arrival order until
        /// the queue is empty. The loop never exits, so the thread lives as long as the process.
        /// </summary>
        private void DeQOnetouchOrders()
        {
            while (true)
            {
                int nQCount;
                lock (OnetouchOrderQ)
                {
                    nQCount = OnetouchOrderQ.Count;
                }
                // The count is read under the lock but the sleep is outside it. An Interrupt that
                // lands between the check and the sleep is held by the runtime and ends the next
                // sleep at once, so the item is not stranded.
                if (nQCount < 1)
                {
                    try
                    {
                        Thread.Sleep(Timeout.Infinite);
                    }
                    catch (ThreadInterruptedException)
                    {
                        // After waking, the loop goes back to re-read the count instead of
                        // dequeuing straight away.
                        continue;
                    }
                }
                // The item is taken from the queue and handed to the UI thread in arrival order,
                // where UpdateOnetouchOrders runs. An item that fails is not tried again.
                Monitor.Enter(OnetouchOrderQ);
                OrderStatusDTO StatusDTO = OnetouchOrderQ.Dequeue();
                Monitor.Exit(OnetouchOrderQ);
                // BeginInvoke does not wait, so the queue can be empty while several posted
                // updates are still waiting to run on the UI thread.
                BeginInvoke(new DoOrderUpdateDelegate(UpdateOnetouchOrders), new object[] { StatusDTO });
            }

        }

        #region One Touch Orders update to Flex
        /// <summary>
        /// Upadate one touch message when new message receive
        /// </summary>
        /// <param name="StatusDTO"></param>
        private bool UpdateOnetouchOrders(OrderStatusDTO StatusDTO) //On receipt of event
        {
            long nTransId = StatusDTO.getTransID();
            int nLeg_No = StatusDTO.getLegNO();
            string sOrderKey = nTransId.ToString().Trim() + nLeg_No.ToString().Trim();
            // Gap detection. With PrvSerialNo at 10, a message numbered 11 passes straight
            // through, while 14 first fetches the range 10 to 14 and adds any orders not yet in
            // the dictionary. PrvSerialNo starts at 0, so the first live message numbered above 1
            // triggers a fetch.
            if (!StatusDTO.getMsgSerialNo().Equals(PrvSerialNo + 1))
            {
                OMSDTO[] oNMSDTO = m_OtReceiver.getOMSOneTouchMessage(PrvSerialNo, StatusDTO.getMsgSerialNo());
                // False keeps existing rows; the call also clears b_IsQueryActive as a side
                // effect.
                GetOneTchOrdDealerRequest(oNMSDTO, false);
                OTLogger.WriteLine(OneTouchLogging.LogType.Info, "One touch order missing messages");
            }
            OrderInfo Ordinfo;
            try
            {
                // A known key updates the stored OrderInfo in place, so any field that is null in
                // this message keeps its previous value through CheckOrdInfoUpdation.
                if (m_arOrdOneTchDeler.ContainsKey(sOrderKey))
                {
                    Ordinfo = m_arOrdOneTchDeler[sOrderKey];
                    Ordinfo.SetGetTransID = nTransId;
                    Ordinfo.SetGetLegNo = nLeg_No;
                    Ordinfo.SetGetOTOslNo = StatusDTO.getOrdReqSerialNo();
                    Ordinfo.SetGetOTRMsgSlNo = StatusDTO.getMsgSerialNo();
                    Ordinfo.SetGetOrderID = CheckOrdInfoUpdation(Ordinfo.SetGetOrderID, StatusDTO.getOrderID()).ToString();
                    Ordinfo.SetGetOrder_type = CheckOrdInfoUpdation(Ordinfo.SetGetOrder_type, StatusDTO.getOrderType());
                    Ordinfo.SetGetOrdering_User_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_User_id, StatusDTO.getEnteringUserCode()).ToString();
                    Ordinfo.SetGetOrdering_client_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_client_id, StatusDTO.getOrderingUserCode()).ToString();
                    Ordinfo.SetGetProduct_type = CheckOrdInfoUpdation(Ordinfo.SetGetProduct_type, StatusDTO.getProductType()).ToString();
                    Ordinfo.SetGetScripCode = CheckOrdInfoUpdation(Ordinfo.SetGetScripCode, StatusDTO.getVenueScripCode()).ToString();
                    Ordinfo.SetGetExchange = CheckOrdInfoUpdation(Ordinfo.SetGetExchange, StatusDTO.getVenueCode()).ToString();
                    Ordinfo.SetGetLookup_symbol = CheckOrdInfoUpdation(Ordinfo.SetGetLookup_symbol, StatusDTO.getSecurityCode()).ToString();
                    Ordinfo.SetGetSegment = CheckOrdInfoUpdation(Ordinfo.SetGetSegment, StatusDTO.getSegment());
                    Ordinfo.SetGetInstType = CheckOrdInfoUpdation(Ordinfo.SetGetInstType, StatusDTO.getInstrumentType()).ToString();
                    Ordinfo.SetGetSeries = CheckOrdInfoUpdation(Ordinfo.SetGetSeries, StatusDTO.getSeries()).ToString();
                    Ordinfo.SetGetStrikePrice = CheckOrdInfoUpdation(Ordinfo.SetGetStrikePrice, StatusDTO.getStrikePrice()).ToString();
                    Ordinfo.SetGetExpDate = CheckOrdInfoUpdation(Ordinfo.SetGetExpDate, StatusDTO.getExpirationDate()).ToString();
                    Ordinfo.SetGetCallPut = CheckOrdInfoUpdation(Ordinfo.SetGetCallPut, StatusDTO.getCallPut()).ToString();
                    Ordinfo.SetGetStyle = CheckOrdInfoUpdation(Ordinfo.SetGetStyle, StatusDTO.getStyle()).ToString();
                    Ordinfo.SetGetQty = CheckOrdInfoUpdation(Ordinfo.SetGetQty, StatusDTO.getQty());
                    Ordinfo.SetGetDiscQty = CheckOrdInfoUpdation(Ordinfo.SetGetDiscQty, StatusDTO.getDiscloseQty());
                    Ordinfo.SetGetPrice = CheckOrdInfoUpdation(Ordinfo.SetGetPrice, StatusDTO.getPrice());
                    Ordinfo.SetGetBookedPrice = CheckOrdInfoUpdation(Ordinfo.SetGetBookedPrice, StatusDTO.getBookedPrice());
                    Ordinfo.SetGetBuy_sell = CheckOrdInfoUpdation(Ordinfo.SetGetBuy_sell, StatusDTO.getBuySell());
                    Ordinfo.SetGetExecAvgRate = CheckOrdInfoUpdation(Ordinfo.SetGetExecAvgRate, StatusDTO.getExecAvgRate());
                    Ordinfo.SetGetExecQty = CheckOrdInfoUpdation(Ordinfo.SetGetExecQty, StatusDTO.getExecQty()).ToString();
                    Ordinfo.SetGetReducedQty = CheckOrdInfoUpdation(Ordinfo.SetGetReducedQty, StatusDTO.getReducedQty());
                    Ordinfo.SetGetstrOrdStatus = CheckOrdInfoUpdation(Ordinfo.SetGetstrOrdStatus, StatusDTO.getOrderStatus()).ToString();
                    Ordinfo.SetGetOrderReplyTime = CheckOrdInfoUpdation(Ordinfo.SetGetOrderReplyTime, StatusDTO.getOrderReplyTime()).ToString();
                    Ordinfo.SetGetCurrencyCode = CheckOrdInfoUpdation(Ordinfo.SetGetCurrencyCode, StatusDTO.getCurrencyCode()).ToString();
                    Ordinfo.SetGetChannel = CheckOrdInfoUpdation(Ordinfo.SetGetChannel, StatusDTO.getChannel()).ToString();
                    Ordinfo.SetGetTriggerPrice = CheckOrdInfoUpdation(Ordinfo.SetGetTriggerPrice, StatusDTO.getTriggerPrice());
                    Ordinfo.SetGetPrice_cond = CheckOrdInfoUpdation(Ordinfo.SetGetPrice_cond, StatusDTO.getPriceCondition()).ToString();
                    Ordinfo.SetGetbIOC = CheckOrdInfoUpdation(Ordinfo.SetGetbIOC, StatusDTO.getIoc());
                    Ordinfo.SetGetAnywhereTrade = CheckOrdInfoUpdation(Ordinfo.SetGetAnywhereTrade, StatusDTO.getAnywhereOrder());

                    // The row is found by transaction ID and leg number. Nothing is redrawn when
                    // no row matches (-1).
                    int Rowsel = GetRowIndex(nTransId, nLeg_No);
                    if (Rowsel > 0)
                    {
                        FillOrderStatusData(Ordinfo, Rowsel, false);
                    }
                }
                else
                {
                    // An unknown key is handled as in GetOneTchOrdDealerRequest: a new OrderInfo,
                    // a dictionary entry and an appended row.
                    Ordinfo = new OrderInfo();
                    Ordinfo.SetGetTransID = nTransId;
                    Ordinfo.SetGetLegNo = nLeg_No;
                    Ordinfo.SetGetOTOslNo = StatusDTO.getOrdReqSerialNo();
                    Ordinfo.SetGetOTRMsgSlNo = StatusDTO.getMsgSerialNo();
                    Ordinfo.SetGetOrderID = CheckOrdInfoUpdation(Ordinfo.SetGetOrderID, StatusDTO.getOrderID()).ToString();
                    Ordinfo.SetGetOrder_type = CheckOrdInfoUpdation(Ordinfo.SetGetOrder_type, StatusDTO.getOrderType());
                    Ordinfo.SetGetOrdering_User_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_User_id, StatusDTO.getEnteringUserCode()).ToString();
                    Ordinfo.SetGetOrdering_client_id = CheckOrdInfoUpdation(Ordinfo.SetGetOrdering_client_id, StatusDTO.getOrderingUserCode()).ToString();
                    Ordinfo.SetGetProduct_type = CheckOrdInfoUpdation(Ordinfo.SetGetProduct_type, StatusDTO.getProductType());
                    Ordinfo.SetGetScripCode = CheckOrdInfoUpdation(Ordinfo.SetGetScripCode, StatusDTO.getVenueScripCode()).ToString();
                    Ordinfo.SetGetExchange = CheckOrdInfoUpdation(Ordinfo.SetGetExchange, StatusDTO.getVenueCode()).ToString();
                    Ordinfo.SetGetLookup_symbol = CheckOrdInfoUpdation(Ordinfo.SetGetLookup_symbol, StatusDTO.getSecurityCode()).ToString();
                    Ordinfo.SetGetSegment = CheckOrdInfoUpdation(Ordinfo.SetGetSegment, StatusDTO.getSegment());
                    Ordinfo.SetGetInstType = CheckOrdInfoUpdation(Ordinfo.SetGetInstType, StatusDTO.getInstrumentType()).ToString();
                    Ordinfo.SetGetSeries = CheckOrdInfoUpdation(Ordinfo.SetGetSeries, StatusDTO.getSeries()).ToString();
                    Ordinfo.SetGetStrikePrice = CheckOrdInfoUpdation(Ordinfo.SetGetStrikePrice, StatusDTO.getStrikePrice()).ToString();
                    Ordinfo.SetGetExpDate = CheckOrdInfoUpdation(Ordinfo.SetGetExpDate, StatusDTO.getExpirationDate()).ToString();
                    Ordinfo.SetGetCallPut = CheckOrdInfoUpdation(Ordinfo.SetGetCallPut, StatusDTO.getCallPut()).ToString();
                    Ordinfo.SetGetStyle = CheckOrdInfoUpdation(Ordinfo.SetGetStyle, StatusDTO.getStyle()).ToString();
                    Ordinfo.SetGetQty = CheckOrdInfoUpdation(Ordinfo.SetGetQty, StatusDTO.getQty());
                    Ordinfo.SetGetDiscQty = CheckOrdInfoUpdation(Ordinfo.SetGetDiscQty, StatusDTO.getDiscloseQty());
                    Ordinfo.SetGetPrice = CheckOrdInfoUpdation(Ordinfo.SetGetPrice, StatusDTO.getPrice());
                    Ordinfo.SetGetBookedPrice = CheckOrdInfoUpdation(Ordinfo.SetGetBookedPrice, StatusDTO.getBookedPrice());
                    Ordinfo.SetGetBuy_sell = CheckOrdInfoUpdation(Ordinfo.SetGetBuy_sell, StatusDTO.getBuySell());
                    Ordinfo.SetGetExecAvgRate = CheckOrdInfoUpdation(Ordinfo.SetGetExecAvgRate, StatusDTO.getExecAvgRate());
                    Ordinfo.SetGetExecQty = CheckOrdInfoUpdation(Ordinfo.SetGetExecQty, StatusDTO.getExecQty());
                    Ordinfo.SetGetReducedQty = CheckOrdInfoUpdation(Ordinfo.SetGetReducedQty, StatusDTO.getReducedQty());
                    Ordinfo.SetGetstrOrdStatus = CheckOrdInfoUpdation(Ordinfo.SetGetstrOrdStatus, StatusDTO.getOrderStatus());
                    Ordinfo.SetGetOrderReplyTime = CheckOrdInfoUpdation(Ordinfo.SetGetOrderReplyTime, StatusDTO.getOrderReplyTime()).ToString();
                    Ordinfo.SetGetCurrencyCode = CheckOrdInfoUpdation(Ordinfo.SetGetCurrencyCode, StatusDTO.getCurrencyCode()).ToString();
                    Ordinfo.SetGetChannel = CheckOrdInfoUpdation(Ordinfo.SetGetChannel, StatusDTO.getChannel()).ToString();
                    Ordinfo.SetGetTriggerPrice = CheckOrdInfoUpdation(Ordinfo.SetGetTriggerPrice, StatusDTO.getTriggerPrice());
                    Ordinfo.SetGetPrice_cond = CheckOrdInfoUpdation(Ordinfo.SetGetPrice_cond, StatusDTO.getPriceCondition());
                    Ordinfo.SetGetbIOC = CheckOrdInfoUpdation(Ordinfo.SetGetbIOC, StatusDTO.getIoc());
                    Ordinfo.SetGetAnywhereTrade = CheckOrdInfoUpdation(Ordinfo.SetGetAnywhereTrade, StatusDTO.getAnywhereOrder());

                    m_arOrdOneTchDeler.Add(sOrderKey, Ordinfo);
                    FillOrderStatusData(Ordinfo, 1, true);
                }
                OneTouchMsgReceiveAcceptLog("Receive One Touch order ", Ordinfo);
                // Advanced only when the message was applied without an exception. A failing
                // message leaves PrvSerialNo unchanged, so the next message sees a gap and
                // refetches from the old number.
                PrvSerialNo = StatusDTO.getMsgSerialNo();

                // Sound and popup run after the serial is stored, for both new and updated orders.
                if (b_IsPlaySound)
                {
                    PalySound();
                }

                if (b_IsShowPopup)
                {

                    ShowOTOrderPopupNotify(Ordinfo.SetGetOrdering_User_id);
                }
                return true;

            }
            catch
            {
                // A failed message only shows this box and returns false.
                MessageBox.Show("One touch order window updation exception", "One touch order Updation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

        }
        #endregion
        /// <summary>
        /// Play Notify Sound
        /// </summary>
        private void PalySound()
        {
            // The configured file is loaded from the application folder on every call. Load blocks
            // until the file is read, and Play then plays it asynchronously. Any failure, such as
            // a missing file, is ignored.
            try
            {
                System.Media.SoundPlayer m_SoundPlayer = new System.Media.SoundPlayer();
                AppDomain CurrentDomain = AppDomain.CurrentDomain;
                string DownloadPath = CurrentDomain.BaseDirectory + OTsettings.NotifyFileName;
                m_SoundPlayer.SoundLocation = DownloadPath;
                m_SoundPlayer.Load();
                m_SoundPlayer.Play();
            }
            catch
            {


            }
        }
        /// <summary>
        /// Show popup messae when receive order message
        /// </summary>
        /// <param name="strDealer"></param>
        private void ShowOTOrderPopupNotify(string strDealer)
        {

            // The popup names the entering user code held in SetGetOrdering_User_id.
            string strOTMessage = "One touch order received from " + strDealer;
            m_OtReceiver.ShowOTOrderMessage("One Touch Order", strOTMessage, System.Drawing.Color.DarkOliveGreen);
        }

        /// <summary>
        /// Delagate for flex updation
        /// </summary>
        /// <param name="Ordinfo"></param>
        /// <param name="RowNo"></param>
        /// <param name="b_Createnew"></param>
        private delegate void DoStatusUpdateDelegate(OrderInfo Ordinfo, Int32 RowNo, bool b_Createnew);

        /// <summary>
        /// Signature used by DeQOnetouchOrders to post UpdateOnetouchOrders onto the UI thread;
        /// BeginInvoke discards the bool result.
        /// </summary>
        private delegate bool DoOrderUpdateDelegate(OrderStatusDTO StatusDTO);
        /// <summary>
        /// Set data to flex
        /// </summary>
        /// <param name="Ordinfo"></param>
        /// <param name="RowNo"></param>
        /// <param name="b_Createnew"></param>
        private void FillOrderStatusData(OrderInfo Ordinfo, Int32 RowNo, bool b_Createnew)
        {
            try
            {
                #region set data to flex
                // Calls from other threads are re-posted to the UI thread with the same arguments
                // and return at once, so the grid is only touched on the thread that owns it.
                if (InvokeRequired)
                {
                    DoStatusUpdateDelegate mydel = new DoStatusUpdateDelegate(FillOrderStatusData);
                    BeginInvoke(mydel, new object[] { Ordinfo, RowNo, b_Createnew });
                }
                else
                {
                    // When the form is hidden, the receiver's CloseOTOrder is called before the
                    // form is brought to the front.
                    if (!Visible)
                    {
                        m_OtReceiver.CloseOTOrder();
                    }
                    BringToFront();
                    btnAccept.Enabled = true;
                    btnReject.Enabled = true;

                    // For a new row the RowNo argument is replaced by the current row count, which
                    // appends after the last data row. With only the header present, Rows is 1 and
                    // the new row becomes row 1.
                    if (b_Createnew)
                    {
                        RowNo = fgcOneTchDealer.Rows;
                        fgcOneTchDealer.AddItem("", RowNo);
                    }

                    fgcOneTchDealer.SetData(RowNo, "transNO", Ordinfo.SetGetTransID);
                    fgcOneTchDealer.SetData(RowNo, "legNo", Ordinfo.SetGetLegNo);
                    fgcOneTchDealer.SetData(RowNo, "exchange", Ordinfo.SetGetExchange);
                    fgcOneTchDealer.SetData(RowNo, "price", Ordinfo.SetGetPrice);
                    fgcOneTchDealer.SetData(RowNo, "orderQty", Ordinfo.SetGetQty);
                    fgcOneTchDealer.SetData(RowNo, "symbol", Ordinfo.SetGetLookup_symbol);
                    fgcOneTchDealer.SetData(RowNo, "ordID", Ordinfo.SetGetOrderID);
                    fgcOneTchDealer.SetData(RowNo, "clientID", Ordinfo.SetGetOrdering_client_id);
                    fgcOneTchDealer.SetData(RowNo, "ordUserId", Ordinfo.SetGetOrdering_User_id);
                    fgcOneTchDealer.SetData(RowNo, "product", Ordinfo.SetGetProduct_type);
                    fgcOneTchDealer.SetData(RowNo, "priceCond", Ordinfo.SetGetPrice_cond);
                    fgcOneTchDealer.SetData(RowNo, "instType", Ordinfo.SetGetInstType);
                    fgcOneTchDealer.SetData(RowNo, "series", Ordinfo.SetGetSeries);
                    String orderType = "";
                    // Order types other than new, modify and cancel leave the column blank.
                    switch ((OMSMessagingAPI.Messages.FieldType.OrderTypeValue)Ordinfo.SetGetOrder_type)
                    {
                        case OMSMessagingAPI.Messages.FieldType.OrderTypeValue.NEW_ORDER:
                            orderType = "NEW";
                            break;

                        case OMSMessagingAPI.Messages.FieldType.OrderTypeValue.MODIFY_ORDER:
                            orderType = "MODIFY";
                            break;
                        case OMSMessagingAPI.Messages.FieldType.OrderTypeValue.CANCEL_ORDER:
                            orderType = "CANCEL";
                            break;
                    }
                    fgcOneTchDealer.SetData(RowNo, "OrderType", orderType);


                    // A strike price of zero or less leaves the cell untouched, so non-option rows
                    // show nothing there.
                    if ((double)Ordinfo.SetGetStrikePrice > 0)
                    {
                        fgcOneTchDealer.SetData(RowNo, "strikePrice", Ordinfo.SetGetStrikePrice);
                    }
                    if ((DateTime)Ordinfo.SetGetExpDate != DateTime.MinValue && Ordinfo.SetGetExpDate != null && !Ordinfo.SetGetExpDate.Equals(""))
                    {
                        DateTime dtExpiry = (DateTime)Ordinfo.SetGetExpDate;
                        // Expiry text is the day number, then the MonthType name for the month
                        // number, then the last two digits of the year, with no separators.
                        string s = dtExpiry.Day.ToString() + ((MonthType)dtExpiry.Month).ToString() + (dtExpiry.Year.ToString()).Substring(2, 2);
                        fgcOneTchDealer.SetData(RowNo, "expDate", s);
                    }
                    fgcOneTchDealer.SetData(RowNo, "callPut", Ordinfo.SetGetCallPut);
                    fgcOneTchDealer.SetData(RowNo, "style", Ordinfo.SetGetStyle);
                    fgcOneTchDealer.SetData(RowNo, "buySell", Ordinfo.SetGetBuy_sell);

                    // The reply time is parsed with DateTime.Parse under the current culture and
                    // shown with milliseconds after a colon. A string that does not parse throws
                    // into the catch, which logs the error and leaves the remaining cells of the
                    // row unset.
                    if (Ordinfo.SetGetOrderReplyTime != null && !Ordinfo.SetGetOrderReplyTime.Equals(""))
                        fgcOneTchDealer.SetData(RowNo, "OrdReplyTime", System.DateTime.Parse(Ordinfo.SetGetOrderReplyTime).ToString("dd/MM/yyyy HH:mm:ss:fff"));
                    fgcOneTchDealer.SetData(RowNo, "currCode", Ordinfo.SetGetCurrencyCode);
                    fgcOneTchDealer.SetData(RowNo, "channel", Ordinfo.SetGetChannel);
                    fgcOneTchDealer.SetData(RowNo, "Segment", Ordinfo.SetGetSegment);
                    fgcOneTchDealer.SetData(RowNo, "discQty", Ordinfo.SetGetDiscQty);


                    // Every fill moves the selection back to the first data row, which is the row
                    // Accept, Reject and the auto-accept timer act on.
                    if (fgcOneTchDealer.Rows > 1)
                    {
                        fgcOneTchDealer.Select(1, 1);
                        fgcOneTchDealer.Focus();
                    }

                    // Restarts auto-accept after the tick handler has stopped it for an empty
                    // grid. AutoSubmitOTOrders does nothing unless b_AutoSubmit is set.
                    if (m_AutoSubmitTimer == null)
                    {
                        AutoSubmitOTOrders();
                    }

                }
                #endregion
            }
            catch (Exception ex)
            {
                OTLogger.WriteLine(OneTouchLogging.LogType.Error, "One touch order flex updation error" + ex.Message);
            }
        }

        /// <summary>
        /// Get Row index based transno and leg no
        /// </summary>
        /// <param name="TransNo"></param>
        /// <param name="LegNo"></param>
        /// <returns></returns>
        private int GetRowIndex(long TransNo, int LegNo)
        {
            // Linear scan of the data rows, starting after header row 0. A cell that does not
            // parse counts as 0, the first matching row wins, and -1 means no row matched.
            long nTransId;
            int nLegNo;
            int Tranno_col = fgcOneTchDealer.ColumnCollection.IndexOf("transNO");
            int Legno_col = fgcOneTchDealer.ColumnCollection.IndexOf("legNo");
            for (int i = 1; i < fgcOneTchDealer.Rows; i++)
            {
                Int64.TryParse(fgcOneTchDealer.GetData(i, Tranno_col).ToString(), out nTransId);
                Int32.TryParse(fgcOneTchDealer.GetData(i, Legno_col).ToString(), out nLegNo);
                if (nTransId == TransNo && nLegNo == LegNo)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Get Tranno
        /// </summary>
        /// <returns></returns>
        private string GetTransId()
        {
            // Returns an empty string when there is no data row or no current row. The key lookup
            // in Accept and Reject then fails and they return early.
            string sTransId = "";

            if (fgcOneTchDealer.Rows > 1 && fgcOneTchDealer.Row > 0)
            {
                sTransId = fgcOneTchDealer.GetData(fgcOneTchDealer.Row, "transNO").ToString().Trim();
            }
            return sTransId;
        }

        private string GetLegNo()
        {
            string sLegNo = "";

            if (fgcOneTchDealer.Rows > 1 && fgcOneTchDealer.Row > 0)
            {
                sLegNo = fgcOneTchDealer.GetData(fgcOneTchDealer.Row, "legNo").ToString().Trim();
            }
            return sLegNo;
        }

        /// <summary>
        /// Remove row after accept and reject
        /// </summary>
        private void RemoveRow()
        {
            // Order matters here: the key is read from the current row before RemoveItem shifts
            // the rows below it.
            try
            {
                if (fgcOneTchDealer.Rows > 1 && fgcOneTchDealer.Row > 0)
                {
                    string OrderID = GetTransId() + GetLegNo();
                    if (m_arOrdOneTchDeler.ContainsKey(OrderID))
                    {
                        m_arOrdOneTchDeler.Remove(OrderID);
                    }
                    fgcOneTchDealer.RemoveItem(fgcOneTchDealer.Row);

                }

                // After a removal the first remaining row is selected. When the last row is gone,
                // both buttons are disabled until FillOrderStatusData enables them again.
                if (fgcOneTchDealer.Rows > 1 && fgcOneTchDealer.Row > 0)
                {
                    fgcOneTchDealer.Select(1, 1);
                }
                else
                {
                    btnAccept.Enabled = false;
                    btnReject.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                OTLogger.WriteLine(OneTouchLogging.LogType.Error, "One touch order flex updation error" + ex.Message);
            }
        }

        private void OnOneTchOrdAccept_Click(object sender, EventArgs e)
        {
            AcceptOTOrders();
        }

        #region Accept one touch Order
        /// <summary>
        /// Accept one touch order
        /// </summary>
        private void AcceptOTOrders()
        {
            // Acts on the current grid row, whether called from the button, the menu or the
            // auto-accept timer. The reply type is set on the stored OrderInfo before sending,
            // then the row and the dictionary entry are removed, and the same object is logged.
            if (!m_arOrdOneTchDeler.ContainsKey(GetTransId() + GetLegNo()))
            {
                return;
            }
            OrderInfo Ordinfo = m_arOrdOneTchDeler[GetTransId() + GetLegNo()];
            Ordinfo.SetGetOTOrdReceiverRpl_type = OMSMessagingAPI.Messages.FieldType.OtReplyTypeValue.ACCEPT;
            m_OtReceiver.SendAcceptOTOrder(Ordinfo);
            RemoveRow();
            OneTouchMsgReceiveAcceptLog("Accept One Touch order", Ordinfo);
        }
        #endregion

        #region Reject one touch Order
        /// <summary>
        /// Reject one touch order
        /// </summary>
        private void OnOneTchOrdReject_Click(object sender, EventArgs e)
        {
            // The reply type and the dialog text are written to the stored OrderInfo before the
            // cancel check. A cancelled dialog therefore leaves them set while the order stays
            // pending in the grid.
            if (!m_arOrdOneTchDeler.ContainsKey(GetTransId() + GetLegNo()))
            {
                return;
            }

            OrderInfo Ordinfo = m_arOrdOneTchDeler[GetTransId() + GetLegNo()];
            Ordinfo.SetGetOTOrdReceiverRpl_type = OMSMessagingAPI.Messages.FieldType.OtReplyTypeValue.REJECT;
            OneTchRejectMsg frm = new OneTchRejectMsg();
            // ShowDialog blocks until the reject message dialog closes.
            frm.ShowDialog();
            Ordinfo.SetGetErrorData = frm.GetRejectMsg();

            if (frm.Is_Cancled)
            {
                return;
            }
            m_OtReceiver.SendRejectOTOrder(Ordinfo);
            RemoveRow();
            OneTouchMsgReceiveAcceptLog("Reject One Touch order", Ordinfo);

        }
        #endregion

        /// <summary>
        /// Check previous message is updated to current
        /// </summary>
        /// <param name="OldVal"></param>
        /// <param name="NewVal"></param>
        /// <returns></returns>
        private object CheckOrdInfoUpdation(object OldVal, object NewVal)
        {
            // The result is NewVal if it is not null, otherwise OldVal if it is not null,
            // otherwise the empty string. For example, (5, null) gives 5, (5, 7) gives 7, and
            // (null, null) gives "", which shows as blank text.
            object val = "";
            if (OldVal != null)
            {
                if (NewVal == null)
                {
                    return OldVal;
                }
                else
                {
                    return NewVal;
                }
            }
            else
            {
                if (NewVal == null)
                {
                    return val;
                }
                return NewVal;
            }
        }

        private void OneTouchOrder_KeyDown(object sender, KeyEventArgs e)
        {
            // Because KeyPreview is on, Escape reaches this handler even when the grid has focus.
            // Handled stays false, so the key still goes on to the focused control.
            if (e.KeyCode == Keys.Escape)
            {
                e.Handled = false;
                m_OtReceiver.CloseOTOrder();
            }
        }

        /// <summary>
        /// Refresh fields
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cmdRefresh_Click(object sender, EventArgs e)
        {
            OnetouchPendingOrders();
        }

        /// <summary>
        /// Get pending one touch order and show it to window
        /// </summary>
        public void OnetouchPendingOrders()
        {
            try
            {
                // The request carries serial range 0 to 0, the login ID, the one-touch flag and
                // the session key. The response's DTO array then replaces the grid contents
                // through GetOneTchOrdDealerRequest with true.
                if (DealerType == 2) //ReceiverOTOrders
                {
                    // Set before the request, so live messages arriving during the round trip are
                    // queued instead of being applied while the list is rebuilt.
                    b_IsQueryActive = true;
                    OmsMessagesReguest omsMessageReq = new OmsMessagesReguest();
                    omsMessageReq.setFromSerialNo(0);
                    omsMessageReq.setToSerialNo(0);
                    omsMessageReq.setUserCode(loginID);
                    omsMessageReq.setOneTouchOrder(1); //For ommsReport to find out one touch orders.
                    omsMessageReq.getDTOHeader().setSessionKey(OmsSesssionKey);
                    ReportResponse reportResponse = m_OtReceiver.ReceiveOTOrder(omsMessageReq);
                    OTLogger.WriteLine(OneTouchLogging.LogType.Error, "Onetouch Order message Sync start");
                    GetOneTchOrdDealerRequest(reportResponse.getDtoArray(), true);



                }
            }
            catch (FrontEndException e)
            {
                // Only FrontEndException is caught, and b_IsQueryActive is not reset on this path.
                OTLogger.WriteLine(OneTouchLogging.LogType.Error, "Error in Onetouch Order message Sync " + e.Message);
            }
        }

        /// <summary>
        /// Message serial of the last live message applied. It starts at 0 and is advanced only by
        /// UpdateOnetouchOrders.
        /// </summary>
        internal Int64 PrvSerialNo = 0;

        /// <summary>
        /// Onetouchorder win load, ser properities from setteing and set value
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OneTouchOrder_Load(object sender, EventArgs e)
        {
            try
            {
                // Restores the saved column layout, reads the sound and popup settings, and starts
                // auto-accept if it is enabled. Any exception is only logged.
                saveandrestore = new SaveAndRestore3();
                colDetails = new Dictionary<string, bool>();

                string pWrkSpcPath = "";
                string wrkSpcName = "";

                C1.Win.C1FlexGrid.Classic.C1FlexGridClassic pfg = new C1.Win.C1FlexGrid.Classic.C1FlexGridClassic();
                List<string> colName = new List<string>();
                List<int> colWidths = new List<int>();

                if (pWrkSpc != null && pWrkSpc.m_wrkSpcStyle.ToString() == "STYLE_CASCADE")
                    wrkSpcName = pWrkSpc.m_wrkSpcName;

                // LoadCols fills colDetails with column name to shown flag, and fills colWidths,
                // which the loop below reads by position among the shown columns.
                saveandrestore.LoadCols(this.Name, fgcOneTchDealer, pfg, ref colDetails, ref colWidths, ref colName, false, ref pWrkSpcPath, wrkSpcName);

                //R045
                contextmnuNotifySoundOnOff.Checked = OTsettings.IsNotyfy;
                // NotifySound also saves the flag back to the settings and sets the speaker icon.
                NotifySound(contextmnuNotifySoundOnOff.Checked);

                contextmnuShowPopupMessage.Checked = OTsettings.ShowPopup;
                b_IsShowPopup = contextmnuShowPopupMessage.Checked;
                AutoSubmitOTOrders();


                // Shown columns are moved, in colDetails order, to positions 0, 1, 2 and on, each
                // taking the width at that position; hidden ones are only hidden. For example,
                // keys A shown, B hidden, C shown put A at 0 and C at 1 with colWidths[0] and
                // colWidths[1].
                int i = 0;
                foreach (string colname in colDetails.Keys)
                {

                    bool b_IsShow = colDetails[colname];
                    int Cl_ind = fgcOneTchDealer.get_ColIndex(colname);
                    fgcOneTchDealer.set_ColHidden(Cl_ind, !b_IsShow);
                    if (b_IsShow)
                    {
                        fgcOneTchDealer.ColumnCollection.Move(Cl_ind, i);
                        fgcOneTchDealer.set_ColWidth(i, colWidths[i]);
                        i++;
                    }
                }
            }
            catch (Exception ex)
            {
                OTLogger.WriteLine(OneTouchLogging.LogType.Error, "Error in Onetouch Order message Sync " + ex.Message);
            }
        }

        private void OneTouchOrder_Activated(object sender, EventArgs e)
        {

        }

        #region Notify sound options events
        /// <summary>
        /// Turn On/Off sound click events
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void On_NotifysoundOnOff_click(object sender, EventArgs e)
        {
            // Flips the menu check and applies it; NotifySound saves the new value at once.
            contextmnuNotifySoundOnOff.Checked = !contextmnuNotifySoundOnOff.Checked;
            NotifySound(contextmnuNotifySoundOnOff.Checked);
        }

        /// <summary>
        /// On Off Notify sounds based on values.
        /// </summary>
        /// <param name="b_Notify"></param>
        private void NotifySound(bool b_Notify)
        {

            // b_IsPlaySound is the flag UpdateOnetouchOrders reads. The setting is saved on every
            // call, including the one from Load.
            b_IsPlaySound = b_Notify;
            OTsettings.IsNotyfy = b_Notify;
            OTsettings.Save();
            if (b_Notify)
            {
                lblMute.Image = OneTouch.Properties.Resources.sound;
            }
            else
            {
                lblMute.Image = OneTouch.Properties.Resources.sound_mute;
            }
        }

        /// <summary>
        /// Change Notify sound
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void mnuChangeNotifySound_Click(object sender, EventArgs e)
        {
            try
            {
                bool b_ImportFlag;
                AppDomain CurrentDomain = AppDomain.CurrentDomain;
                // Path of the sound currently in use, built the same way as in PalySound.
                string ExportPath = CurrentDomain.BaseDirectory + OTsettings.NotifyFileName;
                OpenFileDialog wrkspcFileBrowse = new OpenFileDialog();
                wrkspcFileBrowse.Filter = "(*.wav)|*.wav";
                wrkspcFileBrowse.Title = "Save Notify Sound";
                if (wrkspcFileBrowse.ShowDialog() == DialogResult.OK)
                {
                    string selectedNotifyPath = wrkspcFileBrowse.FileName;

                    string[] fileName_arr = selectedNotifyPath.Split('\\');
                    // The file name is the last backslash-separated part of the chosen path.
                    string fileName = fileName_arr[fileName_arr.Length - 1];

                    string DownloadPath = CurrentDomain.BaseDirectory + @"\" + fileName;
                    // Choosing the file already in use is refused, since the step below deletes
                    // the current file before copying.
                    if (selectedNotifyPath.Equals(ExportPath))
                    {
                        b_ImportFlag = true;
                        MessageBox.Show("Error in file or folder.", "Import Path Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                    else
                    {
                        b_ImportFlag = false;
                    }

                    if (!b_ImportFlag)
                    {
                        // The old file is deleted first, then the chosen one is copied into the
                        // application folder under its own name. File.Copy without overwrite
                        // throws if that name already exists, and the catch below logs after the
                        // delete has already run.
                        File.Delete(ExportPath);
                        File.Copy(selectedNotifyPath, DownloadPath);
                        MessageBox.Show("Notify sound saved successfully", "File modified", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        // The setting changes only after the copy succeeds, so PalySound keeps the
                        // old name if any earlier step throws.
                        OTsettings.NotifyFileName = fileName;
                        OTsettings.Save();
                    }
                    else
                    {
                        return;
                    }
                }
                // Puts the process working directory back to the application folder, which the
                // file dialog may change.
                Environment.CurrentDirectory = CurrentDomain.BaseDirectory;

            }
            catch
            {
                OTLogger.WriteLine(OneTouchLogging.LogType.Error, "Error in import workspace");
            }
        }

        #endregion

        /// <summary>
        /// Enable disable popup message
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void contextmnuShowPopupMessage_Click(object sender, EventArgs e)
        {
            // Same pattern as the sound toggle: flip the check, apply it to b_IsShowPopup, and
            // save it.
            contextmnuShowPopupMessage.Checked = !contextmnuShowPopupMessage.Checked;
            b_IsShowPopup = contextmnuShowPopupMessage.Checked;
            OTsettings.ShowPopup = b_IsShowPopup;
            OTsettings.Save();
        }

        private void AutoSubmitOTOrders()
        {
            try
            {
                // Creates a WinForms timer, so ticks run on the UI thread, with the interval in
                // milliseconds parsed from AutoSubmitTime; "300" gives a tick every 300 ms.
                // Non-numeric text fails before the timer is made. An interval below 1 is rejected
                // by the Timer after it is assigned, leaving an unstarted timer in
                // m_AutoSubmitTimer. Both errors are swallowed.
                if (b_AutoSubmit)
                {
                    double Time = Double.Parse(AutoSubmitTime);
                    m_AutoSubmitTimer = new System.Windows.Forms.Timer();
                    m_AutoSubmitTimer.Tick += new EventHandler(AutoSubmitTimer_Tick);
                    m_AutoSubmitTimer.Interval = (int)Time;
                    m_AutoSubmitTimer.Start();
                }
            }
            catch
            {

            }
        }

        private void AutoSubmitTimer_Tick(object sender, EventArgs e)
        {
            // Each tick accepts the selected row, which is row 1 after any fill or removal, so
            // pending orders drain one per tick. Three rows at 300 ms are gone after three ticks,
            // and the next tick finds only the header.
            if (fgcOneTchDealer.Rows > 1)
            {
                AcceptOTOrders();
            }
            else
            {
                // With the grid empty, the timer is stopped, disposed and nulled so that the next
                // FillOrderStatusData can start a fresh one.
                if (m_AutoSubmitTimer != null)
                {
                    m_AutoSubmitTimer.Stop();
                    m_AutoSubmitTimer.Dispose();
                    m_AutoSubmitTimer = null;
                }
            }
        }

        public void ChangeAcceptTime(bool AutoSubmit, string Time)
        {
            // Only stores the values. A running timer keeps its old interval, and the new values
            // take effect when AutoSubmitOTOrders next creates a timer.
            b_AutoSubmit = AutoSubmit;
            AutoSubmitTime = Time;
        }

        public void OneTouchMsgReceiveAcceptLog(string m_orderType, OrderInfo NewOrdInfo)
        {
            try
            {
                // Writes one line per order. The Symbol part joins symbol, instrument type,
                // expiry, strike, call/put and style with no separators. A null field whose
                // ToString is called throws, and the empty catch then drops the whole line.
                OTLogger.WriteLine(OneTouchLogging.LogType.Info, m_orderType + " Message = { LoginID =\"" + NewOrdInfo.SetGetOrdering_User_id + "\" Ordering client ID =\"" + NewOrdInfo.SetGetOrdering_client_id + "\" Segment = \"" + NewOrdInfo.SetGetSegment + "\" Exchange =\"" + NewOrdInfo.SetGetExchange + "\" Symbol =\"" + NewOrdInfo.SetGetLookup_symbol + NewOrdInfo.SetGetInstType + NewOrdInfo.SetGetExpDate.ToString() + NewOrdInfo.SetGetStrikePrice + NewOrdInfo.SetGetCallPut + NewOrdInfo.SetGetStyle + "\" Scrip code =" + NewOrdInfo.SetGetScripCode + " Disc Qty =" + NewOrdInfo.SetGetDiscQty.ToString() + " Client type =\"" + NewOrdInfo.SetGetClient_type + "\" Buy/Sell =\"" + NewOrdInfo.SetGetBuy_sell.ToString() + "\" IOC =\"" + NewOrdInfo.SetGetbIOC + "\" Product type =\"" + NewOrdInfo.SetGetProduct_type.ToString() + "\" Price condition =\"" + NewOrdInfo.SetGetPrice_cond.ToString() + "\" Price =" + NewOrdInfo.SetGetPrice.ToString() + " Qty =" + NewOrdInfo.SetGetQty.ToString() + " Trigger Price =" + NewOrdInfo.SetGetTriggerPrice.ToString() + " Time Condition =\"" + NewOrdInfo.SetGetTime_cond.ToString() + "\"}\r\n");
            }
            catch
            {
            }
        }

        /// <summary>
        /// To add or remove cols using fieldchooser
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void mnufieldchooser_Click(object sender, EventArgs e)
        {
            // A fresh SaveAndRestore3 replaces the one made in Load. The chooser gets this form,
            // the grid and the width map filled in the constructor.
            saveandrestore = new SaveAndRestore3();
            AddRemoveCols AddRemove = new AddRemoveCols();
            AddRemove.AddColumnToList(this, ref fgcOneTchDealer, ref col_width, saveandrestore);
        }

        /// <summary>
        /// Speaker icon in the bottom bar; NotifySound swaps its image between the sound and muted
        /// pictures.
        /// </summary>
        private Label lblMute;
        private ToolStripMenuItem contextmnufieldchooser;
    }
}
