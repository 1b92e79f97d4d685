/*
 * Builds the Overlays submenu: a dropdown with one item per overlay type. Every item gets the same
 * chart control, so its click can add that overlay to the chart.
 */
using Charts;
using System.Windows.Forms;

namespace ChartControls.PlotControls
{
    public class OverlayMenu : ToolStripMenuItem
    {
        public OverlayMenu(IChartControl cc)
        {
            Text = "Overlays";
            addItems(cc);
        }
        void addItems(IChartControl cc)
        {
            var cms = new ContextMenuStrip();
            this.DropDown = cms;
            // Items appear in the menu in this array's order. A new overlay shows up only once its
            // item is added here.
            ToolStripMenuItem[] items = new ToolStripMenuItem[]
            {
                new OverlayBollingerBands(cc),
                new OverlayDEMA(cc),
                new OverlayEnvelope(cc),
                new OverlayMedianPrice(cc),
                new OverlayMovingAverage(cc),
                new OverlayParabolicSAR(cc),
                new OverlayPriceChannel(cc),
                new OverlayTEMA(cc),
                new OverlayTimeSeriesForecast(cc),
                new OverlayTypicalPrice(cc),
                new OverlayWeightedClose(cc),
                new OverlayWildersSmoothing(cc),
            };
            foreach (var item in items)
                cms.Items.Add(item);
        }
    }
}
