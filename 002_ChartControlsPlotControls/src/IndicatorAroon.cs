/*
 * Menu entry "Aroon" whose click hands a newly created Aroon plot to the stored chart control
 * through addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorAroon : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorAroon(IChartControl cc)
		{
			this.cc = cc;
			Text = "Aroon";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new Aroon());
		}
	}
}
