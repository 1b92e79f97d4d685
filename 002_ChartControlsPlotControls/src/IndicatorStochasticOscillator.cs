using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	/// <summary>
	/// Menu entry for the Stochastic Oscillator; the plot computes its %D average line itself, so
	/// it goes through addIndicator.
	/// </summary>
	public class IndicatorStochasticOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorStochasticOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Stochastic Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new StochasticOscillator());
		}
	}
}
