/*
 * Menu entry "Price ROC" whose click passes a new PriceROC plot to the chart control's
 * addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPriceROC : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPriceROC(IChartControl cc)
		{
			this.cc = cc;
			Text = "Price ROC";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new PriceROC());
		}
	}
}
