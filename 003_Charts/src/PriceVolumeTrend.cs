/*
 * Plots the chart's pvt series for one chosen price field. There is no length parameter, so the
 * source is the only setting. SetChart has to come before Compute, which reads chart.F, stores the
 * series in the renderer's one slot and sets the names.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class PriceVolumeTrend: Indicator
	{
		private EditablePriceField source;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name;
		private string lname;

		public PriceVolumeTrend()
			{
			source = new EditablePriceField("Source",0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[] { new ChartLegend() };
			legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
			// Compute assigns values[0] and keeps this outer array, which is the one passed to
			// r.SetValues.
			values = new float[1][];
			name = "";
			lname = "";
			title = "Price Volume Trend";
			r.SetValues(values);
			}

		public override void SetChart(Chart chart)
			{
			this.chart = chart;
			r.SetChart(chart);
			}

		public override void Compute()
			{
			int so = source.PriceField;
			F f = chart.F;

			values[0] = f.pvt(f[so]);
			// For a source named X this gives "Price Volume Trend(X)" and the short legend name
			// "PVT(X)".
			name = Format.printf("%s(%s)",title,Source.getName(so));
			lname = Format.printf("PVT(%s)",Source.getName(so));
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
			// The legend objects are reused. The caption shows the last computed short name, or is
			// empty before any Compute.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
			}


		protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is ignored; the source is the only editor.
                        return new EditItem[] { source.EditItem };
                        }

		protected override XMLItem[] GetXMLItems()
			{
			return new XMLItem[] { source.XMLItem("source") };
			}


		}
}
