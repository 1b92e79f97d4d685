/*
 * Shows the network value read by XmlDataReader when the form is built and, on Save, writes the
 * trimmed text back through SetServerIP and closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PellaRa
{
    /// <summary>
    /// Chat settings: the broker address kept as Network in config\ChatSettings.xml.
    /// </summary>
    public class frmSettings : Form
    {
        private PellaRa m_PellaRa;

        public frmSettings(PellaRa p_PellaRa)
        {
            m_PellaRa = p_PellaRa;
            InitializeComponent();
            // Read once at construction, so a change made elsewhere while the form is open is not
            // shown.
            txtNetwork.Text = new XmlDataReader().GetNetwork();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            new XmlDataReader().SetServerIP(txtNetwork.Text.Trim());
            this.Close();
        }

        #region Windows Form Designer generated code

        private System.Windows.Forms.Label lblNetwork;
        private System.Windows.Forms.TextBox txtNetwork;
        private System.Windows.Forms.Button btnSave;

        private void InitializeComponent()
        {
            this.lblNetwork = new System.Windows.Forms.Label();
            this.txtNetwork = new System.Windows.Forms.TextBox();
            this.btnSave = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblNetwork
            // 
            this.lblNetwork.Location = new System.Drawing.Point(12, 15);
            this.lblNetwork.Name = "lblNetwork";
            this.lblNetwork.Size = new System.Drawing.Size(60, 13);
            this.lblNetwork.Text = "Network";
            // 
            // txtNetwork
            // 
            this.txtNetwork.Location = new System.Drawing.Point(78, 12);
            this.txtNetwork.Name = "txtNetwork";
            this.txtNetwork.Size = new System.Drawing.Size(194, 20);
            this.txtNetwork.TabIndex = 0;
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(197, 45);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 1;
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // frmSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 80);
            this.Controls.Add(this.lblNetwork);
            this.Controls.Add(this.txtNetwork);
            this.Controls.Add(this.btnSave);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSettings";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Settings";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
