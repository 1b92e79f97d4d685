/*
 * Menu entry shown as "Williams' Acc/Dist"; each click builds a WilliamsAccumulationDistribution
 * plot and forwards it to cc.addIndicator, one new instance per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorWilliamsAccumulationDistribution : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorWilliamsAccumulationDistribution(IChartControl cc)
		{
			this.cc = cc;
			Text = "Williams' Acc/Dist";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new WilliamsAccumulationDistribution());
		}
	}
}
