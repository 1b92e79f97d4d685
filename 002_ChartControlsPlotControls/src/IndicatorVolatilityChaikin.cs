/*
 * Menu item labelled Volatility (Chaikin's). Each click creates a new VolatilityChaikin plot and
 * passes it to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorVolatilityChaikin : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorVolatilityChaikin(IChartControl cc)
        {
            this.cc = cc;
            Text = "Volatility (Chaikin's)";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new VolatilityChaikin());
        }
    }
}
