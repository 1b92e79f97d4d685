/*
 * Menu entry "Bollinger Bands" that sends a new BollingerBands plot to cc.addOverlay rather than
 * addIndicator, one plot per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayBollingerBands : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayBollingerBands(IChartControl cc)
		{
			this.cc = cc;
			Text = "Bollinger Bands";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new BollingerBands());
		}
	}
}
