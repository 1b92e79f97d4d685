/*
 * Indicator entry "TEMA": a click sends a new TEMA plot to cc.addIndicator, while OverlayTEMA
 * routes the same type to addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorTEMA : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorTEMA(IChartControl cc)
		{
			this.cc = cc;
			Text = "TEMA";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new TEMA());
		}
	}
}
