/*
 * Menu item labelled Forecast Oscillator. Each click creates a new ForecastOscillator and adds it
 * through addIndicator2, not addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorForecastOscillator : ToolStripMenuItem
	{
		IChartControl cc;
		public IndicatorForecastOscillator(IChartControl cc)
		{
			this.cc = cc;
			Text = "Forecast Oscillator";
			Click += new EventHandler(clicked);
		}
		void clicked(object sender, EventArgs e)
		{
			cc.addIndicator2(new ForecastOscillator());
		}
	}

}
