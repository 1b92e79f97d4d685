using System;
using System.Windows.Forms;

using Plots;

namespace ChartControls.PlotControls
{
	/// <summary>
	/// Menu entry for Klinger Oscillator. It uses addIndicator2 so its average line is computed
	/// too.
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
			cc.addIndicator2(new KlingerOscillator(cc.Chart));
		}
	}
}
