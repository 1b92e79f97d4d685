/*
 * Menu item labelled Ease Of Movement. Each click creates a new EaseOfMovement plot and hands it
 * to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorEaseOfMovement : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorEaseOfMovement(IChartControl cc)
        {
            this.cc = cc;
            Text = "Ease Of Movement";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new EaseOfMovement());
        }
    }
}
