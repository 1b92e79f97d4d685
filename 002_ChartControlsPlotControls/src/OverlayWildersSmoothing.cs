/*
 * Menu item labelled Wilder's Smoothing. Each click creates a new WildersSmoothing plot and hands
 * it to the chart control's addOverlay.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class OverlayWildersSmoothing : ToolStripMenuItem
    {
        IChartControl cc;
        public OverlayWildersSmoothing(IChartControl cc)
        {
            this.cc = cc;
            Text = "Wilder's Smoothing";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addOverlay(new WildersSmoothing());
        }
    }
}
