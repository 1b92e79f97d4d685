/*
 * Menu entry "Moving Average" that creates a MovingAverage plot on every click and forwards it to
 * cc.addOverlay, never reusing one.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayMovingAverage : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayMovingAverage(IChartControl cc)
		{
			this.cc = cc;
			Text = "Moving Average";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new MovingAverage());
		}
	}
}
