/*
 * Menu entry "Aroon Oscillator"; clicking constructs a new AroonOscillator and routes it to
 * cc.addIndicator, on the control given at construction.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorAroonOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorAroonOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Aroon Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new AroonOscillator());
		}
	}
}
