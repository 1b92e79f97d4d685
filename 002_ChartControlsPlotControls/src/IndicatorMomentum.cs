/*
 * Menu entry "Momentum" that creates a new Momentum plot on every click and gives it to
 * cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorMomentum : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorMomentum(IChartControl cc)
		{
			this.cc = cc;
			Text = "Momentum";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new Momentum());
		}
	}
}
