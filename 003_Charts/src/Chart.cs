/*
 * Builds a Windows Forms control that stacks chart panels above a docked x-axis strip, and routes
 * plot creation, drawing, notes, settings and XML persistence through them. The constructor
 * creates the helpers, passing each one the chart. It then docks the panels to fill and the axis
 * strip at the bottom, and puts a price plot in the main panel. Plots are made from a class name
 * by reflection, given the chart and panel, computed, and then added. DrawRange recomputes the
 * ticks before the panels draw. Start, End, TimeScale and XScales are plain state that the host
 * sets and the helpers read, and LoadAll rebuilds panels and notes from the layout that SaveAll
 * writes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Charts
{
	/// <summary>
	/// The chart itself: a stack of panels (the main one holds the price plot and overlays, each
	/// indicator gets its own) over a shared time axis. It owns the time scale, the visible range
	/// [Start, End), the colours, the line-study tools and the notes that span every panel.
	/// </summary>
	public partial class Chart : Control
	{
		ChartPanels panels;
		ChartPanel main;
		XAxis xaxis;
		ChartData data = new ChartData();
		XTicks xticks;
		ChartTools tools;
		CrossHair crossHair;
		Overlays overlays;
		ChartItemsCollection<Note> notes = new ChartItemsCollection<Note>();
		/// <summary>
		/// Time of each slot on the shared axis, set by the host. While it is empty, XPosition
		/// returns 0 and GetXPosition returns -1.
		/// </summary>
		int[] timeScale = new int[0];
		short[] xscales = new short[0];
		/// <summary>
		/// start and end bound the visible slots, with end exclusive as GetXPosition tests it.
		/// period is in seconds, as in Periods, and defaults to a day.
		/// </summary>
		int start, end, endTime, period = Periods.P1d, xmargin = 2;
		bool intraday, logScale, xgrid = true, ygrid = true;
		Color background = Color.White, line = Color.Black, border = Color.Gray, text = Color.Black;

		public event EventHandler Compare;
		public event EventHandler XMarginChanged;
		public event EventHandler ScaleChanged;

		public Chart()
		{
			// Painting happens only in WM_PAINT, by the control itself and double buffered, so no
			// separate background erase runs before each repaint.
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer, true);
			xticks = new XTicks(this);
			crossHair = new CrossHair(this);
			tools = new ChartTools(this);
			overlays = new Overlays(this);
			panels = new ChartPanels(this);
			xaxis = new XAxis(this);
			// The strip is twice the axis height plus one pixel tall. Its right padding equals the
			// y-axis width, so the x-axis stops short of the right edge by that width.
			Panel bottom = new Panel();
			bottom.Dock = DockStyle.Bottom;
			bottom.Height = 2 * ChartConfig.XAxisHeight + 1;
			bottom.Padding = new Padding(0, 0, ChartConfig.YAxisWidth, 0);
			xaxis.Dock = DockStyle.Fill;
			bottom.Controls.Add(xaxis);
			panels.Dock = DockStyle.Fill;
			// The panels are added before the strip, so they are docked after it and fill only the
			// space the strip leaves.
			Controls.Add(panels);
			Controls.Add(bottom);
			// Created with the main flag. RemovePanel tells the main panel apart by reference, and
			// SaveAll and LoadAll by IsMain.
			main = new ChartPanel(this, true);
			panels.AddPanel(main);
			PricePlot price = new PricePlot();
			addPlot(main, price);
		}

		//== data and scale

		public ChartData Data { get { return data; } set { data = value; ClearFlags(); } }
		/// <summary>
		/// Each read wraps whatever data is current in a new F.
		/// </summary>
		public F F { get { return new F(data); } }
		public int[] TimeScale { get { return timeScale; } set { timeScale = value; } }
		public short[] XScales { get { return xscales; } set { xscales = value; } }
		public XTicks XTicks { get { return xticks; } }
		public int Start { get { return start; } set { start = value; } }
		public int End { get { return end; } set { end = value; } }
		public int EndTime { get { return endTime; } set { endTime = value; } }
		public bool Intraday { get { return intraday; } set { intraday = value; } }
		public int Period { get { return period; } set { period = value; } }
		/// <summary>
		/// Empty slots kept after the last bar, where projected studies can draw; fewer than the 3
		/// slots that ChartView's Zoom In keeps at the end, so a zoomed view still holds the last bars.
		/// </summary>
		public int XMargin
		{
			get { return xmargin; }
			// Raises XMarginChanged only on a real change, so setting the same value twice fires
			// once.
			set { if (xmargin == value) return; xmargin = value; if (XMarginChanged != null) XMarginChanged(this, EventArgs.Empty); }
		}
		public ChartTools Tools { get { return tools; } }
		public CrossHair CrossHair { get { return crossHair; } }
		public Overlays Overlays { get { return overlays; } }
		public ChartPanel MainPanel { get { return main; } }
		public ChartPanels Panels { get { return panels; } }

		/// <summary>Time scale position under plot x, or -1 outside the visible range.</summary>
		public int GetXPosition(int x)
		{
			// xticks maps the pixel to a slot. A slot outside [start, end) or past the scale's
			// length gives -1; with start 10 and end 50, a pixel that maps to slot 50 gives -1.
			int p = xticks.getPosition(x);
			return p >= start && p < end && p < timeScale.Length ? p : -1;
		}
		/// <summary>Position of the first slot at or after time t (last slot when none).</summary>
		public int XPosition(int t)
		{
			int n = timeScale.Length;
			// A linear scan for the first slot whose time is not before t: times {100, 200, 300}
			// and t 150 give 1.
			for (int i = 0; i < n; i++) if (timeScale[i] >= t) return i;
			// When every time is before t, trailing zero slots are skipped and the last nonzero
			// slot is returned. {100, 200, 0, 0} with t 500 gives 1, and an all-zero scale gives
			// 0.
			int k = n;
			while (k > 0 && timeScale[k - 1] == 0) k--;
			return k > 0 ? k - 1 : 0;
		}

		//== colours

		public Color BackgroundColor { get { return background; } set { background = value; } }
		public Color LineColor { get { return line; } set { line = value; } }
		public Color BorderColor { get { return border; } set { border = value; } }
		public Color TextColor { get { return text; } set { text = value; } }
		/// <summary>
		/// Each of these reads makes a new brush or pen, which the caller owns.
		/// </summary>
		public Brush BackgroundBrush { get { return new SolidBrush(background); } }
		public Brush TextBrush { get { return new SolidBrush(text); } }
		public Pen BorderPen { get { return new Pen(border); } }
		public Pen LinePen { get { return new Pen(line); } }
		public bool XGrid { get { return xgrid; } set { xgrid = value; } }
		public bool YGrid { get { return ygrid; } set { ygrid = value; } }
		public bool LogScale
		{
			get { return logScale; }
			// Besides storing the flag, the setter pushes it to the main panel and raises
			// ScaleChanged, even when the value is unchanged.
			set {
				logScale = value;
				main.SetLogScale(value);
				if (ScaleChanged != null) ScaleChanged(this, EventArgs.Empty);
			}
		}

		//== plots

		void addPlot(ChartPanel panel, Plot plot)
		{
			// The plot gets its chart and panel before Compute runs, and is computed before the
			// panel holds it.
			plot.SetChart(this);
			plot.Panel = panel;
			plot.Compute();
			panel.AddPlot(plot);
		}
		static Plot mkPlot(string name)
		{
			// Looks the name up as a type in the Charts namespace of this assembly. An unknown
			// name or a non-Plot type gives null, and CreateInstance needs a public parameterless
			// constructor.
			Type t = typeof(Chart).Assembly.GetType("Charts." + name);
			if (t == null || !typeof(Plot).IsAssignableFrom(t)) return null;
			return (Plot)Activator.CreateInstance(t);
		}
		/// <summary>Adds the named plot (a class name such as "MovingAverage") over the price.</summary>
		public Plot AddOverlay(string name)
		{
			Plot p = mkPlot(name);
			// An unknown name adds nothing and returns null.
			if (p != null) addPlot(main, p);
			return p;
		}
		/// <summary>Adds the named indicator in a new panel under the others.</summary>
		public Plot AddIndicator(string name)
		{
			Plot p = mkPlot(name);
			if (p == null) return null;
			ChartPanel panel = new ChartPanel(this);
			addPlot(panel, p);
			panels.AddPanel(panel);
			return p;
		}
		public void RemovePanel(ChartPanel panel)
		{
			// The main panel is never removed this way.
			if (panel != main) panels.RemovePanel(panel);
		}
		/// <summary>Asks the host (ChartView) for a symbol to compare.</summary>
		public void AddCompare()
		{
			// Only raises Compare. A host handling it can then pass a ComparePlot to the overload
			// below.
			if (Compare != null) Compare(this, EventArgs.Empty);
		}
		public void AddCompare(ComparePlot plot)
		{
			// Unlike addPlot, this does not call Compute. ComparePlot's Compute is empty, and its
			// values come from ComputeMinMax.
			plot.SetChart(this);
			plot.Panel = main;
			main.AddPlot(plot);
		}

		public void ComputeAll() { panels.ComputeAll(); }
		/// <summary>
		/// Guarded because main is null until the constructor creates it.
		/// </summary>
		public void ClearFlags() { if (main != null) main.ClearFlags(); }

		/// <summary>Ticks first (the plots place bars by them), then every panel and the axis.</summary>
		public void DrawRange()
		{
			// Ticks are laid out over the axis width less the padding and two border pixels. An
			// axis 800 wide with Pad 4 gives 794.
			xticks.ComputeTicks(xaxis.Width - 1 - ChartConfig.Pad - 1);
			panels.DrawRange();
			xaxis.Redraw();
			Refresh();
		}
		/// <summary>
		/// Repaints the panels with the current ticks, without recomputing them as DrawRange does.
		/// </summary>
		public new void Redraw()
		{
			panels.Redraw();
			panels.Refresh();
		}
		public void DrawYLine(int x, bool show) { panels.DrawYLine(x, show); }
		public void SetContextMenu(ContextMenuStrip menu) { panels.SetContextMenu(menu); }

		//== notes spanning every panel

		public void AddNote(Note note) { notes.Add(note); Redraw(); }
		public void RemoveNote(Note note) { notes.Remove(note); Redraw(); }
		public Note NoteHit(int x, int y)
		{
			// The first note in insertion order that reports a hit wins, so where notes overlap,
			// the earliest added one is picked.
			for (int i = 0; i < notes.Count; i++) if (notes[i].Hit(x, y)) return notes[i];
			return null;
		}
		public void DrawNotes(Plotter d) { for (int i = 0; i < notes.Count; i++) notes[i].Draw(d); }
		public void ShowNoteTips(Plotter d, int p, int y) { for (int i = 0; i < notes.Count; i++) notes[i].ShowTips(d, p, y); }

		//== settings

		public void DoSettings()
		{
			// The edited values are copied back only when the editor is confirmed and ApplyChanges
			// succeeds. On cancel the chart keeps its colours and grid flags.
			EditableColor bg = new EditableColor("Background", background), ln = new EditableColor("Lines", line),
				bd = new EditableColor("Border", border), tx = new EditableColor("Text", text);
			EditableBoolean xg = new EditableBoolean("Vertical Grid", xgrid), yg = new EditableBoolean("Horizontal Grid", ygrid);
			EditItem[] items = { bg.EditItem, ln.EditItem, bd.EditItem, tx.EditItem, xg.EditItem, yg.EditItem };
			Editor editor = new Editor(FindForm());
			if (!editor.Edit("Chart Settings", items) || !EditItem.ApplyChanges(items)) return;
			background = bg.ColorValue; line = ln.ColorValue; border = bd.ColorValue; text = tx.ColorValue;
			xgrid = xg.BooleanValue; ygrid = yg.BooleanValue;
			// Uses DrawRange rather than Redraw, so the axis is redrawn too.
			DrawRange();
		}

		//== save and load: one panel element per panel, chart-wide notes after them

		public void SaveAll(XmlDocument doc, XmlNode root, bool onlyTemplate)
		{
			// Colours are saved as signed ARGB integers in decimal, which color() reads back with
			// int.Parse and Color.FromArgb.
			XmlElement s = doc.CreateElement("settings");
			s.AppendChild(elem(doc, "background", background.ToArgb().ToString()));
			s.AppendChild(elem(doc, "line", line.ToArgb().ToString()));
			s.AppendChild(elem(doc, "border", border.ToArgb().ToString()));
			s.AppendChild(elem(doc, "text", text.ToArgb().ToString()));
			s.AppendChild(elem(doc, "xgrid", xgrid ? "true" : "false"));
			s.AppendChild(elem(doc, "ygrid", ygrid ? "true" : "false"));
			s.AppendChild(elem(doc, "log", logScale ? "true" : "false"));
			root.AppendChild(s);
			// Panels are written in stack order with their main flag and height, and each panel
			// then fills its own element.
			for (int i = 0; i < panels.Count; i++) {
				XmlElement p = doc.CreateElement("panel");
				p.SetAttribute("main", panels[i].IsMain ? "true" : "false");
				p.SetAttribute("height", panels[i].Height.ToString());
				root.AppendChild(p);
				panels[i].SaveAll(doc, p, onlyTemplate);
			}
			// A template keeps the settings and panels but not the chart-wide notes.
			if (onlyTemplate) return;
			for (int i = 0; i < notes.Count; i++) {
				XmlElement n = doc.CreateElement("chartnote");
				// The note's class name is stored so that Notes.MakeNote can rebuild the note on
				// load.
				n.SetAttribute("name", notes[i].GetType().Name);
				root.AppendChild(n);
				notes[i].SaveAll(doc, n);
			}
		}
		static XmlElement elem(XmlDocument doc, string tag, string v) { XmlElement e = doc.CreateElement(tag); e.InnerText = v; return e; }

		/// <summary>Replaces panels, plots and notes with those saved in node.</summary>
		public void LoadAll(XmlNode node)
		{
			// A missing settings tag keeps the current value. A colour tag whose text is not an
			// integer makes int.Parse throw.
			XmlNode s = node.SelectSingleNode("settings");
			if (s != null) {
				background = color(s, "background", background); line = color(s, "line", line);
				border = color(s, "border", border); text = color(s, "text", text);
				xgrid = flag(s, "xgrid", xgrid); ygrid = flag(s, "ygrid", ygrid);
				logScale = flag(s, "log", logScale);
			}
			// Runs backwards so that removals do not shift the indices still to be visited.
			for (int i = panels.Count - 1; i >= 0; i--) if (!panels[i].IsMain) panels.RemovePanel(panels[i]);
			// A fresh main panel replaces the old one. It joins the stack, in document order, when
			// a panel element marked main is read.
			ChartPanel mp = new ChartPanel(this, true);
			panels.RemovePanel(main);
			main = mp;
			// Chart-wide notes are dropped before the saved ones are read.
			notes = new ChartItemsCollection<Note>();
			// Panel notes are held back and attached only after DrawRange at the end.
			System.Collections.Generic.List<Note> later = new System.Collections.Generic.List<Note>();
			foreach (XmlNode pn in node.SelectNodes("panel")) {
				bool isMain = ((XmlElement)pn).GetAttribute("main") == "true";
				// The main panel gets a new PricePlot loaded from the panel element itself, then
				// the saved plots. Its saved height is not read.
				ChartPanel panel = main;
				if (isMain) {
					PricePlot price = new PricePlot();
					price.LoadAll(pn);
					addPlot(main, price);
				}
				else {
					panel = new ChartPanel(this);
					int h;
					// The height is applied only when the attribute parses as an integer.
					if (int.TryParse(((XmlElement)pn).GetAttribute("height"), out h)) panel.Height = h;
				}
				foreach (XmlNode plotNode in pn.SelectNodes("plot")) {
					Plot p = mkPlot(((XmlElement)plotNode).GetAttribute("name"));
					// Plots whose class name is unknown are skipped.
					if (p == null) continue;
					p.SetChart(this);
					p.LoadAll(plotNode);
					addPlot(panel, p);
				}
				panels.AddPanel(panel);
				foreach (XmlNode nn in pn.SelectNodes("note")) {
					// Panel notes are made against that panel's plots, while chart-wide notes
					// below get null instead.
					Note note = Notes.MakeNote(((XmlElement)nn).GetAttribute("name"), this, panel.ChartPlots);
					if (note == null) continue;
					note.LoadAll(nn);
					later.Add(note);
				}
			}
			foreach (XmlNode nn in node.SelectNodes("chartnote")) {
				Note note = Notes.MakeNote(((XmlElement)nn).GetAttribute("name"), this, null);
				if (note == null) continue;
				note.LoadAll(nn);
				notes.Add(note);
			}
			// The loop above set the logScale field directly, so the main panel and the listeners
			// are updated here, as the LogScale setter would do.
			main.SetLogScale(logScale);
			if (ScaleChanged != null) ScaleChanged(this, EventArgs.Empty);
			DrawRange();
			// Each held-back note is added to the plots it was made against.
			foreach (Note note in later) note.Plots.AddNote(note);
		}
		/// <summary>
		/// An absent tag returns the default d. flag treats any text other than exactly "true" as
		/// false.
		/// </summary>
		static Color color(XmlNode n, string tag, Color d) { XmlNode x = n.SelectSingleNode(tag); return x == null ? d : Color.FromArgb(int.Parse(x.InnerText)); }
		static bool flag(XmlNode n, string tag, bool d) { XmlNode x = n.SelectSingleNode(tag); return x == null ? d : x.InnerText == "true"; }

	}
}
