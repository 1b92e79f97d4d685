using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using LorvaNor;
using SubscribSymbols.gclass;
using Xunit;

namespace Tests.LorvaNor
{
    /// <summary>
    /// The Graph window (019) opened as its host does: the trading session of 027 (NSE, symbol list,
    /// feed connection to stubs/feed-server), then the window shown and Graph.SetValues(symbol).
    /// EOD rows come from the summary service of stubs/chart-server (WsSummary.asmx).
    /// </summary>
    public class GraphFixture : IDisposable
    {
        public Graph Window;

        public GraphFixture()
        {
            var tcs = new SelectedSymbol { strExchange = "NSE", strSymbol = "TCS", strSeries = "EQ", strVenuScripCode = "TCS" };
            // Without NSE and its symbol list in the session (027 drops an exchange whose list did not
            // load) the window is built without exchanges and showChart stops at a message box.
            Assert.Equal("TCS", MdiTrading.CurrentExchanges["NSE"].GetScripCode(tcs));
            Window = new Graph();
            Window.Show();
            Graph.SetValues(tcs);
        }

        public void Dispose()
        {
            Window.Close();
        }
    }

    [Collection("MdiTrading")]
    public class GraphTests : IClassFixture<GraphFixture>
    {
        private readonly Graph g;

        public GraphTests(GraphFixture fx)
        {
            g = fx.Window;
        }

        private T Ctl<T>(string name) where T : Control
        {
            return (T)g.Controls.Find(name, true)[0];
        }

        private static void WaitFor(Func<bool> done)
        {
            for (int i = 0; i < 150 && !done(); i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(100);
            }
        }

        // Runs action; the modal windows it opens are handed in turn to onModal (each must close its window).
        private static void WithModal(Action action, params Action<Form>[] onModal)
        {
            var open = Application.OpenForms.Cast<Form>().ToList();
            int next = 0;
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().FirstOrDefault(x => !open.Contains(x) && x.Visible);
                if (f == null) return;
                open.Add(f);
                if (++next == onModal.Length) timer.Stop();
                onModal[next - 1](f);
            };
            timer.Start();
            try { action(); } finally { timer.Dispose(); }
        }

        private void ShowEod(DateTime from, DateTime to)
        {
            // As on the program's UI thread, the service's replies come back on this thread (under the
            // runner's own context they come on pool threads and two replies draw the chart at once).
            System.Threading.SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            Ctl<RadioButton>("m_endofDay").Checked = true;
            Ctl<DateTimePicker>("fromdateTimePicker").Value = from;
            Ctl<DateTimePicker>("todateTimePicker").Value = to;
            Ctl<Button>("btnRefresh").PerformClick();
        }

        [Fact]
        public void EndOfDayChartComesFromTheSummaryService()
        {
            ShowEod(new DateTime(2020, 6, 1), new DateTime(2020, 6, 3));
            WaitFor(() => g.m_stockchart.GetValue("TCS.close", 3) != -987654321);
            Assert.Equal(new[] { 3310.0, 3325.0, 3335.0 }, Enumerable.Range(1, 3).Select(r => g.m_stockchart.GetValue("TCS.close", r)));
            // volume is charted in lakhs
            Assert.Equal(0.06, g.m_stockchart.GetValue("TCS.volume", 2), 6);
            Assert.Equal(3340.0, g.m_stockchart.GetMaxValue("TCS.high"));
        }

        [Fact]
        public void EndOfDayRefusesAnEmptyOrFuturePeriod()
        {
            foreach (var range in new[] { new[] { new DateTime(2020, 6, 3), new DateTime(2020, 6, 3) }, new[] { DateTime.Today.AddDays(-3), DateTime.Today.AddDays(2) } })
            {
                string shown = null;
                WithModal(() => ShowEod(range[0], range[1]), f => { shown = MessageText(f); f.Close(); });
                Assert.Contains(MdiTrading.resources.GetString("message74"), shown);
                Assert.Equal(-1, g.m_stockchart.GetPanelBySeriesName("TCS.close"));
            }
        }

        [Fact]
        public void SavedChartReopensWithItsDetails()
        {
            ShowEod(new DateTime(2020, 6, 1), new DateTime(2020, 6, 3));
            WaitFor(() => g.m_stockchart.GetValue("TCS.close", 3) != -987654321);
            string file = Path.Combine(Path.GetTempPath(), "graph" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".scf");
            MenuStrip menu = Ctl<MenuStrip>("menuStrip1");
            var items = menu.Items.Cast<ToolStripMenuItem>().First(i => i.Name == "fileToolStripMenuItem").DropDownItems;
            WithModal(() => items["saveCharfToolStripMenuItem"].PerformClick(), f => ChooseFile(f, file));
            Assert.True(File.Exists(file.Remove(file.Length - 4) + "file.xml"));
            WithModal(() => items["loadChartToolStripMenuItem"].PerformClick(), f => ChooseFile(f, file));
            SavedChart w = Application.OpenForms.OfType<SavedChart>().Last();
            try
            {
                Assert.Equal("Company Name- NSE : TCS\t\tEndOfDay Display  From 01-06-2020 To 03-06-2020", w.rtxtLoadedChart.Text);
                Assert.Equal(3335.0, w.m_stockchart1.GetValue("TCS.close", 3));
            }
            finally
            {
                w.Close();
            }
        }

        [Fact]
        public void SavedChartWithoutItsDetailsFileStillOpens()
        {
            ShowEod(new DateTime(2020, 6, 1), new DateTime(2020, 6, 3));
            WaitFor(() => g.m_stockchart.GetValue("TCS.close", 3) != -987654321);
            string file = Path.Combine(Path.GetTempPath(), "graph" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".scf"), shown = null;
            var items = Ctl<MenuStrip>("menuStrip1").Items.Cast<ToolStripMenuItem>().First(i => i.Name == "fileToolStripMenuItem").DropDownItems;
            WithModal(() => items["saveCharfToolStripMenuItem"].PerformClick(), f => ChooseFile(f, file));
            File.Delete(file.Remove(file.Length - 4) + "file.xml");
            WithModal(() => items["loadChartToolStripMenuItem"].PerformClick(), f => ChooseFile(f, file), f => { shown = MessageText(f); f.Close(); });
            SavedChart w = Application.OpenForms.OfType<SavedChart>().Last();
            try
            {
                Assert.Contains("file.xml", shown);
                Assert.Equal(3335.0, w.m_stockchart1.GetValue("TCS.close", 3));
            }
            finally
            {
                w.Close();
            }
        }

        [Fact]
        public void IntradayMarkerSitsOnTheRecordItsValueComesFrom()
        {
            Ctl<RadioButton>("m_intraDay").Checked = true;
            var drawing = (ToolStripMenuItem)Ctl<MenuStrip>("menuStrip1").Items["drawingToolStripMenuItem"];
            drawing.DropDownItems["addFileBMPSymbolToolStripMenuItem"].PerformClick();
            // the stand-in keeps its chart objects to itself
            var objects = (System.Collections.IDictionary)g.m_stockchart.GetType().GetField("objects", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(g.m_stockchart);
            object marker = objects["Buy 10"];
            Assert.Equal(10, marker.GetType().GetField("Record").GetValue(marker));
        }

        // The text of a message box (Mono's message box form keeps it in a field of its own).
        private static string MessageText(Form box)
        {
            var fields = box.GetType().GetFields(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.DeclaredOnly);
            return string.Join(" ", fields.Where(f => f.FieldType == typeof(string)).Select(f => f.GetValue(box)));
        }

        // Types the file name into the file dialog and accepts it.
        private static void ChooseFile(Form dialog, string file)
        {
            var all = new System.Collections.Generic.List<Control>();
            Action<Control> walk = null;
            walk = c => { all.Add(c); foreach (Control k in c.Controls) walk(k); };
            walk(dialog);
            all.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
            ((IButtonControl)dialog.AcceptButton).PerformClick();
        }
    }
}
