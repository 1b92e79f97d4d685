/*
 * Builds tool strip buttons and menu items that drive a ChartView or Chart, plus colour and symbol
 * pickers. The zoom, cross hair and log scale items subscribe to the view's or chart's change
 * events to refresh their enabled or checked state, and their clicks call back into the same
 * object. Indicator menus are built by reflection over the Indicator subclasses, minus a fixed
 * list of overlays, and grouped by initial. Symbol images and cursors are drawn at run time from
 * characters. SymbolChangeListener keeps the last picked symbol in static state shared by every
 * listener.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Charts
{
	public class ZoomOutMenuItem : ToolStripMenuItem
	{
		ChartView cv;
		public ZoomOutMenuItem(ChartView cv)
		{
			Text = "Zoom Out"; Image = Images.Get("zo.png"); ToolTipText = "Zoom Out"; this.cv = cv;
			// Enabled is refreshed only on ZoomChanged, so the item keeps its initial state until
			// the view first raises that event.
			cv.ZoomChanged += delegate { Enabled = cv.ZoomOutEnabled(); };
			Click += delegate { cv.ZoomOut(); };
		}
	}
	public class ZoomResetButton : ToolStripButton
	{
		ChartView cv;
		public ZoomResetButton(ChartView cv)
		{
			Image = Images.Get("zr.png"); ToolTipText = "Zoom Reset"; this.cv = cv;
			cv.ZoomChanged += delegate { Enabled = cv.ZoomResetEnabled(); };
			Click += delegate { cv.ZoomReset(); };
		}
	}
	public class CrossHairButton : ToolStripButton
	{
		CrossHair xhair;
		public CrossHairButton(Chart chart)
		{
			ToolTipText = "Cross Hair"; Image = Images.Get("xhair.png");
			xhair = chart.CrossHair;
			Checked = xhair.Show;
			xhair.Changed += delegate { Checked = xhair.Show; };
			// A click sets Show to the opposite of Checked. The button's Checked then follows
			// through the Changed event, not through the click itself.
			Click += delegate { xhair.Show = !Checked; };
		}
	}
	public class LogScaleMenuItem : ToolStripMenuItem
	{
		public LogScaleMenuItem(Chart chart, LogScaleControl log)
		{
			// Configured once now, and again on each ScaleChanged, which the chart raises from the
			// LogScale setter and from LoadAll.
			chart.ScaleChanged += delegate { log.Configure(this); };
			log.Configure(this);
		}
	}

	/// <summary>Menu of the indicators (every Indicator class that is not an overlay); a click adds one in a new panel.</summary>
	public class IndicatorsMenuItem : ToolStripMenuItem
	{
		/// <summary>
		/// Indicator classes listed here are treated as overlays, so Names leaves them out of the
		/// panel indicator menu.
		/// </summary>
		internal static string[] overlays = { "BollingerBands", "DEMA", "Envelope", "IchimokuKinkoHyo", "MedianPrice", "MovingAverage",
			"ParabolicSAR", "PriceChannel", "ProjectionBands", "StandardErrorBands", "TEMA", "TimeSeriesForecast", "TypicalPrice",
			"WeightedClose", "WildersSmoothing" };
		public IndicatorsMenuItem(Chart chart)
		{
			Text = "Add Indicator";
			DropDown = Fill(new ToolStripDropDownMenu(), chart);
		}
		public static string[] Names()
		{
			System.Collections.Generic.List<string> l = new System.Collections.Generic.List<string>();
			// Every concrete Indicator subtype in the assembly that is not on the overlay list,
			// sorted by class name.
			foreach (Type t in typeof(Indicator).Assembly.GetTypes())
				if (!t.IsAbstract && typeof(Indicator).IsAssignableFrom(t) && Array.IndexOf(overlays, t.Name) < 0) l.Add(t.Name);
			l.Sort();
			return l.ToArray();
		}
		/// <summary>
		/// Mono's drop-down menus do not scroll, and laid out in columns they cut long names, so the
		/// names go into sub-menus by their initials ("A - E"), up to 15 to each (an initial is not
		/// split), where each can be picked with the mouse.
		/// </summary>
		internal static ToolStripDropDownMenu Fill(ToolStripDropDownMenu m, Chart chart)
		{
			string[] names = Names();
			ToolStripMenuItem group = null;
			char first = ' ';
			for (int i = 0; i < names.Length; i++) {
				string name = names[i];
				// initial counts all names that share this name's first letter. A group holding 12
				// names that meets a letter with 5 names starts a new group, while a letter with
				// 20 names stays whole in one group.
				int initial = Array.FindAll(names, x => x[0] == name[0]).Length;
				// group is null only on the first name, so names[i - 1] is never read at i 0.
				if (group == null || name[0] != names[i - 1][0] && group.DropDownItems.Count + initial > 15) {
					group = new ToolStripMenuItem();
					m.Items.Add(group);
					first = name[0];
				}
				// The caption is rewritten on every name, so it ends as the group's first and last
				// initials.
				group.Text = first + " - " + name[0];
				// Inserts a space between a lower-case letter and a following capital, so
				// MovingAverage shows as Moving Average. The click still passes the class name.
				ToolStripMenuItem t = new ToolStripMenuItem(System.Text.RegularExpressions.Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " "));
				// name is declared inside the loop, so each handler captures its own value.
				t.Click += delegate { chart.AddIndicator(name); };
				group.DropDownItems.Add(t);
			}
			return m;
		}
	}
	public class IndicatorsButton : ToolStripButton
	{
		ContextMenuStrip menu = new ContextMenuStrip();
		public IndicatorsButton(Chart chart)
		{
			ToolTipText = "Add Indicator"; Text = "Indicators";
			IndicatorsMenuItem.Fill(menu, chart);
			// The menu opens at the current mouse position.
			Click += delegate { menu.Show(Control.MousePosition); };
		}
	}

	/// <summary>The period choices (intraday minutes and hours, then daily to yearly) for a ChartView.</summary>
	public class ChartPeriodsControl
	{
		static string[] names = { "1 Minute", "2 Minutes", "3 Minutes", "5 Minutes", "10 Minutes", "15 Minutes", "30 Minutes", "1 Hour",
			"Daily", "Weekly", "Monthly", "Quarterly", "Yearly" };
		static int[] periods = { Periods.P1m, Periods.P2m, Periods.P3m, Periods.P5m, Periods.P10m, Periods.P15m, Periods.P30m, Periods.P1h,
			Periods.P1d, Periods.P1w, Periods.P1M, Periods.P3M, Periods.P1y };
		/// <summary>
		/// The caption is the name of the view's current period, or "Period" when the value is not
		/// in the table.
		/// </summary>
		static string caption(ChartView cv) { int i = Array.IndexOf(periods, cv.Periods); return i < 0 ? "Period" : names[i]; }
		static void fill(ToolStripItemCollection items, ChartView cv, ToolStripItem owner)
		{
			for (int i = 0; i < names.Length; i++) {
				// names and periods are parallel arrays. Indices 0 to 7 are intraday, and a
				// separator goes before Daily at index 8.
				if (i == 8) items.Add(new ToolStripSeparator());
				ToolStripMenuItem t = new ToolStripMenuItem(names[i]);
				int p = periods[i];
				bool intraday = i < 8;
				// p and intraday are loop-local, so each item captures its own period. After the
				// change, the owner's caption is refreshed from the view.
				t.Click += delegate { cv.ChangePeriods(intraday, p); owner.Text = caption(cv); };
				items.Add(t);
			}
		}
		public static ToolStripDropDownButton Button(ChartView cv)
		{
			ToolStripDropDownButton b = new ToolStripDropDownButton(caption(cv));
			b.ToolTipText = "Change Periods";
			fill(b.DropDownItems, cv, b);
			return b;
		}
		public static ToolStripMenuItem MenuItem(ChartView cv)
		{
			ToolStripMenuItem m = new ToolStripMenuItem(caption(cv));
			m.ToolTipText = "Change Periods";
			fill(m.DropDownItems, cv, m);
			return m;
		}
	}

	/// <summary>The named web colours, in KnownColor order.</summary>
	public class WebColors
	{
		static Color[] colors;
		static WebColors()
		{
			System.Collections.Generic.List<Color> l = new System.Collections.Generic.List<Color>();
			// Takes the KnownColor values from AliceBlue through YellowGreen, so system colours
			// outside that range are not included.
			for (KnownColor k = KnownColor.AliceBlue; k <= KnownColor.YellowGreen; k++) l.Add(Color.FromKnownColor(k));
			colors = l.ToArray();
		}
		public static int Count { get { return colors.Length; } }
		public static Color WebColor(int n) { return colors[n]; }
	}
	/// <summary>List of the web colours, each with a swatch.</summary>
	public class WebColorsList : ListBox
	{
		public WebColorsList()
		{
			// Owner-drawn with fixed row heights, so OnDrawItem paints every row.
			DrawMode = DrawMode.OwnerDrawFixed;
			for (int i = 0; i < WebColors.Count; i++) Items.Add(WebColors.WebColor(i).Name);
		}
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			e.DrawBackground();
			// Index is -1 when there is no item to draw, and then only the background is painted.
			if (e.Index < 0) return;
			Brush b = new SolidBrush(WebColors.WebColor(e.Index));
			// Paints a 20-pixel swatch inset 2 pixels, with the name starting 26 pixels in.
			e.Graphics.FillRectangle(b, e.Bounds.X + 2, e.Bounds.Y + 2, 20, e.Bounds.Height - 4);
			b.Dispose();
			TextRenderer.DrawText(e.Graphics, Items[e.Index].ToString(), e.Font, new Point(e.Bounds.X + 26, e.Bounds.Y), e.ForeColor);
		}
	}
	/// <summary>Grid of colour swatches, <c>columns</c> wide; a click selects one.</summary>
	public class ColorsPanel : Control
	{
		int columns; Color[] colors = new Color[0]; Color color;
		public event EventHandler Selected;
		public ColorsPanel(int columns) { this.columns = columns; SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); BackColor = Color.White; }
		public Color[] Colors { get { return colors; } set { colors = value; Invalidate(); } }
		public Color Color { get { return color; } }
		/// <summary>
		/// A square cell whose side is the width divided by the columns, never below 8 pixels;
		/// width 160 with 8 columns gives 20.
		/// </summary>
		int cell { get { return Math.Max(8, Width / columns); } }
		protected override void OnPaint(PaintEventArgs e)
		{
			int c = cell;
			for (int i = 0; i < colors.Length; i++) {
				// Laid out by rows: colour i is at column i % columns and row i / columns, inset 2
				// pixels inside its cell.
				Rectangle r = new Rectangle(i % columns * c + 2, i / columns * c + 2, c - 4, c - 4);
				Brush b = new SolidBrush(colors[i]); e.Graphics.FillRectangle(b, r); b.Dispose();
				e.Graphics.DrawRectangle(Pens.Gray, r);
			}
		}
		protected override void OnMouseClick(MouseEventArgs e)
		{
			// The inverse of the layout: with cell 20 and 8 columns, a click at (45, 25) gives row
			// 1, column 2, index 10.
			int c = cell, i = e.Y / c * columns + e.X / c;
			// Clicks to the right of the last column or past the last colour are ignored.
			if (e.X / c >= columns || i >= colors.Length) return;
			color = colors[i];
			if (Selected != null) Selected(this, EventArgs.Empty);
		}
	}

	/// <summary>The symbols a SymbolNote can show, with their images and cursors.</summary>
	public class Symbols
	{
		static string[] map = { "\u2191", "\u2193", "\u2190", "\u2192", "\u2605", "\u2606", "\u25CF", "\u25CB", "\u25B2", "\u25BC",
			"\u25A0", "\u25A1", "\u25C6", "\u25C7", "\u2713", "\u2717", "\u263A", "\u2639", "\u2691", "\u271A", "?", "!", "$", "%" };
		public static int Count { get { return map.Length; } }
		/// <summary>
		/// An index out of range falls back to the first symbol.
		/// </summary>
		public static string Map(int n) { return map[n >= 0 && n < map.Length ? n : 0]; }
		public static Font mkFont(int size) { return new Font("Arial", size, GraphicsUnit.Pixel); }
		public static Bitmap GetImage(int n)
		{
			// Draws the symbol's character centred on a transparent 16 by 16 bitmap, which the
			// caller owns.
			Bitmap b = new Bitmap(16, 16);
			using (Graphics g = Graphics.FromImage(b)) using (Font f = mkFont(13)) {
				g.Clear(Color.Transparent);
				TextRenderer.DrawText(g, Map(n), f, new Rectangle(0, 0, 16, 16), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
			}
			return b;
		}
		public static Cursor GetCursor(int n)
		{
			Icon ico = Icon.FromHandle(GetImage(n).GetHicon());
			// The hot spot is the bitmap's centre, at 8, 8.
			return CreateCursor(ico, 8, 8);
		}
		/// <summary>
		/// An .ico file differs from a .cur file only in its type word and in the two words that
		/// a cursor uses for its hot spot, so the icon's own bytes are rewritten into a cursor.
		/// </summary>
		public static Cursor CreateCursor(Icon ico, int hx, int hy)
		{
			try {
				MemoryStream ms = new MemoryStream();
				ico.Save(ms);
				byte[] b = ms.ToArray();
				b[2] = 2;
				// Each hot spot coordinate is written as one byte with a zero high byte, so only
				// values up to 255 are kept.
				b[10] = (byte)hx; b[11] = 0; b[12] = (byte)hy; b[13] = 0;
				return new Cursor(new MemoryStream(b));
			}
			catch { return Cursors.Cross; }
		}
	}

	/// <summary>Tells every symbol button and menu item which symbol was picked last.</summary>
	public class SymbolChangeListener
	{
		static int symbol = 8;
		public static event EventHandler Changed;
		public static int Symbol
		{
			get { return symbol; }
			// Raised with a null sender because the value is static, and on every set, even an
			// unchanged one.
			set { symbol = value; if (Changed != null) Changed(null, EventArgs.Empty); }
		}
		/// <summary>
		/// A new bitmap is made on each read.
		/// </summary>
		public static Image Image { get { return Symbols.GetImage(symbol); } }
	}
}
