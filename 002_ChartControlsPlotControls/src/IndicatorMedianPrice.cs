/*
 * Indicator entry "Median Price"; clicking hands a new MedianPrice plot to cc.addIndicator, while
 * OverlayMedianPrice uses addOverlay for the same type.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorMedianPrice : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorMedianPrice(IChartControl cc)
		{
			this.cc = cc;
			Text = "Median Price";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new MedianPrice());
		}
	}
}
