/*
 * A fixed dialog with one reason box capped at 100 characters, whose OK handler clears the cancel
 * flag before closing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace OneTouch
{
    /// <summary>
    /// Asks the receiver why a one-touch order is rejected. GetRejectMsg gives the text typed;
    /// Is_Cancled is true when the dialog was left with Cancel or closed, so nothing is sent.
    /// </summary>
    public class OneTchRejectMsg : Form
    {
        private Label lblReason;
        private TextBox txtRejectMsg;
        private Button btnOk;
        private Button btnCancel;
        /// <summary>
        /// Starts true and only btnOk_Click clears it, so Escape, Cancel and the close box all
        /// leave it true.
        /// </summary>
        public bool Is_Cancled = true;

        public OneTchRejectMsg()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.lblReason = new System.Windows.Forms.Label();
            this.txtRejectMsg = new System.Windows.Forms.TextBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblReason.Location = new System.Drawing.Point(12, 12);
            this.lblReason.Size = new System.Drawing.Size(280, 16);
            this.lblReason.Text = "Reject reason";
            this.txtRejectMsg.Location = new System.Drawing.Point(12, 32);
            this.txtRejectMsg.Size = new System.Drawing.Size(280, 21);
            this.txtRejectMsg.MaxLength = 100;
            this.btnOk.Location = new System.Drawing.Point(130, 64);
            this.btnOk.Size = new System.Drawing.Size(75, 24);
            this.btnOk.Text = "&OK";
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            this.btnCancel.Location = new System.Drawing.Point(217, 64);
            this.btnCancel.Size = new System.Drawing.Size(75, 24);
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.AcceptButton = this.btnOk;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(304, 100);
            this.Controls.AddRange(new Control[] { this.lblReason, this.txtRejectMsg, this.btnOk, this.btnCancel });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Reject One Touch Order";
        }

        /// <summary>
        /// Enter also lands here because btnOk is the AcceptButton; an empty reason is accepted.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            Is_Cancled = false;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        public string GetRejectMsg()
        {
            // Trimmed, so a reason of spaces alone comes back as an empty string.
            return txtRejectMsg.Text.Trim();
        }
    }
}
