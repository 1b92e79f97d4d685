/*
 * Indicator entry "Envelope"; a click adds a new Envelope plot via cc.addIndicator, whereas
 * OverlayEnvelope sends the same type to addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorEnvelope : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorEnvelope(IChartControl cc)
		{
			this.cc = cc;
			Text = "Envelope";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new Envelope());
		}
	}
}
