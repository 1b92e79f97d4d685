/*
 * Shows one friend request at a time, for the user at the head of PellaRa.AddRequestsQueue, which
 * the caller fills in with SetRequestdata. Accepting tells the server and the requester and
 * updates the friend list; rejecting sends nothing. Either answer removes the head and shows the
 * next queued user, and the form closes when none remain.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PellaRa
{
    /// <summary>
    /// Asks whether to accept a friend request. Requests that arrive while it is open wait in
    /// PellaRa.AddRequestsQueue and are asked in turn.
    /// </summary>
    public class AcceptBuddy : Form
    {
        private PellaRa m_PellaRa;
        private string m_RequestUser = "";

        public AcceptBuddy(PellaRa p_PellaRa)
        {
            m_PellaRa = p_PellaRa;
            InitializeComponent();
        }

        public void SetRequestdata(string strUsercode)
        {
            m_RequestUser = strUsercode;
            lblRequest.Text = strUsercode + " wants to add you to the friends list.";
        }

        private void btnAccept_Click(object sender, EventArgs e)
        {
            // The server keeps the friendship; the requester is told directly on its own queue.
            m_PellaRa.MsgTransporter.AcceptFriend(PellaRa.UserId, m_RequestUser, "LANDENIX.SERVERREQ");
            m_PellaRa.MsgTransporter.AcceptFriend(PellaRa.UserId, m_RequestUser, m_RequestUser);
            m_PellaRa.Modify_List(m_RequestUser);
            NextRequest();
        }

        private void btnReject_Click(object sender, EventArgs e)
        {
            NextRequest();
        }

        /// <summary>
        /// Assumes the shown request is the queue's head. With [A, B] showing A, A is dequeued and
        /// B shown; with [B], the queue empties and the form closes.
        /// </summary>
        private void NextRequest()
        {
            // Guards Dequeue, which throws on an empty queue.
            if (PellaRa.AddRequestsQueue.Count > 0)
            {
                PellaRa.AddRequestsQueue.Dequeue();
            }
            if (PellaRa.AddRequestsQueue.Count > 0)
            {
                SetRequestdata(PellaRa.AddRequestsQueue.Peek());
            }
            else
            {
                this.Close();
            }
        }

        #region Windows Form Designer generated code

        private System.Windows.Forms.Label lblRequest;
        private System.Windows.Forms.Button btnAccept;
        private System.Windows.Forms.Button btnReject;

        private void InitializeComponent()
        {
            this.lblRequest = new System.Windows.Forms.Label();
            this.btnAccept = new System.Windows.Forms.Button();
            this.btnReject = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblRequest
            // 
            this.lblRequest.Location = new System.Drawing.Point(12, 12);
            this.lblRequest.Name = "lblRequest";
            this.lblRequest.Size = new System.Drawing.Size(260, 40);
            this.lblRequest.TabIndex = 0;
            // 
            // btnAccept
            // 
            this.btnAccept.Location = new System.Drawing.Point(116, 60);
            this.btnAccept.Name = "btnAccept";
            this.btnAccept.Size = new System.Drawing.Size(75, 23);
            this.btnAccept.TabIndex = 1;
            this.btnAccept.Text = "Accept";
            this.btnAccept.Click += new System.EventHandler(this.btnAccept_Click);
            // 
            // btnReject
            // 
            this.btnReject.Location = new System.Drawing.Point(197, 60);
            this.btnReject.Name = "btnReject";
            this.btnReject.Size = new System.Drawing.Size(75, 23);
            this.btnReject.TabIndex = 2;
            this.btnReject.Text = "Reject";
            this.btnReject.Click += new System.EventHandler(this.btnReject_Click);
            // 
            // AcceptBuddy
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 95);
            this.Controls.Add(this.lblRequest);
            this.Controls.Add(this.btnAccept);
            this.Controls.Add(this.btnReject);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AcceptBuddy";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Friend Request";
            this.ResumeLayout(false);
        }
        #endregion
    }
}
