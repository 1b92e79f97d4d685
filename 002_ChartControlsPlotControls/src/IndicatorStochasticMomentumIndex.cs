/*
 * Menu entry "Stochastic Momentum Index"; unlike the other indicator entries here, its click
 * passes the new plot to cc.addIndicator2 rather than addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorStochasticMomentumIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorStochasticMomentumIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Stochastic Momentum Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator2(new StochasticMomentumIndex());
		}
	}
}
