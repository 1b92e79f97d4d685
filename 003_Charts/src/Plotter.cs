using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts
{
	/// <summary>
	/// Off-screen bitmap that a control draws into and copies to the screen in OnPaint.
	/// </summary>
	public class Canvas
	{
		protected Bitmap bmp = new Bitmap(1, 1);
		protected Graphics g;
		public Canvas() { g = Graphics.FromImage(bmp); }
		public int Width { get { return bmp.Width; } }
		public int Height { get { return bmp.Height; } }
		public Graphics Graphics { get { return g; } }
		public void Resize(int w, int h)
		{
			if (w < 1) w = 1;
			if (h < 1) h = 1;
			g.Dispose(); bmp.Dispose();
			bmp = new Bitmap(w, h);
			g = Graphics.FromImage(bmp);
		}
		public void Clear(Brush b) { g.FillRectangle(b, 0, 0, bmp.Width, bmp.Height); }
		public void Draw(Graphics to, int x, int y) { to.DrawImageUnscaled(bmp, x, y); }
		public void DrawLine(Pen pen, int x1, int y1, int x2, int y2) { g.DrawLine(pen, x1, y1, x2, y2); }
		public void DrawString(Brush b, int x, int y, string s) { g.DrawString(s, ChartConfig.Font, b, x, y); }
		public int StringWidth(string s) { return TextRenderer.MeasureText(s, ChartConfig.Font).Width; }
	}

	/// <summary>
	/// One panel's drawing surface: maps time scale positions to x (through the chart's XTicks)
	/// and values to y over the range set by ComputeMinMax, linear or logarithmic.
	/// </summary>
	public class Plotter : Canvas
	{
		Chart chart;
		int start, end, barWidth = 1;
		int[] xpixels = new int[0];
		float min = float.NaN, max = float.NaN, step = 1;
		bool log;

		public Plotter(Chart chart) { this.chart = chart; }

		public int Start { get { return start; } }
		public int End { get { return end; } }
		public int[] XPixels { get { return xpixels; } }
		/// <summary>Half the width of a bar body in pixels.</summary>
		public int BarWidth { get { return barWidth; } }
		public float Minimum { get { return min; } }
		public float Maximum { get { return max; } }
		/// <summary>Value between two horizontal grid lines.</summary>
		public float Step { get { return step; } }

		public void Clear() { Brush b = chart.BackgroundBrush; Clear(b); b.Dispose(); }
		public void Copy(Graphics to, int x, int y) { Draw(to, x, y); }

		public void SetSpan(int start, int end)
		{
			this.start = start;
			this.end = end;
			int n = end > start ? end - start : 0;
			xpixels = new int[n];
			for (int i = 0; i < n; i++) xpixels[i] = chart.XTicks.getX(start + i);
			float w = n > 0 ? (float)Width / n : Width;
			barWidth = Math.Max(1, (int)(w * 0.35f));
		}
		public void SetLogScale(bool v) { log = v; }

		/// <summary>
		/// Widens [min, max] by 5% each side and picks a grid step of 1, 2 or 5 times a power of
		/// ten giving about five lines.
		/// </summary>
		public void ComputeMinMax(float min, float max)
		{
			if (float.IsNaN(min) || float.IsNaN(max)) { this.min = this.max = float.NaN; return; }
			if (min == max) { float d = min == 0 ? 1 : Math.Abs(min) * 0.01f; min -= d; max += d; }
			float pad = (max - min) * 0.05f;
			if (!log || min - pad > 0) min -= pad;
			max += pad;
			this.min = min; this.max = max;
			double raw = (max - min) / 5.0;
			double p10 = Math.Pow(10, Math.Floor(Math.Log10(raw)));
			double m = raw / p10;
			step = (float)((m < 1.5 ? 1 : m < 3.5 ? 2 : m < 7.5 ? 5 : 10) * p10);
		}
		bool logOk { get { return log && min > 0; } }
		public int getY(float v)
		{
			if (float.IsNaN(min) || max == min || float.IsNaN(v)) return Height / 2;
			double f = logOk ? (Math.Log(Math.Max(v, 1e-9f)) - Math.Log(min)) / (Math.Log(max) - Math.Log(min)) : (v - min) / (max - min);
			double y = (Height - 1) * (1 - f);
			return (int)Math.Max(-30000, Math.Min(30000, Math.Round(y)));
		}
		public float YValue(int y)
		{
			if (float.IsNaN(min) || Height < 2) return float.NaN;
			double f = 1 - (double)y / (Height - 1);
			return logOk ? (float)Math.Exp(Math.Log(min) + f * (Math.Log(max) - Math.Log(min))) : (float)(min + f * (max - min));
		}
		public int getX(int p) { return chart.XTicks.getX(p); }
		/// <summary>Values of the horizontal grid lines inside the range.</summary>
		public float[] YTicks()
		{
			if (float.IsNaN(min) || step <= 0) return new float[0];
			System.Collections.Generic.List<float> l = new System.Collections.Generic.List<float>();
			for (double v = Math.Ceiling(min / step) * step; v <= max && l.Count < 100; v += step) l.Add((float)v);
			return l.ToArray();
		}

		public void DrawYGrid(Pen pen) { foreach (float v in YTicks()) { int y = getY(v); g.DrawLine(pen, 0, y, Width, y); } }
		public void DrawXGrid(Pen pen) { foreach (int x in chart.XTicks.Ticks) g.DrawLine(pen, x, 0, x, Height); }

		public void DrawLine(Pen pen, int x1, int y1, int x2, int y2) { g.DrawLine(pen, x1, y1, x2, y2); }
		public void DrawLine(int x1, int y1, int x2, int y2, Color c) { Pen p = new Pen(c); g.DrawLine(p, x1, y1, x2, y2); p.Dispose(); }
		public void FillPolygon(Brush b, Point[] pts) { g.FillPolygon(b, pts); }
		public void FillRectangle(Brush b, int x, int y, int w, int h) { g.FillRectangle(b, x, y, w, h); }
		public void DrawRectangle(Pen pen, int x, int y, int w, int h) { g.DrawRectangle(pen, x, y, w, h); }
		public void FillEllipse(Brush b, int x, int y, int w, int h) { g.FillEllipse(b, x, y, w, h); }
		public void DrawEllipse(int x, int y, int w, int h, Color c) { Pen p = new Pen(c); g.SmoothingMode = SmoothingMode.AntiAlias; g.DrawEllipse(p, x, y, w, h); g.SmoothingMode = SmoothingMode.Default; p.Dispose(); }
		public void DrawRect(int x, int y, int w, int h, Color c) { Pen p = new Pen(c); g.DrawRectangle(p, x, y, w, h); p.Dispose(); }
		public void DrawString(int x, int y, string s, Color c, Font font) { Brush b = new SolidBrush(c); g.DrawString(s, font, b, x, y); b.Dispose(); }
		/// <summary>A wide translucent band under a selected line.</summary>
		public void HighLight(int x1, int y1, int x2, int y2, Color c)
		{
			Pen p = new Pen(Color.FromArgb(60, c), 7);
			p.StartCap = p.EndCap = LineCap.Round;
			g.DrawLine(p, x1, y1, x2, y2);
			p.Dispose();
		}
		/// <summary>A small square handle on a selected point.</summary>
		public void HighLightPoint(int x, int y, Color fill, Color border)
		{
			Brush b = new SolidBrush(fill); Pen p = new Pen(border);
			g.FillRectangle(b, x - 3, y - 3, 6, 6); g.DrawRectangle(p, x - 3, y - 3, 6, 6);
			b.Dispose(); p.Dispose();
		}
		public void HighLightRect(int x, int y, int w, int h, Color c) { Brush b = new SolidBrush(Color.FromArgb(40, c)); g.FillRectangle(b, x, y, w, h); b.Dispose(); }
	}

	/// <summary>
	/// Places the visible bars [Start, End) evenly across the plot width and chooses which bars
	/// carry time-axis labels from the calibration masks (TimeCalibration).
	/// </summary>
	public class XTicks
	{
		Chart chart;
		bool changed = true;
		int width = 1;
		int[] ticks = new int[0], positions = new int[0];
		string function = "";
		public XTicks(Chart chart) { this.chart = chart; }
		public void SetChanged() { changed = true; }
		public int[] Ticks { get { return ticks; } }
		public int[] Positions { get { return positions; } }
		public string Function { get { return function; } }

		float spacing { get { int n = chart.End - chart.Start; return n > 0 ? (float)width / n : width; } }
		/// <summary>Centre x of position p in plot coordinates.</summary>
		public int getX(int p) { return (int)((p - chart.Start + 0.5f) * spacing); }
		public int getPosition(int x) { return x < 0 ? -1 : chart.Start + (int)(x / spacing); }

		/// <summary>
		/// Takes the finest calibration flag whose labelled bars are at least 60 pixels apart on
		/// average.
		/// </summary>
		public void ComputeTicks(int width)
		{
			if (width < 1) width = 1;
			if (!changed && this.width == width) return;
			this.width = width;
			changed = false;
			short[] xs = chart.XScales;
			int start = chart.Start, end = Math.Min(chart.End, xs.Length);
			ticks = new int[0]; positions = new int[0]; function = "";
			if (end <= start) return;
			for (int f = 1; f <= 4096; f <<= 1) {
				int count = 0;
				for (int i = start; i < end; i++) if ((xs[i] & f) != 0) count++;
				if (count == 0 || count * 60 > width && f < 4096) continue;
				positions = new int[count]; ticks = new int[count];
				int k = 0;
				for (int i = start; i < end; i++) if ((xs[i] & f) != 0) { positions[k] = i; ticks[k++] = getX(i); }
				function = TimeCalibration.Function(f);
				return;
			}
		}
	}

	/// <summary>Value axis at the right of a panel; labels the plotter's grid values.</summary>
	public class YAxis : Control
	{
		Chart chart;
		Canvas b = new Canvas();
		public YAxis(Chart chart)
		{
			this.chart = chart;
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer, true);
		}
		protected override void OnResize(EventArgs e) { base.OnResize(e); b.Resize(Width, Height); }
		protected override void OnPaint(PaintEventArgs e) { b.Draw(e.Graphics, 0, 0); }
		/// <summary>In compare mode the values are percent changes and get a % sign.</summary>
		public void Redraw(Plotter d, bool comparing)
		{
			Brush bg = chart.BackgroundBrush, tb = chart.TextBrush; Pen pen = chart.BorderPen;
			b.Clear(bg);
			foreach (float v in d.YTicks()) {
				int y = d.getY(v);
				b.DrawLine(pen, 0, y, 3, y);
				b.DrawString(tb, 5, y - ChartConfig.Font.Height / 2, Format.Value(v) + (comparing ? "%" : ""));
			}
			bg.Dispose(); tb.Dispose(); pen.Dispose();
			Invalidate();
		}
	}

	/// <summary>The strip above a panel's plot that shows each plot's legend; a click opens its menu.</summary>
	public class ChartLegends : Control
	{
		Chart chart;
		ChartPanel panel;
		bool closable;
		ChartLegend[] legends = new ChartLegend[0];
		int[] xs = new int[0];
		int hot = -1;
		public ChartLegends(Chart chart, ChartPanel panel, bool closable)
		{
			this.chart = chart; this.panel = panel; this.closable = closable;
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
		}
		public ChartLegend[] Legends { get { return legends; } set { legends = value; Invalidate(); } }
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			Brush bg = chart.BackgroundBrush; g.FillRectangle(bg, ClientRectangle); bg.Dispose();
			xs = new int[legends.Length + 1];
			int x = 0;
			for (int i = 0; i < legends.Length; i++) {
				int w = legends[i].MeasureWidth();
				xs[i] = x;
				legends[i].Draw(g, new Rectangle(x, 0, w, Height), i == hot);
				x += w;
			}
			xs[legends.Length] = x;
			if (closable) g.DrawImage(Visuals.CloseButton, Width - 14, (Height - 12) / 2);
		}
		int hit(int x) { for (int i = 0; i < legends.Length && i + 1 < xs.Length; i++) if (x >= xs[i] && x < xs[i + 1]) return i; return -1; }
		protected override void OnMouseMove(MouseEventArgs e) { int h = hit(e.X); if (h != hot) { hot = h; Invalidate(); } }
		protected override void OnMouseLeave(EventArgs e) { hot = -1; Invalidate(); }
		protected override void OnMouseDown(MouseEventArgs e)
		{
			if (closable && e.X >= Width - 14) { chart.RemovePanel(panel); return; }
			int h = hit(e.X);
			if (h >= 0) legends[h].ShowMenu(this, xs[h], Height);
		}
	}

	/// <summary>Blank square in the chart's background colour, beside the scroll bar under the Y axis.</summary>
	public class Filler : Control
	{
		Chart chart;
		public Filler(Chart chart) { this.chart = chart; }
		protected override void OnPaint(PaintEventArgs e) { Brush b = chart.BackgroundBrush; e.Graphics.FillRectangle(b, ClientRectangle); b.Dispose(); }
	}
}
