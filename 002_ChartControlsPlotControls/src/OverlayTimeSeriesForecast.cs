/*
 * Menu item labelled Time Series Forecast. Each click creates a new TimeSeriesForecast plot and
 * adds it to the chart control as an overlay.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class OverlayTimeSeriesForecast : ToolStripMenuItem
    {
        IChartControl cc;
        public OverlayTimeSeriesForecast(IChartControl cc)
        {
            this.cc = cc;
            Text = "Time Series Forecast";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addOverlay(new TimeSeriesForecast());
        }
    }
}
