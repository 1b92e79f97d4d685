/*
 * Menu entry whose text reads "William's %R"; a click creates a new WilliamsR plot and hands it to
 * cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorWilliamsR : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorWilliamsR(IChartControl cc)
		{
			this.cc = cc;
			Text = "William's %R";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new WilliamsR());
		}
	}
}
