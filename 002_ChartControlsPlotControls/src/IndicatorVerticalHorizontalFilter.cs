/*
 * Menu entry "Vertical Horizontal Filter": its click handler builds a VerticalHorizontalFilter
 * plot and gives it to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorVerticalHorizontalFilter : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorVerticalHorizontalFilter(IChartControl cc)
		{
			this.cc = cc;
			Text = "Vertical Horizontal Filter";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new VerticalHorizontalFilter());
		}
	}
}
