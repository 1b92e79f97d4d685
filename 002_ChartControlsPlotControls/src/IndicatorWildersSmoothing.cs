/*
 * Menu entry labelled "Wilder's Smoothing"; clicking creates a WildersSmoothing plot and passes it
 * to the stored chart control's addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorWildersSmoothing : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorWildersSmoothing(IChartControl cc)
		{
			this.cc = cc;
			Text = "Wilder's Smoothing";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new WildersSmoothing());
		}
	}
}
