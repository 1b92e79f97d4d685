/*
 * Menu entry "Time Series Forecast"; each click creates a TimeSeriesForecast plot and passes it to
 * cc.addIndicator, never reusing an earlier one.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorTimeSeriesForecast : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorTimeSeriesForecast(IChartControl cc)
		{
			this.cc = cc;
			Text = "Time Series Forecast";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new TimeSeriesForecast());
		}
	}
}
