/*
 * Menu entry "Chande Momentum Oscillator" that forwards a freshly built ChandeMomentumOscillator
 * plot to cc.addIndicator, one new plot per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorChandeMomentumOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorChandeMomentumOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Chande Momentum Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new ChandeMomentumOscillator());
		}
	}
}
