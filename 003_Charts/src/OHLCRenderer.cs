/*
 * Draws open-high-low-close bars from the price series' plot arrays through the Plotter, and adds
 * data tips when the pointer lies on a bar's high-low span. Points maps each chart position to an
 * index into those arrays; a negative index means there is no bar at that position.
 */
using System.Drawing;

namespace Charts
{
    public class OHLCRenderer : PricePlotRenderer
    {
        public override void Draw(Plotter d) {
            float[] close = price.PlotClose;
            if (close.Length < 1)
                return;

            float[] open = price.PlotOpen;
            float[] high = price.PlotHigh;
            float[] low = price.PlotLow;
            int[] ip = price.Points;

            int[] xp = d.XPixels;
            int start = d.Start;
            int end = d.End;
            int w = d.BarWidth;

            // Lines are thicker once bars are wider than 4 pixels.
            float wg = w > 4 ? 1.5f : 1.1f;

            Pen ppen = colors.PenUp;
            Pen npen = colors.PenDown;
            ppen.Width = wg;
            npen.Width = wg;

            ////== set prev
            float pv = 0f;
            // pv starts from the last bar before the visible range, so a flat first bar can still
            // be colored against the previous close; it stays 0 if there is no such bar.
            for (int i = start - 1; i >= 0; i--) {
                int k = ip[i];
                if (k >= 0) {
                    pv = close[k]; 
                    break;
                }
            }

            for (int i = start; i < end; i++) {
                int k = ip[i];
                if (k < 0)
                    continue;

                // xp is indexed relative to the visible start.
                int x = xp[i - start];
                int y1 = d.getY(open[k]);
                int y2 = d.getY(high[k]);
                int y3 = d.getY(low[k]);
                int y4 = d.getY(close[k]);

                // Each bar is a high-low vertical line, an open tick to the left and a close tick
                // to the right, each w pixels long. Close above open uses the up pen, below uses
                // the down pen, and a flat bar compares with the previous close: open and close 10
                // after a close of 9 draws up.
                if (close[k] > open[k]) {
                    d.DrawLine(ppen, x, y2, x, y3);
                    d.DrawLine(ppen, x, y1, x - w, y1);
                    d.DrawLine(ppen, x, y4, x + w, y4);
                } else if (close[k] < open[k]) {
                    d.DrawLine(npen, x, y2, x, y3);
                    d.DrawLine(npen, x, y1, x - w, y1);
                    d.DrawLine(npen, x, y4, x + w, y4);
                } else {
                    Pen pen = close[k] > pv ? ppen : npen;
                    d.DrawLine(pen, x, y2, x, y3);
                    d.DrawLine(pen, x, y1, x - w, y1);
                    d.DrawLine(pen, x, y4, x + w, y4);
                }
                pv = close[k];
            }
            ppen.Dispose();
            npen.Dispose();
        }

        /// <summary>
        /// p is a chart position. A tip is added only when y lies within one pixel of the span from
        /// the high's y to the low's y.
        /// </summary>
        public override void ShowTips(Plotter d, int p, int y) {
            int[] ip = price.Points;
            if (ip.Length <= p)
                return;

            int k = ip[p];
            if (k < 0)
                return;

            int y2 = d.getY(price.PlotHigh[k]);
            int y3 = d.getY(price.PlotLow[k]);
            if (y >= y2 - 1 && y <= y3 + 1)
                base.AddDataTipValues(k);
        }
    }

}
