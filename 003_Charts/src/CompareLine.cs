using System.Drawing;

namespace Charts
{
	/// <summary>
	/// A compare line made for its chart, whose data the host loads and sets (018's
	/// FlipCompareLine); drawn in colors[0].
	/// </summary>
	public class CompareLine : ComparePlot
	{
		protected Color[] colors = { Color.Black };
		public CompareLine(Chart chart)
		{
			SetChart(chart);
		}
		public void setChartData(ChartData data)
		{
			SetData(data);
		}
		public override void Draw(Plotter d)
		{
			SetColor(colors[0]);
			base.Draw(d);
		}
		public override ChartLegend[] Legends()
		{
			SetColor(colors[0]);
			return base.Legends();
		}
	}
}
