/*
 * Starts one shared trading session against a local symbol download server and a local feed, then
 * checks what it loaded: the symbol list file, scrip codes, precision, research links, FID types,
 * resources and error texts. Further tests point the static MdiTrading.AppPath at a temporary
 * folder to parse sector and futures symbol files, then restore it. Two UI tests drive the column
 * chooser from a timer and save a market depth form's grid layout, then reopen it. The xUnit
 * collection fixture builds the session once for all tests in the collection, and the tests run in
 * order because AppPath and the exchange tables are statics.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Resources;
using System.Threading;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Classic;
using PluginInterface;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using SubscribSymbols.SaveRestore;
using Xunit;

namespace Tests.SubscribSymbols
{
    /// <summary>The host's message area: keeps what the session reports.</summary>
    public class MessageArea : UpdateMessage
    {
        /// <summary>
        /// Gathers the message text of every report the session sends; the fixture polls it for
        /// "conn_Ready".
        /// </summary>
        public readonly List<string> Messages = new List<string>();
        /// <summary>
        /// Adds under a lock on the list itself.
        /// </summary>
        public void UpdateMessageArea(MsgStruct Message) { lock (Messages) Messages.Add(Message.Msg); }
        public void UpdateForRejectedPoolSellOrderFromWrapperClass(OrderInfo objorderinfo) { }
        public void UpdateForSquareOffOrderFromWrapperClass(OrderInfo objorderinfo) { }
    }

    /// <summary>
    /// The trading session (027 MdiTrading) set up as the Surveillance host does: exchanges, symbol
    /// lists downloaded from the download stand-in (stubs/symbol-download, port 80) and parsed, FID
    /// lists, and the market-data connection to the feed stand-in (stubs/feed-server, port 6000).
    /// </summary>
    public class MdiTradingFixture
    {
        public MdiTrading Session;
        public MessageArea Area = new MessageArea();

        /// <summary>
        /// The call order matters: exchanges, exchange details, then downloading and parsing the
        /// symbol files, FID lists, default exchange and finally the market data connection.
        /// </summary>
        public MdiTradingFixture()
        {
            // Trailing separators are trimmed, so the helper's AppPath has none.
            string appPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
            Directory.CreateDirectory(Path.Combine(appPath, "log"));
            // the download step must fetch the list, so no earlier copy may be there
            foreach (string f in Directory.GetFiles(Path.Combine(appPath, "Config"), "symbol_list_*"))
                File.Delete(f);
            MdiTrading.MdiConnectionStrutHelper helper = new MdiTrading.MdiConnectionStrutHelper();
            helper.AppPath = appPath;
            helper.AppName = "Flip";
            helper.loginID = "U1";
            helper.resources = new ResourceManager("SubscribSymbols.Properties.Strings", typeof(MdiTrading).Assembly);
            helper.symbolDownloadPath = "http://127.0.0.1/Downloads";
            helper.updateMessageListener = Area;
            // prefix "0" -> symbol list version 1.0, download allowed, precision 2
            helper.a_strExgVer = new Dictionary<string, List<string>> { { "0", new List<string> { "1", "0", "1", "2" } } };
            Session = new MdiTrading(helper);
            // CurrentExchanges is static, so entries left from earlier use are cleared before the
            // exchanges are registered.
            MdiTrading.CurrentExchanges.Clear();
            Session.Exchanges(new List<string> { "NSE" });
            ExchangeHelperProperties nse = new ExchangeHelperProperties();
            nse.SetGetExgName = "NSE";
            nse.SetGetExgPrefix = "0.";
            nse.SetGetExgType = "CM";
            nse.SetGetVenue = "NSE";
            nse.getsetsegmentNode = new List<string> { "CM" };
            Dictionary<string, object> props = new Dictionary<string, object> { { "NSE", nse } };
            // The exchange details are passed by ref as a dictionary keyed by exchange name.
            Session.m_ConnSettingsReader.m_settings.ReadExchangeDetail(ref props);
            Session.Download_ParseSymbolFiles();
            Session.CreateLoadFid();
            Session.SetDefaultExchange();
            MdiTrading.MDSConnectHelper mds = new MdiTrading.MDSConnectHelper();
            mds.strServerIP = "127.0.0.1";
            mds.nServerport = 6000;
            mds.strConnProtocol = "TCP";
            Session.MDSConnection(mds);
            // Waits at most 100 × 100 ms = 10 s for "conn_Ready" without failing; the first test
            // asserts the message arrived.
            for (int i = 0; i < 100 && !Area.Messages.Contains("conn_Ready"); i++)
                Thread.Sleep(100);
        }
    }

    /// <summary>
    /// Ties the fixture to the "MdiTrading" collection, so xUnit builds it once and hands it to
    /// every test class in that collection.
    /// </summary>
    [CollectionDefinition("MdiTrading")]
    public class MdiTradingCollection : ICollectionFixture<MdiTradingFixture>
    {
    }

    [Collection("MdiTrading")]
    public class MdiTradingTests
    {
        private readonly MdiTradingFixture fx;

        public MdiTradingTests(MdiTradingFixture fx)
        {
            this.fx = fx;
        }

        [Fact]
        public void SymbolListIsDownloadedParsedAndFidListsLoaded()
        {
            // The downloaded file is named after the exchange and list version 1 from the helper's
            // version entry.
            Assert.True(File.Exists(Path.Combine(MdiTrading.AppPath, "Config", "symbol_list_nse_1.csv")));
            ExchangeHelper nse = MdiTrading.CurrentExchanges["NSE"];
            Assert.True(MdiTrading.m_bCMExchange);
            SelectedSymbol tcs = new SelectedSymbol();
            tcs.strExchange = "NSE";
            tcs.strSymbol = "TCS";
            tcs.strSeries = "EQ";
            Assert.Equal("TCS", nse.GetScripCode(tcs));
            // Precision 2 from the version entry gives "0.00".
            Assert.Equal("0.00", nse.GetPrecision());
            // the research link of the watch's Alert column
            Assert.Equal("http://127.0.0.1/research/RELIANCE.htm", nse.GetSymbolListCM()["RELIANCE"].ResearchDeskUrl);
            // NUMERIC fields map to 1, others to 0
            Assert.Equal(1, MdiTrading.WatchFid.GetFIDDict()[10]);
            Assert.Equal(0, MdiTrading.WatchFid.GetFIDDict()[22]);
            Assert.Equal("Sending message to OMS failed.", MdiTrading.resources.GetString("message113"));
            Assert.Equal("Insufficient buying power", MdiTrading.ErrCodes.m_Errorcode[103]);
            Assert.Contains("conn_Ready", fx.Area.Messages);
        }

        [Fact]
        public void SectorListIsReadPastABlankLine()
        {
            // A GUID in the folder name keeps each run's temporary Config apart.
            string appPath = MdiTrading.AppPath, dir = Path.Combine(Path.GetTempPath(), "sectors" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "Config"));
            // The blank line between the two entries must not end the parse; the check is on the
            // entry after it.
            File.WriteAllText(Path.Combine(dir, "Config", "SecuritySector_Subsector.txt"), "1|Energy\n\n2001|IT Services\n");
            try
            {
                MdiTrading.AppPath = dir;
                SectorNames.ParseSector();
                Assert.Equal("IT Services", SectorNames.m_SectorList[2001]);
            }
            finally
            {
                // AppPath is restored and the sectors are parsed again, so the static m_SectorList
                // holds the real configuration's entries for later tests.
                MdiTrading.AppPath = appPath;
                SectorNames.ParseSector();
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void FoSymbolWithoutASectorCodeGetsNoSector()
        {
            string appPath = MdiTrading.AppPath, dir = Path.Combine(Path.GetTempPath(), "fosymbols" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(dir, "Config"));
            // The BANKNIFTY line leaves two fields empty that the RELIANCE line fills, and only
            // RELIANCE is expected to get a sector.
            File.WriteAllText(Path.Combine(dir, "Config", "symbol_list_nsefo_1.csv"), "#header|1.1||1\n" +
                "NSEFO,35002,FUTSTK,RELIANCE,XX,Reliance Industries Futures,31DEC2026,0,250,,1,1,1,1001,2695.00,2205.00,10,,,,,,,,,,,,0.05,2450.00,1,,,,,,,\n" +
                "NSEFO,35003,FUTIDX,BANKNIFTY,XX,Bank Nifty Futures,31DEC2026,0,25,,1,1,,,55000.00,45000.00,1,,,,,,,,,,,,0.05,50000.00,1,,,,,,,\n");
            try
            {
                MdiTrading.AppPath = dir;
                FAOHelper fo = new FAOHelper();
                fo.ParseSymbol("NSEFO");
                Assert.Equal("Energy", fo.GetFAOSymbol("RELIANCE").m_sector);
                Assert.Null(fo.GetFAOSymbol("BANKNIFTY").m_sector);
            }
            finally
            {
                MdiTrading.AppPath = appPath;
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void ResetToDefaultOfTheGridOnlyFieldChooserShowsItsColumns()
        {
            // A one-row grid whose second column, Qty, starts hidden.
            C1FlexGridClassic grid = new C1FlexGridClassic();
            grid.Rows = 1;
            grid.Cols = 2;
            grid.set_TextMatrix(0, 0, "Symbol");
            grid.set_TextMatrix(0, 1, "Qty");
            grid.set_ColHidden(1, true);
            AddRemoveCols chooser = new AddRemoveCols();
            Exception thrown = null;
            // The click is driven by a Forms timer, which ticks on this thread's message loop
            // while AddColumnToList is running.
            System.Windows.Forms.Timer t = new System.Windows.Forms.Timer { Interval = 100 };
            t.Tick += (s, e) =>
            {
                if (!chooser.Visible) return;
                // The timer stops before clicking, so the button is pressed only once.
                t.Stop();
                try { ((Button)chooser.Controls.Find("btnSetDefault", true)[0]).PerformClick(); }
                catch (Exception ex) { thrown = ex; chooser.Close(); }
            };
            t.Start();
            try { chooser.AddColumnToList(ref grid, false); } finally { t.Dispose(); }
            Assert.Null(thrown);
            // Reset to default has to unhide the Qty column.
            Assert.False(grid.get_ColHidden(1));
        }

        [Fact]
        public void MarketDepthOpensWithItsSavedColoursAndWidths()
        {
            // Keeps any existing FormInformation file from the working folder so the finally block
            // can put it back, or delete the test's copy if none existed.
            byte[] kept = File.Exists("FormInformation") ? File.ReadAllBytes("FormInformation") : null;
            MBPForm saved = new MBPForm(), reopened = new MBPForm();
            // Finds the depth grid by control name, searching nested controls.
            Func<Form, C1FlexGridClassic> depth = f => (C1FlexGridClassic)f.Controls.Find("fgcMBPFAO", true)[0];
            try
            {
                depth(saved).set_ColWidth(0, 91);
                depth(saved).BackColor = Color.FromArgb(255, 10, 20, 30);
                SaveAndRestore3 store = new SaveAndRestore3();
                // Saves the first form's grids, then closes the store before the second form is
                // shown and reads them back.
                store.Save(saved, depth(saved), (C1FlexGridClassic)saved.Controls.Find("fgcValues", true)[0], true);
                store.CloseFile();
                reopened.Show();
                Assert.Equal(91, depth(reopened).get_ColWidth(0));
                // Colours are compared by ToArgb because Color equality also compares how the
                // colour was created, not only its channels.
                Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), depth(reopened).BackColor.ToArgb());
            }
            finally
            {
                reopened.Close();
                saved.Dispose();
                if (kept != null) File.WriteAllBytes("FormInformation", kept); else File.Delete("FormInformation");
            }
        }
    }
}
