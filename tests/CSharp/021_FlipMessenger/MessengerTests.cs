using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Apache.NMS;
using FlipMessenger;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using SubscribSymbols.gclass;
using Xunit;

namespace Tests.FlipMessenger
{
    /// <summary>
    /// The messenger's main window as the program creates it, with its settings in the program's
    /// config folder (Application.StartupPath\Config): the broker (stubs/activemq), the OMS
    /// stand-in (stubs/oms-server, user admin) and the download centre (stubs/symbol-download,
    /// port 80). The 027 statics it sets are put back afterwards.
    /// </summary>
    public class MessengerFixture : IDisposable
    {
        public readonly string Config = Path.Combine(Application.StartupPath, "Config");
        public MdiMain Main;
        readonly string appPath = MdiTrading.AppPath;
        readonly Dictionary<string, string> saved = new Dictionary<string, string>();
        readonly bool madeConfig;

        public MessengerFixture()
        {
            madeConfig = !Directory.Exists(Config);
            Directory.CreateDirectory(Config);
            foreach (string name in new[] { "MessengerSettings.xml", "Exchanges.xml", "ErrorCodes.txt" })
            {
                string file = Path.Combine(Config, name);
                saved[file] = File.Exists(file) ? File.ReadAllText(file) : null;
            }
            foreach (string name in new[] { "Exchanges.xml", "ErrorCodes.txt" })
            {
                string shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", name);
                if (Path.GetFullPath(shipped) != Path.GetFullPath(Path.Combine(Config, name)))
                    File.Copy(shipped, Path.Combine(Config, name), true);
            }
            File.WriteAllText(Path.Combine(Config, "MessengerSettings.xml"),
                "<Settings><TransactionIP>127.0.0.1</TransactionIP><MDSIP>127.0.0.1:61613</MDSIP>" +
                "<Downloadcenter>http://127.0.0.1/Downloads</Downloadcenter><UserId>admin</UserId></Settings>");
            Main = new MdiMain();
        }

        public void Dispose()
        {
            MessageTransporter.GetInstance.close();
            Main.Dispose();
            MdiTrading.CurrentExchanges.Clear();
            MdiTrading.AppPath = appPath;
            MdiTrading.loginID = null;
            MdiTrading.OmsSesssionKey = null;
            MdiTrading.ltOMSService = null;
            foreach (KeyValuePair<string, string> file in saved)
                if (file.Value == null) File.Delete(file.Key); else File.WriteAllText(file.Key, file.Value);
            foreach (string f in Directory.GetFiles(Config, "symbol_list_*"))
                File.Delete(f);
            if (madeConfig) Directory.Delete(Config, true);
        }
    }

    public class MessengerTests : IClassFixture<MessengerFixture>
    {
        readonly MessengerFixture fx;

        public MessengerTests(MessengerFixture fx)
        {
            this.fx = fx;
        }

        // Runs a call that opens message boxes, closing each from a timer inside its modal loop,
        // and returns their texts (read from Mono's MessageBoxForm).
        static List<string> Boxes(Action show)
        {
            List<string> seen = new List<string>();
            Timer t = new Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                Form box = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.GetType().Name == "MessageBoxForm");
                if (box == null) return;
                seen.Add((string)box.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).GetValue(box));
                box.Close();
            };
            t.Start();
            try { show(); } finally { t.Dispose(); }
            return seen;
        }

        static TextBox MessageBoxText(frmadminMessage form)
        {
            return (TextBox)form.Controls.Find("textResearchMessage", true)[0];
        }

        [Fact]
        public void SentMessageIsPublishedOnServerResponseAndRecordedByTheOms()
        {
            Assert.True(fx.Main.LoginToOms("admin", "admin"));
            fx.Main.ConnectMessengerServer();
            IConnection conn = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri("tcp://127.0.0.1:61613")).CreateConnection();
            try
            {
                conn.Start();
                ISession session = conn.CreateSession();
                IMessageConsumer traders = session.CreateConsumer(session.GetTopic("SERVER.RESPONSE"));
                string text = "Markets open early " + Guid.NewGuid().ToString("N");
                using (frmadminMessage form = new frmadminMessage())
                {
                    MessageBoxText(form).Text = text + "\r\n";
                    Assert.Equal(new[] { "Message insert successfully" }, Boxes(form.SendMessage));
                    Assert.Equal("", MessageBoxText(form).Text);
                }
                ITextMessage received = (ITextMessage)traders.Receive(TimeSpan.FromSeconds(10));
                Assert.Equal(text, received.Text);

                // The OMS stand-in answers a MESSENGER query from the rows it kept.
                OMSGeneralReportRequestDTO query = OMSDTOFactory.getInstance().oMSGeneralReportRequestDTO();
                query.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
                query.setMethodName(45);
                query.getDTOHeader().setMessageType(80);
                query.setInitRequest(true);
                query.setGeneralReportStr("MESSENGER_SELECTMESSAGE#P_USERCODE=admin|P_MESSAGE=" + text + " |");
                ReportResponse rows = (ReportResponse)(object)MdiTrading.ltOMSService.oMSGeneralReportRequestDTO(query);
                // the stored copy has the line break turned into a space
                Assert.Equal(1, rows.getDataset().Tables["Result"].Rows.Count);
                Assert.Equal(" ", rows.getDataset().Tables["Result"].Rows[0]["P_VENUECODE"]);
            }
            finally
            {
                conn.Close();
            }
        }

        [Fact]
        public void WatchMessageCarriesLoginVenueScripAndAdvice()
        {
            Assert.True(fx.Main.LoginToOms("admin", "admin"));
            fx.Main.ConnectMessengerServer();
            File.WriteAllText(Path.Combine(fx.Config, "symbol_list_nse_1.csv"),
                "#VenueCode,VenueScripCode,InstrumentType,SecurityCode,Series,|1.0|BE|1\nNSE,22,EQUITY,ACC,EQ\n");
            MdiMain.m_ConnSettingsReader.exchanges.Clear();
            MdiMain.m_ConnSettingsReader.exchanges.Add("NSE");
            fx.Main.FillExchanges();
            MdiMain.CurrentExchanges["NSE"].SetSymbolList("NSE", fx.Main.a_strExgVer);
            IConnection conn = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri("tcp://127.0.0.1:61613")).CreateConnection();
            try
            {
                conn.Start();
                ISession session = conn.CreateSession();
                IMessageConsumer traders = session.CreateConsumer(session.GetTopic("SERVER.RESPONSE"));
                using (frmadminMessage form = new frmadminMessage())
                {
                    form.loadExchange();
                    ((CheckBox)form.Controls.Find("chkWatchCreationMessage", true)[0]).Checked = true;
                    ((ComboBox)form.Controls.Find("cmbVenue", true)[0]).SelectedIndex = 0;
                    ((CheckBox)form.Controls.Find("chkBuySell", true)[0]).Checked = true;
                    MessageBoxText(form).Text = "Buy now";
                    Assert.Equal(new[] { "Message insert successfully" }, Boxes(form.SendMessage));
                }
                ITextMessage received = (ITextMessage)traders.Receive(TimeSpan.FromSeconds(10));
                Assert.Equal("ROBIN says: Buy now |admin|NSE|22|BUY| ", received.Text);
            }
            finally
            {
                conn.Close();
            }
        }

        [Fact]
        public void EmptyMessageIsNotSent()
        {
            using (frmadminMessage form = new frmadminMessage())
                Assert.Equal(new[] { "Please enter the message" }, Boxes(form.SendMessage));
        }

        // Starts the program's main window as Program.Main does: its Load asks for the user and
        // password (input boxes, answered here) and logs in; message boxes are closed, their texts
        // returned.
        static List<string> Start(MdiMain main, string user, string password)
        {
            Queue<string> answers = new Queue<string>(new[] { user, password });
            List<string> seen = new List<string>();
            Timer t = new Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                Form top = Application.OpenForms.Cast<Form>().LastOrDefault();
                if (top != null && top.GetType() == typeof(Form) && top.Modal && answers.Count > 0)
                {
                    top.Controls.OfType<TextBox>().First().Text = answers.Dequeue();
                    ((Button)top.AcceptButton).PerformClick();
                }
            };
            t.Start();
            try { seen = Boxes(main.Show); } finally { t.Dispose(); }
            return seen;
        }

        // Opens a screen from a menu item of the main window and works in it before closing it.
        static void InScreen<T>(ToolStripItem menu, Action<T> use) where T : Form
        {
            Timer t = new Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault();
                if (form == null) return;
                t.Stop();
                try { use(form); } finally { form.Close(); }
            };
            t.Start();
            try { menu.PerformClick(); } finally { t.Dispose(); }
        }

        [Fact]
        public void ExitLogsOutAtTheOms()
        {
            MdiMain main = new MdiMain();
            Assert.Empty(Start(main, "admin", "admin"));
            string key = MdiTrading.OmsSesssionKey;
            Assert.NotNull(key);
            main.MainMenuStrip.Items["mnuExit"].PerformClick();
            Assert.True(main.IsDisposed);
            // the OMS no longer knows the session
            OMSAPI api = new OMSAPI();
            api.init(OMSConfig.getInstance());
            api.start();
            LogoutRequestDTO again = new LogoutRequestDTO();
            again.getDTOHeader().setLoginID("admin");
            again.getDTOHeader().setSessionKey(key);
            Assert.Equal(107, api.getOMSServices().logout(again).getDTOHeader().getErrorCode());
            api.stop();
        }

        [Fact]
        public void WrongPasswordShowsItsTextAndClosesTheProgram()
        {
            MdiMain main = new MdiMain();
            Assert.Equal(new[] { "Invalid login ID or password" }, Start(main, "admin", "wrongpw1"));
            Assert.True(main.IsDisposed);
        }

        [Fact]
        public void EachTickedExchangeHasItsListDownloadedAndOffered()
        {
            foreach (string f in Directory.GetFiles(fx.Config, "symbol_list_*"))
                File.Delete(f);
            MdiMain main = new MdiMain();
            // the exchanges ticked in Settings
            MdiMain.m_ConnSettingsReader.exchanges.Clear();
            MdiMain.m_ConnSettingsReader.exchanges.AddRange(new[] { "NSE", "NSEFO", "BSE", "MCX" });
            try
            {
                Assert.Empty(Start(main, "admin", "admin"));
                Assert.Equal(new[] { "BSE", "MCX", "NSE", "NSEFO" }, MdiMain.CurrentExchanges.Keys.OrderBy(k => k).ToArray());
                foreach (string exchange in new[] { "nse", "nsefo", "bse", "mcx" })
                    Assert.True(File.Exists(Path.Combine(fx.Config, "symbol_list_" + exchange + "_1.csv")), exchange);
                string[] offered = null;
                InScreen<frmadminMessage>(main.MainMenuStrip.Items["mnuMessage"], form =>
                {
                    ((CheckBox)form.Controls.Find("chkWatchCreationMessage", true)[0]).Checked = true;
                    ((ComboBox)form.Controls.Find("cmbVenue", true)[0]).SelectedItem = "NSEFO";
                    offered = new[] { "cmbInstType", "cmbSymbol", "cmbExpDate" }.Select(c => form.Controls.Find(c, true)[0].Text).ToArray();
                });
                Assert.Equal(new[] { "FUTIDX", "NIFTY", "31Dec2026" }, offered);
            }
            finally
            {
                main.Close();
            }
        }
    }
}
