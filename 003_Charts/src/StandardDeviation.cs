/*
 * Plots the standard deviation of a chosen price field over a set period as one red line. Compute
 * fills the series and builds the names that the renderer and Legends use, so Legends shows an
 * empty caption until Compute has run.
 */
using System.Drawing;

namespace Charts {
	public class StandardDeviation : Indicator {
		
		EditableInteger period;
		EditablePriceField source;
		LineStyleRenderer r;
		
		public
		StandardDeviation() {
			period = new EditableInteger("Period", 14);
			source = new EditablePriceField("Source", 0);
			r = new LineStyleRenderer(Color.Red);
			title = "Standard Deviation";
			// Compute assigns values[0] rather than replacing values, so the array given to the
			// renderer here stays the same object.
			r.SetValues(values);
		}
		
		public override
		void SetChart(Chart chart) {
			this.chart = chart;
			r.SetChart(chart);
		}
		
		float[][] values = new float[1][];
		string name = "";
		string lname = "";
		
		public override	
		void Compute() {
			int n = period.IntegerValue;
			int ps = source.PriceField;
			string sname = Source.getName(ps);
			
			F f = chart.F;
			values[0] = f.stdev(f[ps], n);

			name = Format.printf("%s(%s,%d)", title, sname, n);
			// With source name X and period 14, the legend caption reads ST.DEV(X,14).
			lname = Format.printf("ST.DEV(%s,%d)", sname, n);
			r.SetNames(new string[]{ name });
		}
		
		protected override 
		IndicatorRenderer[] GetRenderers() {
			return new IndicatorRenderer[] {r};
		}
		
		ChartLegend[] legends = new ChartLegend[]{ new ChartLegend() };
		ChartLegendSpan[] legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };

		public override 
		int LegendsCount() {
			return legends.Length;
		}
		
		public override 
		ChartLegend[] Legends() {
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}
		
		protected override 
		EditItem[] GetParameters(int pnumber) {
			return new EditItem[]{ period.EditItem, source.EditItem };
		}
		
		protected override 
		XMLItem[] GetXMLItems() {
			return new XMLItem[] { period.XMLItem("period"), source.XMLItem("source") };
		}
	}
}
