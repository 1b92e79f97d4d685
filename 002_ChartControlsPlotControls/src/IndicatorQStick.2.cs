/*
 * Menu item labelled QStick. Each click builds a QStick from the control's current Chart and adds
 * it as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;
using ChartControls.Plots;

namespace ChartControls.PlotControls
{
    public class IndicatorQStick : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorQStick(IChartControl cc)
        {
            this.cc = cc;
            Text = "QStick";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new QStick(cc.Chart));
        }
    }
}
