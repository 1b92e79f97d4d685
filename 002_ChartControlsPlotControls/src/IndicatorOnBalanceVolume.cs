/*
 * Menu entry "On Balance Volume" whose click handler constructs an OnBalanceVolume plot and passes
 * it to the chart control through addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorOnBalanceVolume : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorOnBalanceVolume(IChartControl cc)
		{
			this.cc = cc;
			Text = "On Balance Volume";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new OnBalanceVolume());
		}
	}
}
