/*
 * Menu entry "DEMA"; a click creates a DEMA plot and hands it to the chart control's addOverlay
 * method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayDEMA : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayDEMA(IChartControl cc)
		{
			this.cc = cc;
			Text = "DEMA";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new DEMA());
		}
	}
}
