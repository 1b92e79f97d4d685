/*
 * Menu item labelled Linear Regression. Each click creates a new LinearRegressionIndicator plot
 * and passes it to the chart control's addIndicator.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls.PlotControls
{
    public class IndicatorLinearRegression : ToolStripMenuItem
    {
        IChartControl cc;
        public IndicatorLinearRegression(IChartControl cc)
        {
            this.cc = cc;
            Text = "Linear Regression";
            Click += new EventHandler(clicked);
        }
        void clicked(object sender, EventArgs e)
        {
            cc.addIndicator(new LinearRegressionIndicator());
        }
    }
}
