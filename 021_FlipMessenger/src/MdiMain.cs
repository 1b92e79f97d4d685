using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Logging;
using Microsoft.VisualBasic;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Services;
using SubscribSymbols.gclass;
using LogType = Logging.LogType;

namespace FlipMessenger
{
    /// <summary>
    /// Main window of the messenger: an MDI container whose menus open the settings and the admin
    /// message screens. The settings are read when it is created; the OMS login, the messenger
    /// server connection and the symbol list download run when it is first shown.
    /// </summary>
    public class MdiMain : Form
    {
        public static Connection m_ConnSettingsReader;
        public static MessageBoxOptions msgOptions;
        public static string AppName = "Flip Messanger";
        public static string csvname = "_1.csv";

        /// <summary>
        /// The exchanges of 027's MdiTrading, which the exchange helpers and the message screen
        /// read; this is the same dictionary, not a copy.
        /// </summary>
        public static Dictionary<string, ExchangeHelper> CurrentExchanges
        {
            get { return MdiTrading.CurrentExchanges; }
        }

        /// <summary>
        /// Server's symbol list versions by exchange prefix: major, minor, download allowed
        /// ("0" blocks it), precision.
        /// </summary>
        public Dictionary<string, List<string>> a_strExgVer = new Dictionary<string, List<string>>();
        public string strMsg = "";

        private OMSAPI m_OmsApi;
        private MenuStrip menuMain;
        private ToolStripMenuItem mnuSettings;
        private ToolStripMenuItem mnuMessage;
        private ToolStripMenuItem mnuExit;

        public MdiMain()
        {
            InitializeComponent();
            MdiTrading.AppPath = Application.StartupPath;
            MdiTrading.AppName = AppName;
            MdiTrading.msgOptions = msgOptions;
            m_ConnSettingsReader = new Connection();
        }

        private void InitializeComponent()
        {
            this.menuMain = new MenuStrip();
            this.mnuSettings = new ToolStripMenuItem();
            this.mnuMessage = new ToolStripMenuItem();
            this.mnuExit = new ToolStripMenuItem();
            this.menuMain.SuspendLayout();
            this.SuspendLayout();
            this.menuMain.Items.AddRange(new ToolStripItem[] { this.mnuSettings, this.mnuMessage, this.mnuExit });
            this.menuMain.Name = "menuMain";
            this.mnuSettings.Name = "mnuSettings";
            this.mnuSettings.Text = "&Settings";
            this.mnuSettings.Click += new EventHandler(this.mnuSettings_Click);
            this.mnuMessage.Name = "mnuMessage";
            this.mnuMessage.Text = "&Message";
            this.mnuMessage.Click += new EventHandler(this.mnuMessage_Click);
            this.mnuExit.Name = "mnuExit";
            this.mnuExit.Text = "E&xit";
            this.mnuExit.Click += new EventHandler(this.mnuExit_Click);
            this.ClientSize = new System.Drawing.Size(800, 500);
            this.Controls.Add(this.menuMain);
            this.IsMdiContainer = true;
            this.MainMenuStrip = this.menuMain;
            this.Name = "MdiMain";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = AppName;
            this.Load += new EventHandler(this.MdiMain_Load);
            this.FormClosed += new FormClosedEventHandler(this.MdiMain_FormClosed);
            this.menuMain.ResumeLayout(false);
            this.menuMain.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private void MdiMain_Load(object sender, EventArgs e)
        {
            string userID = Interaction.InputBox("User ID", AppName, m_ConnSettingsReader.GetUserID()).Trim();
            if (userID == "" || !LoginToOms(userID, Interaction.InputBox("Password for " + userID, AppName, "")))
            {
                Close();
                return;
            }
            ConnectMessengerServer();
            FillExchanges();
            DownloadSymbols();
            if (strMsg != "")
                MessageBox.Show(strMsg + " symbol lists down load error.", AppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, msgOptions);
        }

        /// <summary>
        /// Signs in to the OMS (OMSConfig.xml names the server); on success sets the session of
        /// 027's MdiTrading, which the message screen uses, and the server's symbol versions.
        /// </summary>
        public bool LoginToOms(string userID, string password)
        {
            MdiTrading.ErrCodes = new ErrorCodeHelper();
            try
            {
                OMSAPI omsApi = new OMSAPI();
                omsApi.init(OMSConfig.getInstance());
                omsApi.start();
                m_OmsApi = omsApi;
                OMSServices services = m_OmsApi.getOMSServices();
                AuthenticationRequestDTO authReq = OMSDTOFactory.getInstance().getAuthenticationRequestDTO();
                authReq.getDTOHeader().setLoginID(userID);
                authReq.setLoginPassword(password);
                AuthenticationResponseDTO authResp = (AuthenticationResponseDTO)services.login(authReq);
                int errorCode = authResp.getDTOHeader().getErrorCode();
                if (errorCode != 0)
                {
                    string text = "Login failed (" + errorCode + ")";
                    if (MdiTrading.ErrCodes.m_Errorcode != null && MdiTrading.ErrCodes.m_Errorcode.ContainsKey(errorCode))
                        text = MdiTrading.ErrCodes.m_Errorcode[errorCode];
                    MessageBox.Show(text, AppName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, msgOptions);
                    return false;
                }
                MdiTrading.loginID = userID;
                MdiTrading.OmsSesssionKey = authResp.getDTOHeader().getSessionKey();
                MdiTrading.ltOMSService = services;
                m_ConnSettingsReader.SetUserID(userID);
                SetSymbolVersions(authResp.getFileVersions());
                return true;
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "OMS login failed " + ex.ToString());
                MessageBox.Show("Not connected to the transaction server: " + ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, msgOptions);
                return false;
            }
        }

        /// <summary>
        /// Connects the message transporter to the messenger server of the settings (host:port of
        /// the broker); the message screen shows whether it is connected.
        /// </summary>
        public void ConnectMessengerServer()
        {
            if (MessageTransporter.GetInstance.init("tcp://" + m_ConnSettingsReader.SetGetMdsIP) != 0)
                CommonModule.pLogger.WriteLine(LogType.Error, "Not connected to messenger server " + m_ConnSettingsReader.SetGetMdsIP);
        }

        /// <summary>
        /// Reads the login reply's file versions, "prefix,major,minor,allow,precision" per exchange,
        /// the exchanges separated by '|'.
        /// </summary>
        public void SetSymbolVersions(string fileVersions)
        {
            a_strExgVer.Clear();
            if (fileVersions == null)
                return;
            foreach (string exchange in fileVersions.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries))
            {
                List<string> fields = new List<string>(exchange.Split(','));
                string prefix = fields[0].Replace('.', ' ').Trim();
                fields.RemoveAt(0);
                a_strExgVer[prefix] = fields;
            }
        }

        /// <summary>
        /// Creates an exchange helper for every exchange switched on in the settings and gives it
        /// its name, type, prefix and segments from Exchanges.xml.
        /// </summary>
        public void FillExchanges()
        {
            List<string> exchanges = null;
            m_ConnSettingsReader.ReadExchanges(ref exchanges);
            CurrentExchanges.Clear();
            foreach (string exchange in exchanges)
            {
                if (!CurrentExchanges.ContainsKey(exchange))
                    CurrentExchanges.Add(exchange, new ExchangeHelper());
            }
            Dictionary<string, ExchangeHelper> exchangeHelpers = CurrentExchanges;
            m_ConnSettingsReader.ReadExchangesDetails(ref exchangeHelpers);
        }

        /// <summary>
        /// Brings the symbol lists of the exchanges up to the server's versions and loads them;
        /// an exchange left without a list is dropped. 027's symbol helpers name each row's sector
        /// from SectorNames, which is read first, as 027's own trading host does.
        /// </summary>
        public void DownloadSymbols()
        {
            SectorNames.ParseSector();
            new SymbolsDownload(this).downloadSymbolList(a_strExgVer);
        }

        private void mnuSettings_Click(object sender, EventArgs e)
        {
            new GeneralSettings().ShowDialog();
        }

        private void mnuMessage_Click(object sender, EventArgs e)
        {
            frmadminMessage frmMessage = new frmadminMessage();
            frmMessage.loadExchange();
            frmMessage.ShowDialog(this);
        }

        private void mnuExit_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Logs out of the OMS when signed in and closes the connections, so the program ends.
        /// </summary>
        private void MdiMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            MessageTransporter.GetInstance.close();
            if (m_OmsApi == null)
                return;
            if (MdiTrading.OmsSesssionKey != null)
            {
                LogoutRequestDTO logout = OMSDTOFactory.getInstance().getLogoutRequestDTO();
                logout.getDTOHeader().setLoginID(MdiTrading.loginID);
                logout.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                m_OmsApi.getOMSServices().logout(logout);
                MdiTrading.OmsSesssionKey = null;
            }
            m_OmsApi.stop();
            m_OmsApi = null;
        }
    }
}
