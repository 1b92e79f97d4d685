/*
 * Menu item labelled Directional Movement DX. Each click creates a new DirectionalMovementDX plot
 * and adds it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorDirectionalMovementDX : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorDirectionalMovementDX(IChartControl cc)
        {
            this.cc = cc;
            Text = "Directional Movement DX";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new DirectionalMovementDX());
        }
    }
}
