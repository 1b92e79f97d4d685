using System;
using System.Windows.Forms;

using Plots;

namespace ChartControls.PlotControls
{
	/// <summary>
	/// Menu entry for the Stochastic Oscillator. It uses addIndicator2 so its average line is
	/// computed too.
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
			cc.addIndicator2(new StochasticOscillator(cc.Chart));
		}
	}
}
