/*
 * Plots the chart's tema series for one price field and an editable period as a single red line.
 * The constructor passes a one-slot value array to the renderer. Compute relies on SetChart having
 * set chart; it reads chart.F, fills the slot and formats the long and short names that the
 * renderer and legend show.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class TEMA: Indicator
	{
		private EditableInteger period;
		private EditablePriceField source;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name;
		private string lname;

		public TEMA()
			{
			period = new EditableInteger("Period",14);
			source = new EditablePriceField("Source",0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[] { new ChartLegend() };
			legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
			// Compute replaces only values[0], so the array handed to r stays the live one.
			values = new float[1][];
			name = "";
			lname = "";
			title = "TEMA";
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

			values[0] = f.tema(f[so],ps);
			// With the default period of 14 both names read "TEMA(X,14)", because the title and
			// the short prefix are the same text.
			name = Format.printf("%s(%s,%d)",title,sn,ps);
			lname = Format.printf("TEMA(%s,%d)",sn,ps);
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
			// Reuses one legend and one span; the caption is empty before Compute and the colour
			// follows the renderer.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
			}


		protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is ignored; period then source.
                        return new EditItem[] { period.EditItem, source.EditItem };
                        }

		protected override XMLItem[] GetXMLItems()
			{
			return new XMLItem[] { period.XMLItem("period"), source.XMLItem("source") };
			}


		}
}
