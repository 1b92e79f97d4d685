/*
 * Defines chart indicators that read user-editable parameters, compute one or more value series
 * from the chart's F object in Compute, and name those series for the legend. LinesIndicator keeps
 * renderers, line values and legend spans in parallel arrays indexed by line number. It exposes
 * its parms and tags arrays, kept in the same order, as edit items and as saved XML items.
 * Indicator2 adds a second line that is a moving average of the first, and appends the average's
 * period and method to the subclass's own parameters. The remaining classes extend one of these or
 * SimpleIndicator: they set parms, tags and horizontal guides in the constructor and fill their
 * values in Compute.
 */
using System;
using System.Drawing;

namespace Charts
{
	/// <summary>
	/// An indicator of several lines, each with its own renderer and colour, and a list of named
	/// parameters; subclasses fill the lines and the legend caption in Compute.
	/// </summary>
	public abstract class LinesIndicator : Indicator
	{
		/// <summary>
		/// Renderers indexed by line number; their count fixes the sizes of lines and spans in the
		/// constructor.
		/// </summary>
		protected LineStyleRenderer[] rs;
		/// <summary>
		/// For each line, a one-element array whose only slot holds the current value series; the
		/// outer array is what each renderer receives through SetValues.
		/// </summary>
		float[][][] lines;
		/// <summary>
		/// Legend caption used in place of the line's name when there is exactly one renderer; it
		/// stays empty unless a subclass sets it.
		/// </summary>
		protected string lname = "";
		/// <summary>
		/// Editable parameters, parallel to tags: GetXMLItems reads tags[i] for every i below
		/// parms.Length, so tags must be at least as long as parms.
		/// </summary>
		private protected Editable[] parms = new Editable[0];
		/// <summary>
		/// XML tag names, one for each entry of parms and in the same order.
		/// </summary>
		protected string[] tags = new string[0];
		/// <summary>
		/// A single legend that is reused on every call to Legends, matching the count of 1 that
		/// LegendsCount reports.
		/// </summary>
		ChartLegend[] legends = { new ChartLegend() };
		ChartLegendSpan[] spans;
		protected LinesIndicator(string title, params LineStyleRenderer[] rs)
		{
			this.title = title;
			this.rs = rs;
			lines = new float[rs.Length][][];
			spans = new ChartLegendSpan[rs.Length];
			// Every line gets its slot array and legend span up front, so Line can later swap in a
			// series by filling slot 0 without calling SetValues again.
			for (int i = 0; i < rs.Length; i++) { lines[i] = new float[1][]; rs[i].SetValues(lines[i]); spans[i] = new ChartLegendSpan(); }
		}
		/// <summary>Sets line i to v, named name.</summary>
		protected void Line(int i, float[] v, string name) { lines[i][0] = v; rs[i].SetNames(new string[] { name }); spans[i].Caption = name; }
		/// <summary>
		/// Keeps the chart for Compute, which reads chart.F, and passes the same chart to every
		/// renderer.
		/// </summary>
		public override void SetChart(Chart chart) { this.chart = chart; foreach (LineStyleRenderer r in rs) r.SetChart(chart); }
		protected override IndicatorRenderer[] GetRenderers() { return rs; }
		public override int LegendsCount() { return 1; }
		public override ChartLegend[] Legends()
		{
			// Colours are copied from the renderers on every call, so a colour changed on a
			// renderer shows in the legend without recomputing.
			for (int i = 0; i < rs.Length; i++) spans[i].Color = rs[i].Color;
			// With a single line the legend shows lname instead of the name given to Line; with
			// two or more lines, each span keeps its own line's name.
			if (rs.Length == 1) spans[0].Caption = lname;
			legends[0].SetLegendsSpan(spans);
			legends[0].Tooltip = title;
			return legends;
		}
		/// <summary>
		/// pnumber is not used: the same items, in parms order, are returned whatever its value.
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
			// Item i pairs parms[i] with tags[i]; for example, Aroon saves its period under the
			// tag period.
			for (int i = 0; i < x.Length; i++) x[i] = parms[i].XMLItem(tags[i]);
			return x;
		}
	}

	/// <summary>
	/// An indicator drawn with a moving average of its own values (the signal or trigger line):
	/// subclasses give the main line through Main, the average follows from its period and method.
	/// </summary>
	public abstract class Indicator2 : LinesIndicator
	{
		/// <summary>
		/// Period of the average line; Parameters appends it to the subclass's own parameters, so
		/// it is edited and saved with them.
		/// </summary>
		EditableInteger aperiod;
		EditableAverageMethod amethod;
		protected Indicator2(string title, int period, int method) : base(title, new LineStyleRenderer(Color.Red), new LineStyleRenderer(Color.Blue))
		{
			aperiod = new EditableInteger("Average Period", period);
			amethod = new EditableAverageMethod("Average Method", method);
			rs[1].SetRendererName("Average");
		}
		/// <summary>Own parameters followed by the average's period and method.</summary>
		private protected void Parameters(Editable[] own, string[] owntags)
		{
			// Own entries come first, then the two average entries. For MACD, parms becomes
			// speriod, lperiod, aperiod, amethod and tags becomes shortperiod, longperiod,
			// avgperiod, avgmethod. A subclass that never calls this keeps the empty arrays, so
			// its average settings are neither edited nor saved.
			parms = new Editable[own.Length + 2]; own.CopyTo(parms, 0);
			parms[own.Length] = aperiod; parms[own.Length + 1] = amethod;
			tags = new string[owntags.Length + 2]; owntags.CopyTo(tags, 0);
			tags[owntags.Length] = "avgperiod"; tags[owntags.Length + 1] = "avgmethod";
		}
		/// <summary>
		/// Reads chart.F, so SetChart must have run first; the average is recomputed from v on each
		/// call, using the current period and method.
		/// </summary>
		protected void Main(float[] v, string name)
		{
			Line(0, v, name);
			// Caption example: a period of 9 gives Avg(9, followed by the name MA.getMethodName
			// returns for the method, then a closing bracket.
			Line(1, chart.F.mov(v, aperiod.IntegerValue, amethod.Method), Format.printf("Avg(%d,%s)", aperiod.IntegerValue, MA.getMethodName(amethod.Method)));
		}
	}

	/// <summary>Aroon up and Aroon down.</summary>
	public class Aroon : LinesIndicator
	{
		/// <summary>
		/// Default 14 bars; the one value is shared by both lines.
		/// </summary>
		EditableInteger period = new EditableInteger("Period", 14);
		public Aroon() : base("Aroon", new LineStyleRenderer(Color.Green), new LineStyleRenderer(Color.Red))
		{
			parms = new Editable[] { period }; tags = new string[] { "period" };
			// Guide lines at 70 and 30, in the colours of the up and down lines.
			hguides = new HorizontalGuide[] { new HorizontalGuide(70, Color.Green), new HorizontalGuide(30, Color.Red) };
		}
		public override void Compute()
		{
			int p = period.IntegerValue;
			// The same period feeds both calls; the flag picks the up line (true) or the down line
			// (false), and each gets its own caption.
			Line(0, chart.F.aroon(p, true), Format.printf("Aroon Up(%d)", p));
			Line(1, chart.F.aroon(p, false), Format.printf("Aroon Down(%d)", p));
		}
	}

	/// <summary>
	/// Single-line indicator with guides at +100 and -100, computed by cci over the chosen period
	/// (default 20).
	/// </summary>
	public class CommodityChannelIndex : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 20);
		public CommodityChannelIndex() : base("Commodity Channel Index", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { period }; tags = new string[] { "period" };
			hguides = new HorizontalGuide[] { new HorizontalGuide(100, Color.Green), new HorizontalGuide(-100, Color.Red) };
		}
		/// <summary>
		/// Fills the single line and its caption; the default period gives CCI(20).
		/// </summary>
		public override void Compute() { values[0] = chart.F.cci(period.IntegerValue); Names(Format.printf("CCI(%d)", period.IntegerValue)); }
	}

	/// <summary>+DI and -DI.</summary>
	public class DirectionalMovementPM : LinesIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		public DirectionalMovementPM() : base("Directional Movement +DI/-DI", new LineStyleRenderer(Color.Green), new LineStyleRenderer(Color.Red))
		{
			parms = new Editable[] { period }; tags = new string[] { "period" };
		}
		public override void Compute()
		{
			int p = period.IntegerValue;
			// The flag chooses +DI (true) or -DI (false) over the same period.
			Line(0, chart.F.di(p, true), Format.printf("+DI(%d)", p));
			Line(1, chart.F.di(p, false), Format.printf("-DI(%d)", p));
		}
	}

	/// <summary>
	/// DX, ADX and ADXR below differ only in the F method they call and the caption; each has one
	/// period (default 14) and no guides.
	/// </summary>
	public class DirectionalMovementDX : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		public DirectionalMovementDX() : base("Directional Movement DX", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period }; tags = new string[] { "period" }; }
		public override void Compute() { values[0] = chart.F.dx(period.IntegerValue); Names(Format.printf("DX(%d)", period.IntegerValue)); }
	}

	public class DirectionalMovementADX : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		public DirectionalMovementADX() : base("Directional Movement ADX", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period }; tags = new string[] { "period" }; }
		public override void Compute() { values[0] = chart.F.adx(period.IntegerValue); Names(Format.printf("ADX(%d)", period.IntegerValue)); }
	}

	public class DirectionalMovementADXR : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		public DirectionalMovementADXR() : base("Directional Movement ADXR", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period }; tags = new string[] { "period" }; }
		public override void Compute() { values[0] = chart.F.adxr(period.IntegerValue); Names(Format.printf("ADXR(%d)", period.IntegerValue)); }
	}

	public class ForecastOscillator : Indicator2
	{
		EditableInteger period = new EditableInteger("Period", 5);
		EditablePriceField source = new EditablePriceField("Source", 0);
		/// <summary>
		/// The average line defaults to period 3 with MA.SMA; the main line takes its own period
		/// (default 5) and a price source (default field 0).
		/// </summary>
		public ForecastOscillator() : base("Forecast Oscillator", 3, MA.SMA)
		{
			Parameters(new Editable[] { period, source }, new string[] { "period", "source" });
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute()
		{
			F f = chart.F;
			// The source field selects the input series from f, and its name from Source.getName
			// goes into the caption together with the period.
			Main(f.fosc(f[source.PriceField], period.IntegerValue), Format.printf("FOSC(%s,%d)", Source.getName(source.PriceField), period.IntegerValue));
		}
	}

	/// <summary>The least squares line's value at each bar.</summary>
	public class LinearRegressionIndicator : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		EditablePriceField source = new EditablePriceField("Source", 0);
		public LinearRegressionIndicator() : base("Linear Regression", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period, source }; tags = new string[] { "period", "source" }; }
		public override void Compute()
		{
			F f = chart.F;
			// Same source-and-period pattern as the forecast oscillator, but with no average line.
			values[0] = f.linreg(f[source.PriceField], period.IntegerValue);
			Names(Format.printf("LR(%s,%d)", Source.getName(source.PriceField), period.IntegerValue));
		}
	}

	/// <summary>Short minus long exponential average of the close, with its 9-bar exponential signal line.</summary>
	public class MACD : Indicator2
	{
		EditableInteger speriod = new EditableInteger("Short term", 12);
		EditableInteger lperiod = new EditableInteger("Long term", 26);
		/// <summary>
		/// The signal line defaults to a 9-bar average with MA.EMA; its period and method stay
		/// editable through Parameters.
		/// </summary>
		public MACD() : base("MACD", 9, MA.EMA)
		{
			Parameters(new Editable[] { speriod, lperiod }, new string[] { "shortperiod", "longperiod" });
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute()
		{
			F f = chart.F;
			// Always computed from f.Close, since the source is not a parameter here; the default
			// periods give the caption MACD(12,26).
			Main(f.macd(f.Close, speriod.IntegerValue, lperiod.IntegerValue), Format.printf("MACD(%d,%d)", speriod.IntegerValue, lperiod.IntegerValue));
		}
	}

	public class PriceROC : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 12);
		EditablePriceField source = new EditablePriceField("Source", 0);
		/// <summary>
		/// Starts true; the caption says Percent when PointPercent is set and Point otherwise.
		/// </summary>
		EditablePointPercent method = new EditablePointPercent("Method", true);
		public PriceROC() : base("Price ROC", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { period, source, method }; tags = new string[] { "period", "source", "method" };
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute()
		{
			F f = chart.F;
			values[0] = f.roc(f[source.PriceField], period.IntegerValue, method.PointPercent);
			Names(Format.printf("ROC(%s,%d,%s)", Source.getName(source.PriceField), period.IntegerValue, method.PointPercent ? "Percent" : "Point"));
		}
	}

	public class QStick : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		/// <summary>
		/// Average method index (default 0), passed to qstick and named in the caption through
		/// MA.getMethodName.
		/// </summary>
		EditableAverageMethod method = new EditableAverageMethod("Method", 0);
		public QStick() : base("QStick", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { period, method }; tags = new string[] { "period", "method" };
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute() { values[0] = chart.F.qstick(period.IntegerValue, method.Method); Names(Format.printf("QStick(%d,%s)", period.IntegerValue, MA.getMethodName(method.Method))); }
	}

	public class StandardError : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 21);
		EditablePriceField source = new EditablePriceField("Source", 0);
		public StandardError() : base("Standard Error", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period, source }; tags = new string[] { "period", "source" }; }
		public override void Compute()
		{
			F f = chart.F;
			values[0] = f.stderr(f[source.PriceField], period.IntegerValue);
			Names(Format.printf("StdErr(%s,%d)", Source.getName(source.PriceField), period.IntegerValue));
		}
	}

	public class StochasticMomentumIndex : Indicator2
	{
		EditableInteger kperiod = new EditableInteger("%K Period", 13);
		EditableInteger ksmooth = new EditableInteger("%K Smoothing", 25);
		EditableInteger kdouble = new EditableInteger("%K Double Smoothing", 2);
		/// <summary>
		/// The average line defaults to 9 bars with MA.EMA; the guides sit at +40 and -40.
		/// </summary>
		public StochasticMomentumIndex() : base("Stochastic Momentum Index", 9, MA.EMA)
		{
			Parameters(new Editable[] { kperiod, ksmooth, kdouble }, new string[] { "kperiod", "ksmoothing", "kdouble" });
			hguides = new HorizontalGuide[] { new HorizontalGuide(40, Color.Green), new HorizontalGuide(-40, Color.Red) };
		}
		public override void Compute()
		{
			// The default values give the main-line caption SMI(13,25,2).
			int q = kperiod.IntegerValue, r = ksmooth.IntegerValue, s = kdouble.IntegerValue;
			Main(chart.F.smi(q, r, s), Format.printf("SMI(%d,%d,%d)", q, r, s));
		}
	}

	public class TRIX : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 9);
		EditablePriceField source = new EditablePriceField("Source", 0);
		public TRIX() : base("TRIX", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { period, source }; tags = new string[] { "period", "source" };
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute()
		{
			F f = chart.F;
			values[0] = f.trix(f[source.PriceField], period.IntegerValue);
			Names(Format.printf("TRIX(%s,%d)", Source.getName(source.PriceField), period.IntegerValue));
		}
	}

	public class VerticalHorizontalFilter : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 28);
		EditablePriceField source = new EditablePriceField("Source", 0);
		public VerticalHorizontalFilter() : base("Vertical Horizontal Filter", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period, source }; tags = new string[] { "period", "source" }; }
		public override void Compute()
		{
			F f = chart.F;
			values[0] = f.vhf(f[source.PriceField], period.IntegerValue);
			Names(Format.printf("VHF(%s,%d)", Source.getName(source.PriceField), period.IntegerValue));
		}
	}

	public class VolatilityChaikin : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 10);
		EditableInteger roc = new EditableInteger("Rate of Change", 10);
		public VolatilityChaikin() : base("Volatility Chaikin", new LineStyleRenderer(Color.Red), 1) { parms = new Editable[] { period, roc }; tags = new string[] { "period", "roc" }; }
		/// <summary>
		/// Both the period and the rate of change are passed on; the defaults give Vol.Ch(10,10).
		/// </summary>
		public override void Compute() { values[0] = chart.F.volchaikin(period.IntegerValue, roc.IntegerValue); Names(Format.printf("Vol.Ch(%d,%d)", period.IntegerValue, roc.IntegerValue)); }
	}

	/// <summary>Volume drawn as bars.</summary>
	public class Volume : SimpleIndicator
	{
		public Volume() : base("Volume", new LineStyleRenderer(2, Color.Blue), 1) { }
		/// <summary>
		/// Takes the volume series as it is, with no parameters, so parms and tags stay empty.
		/// </summary>
		public override void Compute() { values[0] = chart.F.Volume; Names("Volume"); }
	}

	public class VolumeOscillator : SimpleIndicator
	{
		EditableInteger speriod = new EditableInteger("Short term", 5);
		EditableInteger lperiod = new EditableInteger("Long term", 10);
		EditableAverageMethod method = new EditableAverageMethod("Avg Method", 0);
		/// <summary>
		/// Starts false, so the default caption ends in Point; setting it to true switches the
		/// caption to Percent.
		/// </summary>
		EditablePointPercent rate = new EditablePointPercent("Rate method", false);
		public VolumeOscillator() : base("Volume Oscillator", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { speriod, lperiod, method, rate }; tags = new string[] { "shortperiod", "longperiod", "method", "rate" };
			hguides = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
		}
		public override void Compute()
		{
			values[0] = chart.F.vosc(speriod.IntegerValue, lperiod.IntegerValue, method.Method, rate.PointPercent);
			Names(Format.printf("VOSC(%d,%d,%s,%s)", speriod.IntegerValue, lperiod.IntegerValue, MA.getMethodName(method.Method), rate.PointPercent ? "Percent" : "Point"));
		}
	}

	public class WilliamsAccumulationDistribution : SimpleIndicator
	{
		public WilliamsAccumulationDistribution() : base("Williams' Accumulation/Distribution", new LineStyleRenderer(Color.Red), 1) { }
		/// <summary>
		/// Has no parameters, so parms and tags stay empty and nothing is edited or saved for this
		/// indicator.
		/// </summary>
		public override void Compute() { values[0] = chart.F.wad(); Names("W.A/D"); }
	}

	public class WilliamsR : SimpleIndicator
	{
		EditableInteger period = new EditableInteger("Period", 14);
		public WilliamsR() : base("Williams' %R", new LineStyleRenderer(Color.Red), 1)
		{
			parms = new Editable[] { period }; tags = new string[] { "period" };
			// Guides at -20 in red and -80 in green.
			hguides = new HorizontalGuide[] { new HorizontalGuide(-20, Color.Red), new HorizontalGuide(-80, Color.Green) };
		}
		public override void Compute() { values[0] = chart.F.willr(period.IntegerValue); Names(Format.printf("%%R(%d)", period.IntegerValue)); }
	}
}
