/*
 * Menu item labelled Intraday Momentum Index. Each click creates a new IntradayMomentumIndex plot
 * and adds it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorIntradayMomentumIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorIntradayMomentumIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Intraday Momentum Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new IntradayMomentumIndex());
        }
    }
}
