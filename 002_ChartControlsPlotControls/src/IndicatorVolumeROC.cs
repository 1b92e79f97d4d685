/*
 * Menu entry "Volume ROC"; a click constructs a new VolumeROC plot and hands it to
 * cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorVolumeROC : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorVolumeROC(IChartControl cc)
		{
			this.cc = cc;
			Text = "Volume ROC";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new VolumeROC());
		}
	}
}
