/*
 * Menu item labelled Market Facilitation Index. Each click creates a new MarketFacilitationIndex
 * plot and adds it to the chart control as an indicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorMarketFacilitationIndex : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorMarketFacilitationIndex(IChartControl cc)
        {
            this.cc = cc;
            Text = "Market Facilitation Index";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new MarketFacilitationIndex());
        }
    }
}
