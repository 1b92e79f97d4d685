/*
 * Menu entry "Parabolic SAR"; each click adds a fresh ParabolicSAR plot by calling addIndicator on
 * the chart control supplied at construction.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorParabolicSAR : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorParabolicSAR(IChartControl cc)
		{
			this.cc = cc;
			Text = "Parabolic SAR";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new ParabolicSAR());
		}
	}
}
