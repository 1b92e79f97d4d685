/*
 * Indicator entry "Moving Average": a click sends a new MovingAverage plot to cc.addIndicator;
 * OverlayMovingAverage sends the same type to addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorMovingAverage : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorMovingAverage(IChartControl cc)
		{
			this.cc = cc;
			Text = "Moving Average";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new MovingAverage());
		}
	}
}
