/*
 * Menu item labelled Price Channel. Each click creates a new PriceChannel plot and passes it to
 * the chart control's addOverlay.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class OverlayPriceChannel : ToolStripMenuItem
    {
        IChartControl cc;
        public OverlayPriceChannel(IChartControl cc)
        {
            this.cc = cc;
            Text = "Price Channel";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addOverlay(new PriceChannel());
        }
    }
}
