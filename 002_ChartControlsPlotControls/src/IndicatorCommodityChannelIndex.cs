/*
 * Menu item labelled Commodity Channel Index. Each click creates a new CommodityChannelIndex plot
 * and adds it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorCommodityChannelIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorCommodityChannelIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Commodity Channel Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new CommodityChannelIndex());
        }
    }
}
