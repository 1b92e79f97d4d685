/*
 * Menu entry "Typical Price": a click builds a new TypicalPrice plot and hands it to cc.addOverlay
 * on the control given at construction.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class OverlayTypicalPrice : ToolStripMenuItem
	{
		IChartControl cc;

		public OverlayTypicalPrice(IChartControl cc)
		{
			this.cc = cc;
			Text = "Typical Price";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addOverlay(new TypicalPrice());
		}
	}
}
