/*
 * Menu entry "Positive Volume Index"; its Click handler passes a newly built PositiveVolumeIndex
 * plot to the chart control's addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorPositiveVolumeIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorPositiveVolumeIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Positive Volume Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new PositiveVolumeIndex());
		}
	}
}
