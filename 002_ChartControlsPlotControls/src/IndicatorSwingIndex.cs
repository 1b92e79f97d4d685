/*
 * Menu entry "Swing Index"; clicking builds a new SwingIndex plot and forwards it to the chart
 * control's addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorSwingIndex : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorSwingIndex(IChartControl cc)
		{
			this.cc = cc;
			Text = "Swing Index";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new SwingIndex());
		}
	}
}
