/*
 * Runs the buddy-list window of a chat client over an Apache NMS message transport. SetInitialData
 * must be called first. It connects the MessageTransporter singleton, checks or registers the
 * login user with the server, and loads the friend list into ChatDictionary and lstChatList. On
 * success it announces login and subscribes to status messages. Incoming messages then arrive in
 * Listner_OnMessageRecived, which dispatches by type to methods that move onto the UI thread to
 * update presence icons, add or remove friends, raise friend requests, or pass text to the shared
 * ChatWindow; a one-second timer blinks the tray icon when chat text arrives.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using System.Collections.Generic;
using Apache.NMS;

namespace PellaRa
{
    public class PellaRa : Form
    {

        #region Events

        /// <summary>
        /// Single chat window shared by all conversations; created in the constructor, shown on
        /// demand, and set to null by CloseChat.
        /// </summary>
        public ChatWindow m_chatWindow;
        /// <summary>
        /// Taken from the transporter singleton in SetInitialData; every other method that uses it
        /// assumes that call has already run.
        /// </summary>
        public MessageTransporter MsgTransporter;
        public delegate void MessageRecivedDelegate(int ReqType);
        /// <summary>
        /// Raised by CloseChat with its type argument after the transport, chat window and logger
        /// are shut down, so the subscriber can finish quitting.
        /// </summary>
        public event MessageRecivedDelegate OnMessageRecived;
        /// <summary>
        /// Static handle to the open friend-request dialog; non-null means one is showing, and its
        /// FormClosing handler resets it to null.
        /// </summary>
        public static AcceptBuddy Ac_Buddy = null;
        /// <summary>
        /// Next insertion position used by AddFriendsToList; it only grows.
        /// </summary>
        private int index = 0;
        public delegate void ChatDelegate(string struserCode, string strTime, string strMessage);
        public delegate void ListModifier(bool Status, string userid);
        private delegate void startTimer(string a);
        public delegate void AddFriendList(string UserId);
        public delegate void UpdateListData(string Id);
        public delegate void RemoveFriend( string UserId);

        public delegate void Shownewwindow(string Ucode, string time, string msg);
        /// <summary>
        /// False until the chat window has been shown once; after that, showing it again sets
        /// Visible instead of calling Show.
        /// </summary>
        private bool ChatWindowVisible = false;
        /// <summary>
        /// True once the login user is known to or registered with the server; gates setReciver and
        /// the Add Friend dialog.
        /// </summary>
        public bool b_Register = false;
        public string strIP = "";
        /// <summary>
        /// Login user code, static; incoming status and chat messages carrying this code are
        /// skipped.
        /// </summary>
        public static string UserId = "";
        public string Network = "";
        /// <summary>
        /// Timer ticks counted since the current blink began; blinking stops when it reaches delay.
        /// </summary>
        private int increment = 0;

        /// <summary>
        /// Friend code to last known login status; rows in lstChatList and entries here are added
        /// and removed together.
        /// </summary>
        public Dictionary<string, LoginStatus> ChatDictionary = new Dictionary<string, LoginStatus>();
        public static string AppPath = "";
        /// <summary>
        /// Alternates on each tick to choose between the alert icon and the default icon.
        /// </summary>
        private bool Flag = true;
        private System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PellaRa));

        /// <summary>
        /// Number of ticks a blink lasts; with the one-second interval set in InitializeComponent,
        /// 30 ticks is about 30 seconds.
        /// </summary>
        private int delay = 30;
        /// <summary>
        /// Icon put back on the tray when blinking ends; copied from the form icon in the
        /// constructor and again whenever chat text arrives.
        /// </summary>
        public Icon DefautlIcon;
        public static Logging.Logger pLogger = new Logging.Logger();
        private string LocationAppPath = "";
        /// <summary>
        /// Pending friend requests, static and shared; AddedFriends enqueues each new requester at
        /// most once.
        /// </summary>
        public static Queue<string> AddRequestsQueue = new Queue<string>();
        public static string LogPath = "";
        #endregion

        public PellaRa()
        {
            InitializeComponent();
            m_chatWindow = new ChatWindow(this);
            DefautlIcon = Icon;
            // InitializeComponent starts the timer enabled, so it is stopped here to keep the tray
            // icon still until a message arrives.
            timer1.Stop();
            this.Show();
        }

        /// <summary>
        /// If init returns -1, the Add and Quit menu items are disabled and the method returns
        /// before UserId is set or anything is subscribed.
        /// </summary>
        public void SetInitialData(string strApplicationName,string strLoginUser,string strTransIPh,string logPath,string p_AppPath)
        {
            MsgTransporter = MessageTransporter.GetInstance;
            LocationAppPath = p_AppPath;
            
            LogPath = logPath;
            pLogger = new Logging.Logger();

            Network = strTransIPh.Trim();

            pLogger.WriteLine(Logging.LogType.Info, "First Read Network IP in Chat settings     :" + strIP);
            
            
            if (MsgTransporter.init(Network) == -1)
            {
                addToolStripMenuItem.Enabled = false; 
                quitToolStripMenuItem.Enabled = false;
                MessageBox.Show("Error in connection plese check settings", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            addToolStripMenuItem.Enabled = true;
            quitToolStripMenuItem.Enabled = true;
            
            UserId = strLoginUser;
            // Available loads friends and sets b_Register; NotAvailable asks whether to register;
            // NoConnection clears b_Register; any other reply leaves it unchanged.
            ReplayType b = MsgTransporter.CheckUser(strLoginUser, "LANDENIX.SERVERREQ");
            if (b == ReplayType.Available)
            {
                UserBase mUserBase = MsgTransporter.GetInitialDataFromServer(strLoginUser, "LANDENIX.SERVERREQ");
                AddFriendsToList(mUserBase);
                b_Register = true;
            }
            else if (b == ReplayType.NotAvailable)
            {
                if (MessageBox.Show("The user is not registered with the chat server.Do you want to register ?", "Chat", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    MsgTransporter.AddUser(UserId, UserId, "LANDENIX.SERVERREQ");
                    b_Register = true;
                }
                else
                {
                    b_Register = false;
                }
            }
            else if (b == ReplayType.NoConnection)
            {
                b_Register = false;
              
            }

            // Only a known or newly registered user announces login and starts listening.
            if (b_Register)
            {
                setReciver();
            }
        }

        /// <summary>
        /// Called once per session at most: from SetInitialData when registration succeeds,
        /// otherwise from the Add Friend menu after registering there, so the handler is attached
        /// once.
        /// </summary>
        private void setReciver()
        {
            MsgTransporter.SendStatus(UserId, "LANDENIX.STATUS", LoginStatus.Login);
            MsgTransporter.OnMessageRecived += new MessageTransporter.MessageRecivedDelegate(Listner_OnMessageRecived);
            MsgTransporter.subscribe("LANDENIX.STATUS", UserId);
            Application.EnableVisualStyles();
            
        }

        private void AddFriendsToList(UserBase uBase)
        {
            
            // A null or empty friends string leaves the list untouched.
            if (String.IsNullOrEmpty(uBase.FriendsList))
            {
                return;
            }

            string Users = uBase.FriendsList;
            string[] _ADD_code;
             string[] _ADD;
             ListViewItem _ADD_ITEM;
            // FriendsList holds pipe-separated code:flag entries, e.g. "u1:Y|u2:N|" records u1 as
            // Login and u2 as Logout; the trailing empty piece is skipped, and flags other than Y
            // or N add nothing.
            _ADD_code = Users.Split('|');
          foreach (string s in _ADD_code)
            {

                if (!string.IsNullOrEmpty(s.Trim()))
                {
                    _ADD = s.Split(':');
                    if (!string.IsNullOrEmpty(_ADD[0].Trim()))
                    {
                        if (_ADD[1].Equals("Y"))
                        {
                            // Dictionary.Add throws on a code already present, so each code may
                            // appear only once across calls.
                            ChatDictionary.Add(_ADD[0], LoginStatus.Login);
                        }
                        else if (_ADD[1].Equals("N"))
                        {
                            ChatDictionary.Add(_ADD[0], LoginStatus.Logout);
                        }
                    }
                }
            }
            foreach (string _itemTxt in ChatDictionary.Keys)
            {
                _ADD_ITEM = new ListViewItem();
                // The status's integer value minus one selects the image, so a value of 1 picks
                // index 0 and a value of 2 picks index 1.
                _ADD_ITEM.ImageIndex = ((int)ChatDictionary[_itemTxt]) - 1;
                _ADD_ITEM.Text = _itemTxt;
                if (!lstChatList.Items.Contains(_ADD_ITEM))
                {
                    // The list view is kept sorted ascending, so this position does not fix where
                    // the row appears.
                    lstChatList.Items.Insert(index, _ADD_ITEM);
                    index++;
                }
            }

        }

        /// <summary>
        /// Topic messages carry MsgType 1 (friend logged in) or 2 (friend logged out); queue
        /// messages carry ReqType 6 friend request, 4 add to list, 5 chat text, 7 friend removed.
        /// Other values, and queue messages without ReqType, are ignored.
        /// </summary>
        private void Listner_OnMessageRecived(IMessage message)
        {
            if (message.NMSDestination.IsTopic)
            {
                string Usercode="";
                int i = message.Properties.GetInt("MsgType");                
                if (message.Properties.Contains("Usercode"))
                {
                    Usercode = message.Properties.GetString("Usercode");
                }
                // Status messages for the user's own code are skipped, so the user's own login or
                // logout changes no row.
                if (i == 1 && !Usercode.Equals(UserId))
                {
                    UpdateList(true, Usercode);
                    return;
                }
                if (i == 2 && !Usercode.Equals(UserId))
                {

                    UpdateList(false, Usercode);
                    return;
                }
            }
            else if (message.NMSDestination.IsQueue)
            {
                string Usercode="";
                if (!message.Properties.Contains("ReqType"))
                {
                    return;
                }
                int MsgType = message.Properties.GetInt("ReqType");
                if (message.Properties.Contains("Usercode"))
                {
                    Usercode = message.Properties.GetString("Usercode");
                }
                if (MsgType == 6)
                {
                    AddedFriends(Usercode);
                    return;
                }
                if (MsgType == 4)
                {
                    Modify_List(Usercode);
                    return;
                }
                if (MsgType == 5)
                {
                    // Runs on the UI thread: clearing the counter makes each new message restart a
                    // full 30-tick blink, and the current form icon becomes the one restored
                    // afterwards.
                    this.BeginInvoke((MethodInvoker)delegate
                    {
                        increment = 0;
                        DefautlIcon = this.Icon;
                        timer1.Stop();
                        timer1.Enabled = false;
                        BlinkIcon();
                    });
                    string msgTime = "";
                    string msg = "";
                    if (message.Properties.Contains("Message"))
                    {
                        msg = message.Properties.GetString("Message");
                    }
                    if (message.Properties.Contains("Time"))
                    {
                        msgTime = message.Properties.GetString("Time");
                    }
                    // Text from the user's own code is not shown, though the blink above has
                    // already been queued.
                    if (m_chatWindow != null && !Usercode.Equals(UserId))
                    {
                       SetChatMessages(Usercode, msgTime, msg);
                        return;
                    }
                   
                    return;
                }
                else if (MsgType == 7)
                {
                    // Usercode is trimmed before rows are matched; the message box appears on
                    // whatever thread called this handler.
                    string strUsercode = message.Properties.GetString("Usercode");
                    RemoveItem(strUsercode.Trim());
                    MessageBox.Show(strUsercode + " Removed from friends list");
                }
            }
        }

        /// <summary>
        /// Any exception from the chat window is shown in a message box instead of propagating.
        /// </summary>
        public void SetChatMessages(string struserCode, string strTime, string strMessage)
        {
            if (this.InvokeRequired)
            {
                ChatDelegate CD = new ChatDelegate(SetChatMessages);
                this.BeginInvoke(CD, new object[] { struserCode, strTime, strMessage });
            }
            else
            {
                try
                {
                   m_chatWindow.setMessage(struserCode, strTime, strMessage);
                    if (!ChatWindowVisible)
                    {
                        m_chatWindow.Show();
                        ChatWindowVisible = true;
                    }
                    else { m_chatWindow.Visible = true; }
                }
                catch (Exception excsr)
                {
                    MessageBox.Show(excsr.ToString());
                }
            }
        }

        /// <summary>
        /// The local UserId holds the selected friend's code, not the static login user; the window
        /// is shown or re-shown, brought forward and switched to that friend's tab, and errors are
        /// swallowed.
        /// </summary>
        private void lstChatList_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            string UserId = "";
            try
            {
                if (lstChatList.SelectedItems != null && lstChatList.SelectedItems.Count > 0)
                {
                    UserId = lstChatList.SelectedItems[0].Text;
                    if (!ChatWindowVisible)
                    {
                        
                        m_chatWindow.Show();
                        ChatWindowVisible = true;
                    }
                    else
                    {
                        m_chatWindow.Visible = true;
                    }
                    m_chatWindow.BringToFront();
                    m_chatWindow.setTab(UserId);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Sets the icon of every row whose text equals usercode: index 0 for logged in, index 1
        /// for logged out.
        /// </summary>
        public void UpdateList(bool status, string usercode)
        {
            if (this.InvokeRequired)
            {
                ListModifier LM = new ListModifier(UpdateList);
                this.BeginInvoke(LM, new object[] { status, usercode });
            }
            else
            {
                Monitor.Enter(lstChatList);
                if (status)
                {
                    for (int i = 0; i <= lstChatList.Items.Count - 1; i++)
                    {
                        if (lstChatList.Items[i].Text.Equals(usercode))
                        {
                            lstChatList.Items[i].ImageIndex = 0;
                        }
                    }
                }
                else
                {
                    for (int I = 0; I <= lstChatList.Items.Count - 1; I++)
                    {

                        if (lstChatList.Items[I].Text.Equals(usercode))
                        {
                            lstChatList.Items[I].ImageIndex = 1;
                        }
                    }
                }

                Monitor.Exit(lstChatList);
            }
        }

        /// <summary>
        /// Only a code that is neither a friend nor already pending is queued. If no AcceptBuddy
        /// dialog is open, one is created for this code and shown modally, blocking this UI call
        /// until it closes; otherwise the request just waits in the queue.
        /// </summary>
        public void AddedFriends(string m_Users)
        {
            if (this.InvokeRequired)
            {
                AddFriendList AFL = new AddFriendList(AddedFriends);
                this.BeginInvoke(AFL, new object[] { m_Users });
            }
            else
            {
                if (!ChatDictionary.ContainsKey(m_Users) && !AddRequestsQueue.Contains(m_Users))
                {
                    AddRequestsQueue.Enqueue(m_Users);
                    if (Ac_Buddy == null)
                    {
                        Ac_Buddy = new AcceptBuddy(this);
                        Ac_Buddy.FormClosing += new FormClosingEventHandler(Ac_Buddy_FormClosing);
                        Ac_Buddy.SetRequestdata(m_Users);
                        Ac_Buddy.ShowDialog();
                    }

                }
            }
        }

        /// <summary>
        /// Clearing the static handle lets the next request open a new dialog.
        /// </summary>
        void Ac_Buddy_FormClosing(object sender, FormClosingEventArgs e)
        {
            Ac_Buddy = null;
        }

        /// <summary>
        /// Adds a row showing the friend as logged in and records Login, unless the code is already
        /// a friend.
        /// </summary>
        public void Modify_List(string Usercode)
        {
            if (this.InvokeRequired)
            {
                UpdateListData ULD = new UpdateListData(Modify_List);
                this.BeginInvoke(ULD, new object[] { Usercode });
            }
            else
            {
                lstChatList.Scrollable = true;
                ListViewItem emp = new ListViewItem();
                emp.ImageIndex = 0;
                emp.Text = Usercode;
                if (!ChatDictionary.ContainsKey(Usercode))
                {
                    lstChatList.Items.Insert(0, emp);
                    ChatDictionary.Add(Usercode, LoginStatus.Login); 
                }
            }
        }

        /// <summary>
        /// Removes the first row whose text matches, and its dictionary entry, then stops; no match
        /// changes nothing.
        /// </summary>
        private void RemoveItem(string UserId)
        {
            if (this.InvokeRequired)
            {
                RemoveFriend RMF = new RemoveFriend(RemoveItem);
                this.BeginInvoke(RMF, new object[] { UserId });
            }
            else
            {
                for (int I = 0; I <= lstChatList.Items.Count - 1; I++)
                {

                    if (lstChatList.Items[I].Text.Equals(UserId))
                    {
                        lstChatList.Items.RemoveAt(I);
                        ChatDictionary.Remove(UserId);
                        return;
                    }
                }
            }
            
        }

        /// <summary>
        /// Removing the handler before adding it keeps Tick subscribed once, alongside the
        /// subscription made in InitializeComponent, however many messages call this.
        /// </summary>
        public void BlinkIcon()
        {
            timer1.Tick -= new EventHandler(timer1_Tick);
            timer1.Tick += new EventHandler(timer1_Tick);
                timer1.Start();
                timer1.Enabled = true;
        }

        public void quitToolStripMenuItem_Click(object sender, EventArgs e)
        {
                CloseChat(1);
        }

        /// <summary>
        /// Logout is announced while the transport is still open, then it is closed, the tray icon
        /// hidden, the chat window closed, the logger stopped and dropped, the subscriber notified,
        /// and the form disposed. An exception at any step silently skips the rest.
        /// </summary>
        public void CloseChat(int type)
        {
            try
            {
                MsgTransporter.SendStatus(UserId, "LANDENIX.STATUS", LoginStatus.Logout);
                
                MsgTransporter.close();
                notifyIcon1.Visible = false;
                if (m_chatWindow != null)
                {
                    m_chatWindow.Close();
                }
                m_chatWindow = null;
                PellaRa.pLogger.CloseThread();
                PellaRa.pLogger = null;
                OnMessageRecived(type);   //! Notify to quit  
                
                this.Dispose();   
              
            }
            catch (Exception)
            {

            }
        }


        /// <summary>
        /// Needs a live connection and registration; an unregistered user may register here, which
        /// also starts listening, and the method then returns without opening the add dialog.
        /// </summary>
        private void addToolStripMenuItem_Click(object sender, EventArgs e)
        {
            
            if (!MsgTransporter.Connected)
            {
                MessageBox.Show("Error in connection plese check settings", "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }

            if (!b_Register)
            {
                if (MessageBox.Show("The user is not registered with the chat server.Do you want to register ?", "Chat", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    MsgTransporter.AddUser(UserId, UserId, "LANDENIX.SERVERREQ");
                    b_Register = true;
                    setReciver();
                    return;
                }
                else
                {
                    b_Register = false;
                }
                
            }

            if (b_Register)
            {
                AddBuddy aAddBuddy = new AddBuddy(this);
                aAddBuddy.BringToFront();
                aAddBuddy.ShowDialog();
            }
            
        }

        /// <summary>
        /// Closing is cancelled, so the window only hides to the tray; CloseChat is the path that
        /// disposes it.
        /// </summary>
        public void PellaRa_FormClosing(object sender, FormClosingEventArgs e)
        {
            e.Cancel = true;
            this.Hide();
            notifyIcon1.Visible = true;
        }

        /// <summary>
        /// Restoring from the tray also ends any blink and puts the default icon back.
        /// </summary>
        private void notifyIcon1_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            increment = 0;
            Show();
            this.WindowState = FormWindowState.Normal;
            timer1.Stop();
            notifyIcon1.Icon = DefautlIcon;
            timer1.Enabled = false;

        }

        /// <summary>
        /// The row is removed locally and the removal is sent twice: to the server request
        /// destination and to a destination named after the friend's code.
        /// </summary>
        private void mnuRemove_Click(object sender, EventArgs e)
        {
            if (lstChatList.SelectedItems != null && lstChatList.SelectedItems.Count > 0)
            {
                ListViewItem item = new ListViewItem();
                item.ImageIndex = lstChatList.SelectedItems[0].ImageIndex;
                item.Text = lstChatList.SelectedItems[0].Text;
                int index = lstChatList.SelectedItems[0].Index;
                lstChatList.Items.RemoveAt(index);
                MsgTransporter.RemoveFriend(UserId, item.Text.Trim(), "LANDENIX.SERVERREQ");
                MsgTransporter.RemoveFriend(UserId, item.Text.Trim(), item.Text.Trim());
                ChatDictionary.Remove(item.Text.Trim());
            }
        }

        

        private void mnuSettings_Click(object sender, EventArgs e)
        {
            frmSettings aForm = new frmSettings(this);
            aForm.BringToFront();
            aForm.ShowDialog();
        }



        /// <summary>
        /// Returns the first line of the file, or an empty string when reading fails; ReadLine
        /// returns null for an empty file.
        /// </summary>
        private string ReadSettings(string applicationPath)
        {
            string IPseting = "";
            try
            {
                System.IO.StreamReader sr = new System.IO.StreamReader(applicationPath.Trim());

                IPseting = sr.ReadLine();
                sr.Close();
            }
            catch
            {
                pLogger.WriteLine(Logging.LogType.Error, "Settings Reader Error");
            }
            return IPseting;
        }

        /// <summary>
        /// Overwrites the file at the static AppPath; failures are only logged.
        /// </summary>
        public void SaveSettings(string settings)
        {
            try
            {
                System.IO.StreamWriter writer = new StreamWriter(AppPath);
                writer.Write(settings);
                writer.Close();
            }
            catch
            {
                pLogger.WriteLine(Logging.LogType.Error, "Settings Writer Error");
            }
        }

        private void PellaRa_KeyDown(object sender, KeyEventArgs e)
        {
            // Escape hides the form without changing the tray icon.
            if (e.KeyCode == Keys.Escape)
            { this.Visible = false; }
        }

        private void lstChatList_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Enter acts like a double-click; that handler ignores its arguments, so nulls are
                // passed.
                lstChatList_MouseDoubleClick(null, null);
            }
        }


        /// <summary>
        /// Tick 1 shows chat2.ico from LocationAppPath, tick 2 the default icon, and so on. The
        /// finally block stops the timer at tick 30 and resets Flag, counter and icon even when
        /// loading the icon threw.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            try
            {
                
                increment++;
                if (Flag)
                {
                    notifyIcon1.Icon = new Icon(LocationAppPath + "//chat2.ico");
                }
                else
                {
                    notifyIcon1.Icon = DefautlIcon;
                }

                if (Flag)
                {
                    Flag = false;
                }
                else
                {
                    Flag = true;
                }
            }
           
            catch (Exception Exc)
            {
                pLogger.WriteLine(Logging.LogType.Error, "Error in:-" + Exc.Message);
            }
            finally
            {
                if (increment == delay)
                {
                    timer1.Stop();
                    Flag = true;
                    increment = 0;
                    notifyIcon1.Icon = DefautlIcon;
                }
            }
        }
      
        /// <summary>
        /// The components container holds the timer, image list, tray icon and context menu, so
        /// they are disposed before the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem buddiesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem accountsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem toolsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem quitToolStripMenuItem;
        /// <summary>
        /// Image 0 is keyed green.png and image 1 red.png; rows choose between them by ImageIndex.
        /// </summary>
        private System.Windows.Forms.ImageList imageList1;
        public System.Windows.Forms.ListView lstChatList;
        private System.Windows.Forms.ContextMenuStrip mnuChatList;
        private System.Windows.Forms.ToolStripMenuItem mnuRemove;
        private System.Windows.Forms.ToolStripMenuItem mnuSettings;
        /// <summary>
        /// Ticks every 1000 ms; created enabled, then stopped in the constructor and restarted by
        /// BlinkIcon.
        /// </summary>
        public System.Windows.Forms.Timer timer1;
        public System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.Button button1;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PellaRa));
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.buddiesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.quitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuSettings = new System.Windows.Forms.ToolStripMenuItem();
            this.accountsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.mnuChatList = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.lstChatList = new System.Windows.Forms.ListView();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.button1 = new System.Windows.Forms.Button();
            this.menuStrip1.SuspendLayout();
            this.mnuChatList.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buddiesToolStripMenuItem,
            this.toolsToolStripMenuItem,
            this.accountsToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(279, 24);
            this.menuStrip1.TabIndex = 1;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // buddiesToolStripMenuItem
            // 
            this.buddiesToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addToolStripMenuItem,
            this.quitToolStripMenuItem});
            this.buddiesToolStripMenuItem.Name = "buddiesToolStripMenuItem";
            this.buddiesToolStripMenuItem.Size = new System.Drawing.Size(35, 20);
            this.buddiesToolStripMenuItem.Text = "File";
            // 
            // addToolStripMenuItem
            // 
            this.addToolStripMenuItem.Name = "addToolStripMenuItem";
            this.addToolStripMenuItem.Size = new System.Drawing.Size(137, 22);
            this.addToolStripMenuItem.Text = "Add Friend";
            this.addToolStripMenuItem.Click += new System.EventHandler(this.addToolStripMenuItem_Click);
            // 
            // quitToolStripMenuItem
            // 
            this.quitToolStripMenuItem.Name = "quitToolStripMenuItem";
            this.quitToolStripMenuItem.Size = new System.Drawing.Size(137, 22);
            this.quitToolStripMenuItem.Text = "Quit";
            this.quitToolStripMenuItem.Click += new System.EventHandler(this.quitToolStripMenuItem_Click);
            // 
            // toolsToolStripMenuItem
            // 
            this.toolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuSettings});
            this.toolsToolStripMenuItem.Enabled = false;
            this.toolsToolStripMenuItem.Name = "toolsToolStripMenuItem";
            this.toolsToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.toolsToolStripMenuItem.Text = "Tools";
            this.toolsToolStripMenuItem.Visible = false;
            // 
            // mnuSettings
            // 
            this.mnuSettings.Enabled = false;
            this.mnuSettings.Name = "mnuSettings";
            this.mnuSettings.Size = new System.Drawing.Size(124, 22);
            this.mnuSettings.Text = "Settings";
            this.mnuSettings.Visible = false;
            this.mnuSettings.Click += new System.EventHandler(this.mnuSettings_Click);
            // 
            // accountsToolStripMenuItem
            // 
            this.accountsToolStripMenuItem.Name = "accountsToolStripMenuItem";
            this.accountsToolStripMenuItem.Size = new System.Drawing.Size(63, 20);
            this.accountsToolStripMenuItem.Text = "Accounts";
            this.accountsToolStripMenuItem.Visible = false;
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(40, 20);
            this.helpToolStripMenuItem.Text = "Help";
            this.helpToolStripMenuItem.Visible = false;
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "green.png");
            this.imageList1.Images.SetKeyName(1, "red.png");
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.ContextMenuStrip = this.mnuChatList;
            this.notifyIcon1.Icon = ((System.Drawing.Icon)(resources.GetObject("notifyIcon1.Icon")));
            this.notifyIcon1.Text = "DRABEVO Chat";
            this.notifyIcon1.Visible = true;
            this.notifyIcon1.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.notifyIcon1_MouseDoubleClick);
            // 
            // mnuChatList
            // 
            this.mnuChatList.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuRemove});
            this.mnuChatList.Name = "contextMenuStrip1";
            this.mnuChatList.Size = new System.Drawing.Size(125, 26);
            // 
            // mnuRemove
            // 
            this.mnuRemove.Name = "mnuRemove";
            this.mnuRemove.Size = new System.Drawing.Size(124, 22);
            this.mnuRemove.Text = "Remove";
            this.mnuRemove.Click += new System.EventHandler(this.mnuRemove_Click);
            // 
            // lstChatList
            // 
            this.lstChatList.BackgroundImage = global::PellaRa.Properties.Resources.frmBackGroundImg;
            this.lstChatList.ContextMenuStrip = this.mnuChatList;
            this.lstChatList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lstChatList.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lstChatList.LargeImageList = this.imageList1;
            this.lstChatList.Location = new System.Drawing.Point(0, 24);
            this.lstChatList.Name = "lstChatList";
            this.lstChatList.ShowItemToolTips = true;
            this.lstChatList.Size = new System.Drawing.Size(279, 369);
            this.lstChatList.SmallImageList = this.imageList1;
            this.lstChatList.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lstChatList.TabIndex = 2;
            this.lstChatList.UseCompatibleStateImageBehavior = false;
            this.lstChatList.View = System.Windows.Forms.View.Tile;
            this.lstChatList.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lstChatList_MouseDoubleClick);
            this.lstChatList.KeyDown += new System.Windows.Forms.KeyEventHandler(this.lstChatList_KeyDown);
            // 
            // timer1
            // 
            this.timer1.Enabled = true;
            this.timer1.Interval = 1000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(0, 370);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(0, 0);
            this.button1.TabIndex = 3;
            this.button1.Text = "button1";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            // 
            // PellaRa
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(279, 393);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.lstChatList);
            this.Controls.Add(this.menuStrip1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MainMenuStrip = this.menuStrip1;
            this.MaximizeBox = false;
            this.Name = "PellaRa";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Chat List";
            this.WindowState = System.Windows.Forms.FormWindowState.Minimized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.PellaRa_FormClosing);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.PellaRa_KeyDown);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.mnuChatList.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
