/*
 * Each class here is one chart indicator, and they follow one pattern. The constructor builds the
 * editable parameters, a renderer and the legend objects, then hands the renderer an outer array
 * of series slots. SetChart stores the chart and passes it to every renderer. Compute reads the
 * current parameter values, fills the series slots from the chart's F object, and builds a long
 * name for the renderer and a short caption for the legend. Legends copies that caption and the
 * renderer colour into legend objects that are reused on every call. SetChart must run before
 * Compute, and Compute before Legends, otherwise the chart is null or the captions are still
 * empty.
 */
using System;
using System.Drawing;

namespace Charts
{
	public class WildersSmoothing: Indicator
	{
		/// <summary>
		/// The period and source price field are the two user-editable inputs; they default to 14
		/// and field 0.
		/// </summary>
		EditableInteger period;
		EditablePriceField source;
		LineStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		/// <summary>
		/// Outer array with one slot per plotted series. The field is never reassigned; Compute
		/// only rewrites its slot, so the reference passed to SetValues is the one that gets
		/// filled.
		/// </summary>
		float[][] values;
		/// <summary>
		/// name is the long label given to the renderer and lname is the short legend caption. Both
		/// stay empty until Compute runs.
		/// </summary>
		string name;
		string lname;		

		public WildersSmoothing()
		{
			period = new EditableInteger("Period", 14);
			source = new EditablePriceField("Source", 0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			
			title = "Wilder's Smoothing";
			
			// The renderer receives the slot array while its slot is still null; the data arrives
			// only with Compute.
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			// Compute dereferences chart.F, so this call must come first. The renderer gets the
			// same chart so both work against it.
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			int fld = source.PriceField;
			// fldName is used only for the labels; the series itself is chosen by indexing f with
			// fld.
			String fldName = Source.getName(fld);
			
			F f = chart.F;
			values[0] = (f.wilders(f[fld], periodValue));
			// With period 14, name becomes "Wilder's Smoothing(<field name>,14)" and lname becomes
			// "Wilder(<field name>,14)".
			name = Format.printf("%s(%s,%d)", title, fldName, periodValue);
			lname = Format.printf("Wilder(%s,%d)", fldName, periodValue);
			
			// One name per series slot, so this array has the same length as values.
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			// The same span and legend objects are refilled on each call, so the caption reflects
			// the last Compute. Before any Compute it is the empty string set in the constructor.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			// pnumber is ignored, and the editor lists period first, then source.
			return new EditItem[]{ period.EditItem, source.EditItem };
		}

		protected override XMLItem[] GetXMLItems() {
			// "period" and "source" are the XML keys for the two parameters.
			return new XMLItem[]{period.XMLItem("period"), source.XMLItem("source")};
		}
	}
}
	
namespace Charts
{
	public class VolumeROC: Indicator
	{
		EditableInteger period;
		/// <summary>
		/// Defaults to false. Compute passes this flag unchanged to f.roc and labels true as
		/// "Percent" and false as "Point".
		/// </summary>
		EditablePointPercent method;
		LineStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public VolumeROC()
		{
			period = new EditableInteger("Period", 14);
			method = new EditablePointPercent("Method", false);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			title = "Volume ROC";
			
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			bool point = method.PointPercent;
			// With the default false flag and period 14, lname reads "V.ROC(14,Point)".
			String pointName = point ? "Percent" : "Point";
			
			F f = chart.F;
			// The input is always f.Volume rather than a chosen price field, which is why this
			// class has no source parameter.
			values[0] = f.roc(f.Volume, periodValue, point);
			name = Format.printf("%s(Volume,%d,%s)", title, periodValue, pointName);
			lname = Format.printf("V.ROC(%d,%s)", periodValue, pointName);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			// The legend objects are reused here as in the other indicators, so the caption is
			// whatever the last Compute set.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ period.EditItem, method.EditItem };
		}

		protected override XMLItem[] GetXMLItems() {
			// The point/percent flag is stored under the key "method".
			return new XMLItem[]{period.XMLItem("period"), method.XMLItem("method")};
		}
	}
}

namespace Charts 
{
	public class StochasticOscillator: Indicator
	{
		EditableInteger kperiod;
		EditableInteger kslowing;
		EditableInteger speriod;
		/// <summary>
		/// Averaging method for the %D line. Its integer goes both to f.mov and to
		/// MA.getAvgMethodName for the labels.
		/// </summary>
		EditableAverageMethod smethod;
		LineStyleRenderer r;
		/// <summary>
		/// A second renderer, in black, draws the %D line beside the red main line drawn by r.
		/// </summary>
		LineStyleRenderer rs;
		HorizontalGuide[] hg;
		
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		/// <summary>
		/// Each of the two legend entries has its own span array, so each keeps its own caption and
		/// colour.
		/// </summary>
		ChartLegendSpan[] slegendSpan;
		
		/// <summary>
		/// values holds the main line and svalues the %D line; each renderer is given its own outer
		/// array.
		/// </summary>
		float[][] values;
		float[][] svalues;
		string name;
		string sname;
		string lname;
		string slname;
	
		public StochasticOscillator()
		{
			kperiod = new EditableInteger("%K Period", 5);
			kslowing = new EditableInteger("%K Slowing", 3);
			speriod = new EditableInteger("%D period", 3);
			smethod = new EditableAverageMethod("%D Smoothe", 0);
			r = new LineStyleRenderer(Color.Red);
			rs = new LineStyleRenderer(Color.Black);
			// Guides at 80 and 20, which the constructor assigns to the inherited hguides.
			hg = new HorizontalGuide[]{ 
				new HorizontalGuide(80, Color.Green), new HorizontalGuide(20, Color.Red)};
			
			// Two legend entries, one for each renderer.
			legends = new ChartLegend[]{ new ChartLegend(), new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			slegendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			svalues = new float[1][];
			name = "";
			sname = "";
			lname= "";
			slname = "";

			title = "Stochastic Oscillator";
			
			r.SetValues(values);
			rs.SetValues(svalues);
			
			rs.SetRendererName("%D Smoothe");
			
			hguides = hg;
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
			rs.SetChart(chart);
		}
		
		public override void Compute()
		{
			int kperiodValue = kperiod.IntegerValue;
			int kslowingValue = kslowing.IntegerValue;
			int dperiodValue = speriod.IntegerValue;
			int dmethodValue = smethod.Method;
			
			F f = chart.F;
			values[0] = (f.stoch(kperiodValue, kslowingValue));
			// svalues[0] is derived from values[0], so that line must be filled first. In the
			// other order the first Compute would read a null slot, and later ones would use the
			// previous run's series.
			svalues[0] = (f.mov(values[0], dperiodValue, dmethodValue));

			name = Format.printf("%s(%d,%d)", title, kperiodValue, kslowingValue);
			// "%D" is passed as an argument to %s, so it needs no escaping here.
			sname = Format.printf("%s(%d,%s)", "%D", dperiodValue, MA.getAvgMethodName(dmethodValue));
			
			lname = Format.printf("STOCH(%d,%d)", kperiodValue, kslowingValue);
			// Here %D sits in the format string itself, so the percent is doubled to print
			// literally. With period 3 the result is "%D(3,<method name>)".
			slname = Format.printf("%%D(%d,%s)", dperiodValue, MA.getAvgMethodName(dmethodValue));
			
			r.SetNames(new String[]{name});
			rs.SetNames(new String[]{sname});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			// r comes first and rs second, matching legends[0] and legends[1] in Legends.
			return new IndicatorRenderer[]{r, rs};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			
			slegendSpan[0].Caption = slname;
			slegendSpan[0].Color = rs.Color;
			legends[1].SetLegendsSpan(slegendSpan);
			// The first entry's tooltip is the title, but the second entry's tooltip is the full
			// sname.
			legends[1].Tooltip = sname;
			
			return legends;
		
		}
		
		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ kperiod.EditItem, kslowing.EditItem, 
				speriod.EditItem, smethod.EditItem
			};
		}
		
		protected override XMLItem[] GetXMLItems() {
			// speriod is stored under "dperiod" and smethod under "dsmooth", keys that differ from
			// the field names.
			return new XMLItem[]{kperiod.XMLItem("kperiod"), kslowing.XMLItem("kslowing"), 
				speriod.XMLItem("dperiod"), smethod.XMLItem("dsmooth")};
		}
	}
}
namespace Charts
{
	public class StandardErrorBands: Indicator
	{
		EditableInteger period;
		EditablePriceField source;
		EditableInteger speriod;
		EditableAverageMethod method;
		/// <summary>
		/// Band-width multiplier; Compute casts its DecimalValue to float.
		/// </summary>
		EditableDecimal dev;
		
		BandStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		
	
		public StandardErrorBands()
		{
			period = new EditableInteger("Period", 21);
			source = new EditablePriceField("Source", 0);
			speriod = new EditableInteger("Smoothing Period", 3);
			method = new EditableAverageMethod("Smoothing Method", 0);
			dev = new EditableDecimal("Deviation", 2);
			
			r = new BandStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			// Three slots: upper band, lower band and centre line, in that order.
			values = new float[3][];
			name = "";
			lname= "";
			
			title = "Standard Error Bands";
			
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			int fld = source.PriceField;
			
			int smoothingValue = speriod.IntegerValue;
			int smoothingMethod = method.Method;
			
			float devValue = (float) dev.DecimalValue;
			
			F f = chart.F;
			float[] tsf = f.tsf(f[fld], periodValue);
			// Both series are built from the same price field and period before any smoothing.
			float[] sd = f.stdev(f[fld], periodValue);
			
			// tsf and sd are smoothed with the same period and method, so the bands stay aligned
			// with the centre line.
			tsf = f.mov(tsf, smoothingValue, smoothingMethod);
			sd = f.mov(sd, smoothingValue, smoothingMethod);
			
			// The loop length comes from tsf, and sd is read with the same index, so sd must be at
			// least as long.
			int n = tsf.Length;
			values[0] = new float[n];
			values[1] = new float[n];
			
			for( int i = 0; i < n; i++ )
			{
				// For example, tsf[i] = 100, sd[i] = 1.5 and deviation 2 give an upper value of
				// 103 and a lower value of 97.
				values[0][i] = tsf[i] + devValue*sd[i];
				values[1][i] = tsf[i] - devValue*sd[i];
			}
			// The centre slot holds the smoothed tsf array itself, not a copy of it.
			values[2] = tsf;
			
			name = Format.printf("%s(%s,%d,%f,%d,%s)", title, Source.getName(fld), 
				periodValue, devValue, smoothingValue, MA.getMethodName(smoothingMethod));
			lname = Format.printf("SteBand(%d)", periodValue);
			
			// One copy of name for each of the three series slots.
			r.SetNames(new String[]{name, name, name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			// Unlike most indicators here, the tooltip shows the full name with every parameter.
			legends[0].Tooltip = name;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			// The editor order differs from the declaration order: deviation comes before the
			// smoothing period and method.
			return new EditItem[]{ period.EditItem, source.EditItem, dev.EditItem, 
				speriod.EditItem, method.EditItem 
			};
		}

		protected override XMLItem[] GetXMLItems() 
		{
			return new XMLItem[]{
				period.XMLItem("period"), 
				source.XMLItem("source"), 
				dev.XMLItem("deviation"), 
				speriod.XMLItem("smoothing"), 
				method.XMLItem("method")
			};
		}
	}
}
namespace Charts
{
	public class ProjectionOscillator: Indicator
	{
		EditableInteger period;
		EditableInteger speriod;
		LineStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public ProjectionOscillator()
		{
			period = new EditableInteger("Period", 10);
			speriod = new EditableInteger("Smoothing", 3);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			
			title = "Projection Oscillator";
			
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			int smoothingValue = speriod.IntegerValue;
			
			F f = chart.F;
			// f.projosc takes only the period and the smoothing value, with no price field, so
			// there is no source parameter.
			values[0] = (f.projosc(periodValue, smoothingValue));

			name = Format.printf("%s(%d,%d)", title, periodValue, smoothingValue);
			lname = Format.printf("Prj.Osc(%d,%d)", periodValue, smoothingValue);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ period.EditItem, speriod.EditItem};
		}

		protected override XMLItem[] GetXMLItems() {
			// The smoothing period is stored under the key "smooth".
			return new XMLItem[]{period.XMLItem("period"), speriod.XMLItem("smooth")};
		}
	}
}
namespace Charts
{
	public class PriceOscillator: Indicator
	{
		EditableInteger speriod;
		EditableInteger lperiod;
		EditableAverageMethod method;
		EditablePointPercent rate;
		LineStyleRenderer r;
		HorizontalGuide[] hg;
		
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public PriceOscillator()
		{
			speriod = new EditableInteger("Short term", 3);
			lperiod = new EditableInteger("Long term", 21);
			method = new EditableAverageMethod("Avg Method", 0);
			rate = new EditablePointPercent("Rate method", false);
			r = new LineStyleRenderer(Color.Red);
			// A single guide at 0, assigned to hguides at the end of the constructor.
			hg = new HorizontalGuide[]{ 
				new HorizontalGuide(0, Color.Blue)
				};
				
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			
			title = "Price Oscillator";
			
			r.SetValues(values);
			
			hguides = hg;
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int speriodValue = speriod.IntegerValue;
			int lperiodValue = lperiod.IntegerValue;
			int methodValue = method.Method;
			// The method name is looked up once and used in both labels.
			String methodName = MA.getMethodName(methodValue);
			bool rateValue = rate.PointPercent;
			String rateValueName = rateValue ? "Percent" : "Point";
			
			F f = chart.F;
			// All four parameters go straight to f.oscp, and a true rate flag is labelled
			// "Percent".
			values[0] = (f.oscp(speriodValue, lperiodValue, methodValue, rateValue));

			name = Format.printf("%s(%d,%d,%s,%s)", title, 
				speriodValue, 
				lperiodValue, 
				methodName, 
				rateValueName);
			
			// With the defaults 3, 21 and false, this gives "POSC(3,21,<method name>,Point)".
			lname = Format.printf("POSC(%d,%d,%s,%s)", 
				speriodValue, 
				lperiodValue, 
				methodName, 
				rateValueName);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ speriod.EditItem, lperiod.EditItem, 
				method.EditItem, rate.EditItem
			};
		}

		protected override XMLItem[] GetXMLItems() {
			// The XML keys "shortperiod" and "longperiod" differ from the field names speriod and
			// lperiod.
			return new XMLItem[]{
				speriod.XMLItem("shortperiod"), lperiod.XMLItem("longperiod"), 
				method.XMLItem("method"), rate.XMLItem("rate")};
		}
	}
}
namespace Charts
{
	public class Momentum: Indicator
	{
		EditableInteger period;
		EditablePriceField source;
		LineStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public Momentum()
		{
			period = new EditableInteger("Period", 14);
			source = new EditablePriceField("Source", 0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			
			title = "Momentum";
			
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			int fld = source.PriceField;
			String fldName = Source.getName(fld);
			
			F f = chart.F;
			// The input series is the price field chosen by source, indexed from f by its number.
			values[0] = (f.mo(f[fld], periodValue));
			name = Format.printf("%s(%s,%d)", title, fldName, periodValue);
			// With period 14, this gives "Mom.(<field name>,14)".
			lname = Format.printf("Mom.(%s,%d)", fldName, periodValue);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ period.EditItem, source.EditItem };
		}

		protected override XMLItem[] GetXMLItems() {
			return new XMLItem[]{period.XMLItem("period"), source.XMLItem("source")};
		}
	}
}

namespace Charts
{
	public class IntradayMomentumIndex: Indicator
	{
		EditableInteger period;
		LineStyleRenderer r;
		HorizontalGuide[] hg;
		
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public IntradayMomentumIndex()
		{
			period = new EditableInteger("Period", 14);
			r = new LineStyleRenderer(Color.Red);

			// Guides at 70 and 30, assigned to hguides at the end of the constructor.
			hg = new HorizontalGuide[]{ 
				new HorizontalGuide(70, Color.Green), new HorizontalGuide(30, Color.Red)
				};
				
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";

			title = "Intraday Momentum Index";
			
			r.SetValues(values);
			
			hguides = hg;
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			
			F f = chart.F;
			// f.imi takes only the period; no price field is chosen.
			values[0] = (f.imi(periodValue));

			name = Format.printf("%s(%d)", title, periodValue);
			lname = Format.printf("IMI(%d)", periodValue);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ period.EditItem};
		}

		protected override XMLItem[] GetXMLItems() {
			return new XMLItem[]{period.XMLItem("period")};
		}
	}
}
namespace Charts
{
	public class ChaikinOscillator: Indicator
	{
		/// <summary>
		/// There are no editable parameters, so this class keeps no name fields and its legend
		/// caption is fixed.
		/// </summary>
		LineStyleRenderer r;
		ChartLegend[] legends;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		
		public ChaikinOscillator()
		{
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			title = "Chaikin Oscillator";
			
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		

		public override void Compute()
		{
			values[0] = (chart.F.co());
			// Nothing varies between runs, so the renderer's only name is the plain title.
			r.SetNames(new String[]{title});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			// The caption is the same fixed text whether or not Compute has run.
			legendSpan[0].Caption = "Ch.Osc";
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			// Returns an empty array, not null, so callers simply get no items.
			return new EditItem[]{ };
		}
		
		protected override XMLItem[] GetXMLItems() {
			return new XMLItem[]{};
		}
	}
}
namespace Charts
{
	public class AroonOscillator: Indicator
	{
		EditableInteger period;
		LineStyleRenderer r;
		ChartLegend[] legends;
		HorizontalGuide[] hg;
		ChartLegendSpan[] legendSpan;
		
		float[][] values;
		string name;
		string lname;		

		public AroonOscillator()
		{
			period = new EditableInteger("Period", 14);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{ new ChartLegend()};
			// A single guide at 0, assigned to hguides at the end of the constructor.
			hg = new HorizontalGuide[]{ 
				new HorizontalGuide(0, Color.Blue)
				};
				
			legendSpan = new ChartLegendSpan[]{ new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname= "";
			
			title = "Aroon Oscillator";
			
			r.SetValues(values);
			
			hguides = hg;
		}

		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int periodValue = period.IntegerValue;
			
			F f = chart.F;
			// f.aroonosc takes only the period.
			values[0] = (f.aroonosc(periodValue));
			
			name = Format.printf("%s(%d)", title, periodValue);
			lname = Format.printf("Aroon Osc.(%d)", periodValue);
			
			r.SetNames(new String[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{ period.EditItem};
		}
		
		protected override XMLItem[] GetXMLItems() {
			return new XMLItem[]{period.XMLItem("period")};
		}
	}
}
