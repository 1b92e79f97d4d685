/*
 * Menu entry "Money Flow Index"; clicking builds a new MoneyFlowIndex plot and forwards it to the
 * stored chart control's addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorMoneyFlowIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorMoneyFlowIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Money Flow Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new MoneyFlowIndex());
		}
	}
}
