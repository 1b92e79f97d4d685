/*
 * Tick window that shows a price and volume chart beside a trades table, kept as one static
 * instance that Show reuses. Choosing a symbol passes it to the data source. When that source
 * raises DataReady, the trades table gets the symbol's price scale and is refreshed, and the chart
 * gets a new series built from the data. Closing stops the data and hides the window instead of
 * disposing it, so the same instance can be shown again.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using ChartsData;

namespace TickCharts {
	public class TicksChartFrame: Form, IChangeSymbol {
		ChartSymbol sym;
		private ToolStrip ts = new ToolStrip();
		private ToolStripDropDownButton symbol = new ToolStripDropDownButton();
		private ToolStripButton button = new ToolStripButton();
		private TicksData data = new TicksData();
		private TradesTable trades = new TradesTable();
		private Chart chart = new Chart();
		TicksChartFrame() {
			setup();
			// The fill content is added first and the top strip last. WinForms docks from the back
			// of the z-order, so the strip spans the full top edge, the trades panel takes the
			// right side and the chart fills what is left.
			addChart();
			layoutTrades();
			addToolStrip();
		}
		private void addToolStrip() {
			ts.GripStyle = ToolStripGripStyle.Hidden;
			ts.Dock = DockStyle.Top;
			Controls.Add(ts);
			symbol.Text = "Symbol";
			ts.Items.Add(symbol);
			button.Text = "Export";
			ts.Items.Add(button);
			button.Click += new EventHandler(button_Click);
			symbol.Click += new EventHandler(symbol_Click);
		}
		private void button_Click(Object sender, EventArgs e) {
			SaveFileDialog cd = new SaveFileDialog();
			// Three filter entries, each a label and a pattern separated by |.
			cd.Filter = "Excel Documents (*.txt)|*.txt|(*.xls)|*.xls|(*.csv)|*.csv";
			if (cd.ShowDialog() == DialogResult.OK) {
				SaveData(cd.FileName);
				MessageBox.Show("Data Saved Successfully");
			}
		}
		private void symbol_Click(Object sender, EventArgs e) {
			// Lets the current ChartSymbol choose a new symbol, passing this frame as the target
			// that receives it.
			sym.ChangeSymbol(this);
		}
		private void addChart() {
			CaptionPanel c = new CaptionPanel();
			c.Caption = "Chart";
			c.Dock = DockStyle.Fill;
			c.Controls.Add(chart);
			Controls.Add(c);
		}
		private void layoutTrades() {
			Panel p = new Panel();
			p.Dock = DockStyle.Right;
			p.Width = trades.TableWidth() + 2;
			Controls.Add(p);
			addTradesView(p);
		}
		private void addTradesView(Panel p) {
			CaptionPanel p2 = new CaptionPanel();
			p2.Dock = DockStyle.Fill;
			p2.Caption = "Trades";
			p2.Controls.Add(trades);
			trades.SetData(data);
			p.Controls.Add(p2);
		}
		private void setup() {
			Width = 600;
			Height = 300;
			Icon = new Icon(typeof(TicksChartFrame), "Icon.ico");
			Text = "Ticks";
			ShowInTaskbar = false;
			FormClosing += new FormClosingEventHandler(TicksChartFrame_FormClosing);
			data.DataReady += new DataHandler(data_DataReady);
		}
		private void data_DataReady() {
			// Runs when the data source raises DataReady; sym is the symbol last passed to
			// SetSymbol.
			trades.PriceScale = sym.GetPriceScale();
			trades.UpdateAll();
			chart.SetSeries(data.mkSeries("Price"));
		}
		private void TicksChartFrame_FormClosing(Object sender, FormClosingEventArgs e) {
			data.Stop();
			e.Cancel = true;
			Hide();
		}
		public void SetSymbol(ChartSymbol sym) {
			this.sym = sym;
			symbol.Text = sym.DisplayName();
			// The window is shown and raised before the data source is switched to the new symbol.
			if (!Visible)
				Show();
			BringToFront();
			data.SetSymbol(sym);
		}
		public void SaveData(string filename) {
			data.WriteToText(filename);
		}
		/// <summary>
		/// Created once when the type is first used; the static Show always goes through this
		/// instance.
		/// </summary>
		static TicksChartFrame frame = new TicksChartFrame();
		public Form Frame {
			get {
				return this;
			}
		}
		public static void Show(ChartSymbol sym) {
			frame.SetSymbol(sym);
		}
	}
}
