/*
 * Menu item labelled MACD. Each click creates a new MACD and adds it through the chart control's
 * addIndicator2 rather than addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorMACD : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorMACD(IChartControl cc)
        {
            this.cc = cc;
            Text = "MACD";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator2(new MACD());
        }
    }
}
