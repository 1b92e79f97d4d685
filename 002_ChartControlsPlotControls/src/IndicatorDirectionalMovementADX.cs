/*
 * Menu entry "Directional Movement ADX": clicking creates a DirectionalMovementADX plot and passes
 * it to cc.addIndicator, one new instance per click.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorDirectionalMovementADX : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorDirectionalMovementADX(IChartControl cc)
		{
			this.cc = cc;
			Text = "Directional Movement ADX";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new DirectionalMovementADX());
		}
	}
}
