/*
 * Indicator entry "Typical Price"; clicking adds a new TypicalPrice plot through cc.addIndicator,
 * whereas OverlayTypicalPrice uses addOverlay.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorTypicalPrice : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorTypicalPrice(IChartControl cc)
		{
			this.cc = cc;
			Text = "Typical Price";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new TypicalPrice());
		}
	}
}
