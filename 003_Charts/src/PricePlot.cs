/*
 * Main price plot that cannot be closed. It keeps a Price for the data and a PriceRenderer for
 * drawing, and forwards computing, min and max, drawing, tips, value lookups, editing and XML
 * saving and loading to them. Its one legend is a fixed black Price span with overlays and compare
 * turned on. SetChart must run first so both helpers get the chart.
 */
using System.Drawing;
using System.Xml;

namespace Charts
{
	public class PricePlot:Plot
	{
		private PriceRenderer renderer;
		private Price price=new Price();
		private ChartLegend[] legends={new ChartLegend()};
		private ChartLegendSpan[] spans=new ChartLegendSpan[1];

		public PricePlot():base()
		{
			closable=false;
			renderer=new PriceRenderer(price);
			spans[0]=new ChartLegendSpan();
			spans[0].Caption="Price";
            spans[0].Color=Color.Black;
			legends[0].SetLegendsSpan(spans);
			legends[0].EnableOverLays(true);
			legends[0].EnableCompare(true);
			legends[0].Tooltip="Price";
		}
		public override void SetChart(Chart chart)
		{
			this.chart=chart;
			price.SetChart(chart);
			renderer.SetChart(chart);
		}
		public override void Compute()
		{
			price.Compute();
		}
		public override void ComputeMinMax(int start,int end,bool comparing)
		{
			// min and max are copied from the Price right after it computes them for the start to
			// end range.
			price.ComputeMinMax(start,end,comparing);
			min=price.Minimum;
			max=price.Maximum;
		}
		public override void Draw(Plotter d)
		{
			renderer.Draw(d);
		}
		public override void ShowTips(Plotter d,int p,int y)
		{
			renderer.ShowTips(d,p,y);
		}
		public override int LegendsCount()
		{
			return legends.Length;
		}
		public override ChartLegend[] Legends()
		{
			return legends;
		}
		public override void DrawDot(Plotter d,Graphics g,int p)
		{
			renderer.DrawDot(d,g,p);
		}
		public override int Edit(Editor editor,int pnumber)
		{
			EditItem[] items=renderer.GetEditItems();
			// Returns 0 only when the editor is confirmed and the renderer accepts the changes;
			// otherwise it returns -1.
			if(editor.Edit("Price",items))
			{
				if(renderer.ApplyChanges(items))
					return 0;
			}
			return -1;
		}
		public override float getClose(int p)
		{
			return price.getClose(p);
		}
		public override float getHigh(int p)
		{
			return price.getHigh(p);
		}
		public override float getLow(int p)
		{
			return price.getLow(p);
		}
		public override void SaveAll(XmlDocument doc,XmlNode node)
		{
			renderer.SaveAll(doc,node);
		}
		public override void LoadAll(XmlNode node)
		{
			renderer.LoadAll(node);
		}
	}
}
