/*
 * Defines what the menu items call back into: reading the chart, changing its period, and adding
 * overlays or indicators.
 */
using Charts;
using System.Windows.Forms;

namespace ChartControls
{
    public interface IChartControl
    {
        Chart Chart { get; }
        void ChangePeriod(int n);
        void addOverlay(Plot p);
        void addIndicator(Plot p);
        void addIndicator2(Indicator2 p);
    }
}
