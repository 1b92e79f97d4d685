/*
 * Provides drawable chart notes and the tools that create them. Most notes derive from
 * SegmentNote, where each Draw recomputes anchor pixels, clears the recorded segments and lets the
 * subclass's Lines emit every segment through Seg. LineTest then hit-tests only those recorded
 * segments, so hits reflect the last drawing. Some Lines overrides also rewrite anchor positions
 * or values so the handles sit on what was drawn. TextNote, HorizontalLine and VerticalLine keep
 * their own hit geometry, and the tool classes collect clicked points and add the matching note to
 * a panel or, for vertical lines, to the whole chart.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Xml;

namespace Charts
{
	/// <summary>
	/// Line studies made of straight segments over two or three anchor points: each Draw records
	/// its segments, which the hit test, tips and highlight then use. Colour and extend (rays to
	/// the right edge) are edited and saved.
	/// </summary>
	public abstract class SegmentNote : Note2
	{
		/// <summary>
		/// The initial black is replaced in the constructor by the chart's line colour.
		/// </summary>
		protected EditableColor color = new EditableColor("Color", Color.Black);
		protected EditableBoolean extend = new EditableBoolean("Extend", false);
		/// <summary>
		/// Title shown in the editor dialog and in the data tip.
		/// </summary>
		protected string name;
		/// <summary>
		/// Segments from the last Draw, each stored as x1, y1, x2, y2 and a flag that is 1 for a
		/// ray and 0 for a plain segment.
		/// </summary>
		List<int[]> segs = new List<int[]>();
		protected SegmentNote(Chart chart, ChartPlots plots, string name) : base(chart, plots)
		{
			this.name = name;
			color.ColorValue = chart.LineColor;
		}
		protected abstract void Lines(Plotter d);
		/// <summary>Draws and records one segment, as a ray when ray is set.</summary>
		protected void Seg(Plotter d, int x1, int y1, int x2, int y2, bool ray)
		{
			// Recorded before drawing, in the order Lines emits them; LineTest walks this list.
			segs.Add(new int[] { x1, y1, x2, y2, ray ? 1 : 0 });
			if (ray) DrawRay(d, x1, y1, x2, y2, color.ColorValue);
			else d.DrawLine(x1, y1, x2, y2, color.ColorValue);
		}
		public override void Draw(Plotter d)
		{
			ComputeXY();
			// Cleared on every draw; otherwise segments from earlier draws would keep answering
			// hit tests after the note moves.
			segs.Clear();
			// The highlight follows the anchor polyline: two anchors give one highlight, three
			// give 0-1 and 1-2. It is drawn before Lines, so the note's own lines are painted over
			// it.
			if (selected) for (int i = 0; i + 1 < px.Length; i++) d.HighLight(px[i], py[i], px[i + 1], py[i + 1], color.ColorValue);
			Lines(d);
			// The handle at index hp is marked only when hp falls inside the anchor array.
			if (selected && hp >= 0 && hp < px.Length) d.HighLightPoint(px[hp], py[hp], chart.BackgroundColor, chart.LineColor);
		}
		protected override bool LineTest(int x, int y)
		{
			// Before the first Draw the list is empty, so nothing hits.
			foreach (int[] s in segs)
				if (s[4] == 1 ? hitRay(s[0], s[1], s[2], s[3], x, y) : hitLine(s[0], s[1], s[2], s[3], x, y)) return true;
			return false;
		}
		public override void ShowTips(Plotter d, int p, int y)
		{
			// The bar position p is turned into an x pixel for the hit test, and the tip shows the
			// value under the pointer's y.
			if (HitTest(getX(p), y)) AddDataTipValues(name, p, YValue(y));
		}
		protected virtual EditItem[] Items() { return new EditItem[] { extend.EditItem, color.EditItem }; }
		public override void Edit(Editor editor)
		{
			EditItem[] items = Items();
			// Refresh runs only when the dialog is confirmed and ApplyChanges returns true.
			if (editor.Edit(name, items) && EditItem.ApplyChanges(items)) Refresh();
		}
		protected override void SaveXML(XmlDocument doc, XmlNode node)
		{
			node.AppendChild(XMLNode(doc, "extend", extend.BooleanValue ? "true" : "false"));
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}
		protected override void LoadXML(XmlNode node)
		{
			// Absent tags keep the current setting; extend becomes true only for the exact text
			// true, which is what SaveXML writes.
			if (XMLTagFound(node, "extend")) extend.BooleanValue = xmlvalue.Equals("true");
			if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
		}
		/// <summary>Left anchor first: returns 0 or 1.</summary>
		protected int left { get { return px[0] <= px[1] ? 0 : 1; } }
	}

	public class TrendLine : SegmentNote
	{
		public TrendLine(Chart chart, ChartPlots plots) : base(chart, plots, "Trend Line") { }
		/// <summary>
		/// One segment between the anchors, drawn as a ray when extend is set.
		/// </summary>
		protected override void Lines(Plotter d) { Seg(d, px[0], py[0], px[1], py[1], extend.BooleanValue); }
	}

	/// <summary>A trend line whose tip also gives its angle in screen degrees.</summary>
	public class TrendLineByAngle : SegmentNote
	{
		public TrendLineByAngle(Chart chart, ChartPlots plots) : base(chart, plots, "Trend Line By Angle") { }
		protected override void Lines(Plotter d)
		{
			Seg(d, px[0], py[0], px[1], py[1], extend.BooleanValue);
			int l = left;
			Pen p = new Pen(color.ColorValue); LineDashStyles.SetDashStyle(p, 1);
			// A horizontal drawn with dash style 1 from the left anchor to the right anchor's x,
			// at the left anchor's height, as the base the angle is measured from. It goes through
			// d.DrawLine rather than Seg, so it is not hit-testable.
			d.DrawLine(p, px[l], py[l], px[l ^ 1], py[l]);
			p.Dispose();
		}
		/// <summary>
		/// Screen y grows downward, so py[l] - py[r] is positive when the right point is higher.
		/// Left (0,100) and right (100,0) give atan2(100,100) = 45 degrees; a falling line gives a
		/// negative angle.
		/// </summary>
		public float Angle { get { int l = left; return (float)(Math.Atan2(py[l] - py[l ^ 1], px[l ^ 1] - px[l]) * 180 / Math.PI); } }
		public override void ShowTips(Plotter d, int p, int y)
		{
			if (!HitTest(getX(p), y)) return;
			AddDataTipValues(name, p, YValue(y));
			DataTip.Add("Angle: " + Format.Value(Angle));
		}
	}

	/// <summary>Rays from the first point through 38.2%, 50% and 61.8% of the rise to the second.</summary>
	public class FibFan : SegmentNote
	{
		public FibFan(Chart chart, ChartPlots plots) : base(chart, plots, "Fibonacci Fan") { }
		protected override void Lines(Plotter d)
		{
			// The anchors are taken left to right, so the fan opens toward the later bars
			// whichever point was placed first.
			int l = left, r = l ^ 1;
			Seg(d, px[l], py[l], px[r], py[r], false);
			// Each ray keeps the right anchor's x and aims at a value interpolated in price, then
			// converted with getY; values 100 and 200 give 138.2, 150 and 161.8.
			foreach (float f in new float[] { 0.382f, 0.5f, 0.618f })
				Seg(d, px[l], py[l], px[r], getY(values[l] + f * (values[r] - values[l])), true);
		}
	}

	/// <summary>Retracement lines at 0, 23.6, 38.2, 50, 61.8 and 100% of the move between the points.</summary>
	public class FibRet : SegmentNote
	{
		/// <summary>
		/// Public and static, so every instance shares the same fractions.
		/// </summary>
		public static float[] Levels = { 0f, 0.236f, 0.382f, 0.5f, 0.618f, 1f };
		public FibRet(Chart chart, ChartPlots plots) : base(chart, plots, "Fibonacci Retracement") { }
		protected override void Lines(Plotter d)
		{
			int l = left, r = l ^ 1;
			// With extend the lines run to the panel's right edge; otherwise they stop at the
			// right anchor. Either way they are plain segments.
			int x2 = extend.BooleanValue ? d.Width : px[r];
			// Levels run from the second point's value (0) to the first point's (1), whichever is
			// on the left. values[0]=200 and values[1]=100 give 100, 123.6, 138.2, 150, 161.8 and
			// 200.
			foreach (float f in Levels) { int y = getY(values[1] + f * (values[0] - values[1])); Seg(d, px[l], y, x2, y, false); }
		}
	}

	/// <summary>Half circles round the second point at 38.2%, 50% and 61.8% of the distance from the first.</summary>
	public class FibArc : SegmentNote
	{
		public FibArc(Chart chart, ChartPlots plots) : base(chart, plots, "Fibonacci Arcs") { }
		protected override void Lines(Plotter d)
		{
			Seg(d, px[0], py[0], px[1], py[1], false);
			// Pixel distance between the anchors, so the arc sizes follow the on-screen slope
			// rather than price.
			double dist = Math.Sqrt((px[1] - px[0]) * (px[1] - px[0]) + (py[1] - py[0]) * (py[1] - py[0]));
			foreach (double f in new double[] { 0.382, 0.5, 0.618 }) {
				// The radius is truncated: a distance of 100 px gives 38, 50 and 61. The ellipses
				// are drawn directly and not recorded, so only the base segment answers hit tests.
				int rr = (int)(dist * f);
				d.DrawEllipse(px[1] - rr, py[1] - rr, 2 * rr, 2 * rr, color.ColorValue);
			}
		}
	}

	/// <summary>Median line from the first point through the middle of the other two, with parallels through them.</summary>
	public class AndrewPitchfork : SegmentNote
	{
		public AndrewPitchfork(Chart chart, ChartPlots plots) : base(chart, plots, "Andrew's Pitchfork") { }
		protected override void Lines(Plotter d)
		{
			// Integer midpoint of points 1 and 2. (dx, dy) is the step from point 0 to that
			// midpoint, and all three rays share it, so they stay parallel.
			int mx = (px[1] + px[2]) / 2, my = (py[1] + py[2]) / 2;
			int dx = mx - px[0], dy = my - py[0];
			Seg(d, px[1], py[1], px[2], py[2], false);
			Seg(d, px[0], py[0], mx, my, true);
			// Each tine starts at its own point and aims one (dx, dy) step further, along the
			// median's direction.
			Seg(d, px[1], py[1], px[1] + dx, py[1] + dy, true);
			Seg(d, px[2], py[2], px[2] + dx, py[2] + dy, true);
		}
	}

	/// <summary>A trend line and its parallel through the third value (held at the line's middle).</summary>
	public class EquidistantChannel : SegmentNote
	{
		public EquidistantChannel(Chart chart, ChartPlots plots) : base(chart, plots, "Equidistant Channel") { }
		protected override void Lines(Plotter d)
		{
			bool ray = extend.BooleanValue;
			Seg(d, px[0], py[0], px[1], py[1], ray);
			// Offset of the third value from the mid value of the first two. Values 100, 120 and
			// 130 give a mid of 110 and an offset of 20, so the parallel runs from 120 to 140.
			float off = values[2] - (values[0] + values[1]) / 2f;
			py[2] = getY((values[0] + values[1]) / 2f + off);
			// py[2] works out to getY(values[2]), while px[2] is forced to the midpoint of the
			// first two anchors, so the third handle sits at the middle of the parallel.
			px[2] = (px[0] + px[1]) / 2;
			Seg(d, px[0], getY(values[0] + off), px[1], getY(values[1] + off), ray);
		}
	}

	/// <summary>The Gann 1x1 line: one price unit per time unit, as fixed by the tool.</summary>
	public class GannLine : SegmentNote
	{
		public GannLine(Chart chart, ChartPlots plots) : base(chart, plots, "Gann Line") { }
		/// <summary>
		/// Always a ray, whatever extend is set to.
		/// </summary>
		protected override void Lines(Plotter d) { Seg(d, px[0], py[0], px[1], py[1], true); }
	}

	/// <summary>Gann angles 1x8 to 8x1 from the first point, the 1x1 going through the second.</summary>
	public class GannFan : SegmentNote
	{
		static float[] ratios = { 1 / 8f, 1 / 4f, 1 / 3f, 1 / 2f, 1f, 2f, 3f, 4f, 8f };
		public GannFan(Chart chart, ChartPlots plots) : base(chart, plots, "Gann Fan") { }
		protected override void Lines(Plotter d)
		{
			// Each ray keeps the x step of the 1x1 line and scales its y step by the ratio. dx 40
			// and dy -20 with ratio 2 aim at (+40, -40), and ratio 1 runs through the second
			// anchor. The y step is truncated to whole pixels.
			int dx = px[1] - px[0], dy = py[1] - py[0];
			foreach (float r in ratios) Seg(d, px[0], py[0], px[0] + dx, py[0] + (int)(dy * r), true);
		}
	}

	/// <summary>Grid of 1x1 lines, rising and falling, spaced by the Gann unit from the first point.</summary>
	public class GannGrid : SegmentNote
	{
		public GannGrid(Chart chart, ChartPlots plots) : base(chart, plots, "Gann Grid") { }
		protected override void Lines(Plotter d)
		{
			// Absolute spacing, so the grid steps rightward whichever anchor is first; at least 4
			// px, so a tiny or zero span still gives distinct cells.
			int dx = Math.Abs(px[1] - px[0]);
			if (dx < 4) dx = 4;
			int dy = py[1] - py[0];
			// At most 41 cells of two rays each, starting 20 spacings left of the first point; the
			// loop stops at the first cell that starts past the panel's right edge.
			for (int k = -20; k <= 20; k++) {
				int x = px[0] + k * dx;
				if (x > d.Width) break;
				// dy keeps its sign: one ray follows the anchors' slope, and the other mirrors it
				// over the same cell.
				Seg(d, x, py[0], x + dx, py[0] + dy, true);
				Seg(d, x, py[0] + dy, x + dx, py[0], true);
			}
		}
	}

	public class Rect : SegmentNote
	{
		public Rect(Chart chart, ChartPlots plots) : base(chart, plots, "Rectangle") { }
		protected override void Lines(Plotter d)
		{
			// Axis-aligned box with the anchors at opposite corners, drawn as four segments so
			// every edge can be hit.
			Seg(d, px[0], py[0], px[1], py[0], false); Seg(d, px[1], py[0], px[1], py[1], false);
			Seg(d, px[1], py[1], px[0], py[1], false); Seg(d, px[0], py[1], px[0], py[0], false);
		}
	}

	public class Triangle : SegmentNote
	{
		public Triangle(Chart chart, ChartPlots plots) : base(chart, plots, "Triangle") { }
		protected override void Lines(Plotter d)
		{
			Seg(d, px[0], py[0], px[1], py[1], false); Seg(d, px[1], py[1], px[2], py[2], false); Seg(d, px[2], py[2], px[0], py[0], false);
		}
	}

	/// <summary>Least squares line of the closes between the two anchors (at least three bars).</summary>
	public class RegressionLine : SegmentNote
	{
		/// <summary>
		/// Regression state shared with subclasses; Band reads its Stdev after Lines has called
		/// Regress.
		/// </summary>
		protected LR r = new LR();
		public RegressionLine(Chart chart, ChartPlots plots) : base(chart, plots, "Linear Regression") { }
		protected RegressionLine(Chart chart, ChartPlots plots, string name) : base(chart, plots, name) { }
		/// <summary>Band half-width around the line; none for the plain regression line.</summary>
		protected virtual float Band() { return 0; }
		protected override void Lines(Plotter d)
		{
			// j indexes the earlier bar, so p0 <= p1 whichever anchor was placed first.
			int j = pos[0] <= pos[1] ? 0 : 1;
			int p0 = pos[j], p1 = pos[j ^ 1];
			// Spans under 3 bars are widened by moving the later anchor, in both pos and px, to p0
			// + 3; the change stays on the note.
			if (p1 - p0 < 3) { p1 = p0 + 3; pos[j ^ 1] = p1; px[j ^ 1] = getX(p1); }
			r.Regress(plots, p0, p1);
			// v0 is Displacement + Slope and v1 is Displacement + Slope * Periods; Displacement
			// 10, Slope 0.5 and 20 periods give 10.5 and 20.
			float v0 = r.Displacement + r.Slope, v1 = r.Displacement + r.Slope * r.Periods;
			// On NaN the method returns before any Seg call, so nothing is drawn and, with segs
			// already cleared, nothing hits.
			if (float.IsNaN(v0) || float.IsNaN(v1)) return;
			// The anchor values and y pixels are replaced with the fitted ones, so the handles sit
			// on the line.
			values[j] = v0; values[j ^ 1] = v1;
			py[j] = getY(v0); py[j ^ 1] = getY(v1);
			bool ray = extend.BooleanValue;
			Seg(d, px[j], py[j], px[j ^ 1], py[j ^ 1], ray);
			float k = Band();
			// A band of 0 stops after the middle line; otherwise two parallels are drawn at plus
			// and minus the band, in value terms.
			if (k == 0) return;
			Seg(d, px[j], getY(v0 + k), px[j ^ 1], getY(v1 + k), ray);
			Seg(d, px[j], getY(v0 - k), px[j ^ 1], getY(v1 - k), ray);
		}
	}

	/// <summary>Regression line with parallels two standard deviations above and below.</summary>
	public class StandardDeviationChannel : RegressionLine
	{
		public StandardDeviationChannel(Chart chart, ChartPlots plots) : base(chart, plots, "Standard Deviation Channel") { }
		/// <summary>
		/// Uses the Stdev from the Regress call that Lines has just made.
		/// </summary>
		protected override float Band() { return 2f * r.Stdev; }
	}

	/// <summary>
	/// Tirone levels, mean method over the bars between the anchors: adjusted mean
	/// (H + L + C) / 3, extreme high AM + (H - L), regular high 2AM - L, regular low 2AM - H and
	/// extreme low AM - (H - L).
	/// </summary>
	public class TironLevels5 : SegmentNote
	{
		/// <summary>
		/// Public so callers can read the five levels from the last Draw; it stays empty until a
		/// Draw finds valid data.
		/// </summary>
		public float[] Levels = new float[0];
		public TironLevels5(Chart chart, ChartPlots plots) : base(chart, plots, "Tirone Levels(Mean)") { }
		protected override void Lines(Plotter d)
		{
			int l = left, r = l ^ 1;
			float h = float.NaN, lo = float.NaN, c = float.NaN;
			// Inclusive scan over the bars from the left anchor to the right one, skipping NaN
			// values.
			for (int p = pos[l]; p <= pos[r]; p++) {
				float v = plots.getHigh(p), w = plots.getLow(p), k = plots.getClose(p);
				if (!float.IsNaN(v) && (float.IsNaN(h) || v > h)) h = v;
				if (!float.IsNaN(w) && (float.IsNaN(lo) || w < lo)) lo = w;
				// c ends up as the close of the last bar in range that has one.
				if (!float.IsNaN(k)) c = k;
			}
			// If any of the three has no value, Levels is left unchanged and nothing is drawn.
			if (float.IsNaN(h) || float.IsNaN(lo) || float.IsNaN(c)) return;
			float am = (h + lo + c) / 3;
			// Ordered top to bottom: H 110, L 90 and C 100 give AM 100 and levels 120, 110, 100,
			// 90 and 80.
			Levels = new float[] { am + (h - lo), 2 * am - lo, am, 2 * am - h, am - (h - lo) };
			int x2 = extend.BooleanValue ? d.Width : px[r];
			foreach (float v in Levels) { int y = getY(v); Seg(d, px[l], y, x2, y, false); }
			// Both anchor handles are moved onto the adjusted-mean line.
			py[0] = py[1] = getY(am);
		}
	}

	/// <summary>A line of text anchored at a time and value.</summary>
	public class TextNote : Note2
	{
		EditableString text = new EditableString("Text", "Text");
		EditableColor color = new EditableColor("Color", Color.Black);
		/// <summary>
		/// Text bounds from the last Draw, used by LineTest; before the first Draw it is an empty
		/// rectangle, so nothing hits.
		/// </summary>
		Rectangle box;
		public TextNote(Chart chart, ChartPlots plots) : base(chart, plots) { color.ColorValue = chart.LineColor; }
		public void SetValues(int time, float value) { SetValues(new int[] { time }, new float[] { value }); }
		public string Text { get { return text.StringValue; } set { text.StringValue = value; } }
		public override void Draw(Plotter d)
		{
			ComputeXY();
			// Measured on every Draw, so a change to the text or the font also changes the hit
			// box.
			Size sz = System.Windows.Forms.TextRenderer.MeasureText(text.StringValue, ChartConfig.Font);
			// The anchor is the top-left corner of the text.
			box = new Rectangle(px[0], py[0], sz.Width, sz.Height);
			if (selected) d.HighLightRect(box.X, box.Y, box.Width, box.Height, color.ColorValue);
			d.DrawString(box.X, box.Y, text.StringValue, color.ColorValue, ChartConfig.Font);
		}
		protected override bool LineTest(int x, int y) { return box.Contains(x, y); }
		public override void ShowTips(Plotter d, int p, int y) { if (HitTest(getX(p), y)) AddDataTipValues("Text", p); }
		public override void Edit(Editor editor)
		{
			EditItem[] items = { text.EditItem, color.EditItem };
			if (editor.Edit("Text", items) && EditItem.ApplyChanges(items)) Refresh();
		}
		protected override void SaveXML(XmlDocument doc, XmlNode node)
		{
			node.AppendChild(XMLNode(doc, "text", text.StringValue));
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}
		protected override void LoadXML(XmlNode node)
		{
			if (XMLTagFound(node, "text")) text.StringValue = xmlvalue;
			if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
		}
	}

	/// <summary>A horizontal line at a price across the whole panel.</summary>
	public class HorizontalLine : Note
	{
		float value;
		/// <summary>
		/// Pixel y from the last Draw; it starts at -100, so pointer tests fail before any Draw.
		/// </summary>
		int y = -100;
		EditableColor color = new EditableColor("Color", Color.Black);
		public HorizontalLine(Chart chart, ChartPlots plots) : base(chart, plots) { color.ColorValue = chart.LineColor; }
		public void SetValue(float v) { value = v; }
		public float Value { get { return value; } }
		public override void Draw(Plotter d)
		{
			y = getY(value);
			if (selected) d.HighLight(0, y, d.Width, y, color.ColorValue);
			d.DrawLine(0, y, d.Width, y, color.ColorValue);
		}
		/// <summary>
		/// Tips and hits both allow 2 pixels either side of the last drawn y; x is ignored.
		/// </summary>
		public override void ShowTips(Plotter d, int p, int y) { if (Math.Abs(y - this.y) <= 2) AddDataTipValues("Horizontal Line", p, value); }
		public override bool Hit(int x, int y) { return Math.Abs(y - this.y) <= 2; }
		public override void Edit(Editor editor)
		{
			EditItem[] items = { color.EditItem };
			if (editor.Edit("Horizontal Line", items) && EditItem.ApplyChanges(items)) Refresh();
		}
		/// <summary>
		/// Dragging changes only the price, taken from the pointer's y.
		/// </summary>
		public override void Drag(int x, int y) { value = YValue(y); }
		public override bool IsAdjust() { return false; }
		public override void SaveAll(XmlDocument doc, XmlNode node)
		{
			// Invariant culture on both save and load, so a value such as 12.5 reads back the same
			// under any locale.
			node.AppendChild(XMLNode(doc, "value", value.ToString(System.Globalization.CultureInfo.InvariantCulture)));
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}
		public override void LoadAll(XmlNode node)
		{
			if (XMLTagFound(node, "value")) value = float.Parse(xmlvalue, System.Globalization.CultureInfo.InvariantCulture);
			if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
		}
	}

	/// <summary>A vertical line at a time through every panel (a chart-wide note).</summary>
	public class VerticalLine : Note
	{
		int time;
		/// <summary>
		/// Pixel x from the last Draw; it starts at -100.
		/// </summary>
		int x = -100;
		EditableColor color = new EditableColor("Color", Color.Black);
		public VerticalLine(Chart chart, ChartPlots plots) : base(chart, plots) { color.ColorValue = chart.LineColor; }
		public void SetValue(int time) { this.time = time; }
		public override void Draw(Plotter d)
		{
			// With an empty time scale there is nothing to position against, so x keeps its
			// previous value.
			if (chart.TimeScale.Length < 1) return;
			x = getX(XPosition(time));
			if (selected) d.HighLight(x, 0, x, d.Height, color.ColorValue);
			d.DrawLine(x, 0, x, d.Height, color.ColorValue);
		}
		public override void ShowTips(Plotter d, int p, int y) { if (Math.Abs(getX(p) - x) <= 2) AddDataTipValues("Vertical Line", p); }
		public override bool Hit(int x, int y) { return Math.Abs(x - this.x) <= 2; }
		public override void Edit(Editor editor)
		{
			EditItem[] items = { color.EditItem };
			if (editor.Edit("Vertical Line", items) && EditItem.ApplyChanges(items)) Refresh();
		}
		/// <summary>
		/// Only bar positions that exist and whose time-scale entry is above 0 move the line; any
		/// other drag leaves time as it was.
		/// </summary>
		public override void Drag(int x, int y) { int p = XPositionHit(x); if (p >= 0 && chart.TimeScale[p] > 0) time = XValue(p); }
		public override bool IsAdjust() { return false; }
		public override void SaveAll(XmlDocument doc, XmlNode node)
		{
			node.AppendChild(XMLNode(doc, "value", time.ToString()));
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}
		public override void LoadAll(XmlNode node)
		{
			if (XMLTagFound(node, "value")) time = int.Parse(xmlvalue);
			if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
		}
	}

	//== the tools of the menu that no file held

	/// <summary>Two-point tool: a line preview, then the note made by mk.</summary>
	public class TwoPointTool : ChartTool
	{
		/// <summary>
		/// Factory for the note once both points exist, which lets one class serve several
		/// two-point studies.
		/// </summary>
		Func<Chart, ChartPlots, Note2> mk;
		public TwoPointTool(ChartTools tools, string img, string tip, Func<Chart, ChartPlots, Note2> mk) : base(tools)
		{
			cursor = System.Windows.Forms.Cursors.Cross;
			mkTool(img, tip);
			times = new int[2]; values = new float[2];
			this.mk = mk;
		}
		public override void DrawToolItem(ChartPlots plots, Graphics g)
		{
			// The preview needs at least one point and draws a straight line between the two
			// stored points.
			if (npoints < 1) return;
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.DrawLine(LinePen, getX(times[0]), getY(values[0]), getX(times[1]), getY(values[1]));
		}
		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			// A single click adds nothing. The stored positions go through XValue to become times,
			// while values are passed as they stand.
			if (npoints < 2) return;
			Note2 n = mk(chart, plots);
			n.SetValues(new int[] { XValue(times[0]), XValue(times[1]) }, values);
			plots.AddNote(n);
		}
	}
	/// <summary>
	/// Each of these tools only binds an image, a tip and a factory to TwoPointTool.
	/// </summary>
	public class FibArcTool : TwoPointTool { public FibArcTool(ChartTools t) : base(t, "ImgFA.png", "Fibonacci Arcs", (c, p) => new FibArc(c, p)) { } }
	public class FibRetTool : TwoPointTool { public FibRetTool(ChartTools t) : base(t, "ImgFR.png", "Fibonacci Retracement", (c, p) => new FibRet(c, p)) { } }
	public class RectTool : TwoPointTool { public RectTool(ChartTools t) : base(t, "ImgRECT.png", "Rectangle", (c, p) => new Rect(c, p)) { } }
	public class EllipseTool : TwoPointTool { public EllipseTool(ChartTools t) : base(t, "ImgELL.png", "Ellipse", (c, p) => new Ellipse(c, p)) { } }
	public class SpeedResistanceLinesTool : TwoPointTool { public SpeedResistanceLinesTool(ChartTools t) : base(t, "ImgSR.png", "Speed Resistance Lines", (c, p) => new SpeedResistanceLines(c, p)) { } }

	/// <summary>Gann fan from one point, its 1x1 unit from the box that CalculateGann fits.</summary>
	public class GannFanTool : ChartTool
	{
		public GannFanTool(ChartTools tools) : base(tools)
		{
			cursor = System.Windows.Forms.Cursors.Default;
			mkTool("ImgGF.png", "Gann Fan");
			times = new int[1]; values = new float[1];
		}
		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			int t = times[0];
			// gannRaise and gannValue are read right after CalculateGann(t, values[0]), so this
			// call has to come first.
			CalculateGann(t, values[0]);
			GannFan g = new GannFan(chart, plots);
			// The second anchor lies gannRaise positions after the click, at gannValue, and this
			// fixes the fan's 1x1 line.
			g.SetValues(new int[] { XValue(t), XValue(t + gannRaise) }, new float[] { values[0], gannValue });
			plots.AddNote(g);
		}
	}

	/// <summary>One click puts a vertical line through every panel.</summary>
	public class VerticalLineTool : ChartTool
	{
		public VerticalLineTool(ChartTools tools) : base(tools)
		{
			cursor = System.Windows.Forms.Cursors.SizeWE;
			mkTool("ImgVL.png", "Vertical Line");
			times = new int[1]; values = new float[1];
		}
		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			// Built without panel plots, because the line is added to the chart itself rather than
			// to a panel.
			VerticalLine v = new VerticalLine(chart, null);
			v.SetValue(XValue(times[0]));
			tools.Chart.AddNote(v);
		}
	}

	/// <summary>A click on a note removes it.</summary>
	public class EraseTool : ChartTool
	{
		public EraseTool(ChartTools tools) : base(tools)
		{
			cursor = System.Windows.Forms.Cursors.No;
			mkTool("ImgER.png", "Erase");
		}
		public override void MousePressed(ChartPlots plots, int x, int y)
		{
			// The clicked panel's notes are tried first, then the chart-wide notes; each click
			// removes at most one note.
			Note n = plots.NoteHit(x, y);
			if (n != null) plots.RemoveNote(n);
			else if ((n = tools.Chart.NoteHit(x, y)) != null) tools.Chart.RemoveNote(n);
		}
	}
}
