/*
 * Menu entry "Standard Error" whose click creates a StandardError plot and hands it to
 * cc.addIndicator, one new plot per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorStandardError : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorStandardError(IChartControl cc)
		{
			this.cc = cc;
			Text = "Standard Error";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new StandardError());
		}
	}
}
