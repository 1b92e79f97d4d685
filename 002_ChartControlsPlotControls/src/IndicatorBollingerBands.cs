/*
 * Indicator entry "Bollinger Bands": a click adds a new BollingerBands plot through
 * cc.addIndicator, unlike OverlayBollingerBands, which uses addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorBollingerBands : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorBollingerBands(IChartControl cc)
		{
			this.cc = cc;
			Text = "Bollinger Bands";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new BollingerBands());
		}
	}
}
