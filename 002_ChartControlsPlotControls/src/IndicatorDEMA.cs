/*
 * Menu item labelled DEMA. Each click creates a new DEMA plot and passes it to the chart control's
 * addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorDEMA : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorDEMA(IChartControl cc)
        {
            this.cc = cc;
            Text = "DEMA";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new DEMA());
        }
    }
}
