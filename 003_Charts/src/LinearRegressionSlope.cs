/*
 * Indicator that plots the linear regression slope of a chosen price field over a period, drawn as
 * one red line. Compute needs the chart from SetChart: it gets the series through the chart's F
 * object and rebuilds the renderer name and the legend caption. Legends reads that caption, so it
 * shows an empty caption until Compute has run.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts {
	public class LinearRegressionSlope : Indicator {
		private EditableInteger period;
		private EditablePriceField source;
		
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;

		private string name;
		private string lname;

		public LinearRegressionSlope() {
			period = new EditableInteger("Period",14);
			source = new EditablePriceField("Source",0);

			r = new LineStyleRenderer(Color.Red);

			legends = new ChartLegend[] {new ChartLegend()};
			legendSpan = new ChartLegendSpan[] {new ChartLegendSpan()};
			values = new float[1][];

			name = "";
			lname = "";

			title = "Linear Regression Slope";

			r.SetValues(values);
		}

		// Indicator

		public override void SetChart(Chart chart) {
			this.chart = chart;
			r.SetChart(chart);
		}

		public override void Compute() {
			int p = period.IntegerValue;
			int src = source.PriceField;
			string f = Source.getName(src);
			F F = chart.F;
			values[0] = F.linearregslope(F[src],p);

			// The long name goes to the renderer and the short one to the legend; e.g. period 14
			// gives "Slope(f,14)", where f is the source field's name.
			name = Format.printf("%s(%s,%d)",title,f,p);
			lname = Format.printf("Slope(%s,%d)",f,p);

			r.SetNames(new string[] {name});
		}

		// Drawable

		protected override IndicatorRenderer[] GetRenderers() {
			return new IndicatorRenderer [] {r};
		}

		// Legends

		public override int LegendsCount() {
			return legends.Length;
		}

		public override ChartLegend[] Legends() {
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		// EditablePanel

		protected override EditItem[] GetParameters(int pnumber) {
			// The same two parameters are returned whatever pnumber is.
			return new EditItem[] {period.EditItem,source.EditItem};
		}

		protected override XMLItem[] GetXMLItems() {
			return new XMLItem [] {period.XMLItem("period"),source.XMLItem("source")};
		}
	}
}
