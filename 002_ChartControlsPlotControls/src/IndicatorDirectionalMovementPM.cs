/*
 * Menu entry labelled "Directional Movement +DI -DI" whose class and plot are named PM; a click
 * passes a new DirectionalMovementPM to cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorDirectionalMovementPM : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorDirectionalMovementPM(IChartControl cc)
		{
			this.cc = cc;
			Text = "Directional Movement +DI -DI";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new DirectionalMovementPM());
		}
	}
}
