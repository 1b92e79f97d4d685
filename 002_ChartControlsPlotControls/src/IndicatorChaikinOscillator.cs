/*
 * Menu entry shown as "Chaikin A/D Oscillator"; each click passes a new ChaikinOscillator plot to
 * the chart control's addIndicator method.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorChaikinOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorChaikinOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Chaikin A/D Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new ChaikinOscillator());
		}
	}
}
