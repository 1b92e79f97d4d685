/*
 * Indicator entry "Weighted Close": a click sends a new WeightedClose plot to cc.addIndicator;
 * OverlayWeightedClose uses addOverlay for the same type.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorWeightedClose : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorWeightedClose(IChartControl cc)
		{
			this.cc = cc;
			Text = "Weighted Close";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new WeightedClose());
		}
	}
}
