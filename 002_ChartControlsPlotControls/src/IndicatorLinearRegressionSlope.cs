/*
 * Menu entry "Linear Regression Slope": each click creates a LinearRegressionSlope plot and
 * forwards it to the chart control's addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorLinearRegressionSlope : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorLinearRegressionSlope(IChartControl cc)
		{
			this.cc = cc;
			Text = "Linear Regression Slope";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new LinearRegressionSlope());
		}
	}
}
