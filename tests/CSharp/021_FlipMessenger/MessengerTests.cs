using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Apache.NMS;
using FlipMessenger;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages.AS.Request;
using SubscribSymbols.gclass;
using Xunit;

namespace Tests.FlipMessenger
{
    /// <summary>
    /// The messenger as the program starts it, with the settings it ships in the program's
    /// config folder (Application.StartupPath\Config): the broker (stubs/activemq), the OMS
    /// stand-in (stubs/oms-server, user admin) and the download centre (stubs/symbol-download,
    /// port 80). The 027 statics it sets are put back afterwards.
    /// </summary>
    public class MessengerFixture : IDisposable
    {
        public readonly string Config = Path.Combine(Application.StartupPath, "Config");
        readonly string appPath = MdiTrading.AppPath;
        readonly Dictionary<string, string> saved = new Dictionary<string, string>();
        readonly bool madeConfig;

        public MessengerFixture()
        {
            madeConfig = !Directory.Exists(Config);
            Directory.CreateDirectory(Config);
            foreach (string name in new[] { "MessengerSettings.xml", "Exchanges.xml", "ErrorCodes.txt", "SecuritySector_Subsector.txt" })
            {
                string file = Path.Combine(Config, name), shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", name);
                saved[file] = File.Exists(file) ? File.ReadAllText(file) : null;
                if (Path.GetFullPath(shipped) != Path.GetFullPath(file))
                    File.Copy(shipped, file, true);
            }
        }

        public void Dispose()
        {
            MessageTransporter.GetInstance.close();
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

        static T Ctl<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true)[0];
        }

        // Picks an item of a drop-down list as a click on it does: the selection, then SelectionChangeCommitted.
        static void Pick(Form form, string box, string item)
        {
            ComboBox list = Ctl<ComboBox>(form, box);
            list.SelectedItem = item;
            typeof(ComboBox).GetMethod("OnSelectionChangeCommitted", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(list, new object[] { EventArgs.Empty });
        }

        // Types the text into the message screen and clicks Send; the message boxes it showed.
        static List<string> Send(Form form, string text)
        {
            Ctl<TextBox>(form, "textResearchMessage").Text = text;
            return Boxes(Ctl<Button>(form, "btnSend").PerformClick);
        }

        // The traders' side: what the messenger publishes on SERVER.RESPONSE.
        static IMessageConsumer Traders(IConnection conn)
        {
            conn.Start();
            ISession session = conn.CreateSession();
            return session.CreateConsumer(session.GetTopic("SERVER.RESPONSE"));
        }

        // Exchanges ticked in Settings count from the next start (Exit logs out at the OMS), which
        // downloads their lists (stubs/symbol-download). An empty message is refused; a message goes
        // to the traders and the OMS inserts it; a watch message names the scrip code of the instrument picked.
        [Fact]
        public void TickedExchangesCountFromTheNextStartAndMessagesAndWatchesReachTheTraders()
        {
            MdiMain first = new MdiMain();
            Assert.Empty(Start(first, "admin", "admin"));
            string key = MdiTrading.OmsSesssionKey;
            List<string> seen = new List<string>();
            InScreen<GeneralSettings>(first.MainMenuStrip.Items["mnuSettings"], form =>
            {
                TreeView tree = Ctl<TreeView>(form, "treeGeneralSettings");
                tree.SelectedNode = tree.Nodes[0].Nodes["ndrExchanges"];
                Ctl<CheckBox>(form, "chkNSEFAO").Checked = true;
                Ctl<CheckBox>(form, "chkMCX").Checked = true;
                seen.AddRange(Boxes(Ctl<Button>(form, "btnSave").PerformClick));
            });
            first.MainMenuStrip.Items["mnuExit"].PerformClick();
            Assert.True(first.IsDisposed);
            // the OMS no longer knows the session
            OMSAPI api = new OMSAPI();
            api.init(OMSConfig.getInstance());
            api.start();
            LogoutRequestDTO again = new LogoutRequestDTO();
            again.getDTOHeader().setLoginID("admin");
            again.getDTOHeader().setSessionKey(key);
            Assert.Equal(107, api.getOMSServices().logout(again).getDTOHeader().getErrorCode());
            api.stop();
            foreach (string f in Directory.GetFiles(fx.Config, "symbol_list_*"))
                File.Delete(f);     // the lists come afresh from the download centre
            MdiMain main = new MdiMain();
            IConnection conn = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri("tcp://127.0.0.1:61613")).CreateConnection();
            try
            {
                Assert.Empty(Start(main, "admin", "admin"));
                IMessageConsumer traders = Traders(conn);
                string text = "Markets open early " + Guid.NewGuid().ToString("N");
                InScreen<frmadminMessage>(main.MainMenuStrip.Items["mnuMessage"], form =>
                {
                    seen.AddRange(Send(form, ""));
                    seen.AddRange(Send(form, text + "\r\n"));
                    seen.Add(Ctl<TextBox>(form, "textResearchMessage").Text);
                    Ctl<CheckBox>(form, "chkWatchCreationMessage").Checked = true;
                    Pick(form, "cmbVenue", "NSE");              // RELIANCE EQ
                    Ctl<CheckBox>(form, "chkBuySell").Checked = true;
                    seen.AddRange(Send(form, "Buy now"));
                    Ctl<CheckBox>(form, "chkBuySell").Checked = false;
                    Pick(form, "cmbVenue", "NSEFO");            // FUTIDX NIFTY 31Dec2026, no strike or call/put
                    seen.AddRange(Send(form, "Nifty future"));
                    Pick(form, "cmbInstType", "OPTIDX");        // NIFTY 31Dec2026 24000 CE
                    seen.AddRange(Send(form, "Nifty call"));
                    Pick(form, "cmbOptType", "PE");             // the put, kept when the strike box is left
                    typeof(Control).GetMethod("OnLeave", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(Ctl<ComboBox>(form, "cmbStrike"), new object[] { EventArgs.Empty });
                    seen.AddRange(Send(form, "Nifty put"));
                    Pick(form, "cmbVenue", "MCX");              // FUTCOM GOLD, then CRUDEOIL 19Jan2027
                    Pick(form, "cmbSymbol", "CRUDEOIL");
                    seen.AddRange(Send(form, "Crude oil"));
                });
                Assert.Equal(new[] { "Settings saved successfully.", "Please enter the message", "Message insert successfully", "" }.Concat(Enumerable.Repeat("Message insert successfully", 5)), seen);
                Assert.Equal(new[] { text, "Buy now |admin|NSE|RELIANCE|BUY| ", "Nifty future |admin|NSEFO|35001| | ",
                    "Nifty call |admin|NSEFO|42001| | ", "Nifty put |admin|NSEFO|42002| | ", "Crude oil |admin|MCX|222| | " },
                    Enumerable.Range(0, 6).Select(i => ((ITextMessage)traders.Receive(TimeSpan.FromSeconds(10))).Text.Replace("ROBIN says: ", "")));
            }
            finally
            {
                conn.Close();
                main.Close();
            }
        }

        [Fact]
        public void WrongPasswordShowsItsTextAndClosesTheProgram()
        {
            MdiMain main = new MdiMain();
            Assert.Equal(new[] { "Invalid login ID or password" }, Start(main, "admin", "wrongpw1"));
            Assert.True(main.IsDisposed);
        }
    }
}
