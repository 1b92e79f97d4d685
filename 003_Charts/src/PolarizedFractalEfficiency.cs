/*
 * Plots the chart's pfe series for one price field, using an editable period and smoothing length.
 * Fixed guide lines are drawn at 40, 0 and -40. SetChart must be called before Compute, which
 * reads chart.F, fills the single series slot the renderer was given and rebuilds the names.
 * Legends then shows the short name in the renderer's colour.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class PolarizedFractalEfficiency: Indicator
	{
		private EditableInteger period;
		private EditableInteger speriod;
		private EditablePriceField source;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private HorizontalGuide[] hg;
		private float[][] values;
		private string name;
		private string lname;

		public PolarizedFractalEfficiency()
			{
			period = new EditableInteger("Period",10);
			speriod = new EditableInteger("Smoothing",5);
			source = new EditablePriceField("Source",0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[] { new ChartLegend() };
			legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
			// Guides are at 40 (green), 0 (blue) and -40 (red). At the end of the constructor they
			// are handed to the inherited hguides.
			hg = new HorizontalGuide[]
				{
				new HorizontalGuide(40.0f,Color.Green),
				new HorizontalGuide(0.0f,Color.Blue),
				new HorizontalGuide(-40.0f,Color.Red)
				};
			// One slot, filled in place by Compute so that the array given to r keeps receiving
			// new values.
			values = new float[1][];
			name = "";
			lname = "";
			title = "Polarized Fractal Efficiency";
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
			int ps = period.IntegerValue;
			int sps = speriod.IntegerValue;
			int so = source.PriceField;
			string sn = Source.getName(so);
			F f = chart.F;

			// Both lengths go to pfe. With the defaults 10 and 5, the names read "Polarized
			// Fractal Efficiency(X,10,5)" and "PFE(X,10,5)", where X is the source's name.
			values[0] = f.pfe(f[so],ps,sps);
			name = Format.printf("%s(%s,%d,%d)",title,sn,ps,sps);
			lname = Format.printf("PFE(%s,%d,%d)",sn,ps,sps);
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
			// This reuses the same legend objects and refreshes the caption and colour on each
			// call; it is empty before the first Compute.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
			}


		protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is not used; the editors follow the same order as the XML items
                        // below.
                        return new EditItem[] { period.EditItem, speriod.EditItem, source.EditItem };
                        }

		protected override XMLItem[] GetXMLItems()
			{
			return new XMLItem[] { period.XMLItem("period"), speriod.XMLItem("smoothing"), source.XMLItem("source") };
			}


		}
}
