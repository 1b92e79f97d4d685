/*
 * Menu entry "Price Volume Trend": clicking constructs a PriceVolumeTrend plot and hands it to
 * cc.addIndicator, a fresh instance each time.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPriceVolumeTrend : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPriceVolumeTrend(IChartControl cc)
		{
			this.cc = cc;
			Text = "Price Volume Trend";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new PriceVolumeTrend());
		}
	}
}
