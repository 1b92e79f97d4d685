/*
 * Menu item labelled Negative Volume Index. Each click creates a new NegativeVolumeIndex plot and
 * passes it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorNegativeVolumeIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorNegativeVolumeIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Negative Volume Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new NegativeVolumeIndex());
        }
    }
}
