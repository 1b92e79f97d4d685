/*
 * Takes a user id and sends a friend request from PellaRa.UserId to it through the shared
 * transporter, then closes. Cancel closes without sending, and no reply is awaited here.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PellaRa
{
    /// <summary>
    /// Sends a friend request: it goes to the other user's own queue, whose chat asks there
    /// (AcceptBuddy) and answers on this user's queue.
    /// </summary>
    public class AddBuddy : Form
    {
        private PellaRa m_PellaRa;

        public AddBuddy(PellaRa p_PellaRa)
        {
            m_PellaRa = p_PellaRa;
            InitializeComponent();
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            string strUser = txtUserId.Text.Trim();
            // An id that is blank or only spaces sends nothing and leaves the dialog open for
            // another try.
            if (strUser.Length == 0)
            {
                return;
            }
            // Nothing is awaited: the form closes right after sending, whatever the other user
            // later answers.
            m_PellaRa.MsgTransporter.AddFriend(PellaRa.UserId, strUser);
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #region Windows Form Designer generated code

        private System.Windows.Forms.Label lblUserId;
        private System.Windows.Forms.TextBox txtUserId;
        private System.Windows.Forms.Button btnAdd;
        private System.Windows.Forms.Button btnCancel;

        private void InitializeComponent()
        {
            this.lblUserId = new System.Windows.Forms.Label();
            this.txtUserId = new System.Windows.Forms.TextBox();
            this.btnAdd = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblUserId
            // 
            this.lblUserId.Location = new System.Drawing.Point(12, 15);
            this.lblUserId.Name = "lblUserId";
            this.lblUserId.Size = new System.Drawing.Size(60, 13);
            this.lblUserId.Text = "User Id";
            // 
            // txtUserId
            // 
            this.txtUserId.Location = new System.Drawing.Point(78, 12);
            this.txtUserId.Name = "txtUserId";
            this.txtUserId.Size = new System.Drawing.Size(194, 20);
            this.txtUserId.TabIndex = 0;
            // 
            // btnAdd
            // 
            this.btnAdd.Location = new System.Drawing.Point(116, 45);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(75, 23);
            this.btnAdd.TabIndex = 1;
            this.btnAdd.Text = "Add";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(197, 45);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // AddBuddy
            // 
            this.AcceptButton = this.btnAdd;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 80);
            this.Controls.Add(this.lblUserId);
            this.Controls.Add(this.txtUserId);
            this.Controls.Add(this.btnAdd);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddBuddy";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Add Friend";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
