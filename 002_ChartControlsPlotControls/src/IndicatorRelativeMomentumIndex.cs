/*
 * Menu entry "Relative Momentum Index" that builds a RelativeMomentumIndex plot on each click and
 * forwards it to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorRelativeMomentumIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorRelativeMomentumIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Relative Momentum Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new RelativeMomentumIndex());
		}
	}
}
