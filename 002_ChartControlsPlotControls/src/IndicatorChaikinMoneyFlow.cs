/*
 * Menu item labelled Chaikin Money Flow. Each click hands a freshly created ChaikinMoneyFlow plot
 * to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorChaikinMoneyFlow : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorChaikinMoneyFlow(IChartControl cc)
        {
            this.cc = cc;
            Text = "Chaikin Money Flow";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new ChaikinMoneyFlow());
        }
    }
}
