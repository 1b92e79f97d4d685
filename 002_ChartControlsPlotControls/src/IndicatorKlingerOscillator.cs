using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	/// <summary>
	/// Menu entry for Klinger Oscillator, which the chart library names Klinger Volume
	/// Oscillator.
	/// </summary>
	public class IndicatorKlingerOscillator : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorKlingerOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Klinger Oscillator";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new KlingerVolumeOscillator());
		}
	}
}
