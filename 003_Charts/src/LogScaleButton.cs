/*
 * Toolbar drop-down button whose setup is left to LogScaleControl.Configure, run at construction
 * and again on each chart ScaleChanged.
 */
using System;
using System.Windows.Forms;

namespace Charts
{
	public class LogScaleButton:ToolStripDropDownButton
	{
		private Chart chart;

		private LogScaleControl log;
		
		public LogScaleButton(Chart chart, LogScaleControl log)
		{
			this.chart=chart;
			this.log=log;
			chart.ScaleChanged+=new System.EventHandler(chart_ScaleChanged);
			log.Configure(this);
		}

		private void chart_ScaleChanged(object sender, EventArgs e)
		{
			log.Configure(this);
		}
	}
}
