/*
 * Menu entry "Standard Deviation": each click passes a new StandardDeviation plot to the chart
 * control supplied at construction, through addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorStandardDeviation : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorStandardDeviation(IChartControl cc)
		{
			this.cc = cc;
			Text = "Standard Deviation";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new StandardDeviation());
		}
	}
}
