/*
 * Menu entry "Accumulation/Distribution": each click builds a new AccumulationDistribution plot
 * and passes it to cc.addIndicator, so clicks never share one plot instance.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorAccumulationDistribution : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorAccumulationDistribution(IChartControl cc)
		{
			this.cc = cc;
			Text = "Accumulation/Distribution";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new AccumulationDistribution());
		}
	}
}
