/*
 * Menu entry "Price Channel" that, when clicked, creates a PriceChannel plot and forwards it to
 * cc.addIndicator, one instance per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPriceChannel : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPriceChannel(IChartControl cc)
		{
			this.cc = cc;
			Text = "Price Channel";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new PriceChannel());
		}
	}
}
