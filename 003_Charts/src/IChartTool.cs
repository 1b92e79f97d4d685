/*
 * Contract for an interactive chart tool: toolbar and menu entries, cursor and image, reset,
 * drawing its item, and mouse press, move and release against the plots.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts {
    public interface IChartTool {
        ToolStripItem GetTool();
        ToolStripMenuItem GetMenuItem();
        Cursor GetToolCursor();
        Image GetImage();
        void Reset();
        void DrawToolItem(ChartPlots plots,Graphics g);
        void MousePressed(ChartPlots plots, int x, int y);
        void MouseReleased(ChartPlots plots, int x, int y);
        void MouseMoved(ChartPlots plots,int x, int y);
    }
}
