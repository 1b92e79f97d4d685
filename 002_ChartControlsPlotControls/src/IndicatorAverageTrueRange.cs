/*
 * Menu item labelled Average True Range. Each click creates a new AverageTrueRange plot and passes
 * it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorAverageTrueRange : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorAverageTrueRange(IChartControl cc)
        {
            this.cc = cc;
            Text = "Average True Range";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new AverageTrueRange());
        }
    }
}
