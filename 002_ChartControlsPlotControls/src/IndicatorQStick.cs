/*
 * Menu entry "QStick"; a click creates a new QStick plot and passes it to cc.addIndicator on the
 * stored control.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorQStick : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorQStick(IChartControl cc)
		{
			this.cc = cc;
			Text = "QStick";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new QStick());
		}
	}
}
