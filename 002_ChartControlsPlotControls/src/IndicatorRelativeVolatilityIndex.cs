/*
 * Menu item labelled Relative Volatility Index. Each click creates a new RelativeVolatilityIndex
 * plot and adds it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorRelativeVolatilityIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorRelativeVolatilityIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Relative Volatility Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new RelativeVolatilityIndex());
        }
    }
}
