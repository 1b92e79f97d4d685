/*
 * A chart compare line backed by its own Symbol. Load starts that symbol loading, and SetData
 * stores the result and asks the ChartViewer to redraw. Dispose disposes the symbol and removes
 * the line from the viewer's list. SetSymbol has to come before Load or Dispose, since both use
 * sym directly.
 */
using Charts;
using ChartControls;

namespace FlipChart
{
    public class FlipCompareLine : CompareLine, IDataReady
    {
        Symbol sym;
        ChartViewer cv;

        public FlipCompareLine(Chart chart, ChartViewer cv) 
                : base(chart)
        {
            this.cv = cv;
            // Each new line takes the next color from the shared palette.
            colors[0] = PlotColors.Next;
        }

        public void SetSymbol(Symbol sym)
        {
            this.sym = sym;
        }

        public void Load(bool intra)
        {
            sym.Load(intra);
        }

        public override void Dispose()
        {
            sym.Dispose();
            cv.RemoveCompare(this);
        }

        // Back from the sym.Load()
        public void SetData(ChartData data)
        {
            setChartData(data);
            cv.RefreshCompare(this);
        }
     }
}
