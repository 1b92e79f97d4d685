/*
 * Menu entry "Price Oscillator"; each click builds a new PriceOscillator plot and gives it to the
 * stored chart control via addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPriceOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPriceOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Price Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new PriceOscillator());
		}
	}
}
