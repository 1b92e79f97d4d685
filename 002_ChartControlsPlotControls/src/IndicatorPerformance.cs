/*
 * Menu entry "Performance": clicking creates a Performance plot and hands it to cc.addIndicator,
 * with a new plot built for every click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPerformance : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPerformance(IChartControl cc)
		{
			this.cc = cc;
			Text = "Performance";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new Performance());
		}
	}
}
