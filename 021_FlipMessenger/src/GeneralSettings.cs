/*
 * Lets the user edit the shared connection settings held by MdiMain: three server address fields
 * and a list of exchange codes. On Load the form copies the settings into its text boxes and
 * checkboxes. Save copies them back, rebuilds the exchange list from the checkboxes, calls
 * SaveSettings and closes. The tree on the left picks which single tab page is shown. Cancel and
 * Escape close the form without writing anything to the settings.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace FlipMessenger
{
    public class GeneralSettings : Form
    {
        public SettingsReader frmSettingsReader = null;
        public GeneralSettings()
        {
            InitializeComponent();
            frmSettingsReader = new SettingsReader();
            // The object taken from MdiMain.m_ConnSettingsReader is the one Load reads from and
            // Save writes to, so that field must be set before this form is shown.
            m_ConnectionSettings = MdiMain.m_ConnSettingsReader;
            changed = false;
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // Trim strips surrounding whitespace before storing, and an empty box stores an empty
            // string.
            m_ConnectionSettings.SetGetTranssationIP = txtTransactionIP.Text.Trim();
            m_ConnectionSettings.SetGetMdsIP = txtMDSIP.Text.Trim();
            m_ConnectionSettings.SetGetDownloadcenter = txtDownloadCenter.Text.Trim();
            // Clearing before re-adding leaves the list holding only the checked codes, in this
            // fixed order, and drops any unchecked ones. The codes must match the strings
            // LoadandSet looks up; for example, the chkNSEFAO box maps to "NSEFO".
            m_ConnectionSettings.exchanges.Clear();
            if (chkNSE.Checked) m_ConnectionSettings.exchanges.Add("NSE");
            if (chkBSE.Checked) m_ConnectionSettings.exchanges.Add("BSE");
            if (chkNSEFAO.Checked) m_ConnectionSettings.exchanges.Add("NSEFO");
            if (chkBSEFAO.Checked) m_ConnectionSettings.exchanges.Add("BSEFO");
            if (chkNCDEX.Checked) m_ConnectionSettings.exchanges.Add("NCDEX");
            if (chkNMCE.Checked) m_ConnectionSettings.exchanges.Add("NMCE");
            if (chkNSECD.Checked) m_ConnectionSettings.exchanges.Add("NSECD");
            if (chkMCXSX.Checked) m_ConnectionSettings.exchanges.Add("MCXSX");
            if (chkMCX.Checked) m_ConnectionSettings.exchanges.Add("MCX");
            if (chkNSEMF.Checked) m_ConnectionSettings.exchanges.Add("NSEMF");
            // The success box only appears after SaveSettings returns, so an exception from it
            // leaves the form open.
            m_ConnectionSettings.SaveSettings();

            MessageBox.Show("Settings saved successfully.", "Settings", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MdiMain.msgOptions);
            this.Close();
        }
        private void GeneralSettings_Load(object sender, EventArgs e)
        {
            txtTransactionIP.Text = m_ConnectionSettings.SetGetTranssationIP;
            txtMDSIP.Text = m_ConnectionSettings.SetGetMdsIP;
            txtDownloadCenter.Text = m_ConnectionSettings.SetGetDownloadcenter;
            LoadandSet();
        }

        /// <summary>
        /// Each box is ticked only if its code is in the list, which overrides the designer
        /// defaults. For example, chkNSE starts checked but becomes unchecked when "NSE" is absent.
        /// </summary>
        private void LoadandSet()
        {
            chkNSE.Checked = m_ConnectionSettings.exchanges.Contains("NSE");
            chkBSE.Checked = m_ConnectionSettings.exchanges.Contains("BSE");
            chkNSEFAO.Checked = m_ConnectionSettings.exchanges.Contains("NSEFO");
            chkBSEFAO.Checked = m_ConnectionSettings.exchanges.Contains("BSEFO");
            chkNCDEX.Checked = m_ConnectionSettings.exchanges.Contains("NCDEX");
            chkNMCE.Checked = m_ConnectionSettings.exchanges.Contains("NMCE");
            chkNSECD.Checked = m_ConnectionSettings.exchanges.Contains("NSECD");
            chkMCXSX.Checked = m_ConnectionSettings.exchanges.Contains("MCXSX");
            chkMCX.Checked = m_ConnectionSettings.exchanges.Contains("MCX");
            chkNSEMF.Checked = m_ConnectionSettings.exchanges.Contains("NSEMF");
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void treeGeneralSettings_AfterSelect(object sender, TreeViewEventArgs e)
        {
            SelectTreeNode();
        }

        private void SelectTreeNode()
        {
            // Only child nodes change the page, so selecting the root "App" node does nothing.
            // Each branch clears all pages and inserts just one, so only one tab is visible after
            // a selection.
            if (treeGeneralSettings.SelectedNode.Level == 1)
            {
                if (treeGeneralSettings.SelectedNode.Name.Equals("ndrConfiguration"))
                {
                    tctrlGeneralSettings.TabPages.Clear();
                    tctrlGeneralSettings.TabPages.Insert(0, tpgConfiguration);
                    tctrlGeneralSettings.SelectedIndex = 0;
                }
                else if (treeGeneralSettings.SelectedNode.Name.Equals("ndrExchanges"))
                {
                    tctrlGeneralSettings.TabPages.Clear();
                    tctrlGeneralSettings.TabPages.Insert(0, tpgIndia);
                    tctrlGeneralSettings.SelectedIndex = 1;
                }
            }
        }

        private void GeneralSettings_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set in InitializeComponent, so the form sees Escape before the focused
            // control and closes from any field.
            if (e.KeyCode == Keys.Escape) Close();
            e.Handled = false;
        }

        #region Designer Code

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox gpServerIP;
        private System.Windows.Forms.TextBox txtTransactionIP;
        private System.Windows.Forms.Label lblTransactionServer;
        private System.Windows.Forms.TextBox txtMDSIP;
        private System.Windows.Forms.Label lblMDSSever;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.TextBox txtDownloadCenter;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.TreeView treeGeneralSettings;
        private System.Windows.Forms.TabControl tctrlGeneralSettings;
        private System.Windows.Forms.TabPage tpgConfiguration;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TabPage tpgIndia;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox gboxIndia;
        private CheckBox chkNSEMF;
        private CheckBox chkMCX;
        private CheckBox chkMCXSX;
        private CheckBox chkNSECD;
        private CheckBox chkNMCE;
        private CheckBox chkNCDEX;
        private CheckBox chkBSEFAO;
        private CheckBox chkNSEFAO;
        private CheckBox chkBSE;
        private CheckBox chkNSE;
        private MdiMain m_frmMain;
        private Connection m_ConnectionSettings;
        private bool changed;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The child node Names "ndrConfiguration" and "ndrExchanges" are the strings
        /// SelectTreeNode compares against, so renaming them here breaks page switching. Until a
        /// node is selected, both tab pages sit in the tab control.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode(" Configuration ");
            System.Windows.Forms.TreeNode treeNode2 = new System.Windows.Forms.TreeNode(" Exchanges");
            System.Windows.Forms.TreeNode treeNode3 = new System.Windows.Forms.TreeNode("App", new System.Windows.Forms.TreeNode[] {
            treeNode1,
            treeNode2});
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GeneralSettings));
            this.gpServerIP = new System.Windows.Forms.GroupBox();
            this.txtDownloadCenter = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.txtMDSIP = new System.Windows.Forms.TextBox();
            this.lblMDSSever = new System.Windows.Forms.Label();
            this.txtTransactionIP = new System.Windows.Forms.TextBox();
            this.lblTransactionServer = new System.Windows.Forms.Label();
            this.btnSave = new System.Windows.Forms.Button();
            this.treeGeneralSettings = new System.Windows.Forms.TreeView();
            this.tctrlGeneralSettings = new System.Windows.Forms.TabControl();
            this.tpgConfiguration = new System.Windows.Forms.TabPage();
            this.tpgIndia = new System.Windows.Forms.TabPage();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.gboxIndia = new System.Windows.Forms.GroupBox();
            this.chkNSEMF = new System.Windows.Forms.CheckBox();
            this.chkMCX = new System.Windows.Forms.CheckBox();
            this.chkMCXSX = new System.Windows.Forms.CheckBox();
            this.chkNSECD = new System.Windows.Forms.CheckBox();
            this.chkNMCE = new System.Windows.Forms.CheckBox();
            this.chkNCDEX = new System.Windows.Forms.CheckBox();
            this.chkBSEFAO = new System.Windows.Forms.CheckBox();
            this.chkNSEFAO = new System.Windows.Forms.CheckBox();
            this.chkBSE = new System.Windows.Forms.CheckBox();
            this.chkNSE = new System.Windows.Forms.CheckBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.gpServerIP.SuspendLayout();
            this.tctrlGeneralSettings.SuspendLayout();
            this.tpgConfiguration.SuspendLayout();
            this.tpgIndia.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.gboxIndia.SuspendLayout();
            this.SuspendLayout();
            // 
            // gpServerIP
            // 
            this.gpServerIP.Controls.Add(this.txtDownloadCenter);
            this.gpServerIP.Controls.Add(this.label8);
            this.gpServerIP.Controls.Add(this.txtMDSIP);
            this.gpServerIP.Controls.Add(this.lblMDSSever);
            this.gpServerIP.Controls.Add(this.txtTransactionIP);
            this.gpServerIP.Controls.Add(this.lblTransactionServer);
            this.gpServerIP.Location = new System.Drawing.Point(6, 6);
            this.gpServerIP.Name = "gpServerIP";
            this.gpServerIP.Size = new System.Drawing.Size(382, 104);
            this.gpServerIP.TabIndex = 0;
            this.gpServerIP.TabStop = false;
            // 
            // txtDownloadCenter
            // 
            this.txtDownloadCenter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtDownloadCenter.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtDownloadCenter.Location = new System.Drawing.Point(109, 73);
            this.txtDownloadCenter.Name = "txtDownloadCenter";
            this.txtDownloadCenter.Size = new System.Drawing.Size(268, 21);
            this.txtDownloadCenter.TabIndex = 64;
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(4, 77);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(90, 13);
            this.label8.TabIndex = 63;
            this.label8.Text = "Download Center";
            // 
            // txtMDSIP
            // 
            this.txtMDSIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtMDSIP.Location = new System.Drawing.Point(109, 44);
            this.txtMDSIP.Name = "txtMDSIP";
            this.txtMDSIP.Size = new System.Drawing.Size(268, 20);
            this.txtMDSIP.TabIndex = 3;
            // 
            // lblMDSSever
            // 
            this.lblMDSSever.AutoSize = true;
            this.lblMDSSever.Location = new System.Drawing.Point(4, 48);
            this.lblMDSSever.Name = "lblMDSSever";
            this.lblMDSSever.Size = new System.Drawing.Size(93, 13);
            this.lblMDSSever.TabIndex = 2;
            this.lblMDSSever.Text = "Messenger Server";
            // 
            // txtTransactionIP
            // 
            this.txtTransactionIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtTransactionIP.Location = new System.Drawing.Point(109, 15);
            this.txtTransactionIP.Name = "txtTransactionIP";
            this.txtTransactionIP.Size = new System.Drawing.Size(268, 20);
            this.txtTransactionIP.TabIndex = 1;
            // 
            // lblTransactionServer
            // 
            this.lblTransactionServer.AutoSize = true;
            this.lblTransactionServer.Location = new System.Drawing.Point(4, 19);
            this.lblTransactionServer.Name = "lblTransactionServer";
            this.lblTransactionServer.Size = new System.Drawing.Size(97, 13);
            this.lblTransactionServer.TabIndex = 0;
            this.lblTransactionServer.Text = "Transaction Server";
            // 
            // btnSave
            // 
            this.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSave.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSave.Location = new System.Drawing.Point(371, 193);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 19;
            this.btnSave.Text = "&Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // treeGeneralSettings
            // 
            this.treeGeneralSettings.Location = new System.Drawing.Point(-2, 0);
            this.treeGeneralSettings.Name = "treeGeneralSettings";
            treeNode1.Name = "ndrConfiguration";
            treeNode1.Text = " Configuration ";
            treeNode2.Checked = true;
            treeNode2.Name = "ndrExchanges";
            treeNode2.Text = " Exchanges";
            treeNode3.Name = "App";
            treeNode3.Text = "App";
            this.treeGeneralSettings.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
            treeNode3});
            this.treeGeneralSettings.Size = new System.Drawing.Size(140, 219);
            this.treeGeneralSettings.TabIndex = 65;
            this.treeGeneralSettings.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeGeneralSettings_AfterSelect);
            // 
            // tctrlGeneralSettings
            // 
            this.tctrlGeneralSettings.Controls.Add(this.tpgConfiguration);
            this.tctrlGeneralSettings.Controls.Add(this.tpgIndia);
            this.tctrlGeneralSettings.Location = new System.Drawing.Point(139, -21);
            this.tctrlGeneralSettings.Name = "tctrlGeneralSettings";
            this.tctrlGeneralSettings.SelectedIndex = 0;
            this.tctrlGeneralSettings.Size = new System.Drawing.Size(401, 212);
            this.tctrlGeneralSettings.TabIndex = 66;
            // 
            // tpgConfiguration
            // 
            this.tpgConfiguration.Controls.Add(this.gpServerIP);
            this.tpgConfiguration.Location = new System.Drawing.Point(4, 22);
            this.tpgConfiguration.Name = "tpgConfiguration";
            this.tpgConfiguration.Padding = new System.Windows.Forms.Padding(3);
            this.tpgConfiguration.Size = new System.Drawing.Size(393, 186);
            this.tpgConfiguration.TabIndex = 0;
            this.tpgConfiguration.UseVisualStyleBackColor = true;
            // 
            // tpgIndia
            // 
            this.tpgIndia.Controls.Add(this.groupBox3);
            this.tpgIndia.Location = new System.Drawing.Point(4, 22);
            this.tpgIndia.Name = "tpgIndia";
            this.tpgIndia.Size = new System.Drawing.Size(393, 186);
            this.tpgIndia.TabIndex = 1;
            this.tpgIndia.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.gboxIndia);
            this.groupBox3.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox3.Location = new System.Drawing.Point(3, 3);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(360, 180);
            this.groupBox3.TabIndex = 9;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Venue";
            // 
            // gboxIndia
            // 
            this.gboxIndia.Controls.Add(this.chkNSEMF);
            this.gboxIndia.Controls.Add(this.chkMCX);
            this.gboxIndia.Controls.Add(this.chkMCXSX);
            this.gboxIndia.Controls.Add(this.chkNSECD);
            this.gboxIndia.Controls.Add(this.chkNMCE);
            this.gboxIndia.Controls.Add(this.chkNCDEX);
            this.gboxIndia.Controls.Add(this.chkBSEFAO);
            this.gboxIndia.Controls.Add(this.chkNSEFAO);
            this.gboxIndia.Controls.Add(this.chkBSE);
            this.gboxIndia.Controls.Add(this.chkNSE);
            this.gboxIndia.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.gboxIndia.Location = new System.Drawing.Point(21, 26);
            this.gboxIndia.Name = "gboxIndia";
            this.gboxIndia.Size = new System.Drawing.Size(316, 105);
            this.gboxIndia.TabIndex = 7;
            this.gboxIndia.TabStop = false;
            this.gboxIndia.Text = "India";
            // 
            // chkNSEMF
            // 
            this.chkNSEMF.AutoSize = true;
            this.chkNSEMF.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNSEMF.Location = new System.Drawing.Point(45, 82);
            this.chkNSEMF.Name = "chkNSEMF";
            this.chkNSEMF.Size = new System.Drawing.Size(56, 17);
            this.chkNSEMF.TabIndex = 109;
            this.chkNSEMF.Text = "NSEMF";
            this.chkNSEMF.UseVisualStyleBackColor = true;
            // 
            // chkMCX
            // 
            this.chkMCX.AutoSize = true;
            this.chkMCX.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkMCX.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkMCX.Location = new System.Drawing.Point(236, 60);
            this.chkMCX.Name = "chkMCX";
            this.chkMCX.Size = new System.Drawing.Size(44, 17);
            this.chkMCX.TabIndex = 108;
            this.chkMCX.Text = "MCX";
            this.chkMCX.UseVisualStyleBackColor = true;
            // 
            // chkMCXSX
            // 
            this.chkMCXSX.AutoSize = true;
            this.chkMCXSX.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkMCXSX.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkMCXSX.Location = new System.Drawing.Point(153, 60);
            this.chkMCXSX.Name = "chkMCXSX";
            this.chkMCXSX.Size = new System.Drawing.Size(56, 17);
            this.chkMCXSX.TabIndex = 107;
            this.chkMCXSX.Text = "MCXSX";
            this.chkMCXSX.UseVisualStyleBackColor = true;
            // 
            // chkNSECD
            // 
            this.chkNSECD.AutoSize = true;
            this.chkNSECD.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNSECD.Location = new System.Drawing.Point(45, 60);
            this.chkNSECD.Name = "chkNSECD";
            this.chkNSECD.Size = new System.Drawing.Size(56, 17);
            this.chkNSECD.TabIndex = 106;
            this.chkNSECD.Text = "NSECD";
            this.chkNSECD.UseVisualStyleBackColor = true;
            // 
            // chkNMCE
            // 
            this.chkNMCE.AutoSize = true;
            this.chkNMCE.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNMCE.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkNMCE.Location = new System.Drawing.Point(153, 37);
            this.chkNMCE.Name = "chkNMCE";
            this.chkNMCE.Size = new System.Drawing.Size(51, 17);
            this.chkNMCE.TabIndex = 105;
            this.chkNMCE.Text = "N&MCE";
            this.chkNMCE.UseVisualStyleBackColor = true;
            // 
            // chkNCDEX
            // 
            this.chkNCDEX.AutoSize = true;
            this.chkNCDEX.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNCDEX.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkNCDEX.Location = new System.Drawing.Point(236, 14);
            this.chkNCDEX.Name = "chkNCDEX";
            this.chkNCDEX.Size = new System.Drawing.Size(56, 17);
            this.chkNCDEX.TabIndex = 104;
            this.chkNCDEX.Text = "N&CDEX";
            this.chkNCDEX.UseVisualStyleBackColor = true;
            // 
            // chkBSEFAO
            // 
            this.chkBSEFAO.AutoSize = true;
            this.chkBSEFAO.Enabled = false;
            this.chkBSEFAO.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkBSEFAO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkBSEFAO.Location = new System.Drawing.Point(236, 37);
            this.chkBSEFAO.Name = "chkBSEFAO";
            this.chkBSEFAO.Size = new System.Drawing.Size(55, 17);
            this.chkBSEFAO.TabIndex = 103;
            this.chkBSEFAO.Text = "BS&EFO";
            this.chkBSEFAO.UseVisualStyleBackColor = true;
            // 
            // chkNSEFAO
            // 
            this.chkNSEFAO.AutoSize = true;
            this.chkNSEFAO.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNSEFAO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkNSEFAO.Location = new System.Drawing.Point(45, 37);
            this.chkNSEFAO.Name = "chkNSEFAO";
            this.chkNSEFAO.Size = new System.Drawing.Size(56, 17);
            this.chkNSEFAO.TabIndex = 102;
            this.chkNSEFAO.Text = "NSE&FO";
            this.chkNSEFAO.UseVisualStyleBackColor = true;
            // 
            // chkBSE
            // 
            this.chkBSE.AutoSize = true;
            this.chkBSE.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkBSE.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkBSE.Location = new System.Drawing.Point(153, 14);
            this.chkBSE.Name = "chkBSE";
            this.chkBSE.Size = new System.Drawing.Size(41, 17);
            this.chkBSE.TabIndex = 101;
            this.chkBSE.Text = "&BSE";
            this.chkBSE.UseVisualStyleBackColor = true;
            // 
            // chkNSE
            // 
            this.chkNSE.AutoSize = true;
            this.chkNSE.Checked = true;
            this.chkNSE.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkNSE.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.chkNSE.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkNSE.Location = new System.Drawing.Point(45, 14);
            this.chkNSE.Name = "chkNSE";
            this.chkNSE.Size = new System.Drawing.Size(42, 17);
            this.chkNSE.TabIndex = 100;
            this.chkNSE.Text = "&NSE";
            this.chkNSE.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.Location = new System.Drawing.Point(452, 193);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 67;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // GeneralSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(539, 220);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.tctrlGeneralSettings);
            this.Controls.Add(this.treeGeneralSettings);
            this.Controls.Add(this.btnSave);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "GeneralSettings";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Settings";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.GeneralSettings_KeyDown);
            this.Load += new System.EventHandler(this.GeneralSettings_Load);
            this.gpServerIP.ResumeLayout(false);
            this.gpServerIP.PerformLayout();
            this.tctrlGeneralSettings.ResumeLayout(false);
            this.tpgConfiguration.ResumeLayout(false);
            this.tpgIndia.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.gboxIndia.ResumeLayout(false);
            this.gboxIndia.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

    }
}
