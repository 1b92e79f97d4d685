/*
 * Implements a two-point chart tool that draws a channel between the chosen times. DrawToolItem
 * sorts the points by screen x and passes their times to r.Regress. It then draws the line from
 * r's results plus two parallel lines offset by twice r.Sterr. AddNote turns a finished two-point
 * drawing into a StandardErrorChannel note. It reads r.Sterr as left by the last draw.
 */
using System;

namespace Charts
{
    /// <summary>
    /// Summary description for StandardErrorChannel.
    /// </summary>
    public class StandardErrorChannelTool : ChartTool
    {
        private LR r = new LR();

        public StandardErrorChannelTool(ChartTools tools): base(tools)
        {
            cursor = Images.GetCursor("SE.cur");
            mkTool("ImgSE.png", "Standard Error");
            times = new int[2];
            values = new float[2];
        }

        public override void DrawToolItem(ChartPlots plots, System.Drawing.Graphics g)
        {
            // With fewer than one point there are no times to draw between.
            if (npoints < 1) return;
            int t0 = times[0];
            int t1 = times[1];
            int x0 = getX(t0);
            int x1 = getX(t1);
            int i;
            // Swaps both x and time, so t0 is always the left end whatever order the points were
            // placed in.
            if (x0 > x1)
            {
                i = x0; x0 = x1; x1 = i;
                i = t0; t0 = t1; t1 = i;
            }
            r.Regress(plots, t0, t1);
            // The line is evaluated at period 1 for the left end and at r.Periods for the right
            // end.
            float y0 = r.Displacement + r.Slope;
            float y1 = r.Displacement + r.Slope * (float)r.Periods;
            if (Single.IsNaN(y0) || Single.IsNaN(y1)) return;
            // Offsets are twice r.Sterr. A NaN end value or an infinite offset skips drawing
            // entirely.
            float sterr = 2.0F * r.Sterr;
            if (Single.IsInfinity(sterr)) return;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            int i0 = getY(y0);
            int i1 = getY(y1);
            g.DrawLine(base.LinePen, x0, i0, x1, i1);
            i0 = getY(y0 + sterr);
            i1 = getY(y1 + sterr);
            g.DrawLine(base.LinePen, x0, i0, x1, i1);
            i0 = getY(y0 - sterr);
            i1 = getY(y1 - sterr);
            g.DrawLine(base.LinePen, x0, i0, x1, i1);
        }

        protected override void AddNote(Chart chart, ChartPlots plots)
        {
            // Needs both points, and skips the note when the last r.Sterr is infinite, so no note
            // is stored for a channel that was not drawn.
            if (npoints < 2) return;
            if (Single.IsInfinity(r.Sterr)) return;
            int[] dt = new int[2];
            dt[0] = XValue(times[0]);
            dt[1] = XValue(times[1]);
            StandardErrorChannel n = new StandardErrorChannel(chart, plots);
            n.SetValues(dt, values);
            plots.AddNote(n);
        }
    }
}
