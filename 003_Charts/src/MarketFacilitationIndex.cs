/*
 * Indicator without parameters that plots a single red line from chart.F.marketfacindex. The
 * renderer receives the values array once in the constructor. Compute replaces that array's only
 * slot, so the renderer sees each new series through the shared array.
 */
using System;
using CA;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class MarketFacilitationIndex : Indicator
	{
		private LineStyleRenderer r=new LineStyleRenderer(System.Drawing.Color.Red);

		private ChartLegend[] legends=new ChartLegend[]{new ChartLegend()};

		private ChartLegendSpan[] legendSpan=new ChartLegendSpan[]{new ChartLegendSpan()};

		private float[][] values=new float[1][];

		public MarketFacilitationIndex()
		{
			title="Market Facilitation Index";
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart=chart;
			r.SetChart (chart);
		}

		public override void Compute()
 		{
			values[0]=chart.F.marketfacindex();
			r.SetNames(new string[]{title});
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
			// Caption and colour are reapplied on every call, so a colour changed in the renderer
			// shows in the legend.
			legendSpan[0].Caption="Mkt Fac.ix";
			legendSpan[0].Color=r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip=title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			// No parameters, so both the edit list and the saved XML list are empty.
			return new EditItem[]{};
		}

		protected override XMLItem[] GetXMLItems()
		{
			return new XMLItem[]{};
		}
	}
}
