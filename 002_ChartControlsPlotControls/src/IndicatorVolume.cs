/*
 * Menu entry "Volume"; each click passes a freshly built Volume plot to cc.addIndicator on the
 * control given at construction.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorVolume : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorVolume(IChartControl cc)
		{
			this.cc = cc;
			Text = "Volume";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new Volume());
		}
	}
}
