/*
 * Gathers small chart pieces: constant tables for price sources and periods, a hidden control that
 * feeds a ChartData, a reader for one day of binary intraday history, corporate action flags, a
 * compare plot, the price renderer, and the calendar parts of a chart time. DataControl hands its
 * handle and a callback to the data, updates once, and for intraday data updates again every
 * minute from a timer. ComparePlot maps each scale slot through the data's Points to a bar index
 * and rescales closes to percent change from the first visible bar. PriceRenderer copies its
 * editable style and colours into a PriceColors shared with its renderers before each draw. For
 * the Line style, which has no renderer, it draws a line itself.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Charts
{
	/// <summary>Price fields an indicator can be computed on (F[index]).</summary>
	public class Source
	{
		public const int Close = 0, Open = 1, High = 2, Low = 3, Median = 4, Typical = 5, Weighted = 6, Volume = 7;
		static string[] names = { "Close", "Open", "High", "Low", "Median Price", "Typical Price", "Weighted Close", "Volume" };
		public static string[] getNames() { return names; }
		/// <summary>
		/// An index out of range gives Close's name.
		/// </summary>
		public static string getName(int n) { return n >= 0 && n < names.Length ? names[n] : names[0]; }
	}

	/// <summary>Bar periods in seconds, as ChartData aggregates them.</summary>
	public class Periods
	{
		/// <summary>
		/// A month counts as 30 days, a quarter as 90 days and a year as 365 days.
		/// </summary>
		public const int P1m = 60, P2m = 120, P3m = 180, P5m = 300, P10m = 600, P15m = 900, P30m = 1800, P1h = 3600,
			P1d = 86400, P1w = 604800, P1M = 2592000, P3M = 7776000, P1y = 31536000;
	}

	/// <summary>
	/// Invisible control that loads one ChartData: it receives the reader thread's updates on
	/// the UI thread, raises Data, and polls intraday updates once a minute.
	/// </summary>
	public class DataControl : Control
	{
		ChartData cd;
		Timer timer = new Timer();
		public event EventHandler Data;
		public DataControl()
		{
			// Zero height and docked at the top, so it sits on the form without taking room.
			Height = 0;
			Dock = DockStyle.Top;
			timer.Interval = 60000;
			timer.Tick += new EventHandler(timer_Tick);
		}
		public ChartData ChartData { get { return cd; } }
		public void SetData(ChartData cd)
		{
			this.cd = cd;
			// A handle is forced so the data can post updates to this control even before it is
			// shown.
			if (!IsHandleCreated) CreateHandle();
			// The handle and handler are set before Update, so the first results already have a
			// receiver. The timer runs only for intraday data.
			cd.SetHandle(this);
			cd.Handler = new ChartData.DataReadyHandler(dataReady);
			cd.Update();
			timer.Enabled = cd.Intraday;
		}
		void dataReady(ChartData d, bool intra)
		{
			if (Data != null) Data(d, EventArgs.Empty);
		}
		void timer_Tick(object sender, EventArgs e) { if (cd != null) cd.Update(); }
		public void SetPeriods(bool intraday, int periods)
		{
			// Ignored until SetData. Only the data's fields and the timer change here; nothing is
			// aggregated or reloaded.
			if (cd == null) return;
			cd.Intraday = intraday;
			cd.Period = periods;
			timer.Enabled = intraday;
		}
		/// <summary>Aggregates this (compare) series and merges its times into the scale.</summary>
		public void AddTime(TimeScale ts)
		{
			if (cd == null) return;
			// Aggregates with the data's own period before its times are merged into the scale.
			cd.Aggregate();
			ts.add2Scale(cd.Time, cd.Intraday, cd.Period);
		}
		public void ComputePoints(Points p) { if (cd != null) cd.Points = p.Compute(cd.Time); }
		protected override void Dispose(bool disposing) { timer.Dispose(); base.Dispose(disposing); }
	}

	/// <summary>
	/// Reads one past day of intraday records for a symbol: from the local history cache, else
	/// from the symbol's history address (then cached); records outside the venue's session
	/// times for that day are dropped.
	/// </summary>
	public class IntradayHistory
	{
		ChartData data;
		/// <summary>
		/// The session bounds default to the whole int range, so without ApplyTimes no record is
		/// dropped.
		/// </summary>
		int from = int.MinValue, to = int.MaxValue;
		/// <summary>
		/// One 1 MiB buffer shared by all instances. Read locks it, so reads on different threads
		/// run one at a time.
		/// </summary>
		static byte[] b = new byte[1 << 20];
		public IntradayHistory(ChartData data) { this.data = data; }
		/// <summary>Session start and end (seconds after midnight) from 001's market times.</summary>
		public void ApplyTimes(int venue, int date)
		{
			// A venue outside 0 to 63, or one that is not valid, leaves the bounds unchanged.
			if (venue < 0 || venue >= 64 || !CA.Times.VenueIsValid(venue)) return;
			int day = ChartTime.Time(date);
			from = day + CA.Times.StartTime(venue, date);
			to = day + CA.Times.EndTime(venue, date);
		}
		public void Read(int date, int token)
		{
			lock (b) {
				string file = data.GetIntradayFileName();
				int n = ChartDirectories.LoadIntradayHistory(date, file, b);
				// Reads the cache first. On a miss, the address is formatted with the date and
				// token, read, and saved to the cache only if bytes came back. Without an address,
				// nothing is posted.
				if (n <= 0) {
					string uri = data.GetIntradayHistoryURI();
					if (uri == null) return;
					n = CA.WebReader.ReadB(string.Format(uri, date, token), b);
					if (n > 0) ChartDirectories.SaveIntradayHistory(date, file, b, n);
				}
				// Each record is 25 bytes: a G byte, then six 32-bit integers, the time followed
				// by the five values passed to Post. Reading stops at a byte that is not G or at a
				// partial record.
				for (int p = 0; p + 25 <= n && b[p] == 'G'; p += 25) {
					int t = dec(p + 1);
					// The bounds are inclusive, so a record exactly at the session end is kept.
					if (t < from || t > to) continue;
					data.Post(t, dec(p + 5), dec(p + 9), dec(p + 13), dec(p + 17), dec(p + 21));
				}
			}
		}
		/// <summary>
		/// Big-endian: the bytes 00 00 01 00 give 256.
		/// </summary>
		static int dec(int p) { return (b[p] << 24) | (b[p + 1] << 16) | (b[p + 2] << 8) | b[p + 3]; }
	}

	/// <summary>A corporate action marker at the bottom of the main panel on the action's date.</summary>
	public class Flag
	{
		Chart chart;
		string action, text;
		/// <summary>
		/// x starts far to the left, so ShowTips misses a flag that was not drawn.
		/// </summary>
		int time, x = -100, y;
		public Flag(Chart chart, string action, string text, int date)
		{
			this.chart = chart; this.action = action; this.text = text;
			time = ChartTime.Time(date);
		}
		public void Draw(Plotter d)
		{
			int p = chart.XPosition(time);
			x = -100;
			// Drawn only if the slot is visible and its time is not before the flag's time.
			// XPosition falls back to the last slot, so a date after the last bar is not drawn.
			if (p < d.Start || p >= d.End || chart.TimeScale.Length == 0 || chart.TimeScale[p] < time) return;
			x = d.getX(p);
			y = d.Height - 14;
			// Action D is drawn in green, and any other action in blue.
			Color c = action == "D" ? Color.DarkGreen : Color.DarkBlue;
			d.DrawLine(x, y, x, d.Height, c);
			Brush b = new SolidBrush(c);
			// A right-pointing triangle, 9 pixels long and 6 high, on top of a 14-pixel stem
			// rising from the bottom.
			d.FillPolygon(b, new Point[] { new Point(x, y), new Point(x + 9, y + 3), new Point(x, y + 6) });
			b.Dispose();
		}
		public void ShowTips(Plotter d, int p, int y)
		{
			// Tips show when the pointer is within 3 pixels of the stem and no more than 2 pixels
			// above its top.
			if (Math.Abs(d.getX(p) - x) <= 3 && y >= this.y - 2) { DataTip.Add(text); DataTip.Add("Date: " + Format.Date(time)); }
		}
	}

	/// <summary>A second symbol's close drawn over the price as percent change from its first visible bar.</summary>
	public class ComparePlot : Plot
	{
		ChartData cd;
		DataControl dc;
		Color color = Color.Black;
		float[] v = new float[0];
		ChartLegend[] legends = { new ChartLegend() };
		ChartLegendSpan[] spans = { new ChartLegendSpan() };
		/// <summary>
		/// Marks the plot as a compare line through the base class field.
		/// </summary>
		public ComparePlot() { compare = true; }
		public void SetColor(Color c) { color = c; }
		public void SetData(ChartData cd) { this.cd = cd; }
		public ChartData Data { get { return cd; } }
		public void SetDataControl(DataControl dc) { this.dc = dc; }
		public override void SetChart(Chart chart) { this.chart = chart; }
		/// <summary>
		/// Nothing is precomputed; the values are built in ComputeMinMax for the visible range.
		/// </summary>
		public override void Compute() { }
		public override void ComputeMinMax(int start, int end, bool comparing)
		{
			// Points maps each slot to a bar index, or to a negative value for none. min and max
			// stay NaN when no visible slot has a bar.
			min = max = float.NaN;
			float[] c = cd.Close; int[] pts = cd.Points;
			v = new float[c.Length];
			float bp = float.NaN;
			for (int i = start; i < end && i < pts.Length; i++) {
				int k = pts[i];
				if (k < 0 || k >= c.Length) continue;
				// The first visible mapped bar is the base: closes 50, 55 and 45 give 0, 10 and
				// -10 percent, so min is -10 and max is 10. Bars outside the range keep 0.
				if (float.IsNaN(bp)) bp = c[k];
				v[k] = (c[k] - bp) * 100 / bp;
				if (float.IsNaN(min) || v[k] < min) min = v[k];
				if (float.IsNaN(max) || v[k] > max) max = v[k];
			}
		}
		public override void Draw(Plotter d)
		{
			Pen pen = new Pen(color);
			R.DrawLinePlot(v, cd.Points, d, pen, new SolidBrush(color));
			pen.Dispose();
		}
		public override int LegendsCount() { return 1; }
		public override ChartLegend[] Legends()
		{
			// The caption falls back to "Compare" when the data has no symbol.
			spans[0].Caption = cd.Symbol == null ? "Compare" : cd.Symbol.GetNameForSavedFile();
			spans[0].Color = color;
			legends[0].SetLegendsSpan(spans);
			legends[0].Tooltip = "Compare";
			return legends;
		}
		public override int Edit(Editor editor, int pnumber)
		{
			EditableColor c = new EditableColor("Color", color);
			EditItem[] items = { c.EditItem };
			// Returns -1 when the editor is cancelled or the change is not applied, otherwise 0.
			if (!editor.Edit("Compare", items) || !EditItem.ApplyChanges(items)) return -1;
			color = c.ColorValue;
			return 0;
		}
		public override void ShowTips(Plotter d, int p, int y)
		{
			float c = getClose(p);
			if (float.IsNaN(c)) return;
			DataTip.Add(spans[0].Caption);
			DataTip.Add("Close: " + Format.Value(c));
		}
		public override void DrawDot(Plotter d, Graphics g, int p) { }
		public override float getClose(int p)
		{
			int[] pts = cd.Points;
			// NaN for slots past Points or with no bar. High and low return the close because the
			// plot keeps one value per bar.
			return p < pts.Length && pts[p] >= 0 ? cd.Close[pts[p]] : float.NaN;
		}
		public override float getHigh(int p) { return getClose(p); }
		public override float getLow(int p) { return getClose(p); }
		/// <summary>
		/// Removes and disposes the DataControl only while it still has a parent control.
		/// </summary>
		public override void Dispose() { if (dc != null && dc.Parent != null) { dc.Parent.Controls.Remove(dc); dc.Dispose(); } }
		/// <summary>
		/// Compare lines write nothing to the saved XML and read nothing from it.
		/// </summary>
		public override void SaveAll(XmlDocument doc, XmlNode node) { }
		public override void LoadAll(XmlNode node) { }
	}

	/// <summary>Up and down colours of the price bars; pens and brushes are new on each read.</summary>
	public class PriceColors
	{
		/// <summary>
		/// By default, up bars are green and hollow, and down bars red and filled.
		/// </summary>
		public Color Up = Color.Green, Down = Color.Red;
		public bool FillUp = false, FillDown = true;
		public Pen PenUp { get { return new Pen(Up); } }
		public Pen PenDown { get { return new Pen(Down); } }
		public Brush BrushUp { get { return new SolidBrush(Up); } }
		public Brush BrushDown { get { return new SolidBrush(Down); } }
	}

	/// <summary>Draws the price in the chosen style (candles, OHLC, HLC, line or bars).</summary>
	public class PriceRenderer
	{
		static string[] styles = { "Candles", "OHLC", "HLC", "Line", "Bars" };
		Price price;
		Chart chart;
		PriceColors colors = new PriceColors();
		EditablePlotStyle style = new EditablePlotStyle("Price Style", 0, styles);
		EditableColor up = new EditableColor("Up Color", Color.Green), down = new EditableColor("Down Color", Color.Red);
		EditableBoolean fillUp = new EditableBoolean("Fill Up", false), fillDown = new EditableBoolean("Fill Down", true);
		/// <summary>
		/// Indexed by style. Slot 3, Line, has no renderer, so Draw falls back to a line through
		/// the closes.
		/// </summary>
		PricePlotRenderer[] renderers = { new CandlesRenderer(), new OHLCRenderer(), new HLCRenderer(), null, new PriceBarRenderer() };
		public PriceRenderer(Price price)
		{
			this.price = price;
			// Every renderer shares this one PriceColors, so apply() updates them all at once.
			foreach (PricePlotRenderer r in renderers) if (r != null) { r.Price = price; r.PriceColors = colors; }
		}
		public void SetChart(Chart chart)
		{
			this.chart = chart;
			foreach (PricePlotRenderer r in renderers) if (r != null) r.Chart = chart;
		}
		void apply() { colors.Up = up.ColorValue; colors.Down = down.ColorValue; colors.FillUp = fillUp.BooleanValue; colors.FillDown = fillDown.BooleanValue; }
		/// <summary>
		/// Null for the Line style or for an index out of range.
		/// </summary>
		PricePlotRenderer current { get { int s = style.PriceStyle; return s >= 0 && s < renderers.Length ? renderers[s] : null; } }
		public void Draw(Plotter d)
		{
			// Colours are copied from the editors on every draw, so edits show on the next paint.
			apply();
			PricePlotRenderer r = current;
			if (r != null) { r.Draw(d); return; }
			Pen pen = new Pen(up.ColorValue);
			R.DrawLinePlot(price.PlotClose, price.Points, d, pen, colors.BrushUp);
			pen.Dispose();
		}
		public void ShowTips(Plotter d, int p, int y)
		{
			// With the Line style, tips come from the bars renderer at index 4.
			PricePlotRenderer r = current ?? renderers[4];
			r.ShowTips(d, p, y);
		}
		public void DrawDot(Plotter d, Graphics g, int p)
		{
			float c = price.getClose(p);
			if (float.IsNaN(c)) return;
			Brush b = new SolidBrush(chart.LineColor);
			// A 6-pixel dot centred on the close, in the chart's line colour.
			g.FillEllipse(b, d.getX(p) - 3, d.getY(c) - 3, 6, 6);
			b.Dispose();
		}
		public EditItem[] GetEditItems() { return new EditItem[] { style.EditItem, up.EditItem, down.EditItem, fillUp.EditItem, fillDown.EditItem }; }
		public bool ApplyChanges(EditItem[] items) { bool r = EditItem.ApplyChanges(items); apply(); return r; }
		XMLItem[] xml() { return new XMLItem[] { style.XMLItem("style"), up.XMLItem("up"), down.XMLItem("down"), fillUp.XMLItem("fillup"), fillDown.XMLItem("filldown") }; }
		public void SaveAll(XmlDocument doc, XmlNode node) { foreach (XMLItem x in xml()) x.Add(doc, node); }
		public void LoadAll(XmlNode node)
		{
			// Only tags present in the node are applied, and the others keep their values.
			// Chart.setDefaultStyle uses this to change only the style.
			foreach (XMLItem x in xml()) { XmlNode n = node.SelectSingleNode(x.Tag); if (n != null) x.SetText(n.InnerText); }
			apply();
		}
	}
}

namespace Charts
{
	/// <summary>Calendar parts of a chart time (seconds from ChartTime's base day) for axis labels.</summary>
	public class ChartDateTime
	{
		int t, ymd;
		static string[] days = { "Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat" };
		/// <summary>
		/// ymd holds the date as a YYYYMMDD integer. Year, Month and Day split it with / 10000, /
		/// 100 % 100 and % 100.
		/// </summary>
		public ChartDateTime(int t) { this.t = t; ymd = ChartTime.YYYYMMDD(t); }
		public int Year { get { return ymd / 10000; } }
		public int Month { get { return ymd / 100 % 100; } }
		public int Day { get { return ymd % 100; } }
		public string MonthName() { return ChartTime.MonthName(Month); }
		/// <summary>
		/// The weekday is recomputed from the date parts through DateTime on each call.
		/// </summary>
		public string WeekDayName() { return days[(int)new DateTime(Year, Month, Day).DayOfWeek]; }
		/// <summary>
		/// The first five characters of ChartTime's HHMMSS text.
		/// </summary>
		public string HHMM() { return ChartTime.HHMMSS(t).Substring(0, 5); }
	}
}
