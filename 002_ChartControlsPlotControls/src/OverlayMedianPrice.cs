/*
 * Menu entry "Median Price"; each click sends a freshly constructed MedianPrice plot to the stored
 * chart control through addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayMedianPrice : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayMedianPrice(IChartControl cc)
		{
			this.cc = cc;
			Text = "Median Price";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new MedianPrice());
		}
	}
}
