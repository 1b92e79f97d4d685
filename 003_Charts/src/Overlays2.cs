/*
 * Defines chart indicators that share one base class, which holds a renderer bound at construction
 * to an outer array of value series. Compute reads price arrays from chart.F, so SetChart must run
 * before it. Compute fills the series and calls Names to set the series names and the legend
 * caption. Legends, GetParameters and GetXMLItems then read the renderer colour, that caption, and
 * the parallel parms and tags arrays that each subclass constructor assigns.
 */
using System;
using System.Drawing;

namespace Charts
{
	/// <summary>
	/// An overlay or indicator with one renderer over its value series and a list of named
	/// parameters; subclasses fill values and the legend caption in Compute.
	/// </summary>
	public abstract class SimpleIndicator : Indicator
	{
		protected IndicatorRenderer r;
		protected float[][] values;
		protected string lname = "";
		/// <summary>
		/// Parallel to tags: GetXMLItems pairs parms[i] with tags[i], so tags must be at least as
		/// long as parms.
		/// </summary>
		private protected Editable[] parms = new Editable[0];
		protected string[] tags = new string[0];
		/// <summary>
		/// One legend and one span are reused on every Legends call; callers get the same array
		/// instance each time.
		/// </summary>
		ChartLegend[] legends = { new ChartLegend() };
		ChartLegendSpan[] span = { new ChartLegendSpan() };
		protected SimpleIndicator(string title, IndicatorRenderer r, int series)
		{
			this.title = title;
			this.r = r;
			values = new float[series][];
			// Compute fills the slots of this same outer array and never replaces it, so the
			// renderer keeps the array it was given here.
			r.SetValues(values);
		}
		public override void SetChart(Chart chart) { this.chart = chart; r.SetChart(chart); }
		/// <summary>
		/// Every series gets the indicator title as its name; lname is kept only as the legend
		/// caption.
		/// </summary>
		protected void Names(string lname)
		{
			this.lname = lname;
			string[] n = new string[values.Length];
			for (int i = 0; i < n.Length; i++) n[i] = title;
			r.SetNames(n);
		}
		protected override IndicatorRenderer[] GetRenderers() { return new IndicatorRenderer[] { r }; }
		public override int LegendsCount() { return 1; }
		public override ChartLegend[] Legends()
		{
			span[0].Caption = lname;
			// The span colour comes from the renderer: a LineStyleRenderer is read as such, and
			// any other renderer is read as a BandStyleRenderer.
			span[0].Color = r is LineStyleRenderer ? ((LineStyleRenderer)r).Color : ((BandStyleRenderer)r).Color;
			legends[0].SetLegendsSpan(span);
			legends[0].Tooltip = title;
			return legends;
		}
		/// <summary>
		/// pnumber is not used; the list is always the whole parms array.
		/// </summary>
		protected override EditItem[] GetParameters(int pnumber)
		{
			EditItem[] e = new EditItem[parms.Length];
			for (int i = 0; i < e.Length; i++) e[i] = parms[i].EditItem;
			return e;
		}
		protected override XMLItem[] GetXMLItems()
		{
			XMLItem[] x = new XMLItem[parms.Length];
			for (int i = 0; i < x.Length; i++) x[i] = parms[i].XMLItem(tags[i]);
			return x;
		}
	}

	/// <summary>Moving average of a price field by any MA method.</summary>
	public class MovingAverage : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		EditablePriceField source = new EditablePriceField("Source", 0);
		EditableAverageMethod method = new EditableAverageMethod("Method", 0);
		public MovingAverage() : base("Moving Average", new LineStyleRenderer(Color.Blue), 1)
		{
			parms = new Editable[] { period, source, method };
			tags = new string[] { "period", "source", "method" };
		}
		public override void Compute()
		{
			F f = chart.F;
			// f[source.PriceField] selects the price series to average, so the period, field and
			// method all come from the editable parameters.
			values[0] = f.mov(f[source.PriceField], period.IntegerValue, method.Method);
			Names(Format.printf("MA(%s,%d,%s)", Source.getName(source.PriceField), period.IntegerValue, MA.getMethodName(method.Method)));
		}
	}

	/// <summary>Simple average of the close with bands a number of standard deviations away.</summary>
	public class BollingerBands : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 20);
		EditableDecimal dev = new EditableDecimal("Deviations", 2m);
		public BollingerBands() : base("Bollinger Bands", new BandStyleRenderer(Color.Blue), 3)
		{
			parms = new Editable[] { period, dev };
			tags = new string[] { "period", "deviations" };
		}
		public override void Compute()
		{
			F f = chart.F;
			int p = period.IntegerValue; float k = (float)dev.DecimalValue;
			float[] m = f.sma(f.Close, p), s = f.stdev(f.Close, p);
			// Slot 0 is the upper band, slot 1 the lower band and slot 2 the middle average
			// itself.
			values[0] = new float[m.Length]; values[1] = new float[m.Length]; values[2] = m;
			// For example, with m = 100, s = 2 and k = 2, the upper band is 104 and the lower band
			// is 96.
			for (int i = 0; i < m.Length; i++) { values[0][i] = m[i] + k * s[i]; values[1][i] = m[i] - k * s[i]; }
			Names(Format.printf("BB(%d,%f)", p, k));
		}
	}

	/// <summary>Bands a percentage above and below a simple average of the close.</summary>
	public class Envelope : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 20);
		EditableDecimal shift = new EditableDecimal("Shift %", 5m);
		public Envelope() : base("Envelope", new BandStyleRenderer(Color.Blue), 2)
		{
			parms = new Editable[] { period, shift };
			tags = new string[] { "period", "shift" };
		}
		public override void Compute()
		{
			F f = chart.F;
			float[] m = f.sma(f.Close, period.IntegerValue);
			// The shift is entered as a percentage, so a shift of 5 gives k = 0.05 and turns an
			// average of 100 into bands at 105 and 95.
			float k = (float)shift.DecimalValue / 100f;
			values[0] = new float[m.Length]; values[1] = new float[m.Length];
			for (int i = 0; i < m.Length; i++) { values[0][i] = m[i] * (1 + k); values[1][i] = m[i] * (1 - k); }
			Names(Format.printf("ENV(%d,%f)", period.IntegerValue, (float)shift.DecimalValue));
		}
	}

	/// <summary>(High + Low + Close) / 3.</summary>
	public class TypicalPrice : SimpleIndicator
	{
		public TypicalPrice() : base("Typical Price", new LineStyleRenderer(Color.Red), 1) { }
		public override void Compute() { values[0] = chart.F.tp(); Names("T.Price"); }
	}

	/// <summary>
	/// Wilder's parabolic stop and reverse, drawn as dots: the stop moves toward price by the
	/// acceleration factor, which grows by its step at each new extreme up to the maximum.
	/// </summary>
	public class ParabolicSAR : SimpleIndicator
	{
		EditableDecimal step = new EditableDecimal("Step", 0.02m);
		EditableDecimal maximum = new EditableDecimal("Maximum", 0.2m);
		public ParabolicSAR() : base("Parabolic SAR", new LineStyleRenderer(3, Color.Blue), 1)
		{
			parms = new Editable[] { step, maximum };
			tags = new string[] { "step", "maximum" };
		}
		/// <summary>
		/// Returns one stop value per bar. Bar 0 is NaN because the first step is taken from bar 1,
		/// and with fewer than two bars every value is NaN.
		/// </summary>
		public static float[] Sar(float[] h, float[] l, float step, float max)
		{
			int n = h.Length; float[] r = new float[n];
			for (int i = 0; i < n; i++) r[i] = float.NaN;
			if (n < 2) return r;
			// The starting direction is up when bar 1's high plus low is at least bar 0's,
			// comparing midpoints without halving.
			bool up = h[1] + l[1] >= h[0] + l[0];
			// An uptrend starts its stop at bar 0's low with bar 0's high as the extreme point; a
			// downtrend starts the other way round.
			float sar = up ? l[0] : h[0], ep = up ? h[0] : l[0], af = step;
			for (int i = 1; i < n; i++) {
				// The stop moves the fraction af of its gap to the extreme point; for example,
				// stop 10, extreme 12 and af 0.02 give 10.04.
				sar += af * (ep - sar);
				if (up) {
					// In an uptrend the stop may not rise above the two previous lows; at bar 1
					// only bar 0's low exists, so it is used twice.
					sar = Math.Min(sar, Math.Min(l[i - 1], i > 1 ? l[i - 2] : l[i - 1]));
					// A low that crosses the stop reverses the trend: the stop jumps to the old
					// extreme, and the current low becomes the new extreme with af reset.
					// Otherwise a new high raises af by step, capped at max, so 0.02 steps reach
					// 0.2 after nine raises.
					if (l[i] < sar) { up = false; sar = ep; ep = l[i]; af = step; }
					else if (h[i] > ep) { ep = h[i]; af = Math.Min(af + step, max); }
				}
				else {
					sar = Math.Max(sar, Math.Max(h[i - 1], i > 1 ? h[i - 2] : h[i - 1]));
					if (h[i] > sar) { up = true; sar = ep; ep = h[i]; af = step; }
					else if (l[i] < ep) { ep = l[i]; af = Math.Min(af + step, max); }
				}
				// The stored value is the stop after clamping and any reversal for this bar.
				r[i] = sar;
			}
			return r;
		}
		public override void Compute()
		{
			F f = chart.F;
			values[0] = Sar(f.High, f.Low, (float)step.DecimalValue, (float)maximum.DecimalValue);
			Names(Format.printf("SAR(%f,%f)", (float)step.DecimalValue, (float)maximum.DecimalValue));
		}
	}
}
