/*
 * Menu entry "Envelope" whose click builds a new Envelope plot and passes it to cc.addOverlay
 * instead of addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayEnvelope : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayEnvelope(IChartControl cc)
		{
			this.cc = cc;
			Text = "Envelope";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new Envelope());
		}
	}
}
