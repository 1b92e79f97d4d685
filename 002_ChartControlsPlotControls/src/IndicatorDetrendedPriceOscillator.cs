/*
 * Menu entry "Detrended Price Oscillator"; its Click handler builds a new DetrendedPriceOscillator
 * and hands it to the chart control via addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorDetrendedPriceOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorDetrendedPriceOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Detrended Price Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new DetrendedPriceOscillator());
		}
	}
}
