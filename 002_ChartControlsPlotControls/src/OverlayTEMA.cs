/*
 * Menu entry "TEMA"; clicking constructs a TEMA plot and passes it to the chart control's
 * addOverlay method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayTEMA : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayTEMA(IChartControl cc)
		{
			this.cc = cc;
			Text = "TEMA";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new TEMA());
		}
	}
}
