/*
 * Menu entry "Volume Oscillator" that creates a VolumeOscillator plot on every click and forwards
 * it to the chart control via addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorVolumeOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorVolumeOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Volume Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new VolumeOscillator());
		}
	}
}
