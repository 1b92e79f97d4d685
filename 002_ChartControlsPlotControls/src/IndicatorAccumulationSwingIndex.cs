/*
 * Menu entry labelled "Acc/Swing Index"; its click handler creates a fresh AccumulationSwingIndex
 * plot each time and gives it to cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorAccumulationSwingIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorAccumulationSwingIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Acc/Swing Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new AccumulationSwingIndex());
		}
	}
}
