/*
 * Contracts for a chart symbol and for a control that can be given a symbol and exposes a Form.
 */
using System.Windows.Forms;

namespace ChartsData
{
    public interface IChangeSymbol
    {
        void SetSymbol(ChartSymbol sym);
        Form Frame {get;}
    }

    public interface ChartSymbol
    {
        string ToString();
        string DisplayName();
        string TicksURL(int seq);
        void ChangeSymbol(IChangeSymbol control);
        int GetPriceScale();
    }
}
