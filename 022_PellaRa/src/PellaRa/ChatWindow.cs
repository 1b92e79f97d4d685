using System;
using System.Drawing;
using System.Windows.Forms;

namespace PellaRa
{
    /// <summary>
    /// The conversation window: one tab per buddy, each with the talk so far, a line to type in and
    /// a Send button. Messages go straight to the buddy's own queue (named by the user code).
    /// </summary>
    public class ChatWindow : Form
    {
        private PellaRa m_PellaRa;

        public ChatWindow(PellaRa p_PellaRa)
        {
            m_PellaRa = p_PellaRa;
            InitializeComponent();
        }

        /// <summary>
        /// Shows a received message in the sender's tab.
        /// </summary>
        public void setMessage(string strUsercode, string strTime, string strMessage)
        {
            TabPage page = setTab(strUsercode);
            TextBox history = (TextBox)page.Controls["txtHistory"];
            history.AppendText(strUsercode + " (" + strTime + "): " + strMessage + Environment.NewLine);
        }

        /// <summary>
        /// Selects the buddy's tab, creating it on first use.
        /// </summary>
        public TabPage setTab(string strUsercode)
        {
            TabPage page = tabChat.TabPages[strUsercode];
            if (page == null)
            {
                page = new TabPage(strUsercode);
                page.Name = strUsercode;
                TextBox history = new TextBox();
                history.Name = "txtHistory";
                history.Multiline = true;
                history.ReadOnly = true;
                history.ScrollBars = ScrollBars.Vertical;
                history.Dock = DockStyle.Fill;
                TextBox input = new TextBox();
                input.Name = "txtMessage";
                input.Dock = DockStyle.Bottom;
                input.KeyDown += new KeyEventHandler(txtMessage_KeyDown);
                Button send = new Button();
                send.Name = "btnSend";
                send.Text = "Send";
                send.Dock = DockStyle.Bottom;
                send.Click += new EventHandler(btnSend_Click);
                page.Controls.Add(history);
                page.Controls.Add(input);
                page.Controls.Add(send);
                tabChat.TabPages.Add(page);
            }
            tabChat.SelectedTab = page;
            return page;
        }

        private void txtMessage_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btnSend_Click(sender, e);
            }
        }

        private void btnSend_Click(object sender, EventArgs e)
        {
            TabPage page = tabChat.SelectedTab;
            if (page == null)
            {
                return;
            }
            TextBox input = (TextBox)page.Controls["txtMessage"];
            string strMessage = input.Text.Trim();
            if (strMessage.Length == 0)
            {
                return;
            }
            m_PellaRa.MsgTransporter.SendMessage(PellaRa.UserId, strMessage, page.Name);
            ((TextBox)page.Controls["txtHistory"]).AppendText(PellaRa.UserId + " (" + DateTime.Now.ToLongTimeString() + "): " + strMessage + Environment.NewLine);
            input.Clear();
        }

        private void ChatWindow_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing the window only hides it while the chat runs (the buddy list shows it
            // again); CloseChat hides the tray icon first and then really closes it.
            if (m_PellaRa.notifyIcon1.Visible)
            {
                e.Cancel = true;
                this.Hide();
            }
        }

        #region Windows Form Designer generated code

        public System.Windows.Forms.TabControl tabChat;

        private void InitializeComponent()
        {
            this.tabChat = new System.Windows.Forms.TabControl();
            this.SuspendLayout();
            // 
            // tabChat
            // 
            this.tabChat.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabChat.Location = new System.Drawing.Point(0, 0);
            this.tabChat.Name = "tabChat";
            this.tabChat.Size = new System.Drawing.Size(400, 300);
            this.tabChat.TabIndex = 0;
            // 
            // ChatWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(400, 300);
            this.Controls.Add(this.tabChat);
            this.Name = "ChatWindow";
            this.Text = "Chat";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ChatWindow_FormClosing);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
