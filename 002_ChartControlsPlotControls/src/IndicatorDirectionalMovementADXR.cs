/*
 * Menu entry "Directional Movement ADXR", the sibling of the ADX entry; a click sends a new
 * DirectionalMovementADXR plot to cc.addIndicator.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls.PlotControls
{
	public class IndicatorDirectionalMovementADXR : ToolStripMenuItem
	{
		IChartControl cc;

		public IndicatorDirectionalMovementADXR(IChartControl cc)
		{
			this.cc = cc;
			Text = "Directional Movement ADXR";
			Click += new EventHandler(clicked);
		}

		private void clicked(object sender, EventArgs e)
		{
			cc.addIndicator(new DirectionalMovementADXR());
		}
	}
}
