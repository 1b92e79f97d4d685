/*
 * Menu entry "Relative Strength Index"; its click handler creates a fresh RelativeStrengthIndex
 * plot and sends it to cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorRelativeStrengthIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorRelativeStrengthIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Relative Strength Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new RelativeStrengthIndex());
		}
	}
}
