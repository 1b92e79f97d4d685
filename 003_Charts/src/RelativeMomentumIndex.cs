/*
 * Plots the chart's rmi series from one price field, using a period and a momentum length. The
 * constructor ties a single series slot to a red line renderer. Compute needs SetChart to have
 * supplied the chart; it reads chart.F, fills that slot and formats the names that Legends shows.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class RelativeMomentumIndex: Indicator
	{
		private EditableInteger period;
		private EditableInteger momentum;
		private EditablePriceField source;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name;
		private string lname;

		public RelativeMomentumIndex()
			{
			period = new EditableInteger("Period",20);
			momentum = new EditableInteger("Momentum",8);
			source = new EditablePriceField("Source",0);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[] { new ChartLegend() };
			legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
			// The slot is refilled by Compute while the outer array, given to r once, is kept.
			values = new float[1][];
			name = "";
			lname = "";
			title = "Relative Momentum Index";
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
			int ms = momentum.IntegerValue;
			int so = source.PriceField;
			string sn = Source.getName(so);
			F f = chart.F;

			// Period and momentum are passed to rmi in that order. With the defaults 20 and 8, the
			// names are "Relative Momentum Index(X,20,8)" and "RMI(X,20,8)".
			values[0] = f.rmi(f[so],ps,ms);
			name = Format.printf("%s(%s,%d,%d)",title,sn,ps,ms);
			lname = Format.printf("RMI(%s,%d,%d)",sn,ps,ms);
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
			// Reuses the same legend objects, taking the caption from Compute and the colour from
			// the renderer at call time.
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
			}


		protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is unused. The editor order (period, momentum, source) matches
                        // the XML tags below.
                        return new EditItem[] { period.EditItem, momentum.EditItem, source.EditItem };
                        }

		protected override XMLItem[] GetXMLItems()
			{
			return new XMLItem[] { period.XMLItem("period"),
					momentum.XMLItem("momentum"),
					source.XMLItem("source") };
			}


		}
}
