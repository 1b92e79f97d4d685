/*
 * Callback through which loaded ChartData is handed back; ChartViewer and FlipCompareLine
 * implement it.
 */
using Charts;

namespace FlipChart
{
    public interface IDataReady
    {
        void SetData(ChartData data);
    }
}
