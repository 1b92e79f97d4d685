/*
 * Lets a user type a message of up to 1000 characters, optionally tie it to an instrument picked
 * through cascading combo boxes (venue, instrument type, symbol, series, expiry, strike, option
 * type), add an optional buy/sell side and a "valid upto" date, and send it. Sending publishes a
 * pipe-separated text to "SERVER.RESPONSE" through MessageTransporter, then posts a
 * MESSENGER_INSERTMESSAGE report request to the OMS service and reports the returned error code.
 * Every lookup goes through Trading.MdiTrading.CurrentExchanges, keyed by the venue text. A venue
 * change flows through ChangeExchange, an instrument type change through ChangeInst_Type, and a
 * symbol change through Symbol_Change. These fill the dependent lists via ExchangeHelper calls
 * that write into the shared a_SymList, a_DateList and a_strikeList buffers. The str_SelExg and
 * str_SelInstType fields stop the many SelectedIndexChanged handlers from reloading lists that are
 * already current.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Apache.NMS;
using OMSMessagingAPI.Messages.Report.Request;
using SubscribSymbols.gclass; using Trading = SubscribSymbols.gclass;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Messages;

namespace FlipMessenger
{
    /// <summary>
    /// Fixed-size dialog with no maximize or minimize box and no taskbar entry. The Close button
    /// and the Escape key both close it; KeyPreview lets the form see Escape before the focused
    /// control does.
    /// </summary>
    public class frmadminMessage : Form
    {
        private System.Windows.Forms.Panel panelBottom;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Button btnSend;
        private System.Windows.Forms.Label lblStatusMessage;
        private System.Windows.Forms.TextBox textResearchMessage;
        private System.Windows.Forms.CheckBox chkWatchCreationMessage;
        private System.Windows.Forms.ComboBox cmbSymbol;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.ComboBox cmbVenue;
        private System.Windows.Forms.Panel panelCenter;
        private System.Windows.Forms.GroupBox gpboxVenue;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmbSeries;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblInstType;
        private System.Windows.Forms.ComboBox cmbExpDate;
        private System.Windows.Forms.ComboBox cmbStrike;
        private System.Windows.Forms.ComboBox cmbInstType;
        private System.Windows.Forms.ComboBox cmbOptType;
        private System.Windows.Forms.ComboBox cmbBuySell;
        /// <summary>
        /// Read only when chkValidUpto is checked. SendMessage keeps just the day part of its value
        /// and formats it as yyyy-MM-dd.
        /// </summary>
        public System.Windows.Forms.DateTimePicker dateTimePickerValidUpto;
        private System.Windows.Forms.GroupBox gpsbuysell;
        private System.Windows.Forms.Panel panelTop;
        private System.Windows.Forms.CheckBox chkBuySell;
        private System.Windows.Forms.Label lblMessage;
        private System.Windows.Forms.CheckBox chkValidUpto;

        /// <summary>
        /// Dispose releases this container only when it is non-null, and InitializeComponent never
        /// assigns it.
        /// </summary>
        private System.ComponentModel.IContainer components=null;
        #region Form Utility's
        string strMessageUrl = "";
        /// <summary>
        /// Standard designer dispose: managed components are released only when disposing is true,
        /// then the base form cleans up its own handles.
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
        /// Builds the layout. panelTop (docked top) holds the message box. panelCenter (docked
        /// bottom, 52 high) holds the instrument group and the buy/sell group. panelBottom holds
        /// the status label and the buttons. The watch checkbox sits on the form itself, so it
        /// stays visible when HidePanel hides panelCenter. The event wiring here is what drives the
        /// cascade between the combo boxes. cmbSymbol is the only editable, upper-cased combo, and
        /// its two design-time items are replaced whenever symbols are loaded.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmadminMessage));
            this.panelBottom = new System.Windows.Forms.Panel();
            this.lblStatusMessage = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnSend = new System.Windows.Forms.Button();
            this.textResearchMessage = new System.Windows.Forms.TextBox();
            this.chkWatchCreationMessage = new System.Windows.Forms.CheckBox();
            this.cmbSymbol = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.cmbVenue = new System.Windows.Forms.ComboBox();
            this.panelCenter = new System.Windows.Forms.Panel();
            this.gpsbuysell = new System.Windows.Forms.GroupBox();
            this.chkValidUpto = new System.Windows.Forms.CheckBox();
            this.chkBuySell = new System.Windows.Forms.CheckBox();
            this.dateTimePickerValidUpto = new System.Windows.Forms.DateTimePicker();
            this.cmbBuySell = new System.Windows.Forms.ComboBox();
            this.gpboxVenue = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbSeries = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblInstType = new System.Windows.Forms.Label();
            this.cmbExpDate = new System.Windows.Forms.ComboBox();
            this.cmbStrike = new System.Windows.Forms.ComboBox();
            this.cmbInstType = new System.Windows.Forms.ComboBox();
            this.cmbOptType = new System.Windows.Forms.ComboBox();
            this.panelTop = new System.Windows.Forms.Panel();
            this.lblMessage = new System.Windows.Forms.Label();
            this.panelBottom.SuspendLayout();
            this.panelCenter.SuspendLayout();
            this.gpsbuysell.SuspendLayout();
            this.gpboxVenue.SuspendLayout();
            this.panelTop.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelBottom
            // 
            this.panelBottom.Controls.Add(this.lblStatusMessage);
            this.panelBottom.Controls.Add(this.btnClose);
            this.panelBottom.Controls.Add(this.btnSend);
            this.panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelBottom.Location = new System.Drawing.Point(0, 205);
            this.panelBottom.Name = "panelBottom";
            this.panelBottom.Size = new System.Drawing.Size(602, 27);
            this.panelBottom.TabIndex = 1;
            // 
            // lblStatusMessage
            // 
            this.lblStatusMessage.AutoSize = true;
            this.lblStatusMessage.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblStatusMessage.Location = new System.Drawing.Point(9, 7);
            this.lblStatusMessage.Name = "lblStatusMessage";
            this.lblStatusMessage.Size = new System.Drawing.Size(35, 13);
            this.lblStatusMessage.TabIndex = 3;
            this.lblStatusMessage.Text = "label1";
            // 
            // btnClose
            // 
            this.btnClose.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClose.Location = new System.Drawing.Point(537, 2);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(55, 23);
            this.btnClose.TabIndex = 11;
            this.btnClose.Text = "&Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnSend
            // 
            this.btnSend.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSend.Location = new System.Drawing.Point(477, 2);
            this.btnSend.Name = "btnSend";
            this.btnSend.Size = new System.Drawing.Size(55, 23);
            this.btnSend.TabIndex = 10;
            this.btnSend.Text = "&Send";
            this.btnSend.UseVisualStyleBackColor = true;
            this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
            // 
            // textResearchMessage
            // 
            this.textResearchMessage.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.textResearchMessage.Location = new System.Drawing.Point(6, 17);
            this.textResearchMessage.MaxLength = 1000;
            this.textResearchMessage.Multiline = true;
            this.textResearchMessage.Name = "textResearchMessage";
            this.textResearchMessage.Size = new System.Drawing.Size(590, 115);
            this.textResearchMessage.TabIndex = 2;
            // 
            // chkWatchCreationMessage
            // 
            this.chkWatchCreationMessage.AutoSize = true;
            this.chkWatchCreationMessage.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkWatchCreationMessage.Location = new System.Drawing.Point(6, 136);
            this.chkWatchCreationMessage.Name = "chkWatchCreationMessage";
            this.chkWatchCreationMessage.Size = new System.Drawing.Size(91, 17);
            this.chkWatchCreationMessage.TabIndex = 0;
            this.chkWatchCreationMessage.Text = "Create watch";
            this.chkWatchCreationMessage.UseVisualStyleBackColor = true;
            this.chkWatchCreationMessage.CheckedChanged += new System.EventHandler(this.chkWatchCreationMessage_CheckedChanged);
            // 
            // cmbSymbol
            // 
            this.cmbSymbol.FormattingEnabled = true;
            this.cmbSymbol.Items.AddRange(new object[] {
            "CASH",
            "INTRADAY"});
            this.cmbSymbol.Location = new System.Drawing.Point(130, 25);
            this.cmbSymbol.Name = "cmbSymbol";
            this.cmbSymbol.Size = new System.Drawing.Size(80, 21);
            this.cmbSymbol.TabIndex = 3;
            this.cmbSymbol.Leave += new System.EventHandler(this.cmbSymbol_Leave);
            this.cmbSymbol.SelectionChangeCommitted += new System.EventHandler(this.cmbSymbol_SelectionChangeCommitted);
            this.cmbSymbol.SelectedIndexChanged += new System.EventHandler(this.cmbSymbol_SelectedIndexChanged);
            this.cmbSymbol.TextChanged += new System.EventHandler(this.On_TextChanged);
            this.cmbSymbol.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbSymbol_KeyDown);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(130, 12);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(43, 13);
            this.label1.TabIndex = 32;
            this.label1.Text = "Symbol";
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(3, 10);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(37, 13);
            this.label7.TabIndex = 31;
            this.label7.Text = "Venue";
            // 
            // cmbVenue
            // 
            this.cmbVenue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbVenue.FormattingEnabled = true;
            this.cmbVenue.Location = new System.Drawing.Point(3, 25);
            this.cmbVenue.Name = "cmbVenue";
            this.cmbVenue.Size = new System.Drawing.Size(60, 21);
            this.cmbVenue.TabIndex = 1;
            this.cmbVenue.SelectedIndexChanged += new System.EventHandler(this.cmbVenue_SelectedIndexChanged);
            // 
            // panelCenter
            // 
            this.panelCenter.Controls.Add(this.gpsbuysell);
            this.panelCenter.Controls.Add(this.gpboxVenue);
            this.panelCenter.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelCenter.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.panelCenter.Location = new System.Drawing.Point(0, 153);
            this.panelCenter.Name = "panelCenter";
            this.panelCenter.Size = new System.Drawing.Size(602, 52);
            this.panelCenter.TabIndex = 33;
            // 
            // gpsbuysell
            // 
            this.gpsbuysell.Controls.Add(this.chkValidUpto);
            this.gpsbuysell.Controls.Add(this.chkBuySell);
            this.gpsbuysell.Controls.Add(this.dateTimePickerValidUpto);
            this.gpsbuysell.Controls.Add(this.cmbBuySell);
            this.gpsbuysell.Location = new System.Drawing.Point(449, -7);
            this.gpsbuysell.Name = "gpsbuysell";
            this.gpsbuysell.Size = new System.Drawing.Size(149, 56);
            this.gpsbuysell.TabIndex = 45;
            this.gpsbuysell.TabStop = false;
            // 
            // chkValidUpto
            // 
            this.chkValidUpto.AutoSize = true;
            this.chkValidUpto.Location = new System.Drawing.Point(69, 8);
            this.chkValidUpto.Name = "chkValidUpto";
            this.chkValidUpto.Size = new System.Drawing.Size(74, 17);
            this.chkValidUpto.TabIndex = 47;
            this.chkValidUpto.Text = "Valid Upto";
            this.chkValidUpto.UseVisualStyleBackColor = true;
            this.chkValidUpto.CheckedChanged += new System.EventHandler(this.chkValidUpto_CheckedChanged);
            // 
            // chkBuySell
            // 
            this.chkBuySell.AutoSize = true;
            this.chkBuySell.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkBuySell.Location = new System.Drawing.Point(5, 8);
            this.chkBuySell.Name = "chkBuySell";
            this.chkBuySell.Size = new System.Drawing.Size(64, 17);
            this.chkBuySell.TabIndex = 46;
            this.chkBuySell.Text = "Buy/Sell";
            this.chkBuySell.UseVisualStyleBackColor = true;
            this.chkBuySell.CheckedChanged += new System.EventHandler(this.chkBuySell_CheckedChanged);
            // 
            // dateTimePickerValidUpto
            // 
            this.dateTimePickerValidUpto.CustomFormat = "dd-MM-yyyy";
            this.dateTimePickerValidUpto.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dateTimePickerValidUpto.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dateTimePickerValidUpto.Location = new System.Drawing.Point(69, 25);
            this.dateTimePickerValidUpto.Name = "dateTimePickerValidUpto";
            this.dateTimePickerValidUpto.Size = new System.Drawing.Size(74, 21);
            this.dateTimePickerValidUpto.TabIndex = 9;
            // 
            // cmbBuySell
            // 
            this.cmbBuySell.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBuySell.FormattingEnabled = true;
            this.cmbBuySell.Items.AddRange(new object[] {
            "BUY",
            "SELL"});
            this.cmbBuySell.Location = new System.Drawing.Point(5, 25);
            this.cmbBuySell.Name = "cmbBuySell";
            this.cmbBuySell.Size = new System.Drawing.Size(60, 21);
            this.cmbBuySell.TabIndex = 8;
            // 
            // gpboxVenue
            // 
            this.gpboxVenue.Controls.Add(this.label2);
            this.gpboxVenue.Controls.Add(this.cmbSeries);
            this.gpboxVenue.Controls.Add(this.label3);
            this.gpboxVenue.Controls.Add(this.label6);
            this.gpboxVenue.Controls.Add(this.label5);
            this.gpboxVenue.Controls.Add(this.lblInstType);
            this.gpboxVenue.Controls.Add(this.cmbExpDate);
            this.gpboxVenue.Controls.Add(this.cmbStrike);
            this.gpboxVenue.Controls.Add(this.cmbInstType);
            this.gpboxVenue.Controls.Add(this.cmbOptType);
            this.gpboxVenue.Controls.Add(this.cmbSymbol);
            this.gpboxVenue.Controls.Add(this.label7);
            this.gpboxVenue.Controls.Add(this.label1);
            this.gpboxVenue.Controls.Add(this.cmbVenue);
            this.gpboxVenue.Location = new System.Drawing.Point(2, -7);
            this.gpboxVenue.Name = "gpboxVenue";
            this.gpboxVenue.Size = new System.Drawing.Size(444, 56);
            this.gpboxVenue.TabIndex = 33;
            this.gpboxVenue.TabStop = false;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(212, 11);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(48, 14);
            this.label2.TabIndex = 44;
            this.label2.Text = "Series";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmbSeries
            // 
            this.cmbSeries.AllowDrop = true;
            this.cmbSeries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSeries.FormattingEnabled = true;
            this.cmbSeries.Location = new System.Drawing.Point(212, 25);
            this.cmbSeries.Name = "cmbSeries";
            this.cmbSeries.Size = new System.Drawing.Size(46, 21);
            this.cmbSeries.TabIndex = 4;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(394, 11);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(44, 14);
            this.label3.TabIndex = 42;
            this.label3.Text = "Call/Put";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(329, 11);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(54, 14);
            this.label6.TabIndex = 41;
            this.label6.Text = "Strike";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(260, 11);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(63, 14);
            this.label5.TabIndex = 40;
            this.label5.Text = "Exp Date ";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblInstType
            // 
            this.lblInstType.Location = new System.Drawing.Point(65, 10);
            this.lblInstType.Name = "lblInstType";
            this.lblInstType.Size = new System.Drawing.Size(59, 13);
            this.lblInstType.TabIndex = 39;
            this.lblInstType.Text = "Inst Type";
            this.lblInstType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmbExpDate
            // 
            this.cmbExpDate.AllowDrop = true;
            this.cmbExpDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbExpDate.FormattingEnabled = true;
            this.cmbExpDate.Location = new System.Drawing.Point(260, 25);
            this.cmbExpDate.Name = "cmbExpDate";
            this.cmbExpDate.Size = new System.Drawing.Size(67, 21);
            this.cmbExpDate.TabIndex = 5;
            this.cmbExpDate.SelectionChangeCommitted += new System.EventHandler(this.cmbExpDate_SelectionChangeCommitted);
            this.cmbExpDate.SelectedIndexChanged += new System.EventHandler(this.cmbExpDate_SelectedIndexChanged);
            // 
            // cmbStrike
            // 
            this.cmbStrike.AllowDrop = true;
            this.cmbStrike.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.cmbStrike.FormattingEnabled = true;
            this.cmbStrike.Location = new System.Drawing.Point(329, 25);
            this.cmbStrike.Name = "cmbStrike";
            this.cmbStrike.Size = new System.Drawing.Size(63, 21);
            this.cmbStrike.TabIndex = 6;
            this.cmbStrike.Leave += new System.EventHandler(this.cmbStrike_Leave);
            this.cmbStrike.SelectedIndexChanged += new System.EventHandler(this.cmbStrike_SelectedIndexChanged);
            // 
            // cmbInstType
            // 
            this.cmbInstType.AllowDrop = true;
            this.cmbInstType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.cmbInstType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cmbInstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbInstType.FormattingEnabled = true;
            this.cmbInstType.Location = new System.Drawing.Point(65, 25);
            this.cmbInstType.Name = "cmbInstType";
            this.cmbInstType.Size = new System.Drawing.Size(63, 21);
            this.cmbInstType.TabIndex = 2;
            this.cmbInstType.Leave += new System.EventHandler(this.cmbInstType_Leave);
            this.cmbInstType.SelectionChangeCommitted += new System.EventHandler(this.cmbInstType_SelectionChangeCommitted);
            this.cmbInstType.SelectedIndexChanged += new System.EventHandler(this.cmbInstType_SelectedIndexChanged);
            // 
            // cmbOptType
            // 
            this.cmbOptType.AllowDrop = true;
            this.cmbOptType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbOptType.FormattingEnabled = true;
            this.cmbOptType.Location = new System.Drawing.Point(394, 25);
            this.cmbOptType.Name = "cmbOptType";
            this.cmbOptType.Size = new System.Drawing.Size(47, 21);
            this.cmbOptType.TabIndex = 7;
            this.cmbOptType.SelectedIndexChanged += new System.EventHandler(this.cmbOptType_SelectedIndexChanged);
            // 
            // panelTop
            // 
            this.panelTop.Controls.Add(this.lblMessage);
            this.panelTop.Controls.Add(this.textResearchMessage);
            this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTop.Location = new System.Drawing.Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new System.Drawing.Size(602, 135);
            this.panelTop.TabIndex = 46;
            // 
            // lblMessage
            // 
            this.lblMessage.AutoSize = true;
            this.lblMessage.ForeColor = System.Drawing.Color.MediumBlue;
            this.lblMessage.Location = new System.Drawing.Point(3, 3);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(75, 13);
            this.lblMessage.TabIndex = 3;
            this.lblMessage.Text = "Message Area";
            // 
            // frmadminMessage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(602, 232);
            this.Controls.Add(this.panelCenter);
            this.Controls.Add(this.panelTop);
            this.Controls.Add(this.chkWatchCreationMessage);
            this.Controls.Add(this.panelBottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmadminMessage";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Messenger";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmadminMessage_KeyDown);
            this.Load += new System.EventHandler(this.frmadminMessage_Load);
            this.panelBottom.ResumeLayout(false);
            this.panelBottom.PerformLayout();
            this.panelCenter.ResumeLayout(false);
            this.gpsbuysell.ResumeLayout(false);
            this.gpsbuysell.PerformLayout();
            this.gpboxVenue.ResumeLayout(false);
            this.panelTop.ResumeLayout(false);
            this.panelTop.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Reusable buffers passed by ref to ExchangeHelper. Each Load method adds whatever the
        /// helper leaves in them to the matching combo box.
        /// </summary>
        public List<string> a_SymList = new List<string>();
        public List<string> a_DateList = new List<string>();
        public List<string> a_strikeList = new List<string>();

        /// <summary>
        /// Only builds the controls; the venue list is filled by loadExchange, not here.
        /// </summary>
        public frmadminMessage()
        {
            InitializeComponent();
           
        }

        /// <summary>
        /// Setting Checked to false when it is already false raises no CheckedChanged, so HidePanel
        /// is called directly to collapse the instrument panel and shrink the form. ClearFields
        /// then drops any combo selection.
        /// </summary>
        private void frmadminMessage_Load(object sender, EventArgs e)
        {
            gpsbuysell.Enabled = false;
            gpboxVenue.Enabled = false;
            chkWatchCreationMessage.Checked = false;
            HidePanel();
            ClearFields();

            // The status line turns green with the configured server IP when the transporter's
            // connection check returns true, and red otherwise. The check runs once, at load.
            if (MessageTransporter.GetInstance.GetMDSAmqConncetion())
            {
                lblStatusMessage.Text = "Connected to  Messenger Server IP :" + MdiMain.m_ConnSettingsReader.SetGetMdsIP;
                lblStatusMessage.ForeColor = Color.Green;
            }
            else
            {
                lblStatusMessage.Text = "Not Connected to Messenger Server";
                lblStatusMessage.ForeColor = Color.Red;
            }

            // Focus plus Select puts the caret in the message box so the user can type at once.
            this.textResearchMessage.Focus();
            this.textResearchMessage.Select();
        }

        /// <summary>
        /// The two branches size the form differently. Checking sets an absolute height of 271.
        /// Unchecking subtracts panelCenter.Height (52) from whatever the height is now. For
        /// example, 271 becomes 219, and each later uncheck subtracts 52 again from the current
        /// value.
        /// </summary>
        private void HidePanel()
        {
            if (chkWatchCreationMessage.Checked == true)
            {
                this.panelCenter.Enabled = true;
                this.panelCenter.Visible = true;
                this.Height = 271;
            }
            else
            {
                this.panelCenter.Enabled = false;
                this.panelCenter.Visible = false;
                Height -= panelCenter.Height;
            }
        }
        #endregion

        #region EventHandling Methods

        /// <summary>
        /// The only caller of SendMessage in this form.
        /// </summary>
        private void btnSend_Click(object sender, EventArgs e)
        {
            SendMessage();
        }

        /// <summary>
        /// Venue whose lists were last loaded by ChangeExchange. ChangeExchange skips reloading
        /// while the selected venue text equals this value.
        /// </summary>
        String str_SelExg = "";
        /// <summary>
        /// Instrument type last loaded by ChangeInst_Type, used the same way as str_SelExg. Both
        /// are reset to "" only when watch creation is unchecked.
        /// </summary>
        String str_SelInstType = "";
        /// <summary>
        /// Only text that is exactly empty is refused. Whitespace-only text passes, and the
        /// published copy is trimmed while the inserted copy is not. Each successful path publishes
        /// first and then inserts, and the text box is cleared whatever the insert result.
        /// </summary>
        public void SendMessage()
        {           
            if ((textResearchMessage.Text == ""))
            {
                MessageBox.Show("Please enter the message", MdiMain.AppName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk,  MessageBoxDefaultButton.Button1, MdiMain.msgOptions);
                this.textResearchMessage.Focus();
            }
            else
            {
                string message = "";
                String ExchangeName = "", ScripCode = "";
                SelectedSymbol stSelSymbol = new SelectedSymbol();
                double d_StrikePrice = 0;
                String strBuySell = "", strValidUpto= "";
                // With watch creation on, every field with no selection becomes a single space so
                // the pipe-separated layouts keep their positions. strStrike is set only when the
                // strike box is enabled and has a selection; otherwise it keeps SelectedSymbol's
                // own value.
                if (chkWatchCreationMessage.Checked == true)
                {
                    ExchangeName = cmbVenue.SelectedItem != null ? cmbVenue.SelectedItem.ToString() : "";                     
                    // If the venue text is not a key of CurrentExchanges, the method returns
                    // before anything is published or inserted, and no message is shown.
                    if (Trading.MdiTrading.CurrentExchanges.ContainsKey(ExchangeName)) a_ExgHelper = Trading.MdiTrading.CurrentExchanges[ExchangeName];
                    else return;                     
                    if (cmbVenue.SelectedItem != null) stSelSymbol.strExchange = cmbVenue.SelectedItem.ToString(); else stSelSymbol.strExchange = " ";
                    if (cmbSymbol.SelectedItem != null) stSelSymbol.strSymbol = cmbSymbol.SelectedItem.ToString(); else stSelSymbol.strSymbol = " ";
                    if (cmbSeries.SelectedItem != null) stSelSymbol.strSeries = cmbSeries.SelectedItem.ToString(); else stSelSymbol.strSeries = " ";
                    if (cmbExpDate.SelectedItem != null) stSelSymbol.strExpDate = cmbExpDate.SelectedItem.ToString(); else stSelSymbol.strExpDate = " ";
                    if (cmbStrike.Enabled && cmbStrike.SelectedItem != null) stSelSymbol.strStrike = cmbStrike.SelectedItem.ToString();
                    if (cmbOptType.Enabled && cmbOptType.SelectedItem != null) stSelSymbol.strOptType = cmbOptType.SelectedItem.ToString(); else stSelSymbol.strOptType = " ";
                    if (cmbInstType.SelectedItem != null) stSelSymbol.strInstType = cmbInstType.SelectedItem.ToString(); else stSelSymbol.strInstType = " ";
                    // The scrip code comes from the helper of the selected venue and is based on
                    // the whole selection gathered above.
                    ScripCode = a_ExgHelper.GetScripCode(stSelSymbol);                
                    if (chkBuySell.Checked == true)
                    {
                        if (cmbBuySell.SelectedItem != null)
                            strBuySell = cmbBuySell.SelectedItem.ToString();
                        else
                            strBuySell = " ";
                    }
                    else
                    {
                        strBuySell = " ";   
                    }
                    if (chkValidUpto.Checked == true)
                    {
                        // Going through the long date string drops the time of day. The result is
                        // then written as year-month-day digits, e.g. "yyyy-MM-dd" with no time
                        // part.
                        DateTime dateValiUpto = DateTime.Parse(dateTimePickerValidUpto.Value.ToLongDateString());
                        strValidUpto = dateValiUpto.ToString("yyyy-MM-dd"); 
                    }
                    else
                    {
                        strValidUpto = " ";
                    }
                   
                    // Layout: a fixed prefix, the trimmed text, then " |" followed by login ID,
                    // exchange, scrip code, side and validity, separated by '|'. For example, with
                    // the side BUY and validity unchecked, it ends "...|BUY| ".
                    message = "ROBIN says: " + textResearchMessage.Text.Trim() + " |" + Trading.MdiTrading.loginID + "|" + stSelSymbol.strExchange + "|" + ScripCode + "|" + strBuySell + "|" + strValidUpto;
                }
                else
                {
                    // Without watch creation, only the trimmed text is published. The instrument
                    // fields are filled with single spaces for the insert string, and strValidUpto
                    // stays "" until the check below turns it into " ".
                    message = textResearchMessage.Text.Trim();
                    ExchangeName = " ";
                    stSelSymbol.strSymbol = " ";
                    stSelSymbol.strSeries = " ";
                    stSelSymbol.strExpDate = " ";                   
                    stSelSymbol.strOptType = " ";
                    stSelSymbol.strInstType = " ";
                    ScripCode = " ";                   
                    strBuySell = " ";
                }
                // TryParse leaves d_StrikePrice at 0 when the strike text is not a number, so
                // options without a usable strike are inserted with strike 0.
                if (stSelSymbol.strStrike != "")
                    double.TryParse(stSelSymbol.strStrike, out d_StrikePrice);
                if (strValidUpto == "")
                    strValidUpto = " ";
                // Publishing happens before the OMS insert and does not depend on its outcome.
                MessageTransporter.GetInstance.MDsActiveMqRequestReplay("SERVER.RESPONSE", message);

                string Msg;
                if (textResearchMessage.Text != "")
                    Msg = textResearchMessage.Text;
                else
                    Msg = " ";
                // Line breaks in the multi-line box become spaces so the message stays a single
                // P_MESSAGE value in the one-line report string.
                if (Msg.Contains("\r\n"))
                {                    
                    Msg = Msg.Replace("\r\n", " ");
                }            
                /******************Start of Messenger Insert****************/

                OMSGeneralReportRequestDTO omsGenReportReq = OMSDTOFactory.getInstance().oMSGeneralReportRequestDTO();
                // The request carries the session key held by MdiTrading, together with the fixed
                // method and message type codes below.
                omsGenReportReq.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                omsGenReportReq.setMethodName(45);
                omsGenReportReq.getDTOHeader().setMessageType(80);
                omsGenReportReq.setInitRequest(true);
                // The string is "MESSENGER_INSERTMESSAGE#" followed by NAME=value pairs, each
                // ending with '|'. The strike is written with double's default formatting, e.g.
                // 250 gives "P_STRIKEPRICE=250|".
                omsGenReportReq.setGeneralReportStr(
                "MESSENGER_INSERTMESSAGE#P_USERCODE="
                + MdiTrading.loginID + "|P_VENUECODE="
                + ExchangeName + "|P_SECURITYCODE="
                + stSelSymbol.strSymbol + "|P_MESSAGE="
                + Msg + "|P_VENUESCRIPCODE="
                + ScripCode +"|P_INSTRAMENTTYPE="
                + stSelSymbol.strInstType + "|P_EXPIRATIONDATE="
                + stSelSymbol.strExpDate + "|P_STRIKEPRICE="
                + d_StrikePrice + "|P_VALIDUPTO="
                + strValidUpto + "|P_BUYSELL="
                + strBuySell+"|");

                // Casting through object compiles whatever the service method's declared return
                // type is. At run time, a result that is not a ReportResponse throws
                // InvalidCastException.
                ReportResponse omsGenReportResp =
                    (ReportResponse)(object)Trading.MdiTrading.ltOMSService.oMSGeneralReportRequestDTO(omsGenReportReq);

                /****************************End of Report Code*******************************/

                ///////////////////Code to check the received ErrorCode Start/////////////////////  
                if (omsGenReportResp.getDTOHeader().getErrorCode() == 0)
                {
                    MessageBox.Show("Message insert successfully", MdiMain.AppName, MessageBoxButtons.OK, 
                        MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MdiMain.msgOptions);
                }
                else
                {
                    // A non-zero code is shown only when ErrCodes has text for it; any other code
                    // gives no dialog, and the text box is still cleared.
                    if (MdiTrading.ErrCodes.m_Errorcode.ContainsKey(omsGenReportResp.getDTOHeader().getErrorCode()))
                    {
                        MessageBox.Show(MdiTrading.ErrCodes.m_Errorcode[omsGenReportResp.getDTOHeader().getErrorCode()], "Error", 
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiMain.msgOptions);
                    }
                }
                textResearchMessage.Text = "";   
            }
            ////////////////////////////Code to check the received ErrorCode End/////////////////////
        }
    
        #endregion

        /// <summary>
        /// Closing from the button and from Escape both go through Form.Close.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
         /// <summary>
         /// This fires even while a child control has focus, because KeyPreview is set in
         /// InitializeComponent.
         /// </summary>
         private void frmadminMessage_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
                Close();
        }
         /// <summary>
         /// Adds each exchange key not already listed, so repeated calls add no duplicates. It then
         /// selects the first venue, which starts the cascade through
         /// cmbVenue_SelectedIndexChanged. With no exchanges, setting index 0 throws
         /// ArgumentOutOfRangeException.
         /// </summary>
         public void loadExchange()
         {
             foreach (string strExchange in Trading.MdiTrading.CurrentExchanges.Keys)
             {
                 if (!cmbVenue.Items.Contains(strExchange)) cmbVenue.Items.Add(strExchange);
             }
             cmbVenue.SelectedIndex = 0;
         }
         /// <summary>
         /// ChangeExchange loads lists for a new venue, and Symbol_Change loads the lists that
         /// depend on the current symbol. Selecting symbol 0 then raises
         /// cmbSymbol_SelectedIndexChanged, whose ChangeExchange call does nothing because
         /// str_SelExg already matches. Clearing the venue to -1 also runs this handler; both calls
         /// return early, and the first symbol item still gets selected.
         /// </summary>
         private void cmbVenue_SelectedIndexChanged(object sender, EventArgs e)
         {
             ChangeExchange();
             this.Symbol_Change();
             cmbSymbol.SelectedIndex = 0;
             
         }
         /// <summary>
         /// Checking turns on both groups and clears the venue, symbol and side selections. The
         /// side combo and date picker take their enabled state from their own checkboxes.
         /// Unchecking turns the groups off, clears every selection, and resets both guard fields
         /// so the next venue pick reloads everything. Each venue reset to -1 re-enters
         /// cmbVenue_SelectedIndexChanged. HidePanel runs last to resize the form.
         /// </summary>
         private void chkWatchCreationMessage_CheckedChanged(object sender, EventArgs e)
         {          
             if (chkWatchCreationMessage.Checked)
             {
                 gpboxVenue.Enabled = true;
                 gpsbuysell.Enabled = true;
                 cmbVenue.SelectedIndex = -1;             
                 cmbSymbol.SelectedIndex = -1;                 
                 cmbBuySell.SelectedIndex = -1;
                 if (chkBuySell.Checked)
                 {                     
                     cmbBuySell.Enabled = true;
                 }
                 else
                 {                     
                     cmbBuySell.Enabled = false;
                 }
                 if (chkValidUpto.Checked)
                 {
                     dateTimePickerValidUpto.Enabled = true;
                 }
                 else
                 {
                     dateTimePickerValidUpto.Enabled = false;
                 }
             }
             else
             {
                 gpsbuysell.Enabled = false;
                 gpboxVenue.Enabled = false;
                 str_SelExg = "";
                 str_SelInstType = "";
                 cmbVenue.SelectedIndex = -1;
                 cmbInstType.SelectedIndex = -1;
                 cmbSymbol.SelectedIndex = -1;
                 cmbSeries.SelectedIndex = -1;
                 cmbExpDate.SelectedIndex = -1;
                 cmbStrike.SelectedIndex = -1;
                 cmbOptType.SelectedIndex = -1;
                 cmbBuySell.SelectedIndex = -1;                
             }
             HidePanel();
         }
         /// <summary>
         /// Clears the seven instrument combos only. The buy/sell combo and the guard fields are
         /// left as they are.
         /// </summary>
         private void ClearFields()
         {             
             cmbVenue.SelectedIndex = -1;
             cmbInstType.SelectedIndex = -1;
             cmbSymbol.SelectedIndex = -1;
             cmbSeries.SelectedIndex = -1;
             cmbExpDate.SelectedIndex = -1;
             cmbStrike.SelectedIndex = -1;
             cmbOptType.SelectedIndex = -1;
         }
         /// <summary>
         /// This only runs when the selected venue differs from str_SelExg, which stops the many
         /// SelectedIndexChanged handlers calling it from reloading everything again. Only
         /// unchecking watch creation resets str_SelExg; clearing the venue otherwise leaves it, so
         /// choosing the same venue again afterwards reloads nothing.
         /// </summary>
         private void ChangeExchange()
         {
             // When the type is "CM" (a symbol, with series and no derivative fields), this method
             // loads symbols directly. Any other type is treated as segmented: instrument types
             // are loaded first, then symbols, then dates.
             ExchangeHelper anExchange;
            
             if (cmbVenue.SelectedItem != null && (!str_SelExg.Equals(cmbVenue.SelectedItem.ToString())))
             {
                 string str_CurExg = cmbVenue.SelectedItem.ToString();
                 str_SelExg = str_CurExg;

                 if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];
                 else return;

                 if (anExchange.SetGetExgType.Equals("CM"))
                 {
                     // ShowHideCode_InstType(true) already disables the instrument type box;
                     // setting Enabled again below repeats that state.
                     this.ShowHideCode_InstType(true);
                     this.cmbInstType.SelectedIndex = -1;
                     this.cmbSymbol.Text = "";
                     this.cmbExpDate.Items.Clear();
                     this.cmbExpDate.Text = "";
                     this.cmbStrike.Items.Clear();
                     this.cmbStrike.Text = "";
                     this.cmbOptType.SelectedIndex = -1;
                     this.cmbInstType.Enabled = false;
                     this.cmbExpDate.Enabled = false;
                     this.cmbStrike.Enabled = false;
                     this.cmbOptType.Enabled = false;
                     this.cmbSeries.Enabled = true;
                     this.LoadCMSymbol();
                     this.cmbSymbol.Focus();
                 }
                 else
                 {
                     this.ShowHideCode_InstType(false);
                     this.cmbInstType.Items.Clear();
                     this.cmbInstType.Text = "";
                     this.cmbSymbol.Text = "";
                     this.cmbExpDate.Items.Clear();
                     this.cmbExpDate.Text = "";
                     this.cmbStrike.Items.Clear();
                     this.cmbStrike.Text = "";
                     this.cmbOptType.SelectedIndex = -1;
                     this.cmbInstType.Enabled = true;
                     this.cmbExpDate.Enabled = true;
                     this.cmbSeries.Text = "";
                     this.cmbSeries.Enabled = false;
                     this.addInstrumentType();
                     // Selecting index 0 raises cmbInstType_SelectedIndexChanged, which runs
                     // ChangeInst_Type for "FO" venues. In that case the explicit call below finds
                     // str_SelInstType matching and does nothing; for other non-CM types, the
                     // explicit call does the loading.
                     this.cmbInstType.SelectedIndex = 0;
                     this.ChangeInst_Type();
                     // Reloads symbols and then dates for the first instrument type. Dates come
                     // after symbols because LoadDates needs a selected symbol.
                     this.LoadSymbol();
                     this.LoadDates();
                     this.cmbInstType.Focus();
                 }
             }
         }

         /// <summary>
         /// Rebuilds the instrument type list from the venue's segments. Nothing changes when no
         /// venue is selected.
         /// </summary>
         public void addInstrumentType()
         {
             ExchangeHelper anExchange = null;
             string str_CurExg = null;
             if (cmbVenue.SelectedItem != null)
             {
                 str_CurExg = cmbVenue.SelectedItem.ToString();
                 if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];
                 cmbInstType.Items.Clear();
                 foreach (string str_InstrumentType in anExchange.SetGetSegments)
                 {
                     cmbInstType.Items.Add(str_InstrumentType);
                 }
             }
         }

         /// <summary>
         /// true disables the instrument type box and false enables it. The box stays visible in
         /// both cases.
         /// </summary>
         private void ShowHideCode_InstType(bool b_value)
         {
             cmbInstType.Enabled = !b_value;
             cmbInstType.Visible = true;
         }

         /// <summary>
         /// Unbinds and empties cmbSymbol, lets the helper fill it by ref, then selects the first
         /// entry. This needs the helper to add at least one item, or setting index 0 throws.
         /// </summary>
         public void LoadCMSymbol()
         {
             ExchangeHelper anExchange;
             if (cmbVenue.SelectedItem != null)
             {
                 string str_CurExg = cmbVenue.SelectedItem.ToString();
                 if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];
                 else return;

                 cmbSymbol.DataBindings.Clear();
                 cmbSymbol.Items.Clear();
                 cmbSymbol.Text = "";
                 anExchange.SetAllSymbols(ref cmbSymbol);
                 cmbSymbol.SelectedIndex = 0;
             }
         }

         /// <summary>
         /// Empties the symbol, date and strike lists even when no instrument type is selected. A
         /// venue must be selected whenever an instrument type is, because its text is read without
         /// a null check. Selecting the first symbol raises cmbSymbol_SelectedIndexChanged.
         /// </summary>
         public void LoadSymbol()
         {
             cmbSymbol.Text = "";
             cmbExpDate.Items.Clear();
             cmbStrike.Items.Clear();
             cmbSymbol.Items.Clear(); cmbSymbol.Text = "";
             ExchangeHelper anExchange;
             if (cmbInstType.SelectedItem != null)
             {
                 string str_CurExg = cmbVenue.SelectedItem.ToString();
                 if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];
                 else return;
                 anExchange.GetSymbolList(cmbInstType.SelectedItem.ToString(), ref a_SymList);

                 foreach (string str_Sym in a_SymList) { cmbSymbol.Items.Add(str_Sym); }

                 if (cmbSymbol.Items.Count > 0) { cmbSymbol.SelectedIndex = 0; }
             }
         }

         /// <summary>
         /// Requires a selected venue. Dates are fetched for the selected symbol and instrument
         /// type, and the first date is selected. A programmatic index change does not raise
         /// SelectionChangeCommitted, so strikes are not reloaded from here; callers run
         /// LoadStrikePrice themselves.
         /// </summary>
         public void LoadDates()
         {
             cmbExpDate.Enabled = true;
             cmbExpDate.Items.Clear();
             string str_CurExg = cmbVenue.SelectedItem.ToString();
             ExchangeHelper anExchange = null;

             if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];

             if ((cmbInstType.SelectedItem != null) && (cmbSymbol.SelectedItem != null))
             {
                 anExchange.GetDates(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), ref a_DateList);

                 foreach (string str_Dates in a_DateList)
                 {
                     cmbExpDate.Items.Add(str_Dates);
                 }
                 if (cmbExpDate.Items.Count > 0)
                 {
                     cmbExpDate.SelectedIndex = 0;
                 }
             }


         }

         /// <summary>
         /// Needs a venue, instrument type, symbol and expiry all selected. An expiry item equal to
         /// "" loads no strikes. The strikes stay as the helper's strings, and the first one is
         /// selected.
         /// </summary>
         public void LoadStrikePrice()
         {
             cmbStrike.Enabled = true;
             cmbStrike.Items.Clear();
             string str_CurExg = cmbVenue.SelectedItem.ToString();
             ExchangeHelper anExchange = null;
             if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg)) anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];

             List<double> lstPremium;

             lstPremium = new List<double>();
             if ((cmbInstType.SelectedItem != null) && (cmbSymbol.SelectedItem != null) && (cmbExpDate.SelectedItem != null))
             {
                 if (!cmbExpDate.SelectedItem.Equals(""))
                 {
                     lstPremium.Clear();
                     anExchange.GetStrikes(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(),
                         cmbExpDate.SelectedItem.ToString(), ref a_strikeList);

                     foreach (String str_Strike in a_strikeList)
                     {
                         cmbStrike.Items.Add(str_Strike);
                     }
                     if (cmbStrike.Items.Count > 0)
                     {
                         cmbStrike.SelectedIndex = 0;
                     }
                 }
             }

         }
        /// <summary>
        /// Runs only when the selected instrument type differs from str_SelInstType. It resets
        /// every dependent list, then loads symbols, then dates. The type decides the rest. OPTSTK
        /// or OPTIDX load strikes for the first expiry and fill option types CE, PE, CA, PA with CE
        /// selected. Types starting with "FUT" keep expiry but disable strike and option type.
        /// Anything else disables all three, e.g. for a cash-like segment.
        /// </summary>
        private void ChangeInst_Type()
        {
            if (cmbInstType.SelectedItem != null && (!str_SelInstType.Equals(cmbInstType.SelectedItem.ToString())))
            {
                str_SelInstType = cmbInstType.SelectedItem.ToString();
                cmbSymbol.SelectedIndex = -1;
                cmbExpDate.SelectedIndex = -1;
                cmbExpDate.Items.Clear();
                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();
                cmbOptType.SelectedIndex = -1;
                cmbOptType.Items.Clear();
                cmbOptType.Enabled = true;
                cmbStrike.Enabled = true;
                cmbExpDate.Enabled = true;

                if (cmbInstType.SelectedItem != null)
                {
                    LoadSymbol();
                    cmbOptType.SelectedIndex = -1;
                    LoadDates();
                }

                if (cmbInstType.SelectedItem.ToString() == "OPTSTK" || cmbInstType.SelectedItem.ToString() == "OPTIDX")
                {
                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;
                    LoadStrikePrice();
                    cmbOptType.Items.Clear();
                    cmbOptType.Items.Add("CE");
                    cmbOptType.Items.Add("PE");
                    cmbOptType.Items.Add("CA");
                    cmbOptType.Items.Add("PA");
                    cmbOptType.SelectedIndex = 0;
                }
                else if(cmbInstType.SelectedItem.ToString().StartsWith("FUT"))
                {
                    cmbOptType.Enabled = false;
                    cmbStrike.Enabled = false;
                }

                else
                {

                    cmbExpDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Leaving, index change and committed selection all call ChangeInst_Type; its guard makes
        /// the repeats cheap.
        /// </summary>
        private void cmbInstType_Leave(object sender, EventArgs e)
        {
            ChangeInst_Type();
        }
        /// <summary>
        /// Unlike the other two triggers, an index change acts only for "FO" venues. This keeps the
        /// CM path's SelectedIndex reset from loading derivative lists.
        /// </summary>
        private void cmbInstType_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper anExchange;
            if (cmbVenue.SelectedItem != null)
            {
                string str_CurExg = cmbVenue.SelectedItem.ToString();
                if (Trading.MdiTrading.CurrentExchanges.ContainsKey(str_CurExg))
                    anExchange = Trading.MdiTrading.CurrentExchanges[str_CurExg];
                else return;
            }
            else return;
            if (anExchange.SetGetExgType.Equals("FO") && cmbInstType.SelectedItem != null)
            {
                ChangeInst_Type();
            }
        }
        private void cmbInstType_SelectionChangeCommitted(object sender, EventArgs e)
        {
            ChangeInst_Type();
        }
        /// <summary>
        /// Enter in the editable symbol box selects the first item beginning with the typed text,
        /// ignoring case, or -1 when none match. The dependent lists are then refreshed.
        /// </summary>
        private void cmbSymbol_KeyDown(object sender, KeyEventArgs e)
        {
           
            if (e.KeyCode == Keys.Return)
            {
               
                cmbSymbol.SelectedIndex = cmbSymbol.FindString(cmbSymbol.Text);
                Symbol_Change();
            }
        }
        /// <summary>
        /// For "FO" venues with an instrument type, dates are reloaded. Strikes follow only for
        /// types starting with "OPT", while "FUT" types get strike and option type disabled. For
        /// "CM" venues, the typed text is matched to an item by prefix and the helper fills the
        /// series box for that symbol. Any other venue type changes nothing here.
        /// </summary>
        private void Symbol_Change()
        {
            ExchangeHelper anExchange;
            string ExchangeName = "";
            string str_CurInstType = "";
            if (cmbVenue.SelectedItem != null)
            {
                ExchangeName = cmbVenue.SelectedItem.ToString();
                if (Trading.MdiTrading.CurrentExchanges.ContainsKey(ExchangeName)) anExchange = Trading.MdiTrading.CurrentExchanges[ExchangeName];
                else return;

                if (anExchange.SetGetExgType.Equals("FO") && cmbInstType.SelectedItem != null)
                {
                    str_CurInstType = cmbInstType.SelectedItem.ToString();
                    LoadDates();

                    if (str_CurInstType.StartsWith("FUT"))
                    {
                        cmbStrike.Enabled = false;
                        cmbOptType.Enabled = false;
                    }
                    else if (str_CurInstType.StartsWith("OPT"))
                    {
                        cmbStrike.Enabled = true;
                        cmbOptType.Enabled = true;
                        LoadStrikePrice();
                    }                 
                   
                }
                else if (anExchange.SetGetExgType.Equals("CM"))
                {
                    cmbSymbol.SelectedIndex = cmbSymbol.FindString(cmbSymbol.Text, 0);
                    anExchange.GetSeriesCombo(ref this.cmbSeries, this.cmbSymbol.Text.ToString());
                   
                }               
            }
        }
        /// <summary>
        /// Leaving the box applies typed text the same way as Enter, without first re-matching the
        /// index.
        /// </summary>
        private void cmbSymbol_Leave(object sender, EventArgs e)
        {
         Symbol_Change();
        }
        /// <summary>
        /// Mostly a no-op, because ChangeExchange reloads only when the venue text differs from
        /// str_SelExg.
        /// </summary>
        private void cmbSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            ChangeExchange();
        }
        /// <summary>
        /// Raised only by a user pick, and it requires a selected venue. For "FO" venues, old
        /// expiry, strike and option choices are cleared before LoadDates. Symbol_Change then
        /// reloads dates and, for options, strikes. For "CM" venues, only the series list is
        /// refreshed.
        /// </summary>
        private void cmbSymbol_SelectionChangeCommitted(object sender, EventArgs e)
        {
            ExchangeHelper anExchange;
            string ExchangeName = cmbVenue.SelectedItem.ToString();
            if (Trading.MdiTrading.CurrentExchanges.ContainsKey(ExchangeName)) anExchange = Trading.MdiTrading.CurrentExchanges[ExchangeName];
            else return;

            if (anExchange.SetGetExgType.Equals("FO"))
            {
                cmbExpDate.SelectedIndex = -1;
                cmbExpDate.Items.Clear();
                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();
                cmbOptType.SelectedIndex = -1;
                if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
                {
                    LoadDates();
                    Symbol_Change();
                }
            }
            else if (anExchange.SetGetExgType.Equals("CM"))
            {
                anExchange.GetSeriesCombo(ref this.cmbSeries, this.cmbSymbol.Text.ToString());
            }
        }
        /// <summary>
        /// Wired to cmbSymbol only. Upper-cases typed text, and puts the caret back because
        /// assigning Text moves it.
        /// </summary>
        private void On_TextChanged(object sender, EventArgs e)
        {
            ComboBox cb = (ComboBox)sender;
            int cursorpos = cb.SelectionStart;
            // adjust the textbox case
            cb.Text = cb.Text.ToUpper();
            // reset the cursor position
            cb.SelectionStart = cursorpos;
        }

        /// <summary>
        /// Like the other SelectedIndexChanged handlers below, this only re-runs the venue guard in
        /// ChangeExchange.
        /// </summary>
        private void cmbExpDate_SelectedIndexChanged(object sender, EventArgs e)
        {
            ChangeExchange();
        }

        /// <summary>
        /// A user-chosen expiry clears the strike and option type choices. Strikes reload only for
        /// OPTSTK and OPTIDX.
        /// </summary>
        private void cmbExpDate_SelectionChangeCommitted(object sender, EventArgs e)
        {
            cmbStrike.SelectedIndex = -1;
            cmbStrike.Items.Clear();
            cmbOptType.SelectedIndex = -1;
          
            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
                if (cmbInstType.SelectedItem.ToString() == "OPTSTK" || cmbInstType.SelectedItem.ToString() == "OPTIDX")
                {
                    LoadStrikePrice();
                }
            }
        }

        /// <summary>
        /// Leaving the strike box with no option type chosen selects the first one, CE after
        /// ChangeInst_Type fills the list.
        /// </summary>
        private void cmbStrike_Leave(object sender, EventArgs e)
        {
            if (cmbOptType.SelectedIndex < 0)
                cmbOptType.SelectedIndex = 0;
        }

        private void cmbStrike_SelectedIndexChanged(object sender, EventArgs e)
        {
            ChangeExchange();
        }

        private void cmbOptType_SelectedIndexChanged(object sender, EventArgs e)
        {
            ChangeExchange();
        }

        /// <summary>
        /// Checking preselects BUY (index 0) so a checked side is never blank. Unchecking clears
        /// it, and SendMessage then sends a space.
        /// </summary>
        private void chkBuySell_CheckedChanged(object sender, EventArgs e)
        {
            if (chkBuySell.Checked)
            {
                cmbBuySell.Enabled = true;
                cmbBuySell.SelectedIndex = 0;
            }
            else
            {
                cmbBuySell.Enabled = false;
                cmbBuySell.SelectedIndex = -1; 
            }
        }
        /// <summary>
        /// The picker's value is still kept while disabled; SendMessage ignores it unless this box
        /// is checked.
        /// </summary>
        private void chkValidUpto_CheckedChanged(object sender, EventArgs e)
        {
            if (chkValidUpto.Checked)
            {
                dateTimePickerValidUpto.Enabled = true;
            }
            else
            {
                dateTimePickerValidUpto.Enabled = false;
            }
        }
        

        #region PrivateVariables

        private string venue;
        public ISession MDSsession;
        private IConnectionFactory MDSconnectionFactory;
        private IConnection MDSconnection;

        /// <summary>
        /// Set by SendMessage to the selected venue's helper just before GetScripCode is called.
        /// </summary>
        private ExchangeHelper a_ExgHelper;
        #endregion

    }
}
