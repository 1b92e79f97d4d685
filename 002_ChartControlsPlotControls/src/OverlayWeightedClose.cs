/*
 * Menu entry "Weighted Close" whose click handler passes a newly created WeightedClose plot to the
 * chart control via addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayWeightedClose : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayWeightedClose(IChartControl cc)
		{
			this.cc = cc;
			Text = "Weighted Close";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new WeightedClose());
		}
	}
}
