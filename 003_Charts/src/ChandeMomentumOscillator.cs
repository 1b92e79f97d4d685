/*
 * Plots the chart's cmo series for one chosen price field over an editable period, as a single red
 * line. The constructor links a one-slot value array to the line renderer. SetChart must run
 * before Compute, because Compute reads chart.F, refills the slot and rebuilds the long and short
 * names. Legends then reads the short name and the renderer's current colour.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class ChandeMomentumOscillator: Indicator
	{
		private EditableInteger period;
		private EditablePriceField source;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name;
		private string lname;

		public ChandeMomentumOscillator()
			{
			period = new EditableInteger("Period",14);
			source = new EditablePriceField("Source",0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[] { new ChartLegend() };
			legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
			// This holds a single series. Compute assigns values[0] and never replaces the outer
			// array, so the array passed to r.SetValues stays the one that gets filled.
			values = new float[1][];
			name = "";
			lname = "";
			title = "Chande Momentum Oscillator";
			r.SetValues(values);
			}

		public override void SetChart(Chart chart)
			{
			this.chart = chart;
			r.SetChart(chart);
			}

		public override void Compute()
			{
			int ps = period.IntegerValue;
			int so = source.PriceField;
			string sn = Source.getName(so);
			F f = chart.F;

			values[0] = f.cmo(f[so],ps);
			// With a period of 14 this gives "Chande Momentum Oscillator(X,14)", where X is the
			// source's name. The legend name becomes "CMO(X,14)".
			name = Format.printf("%s(%s,%d)",title,sn,ps);
			lname = Format.printf("CMO(%s,%d)",sn,ps);
			r.SetNames(new string[] { name } );
			}

		protected override IndicatorRenderer[] GetRenderers()
			{
			return new IndicatorRenderer[] { r };
			}

		public override int LegendsCount()
			{
			return legends.Length;
			}


		public override ChartLegend[] Legends()
			{
			// The same legend and span objects are refreshed on every call. Before the first
			// Compute the caption is the empty lname.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
			}


		protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is not used; the editors are shown period first, then source.
                        return new EditItem[] { period.EditItem, source.EditItem };
                        }

		protected override XMLItem[] GetXMLItems()
			{
			return new XMLItem[] { period.XMLItem("period"), source.XMLItem("source") };
			}


		}
}
