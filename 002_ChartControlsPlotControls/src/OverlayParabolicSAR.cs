/*
 * Menu item labelled Parabolic SAR. Each click creates a new ParabolicSAR plot and adds it to the
 * chart control as an overlay.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class OverlayParabolicSAR : ToolStripMenuItem
    {
        IChartControl cc;
        public OverlayParabolicSAR(IChartControl cc)
        {
            this.cc = cc;
            Text = "Parabolic SAR";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addOverlay(new ParabolicSAR());
        }
    }
}
