/*
 * Menu item labelled Mass Index. Each click creates a new MassIndex plot and hands it to the chart
 * control's addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorMassIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorMassIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Mass Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new MassIndex());
        }
    }
}
