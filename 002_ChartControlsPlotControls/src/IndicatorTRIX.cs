/*
 * Menu entry "TRIX" whose click hands a newly constructed TRIX plot to the stored chart control
 * through addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorTRIX : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorTRIX(IChartControl cc)
		{
			this.cc = cc;
			Text = "TRIX";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new TRIX());
		}
	}
}
