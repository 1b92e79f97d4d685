/*
 * Draws the close series as filled bars from a baseline up to each close. Each bar is coloured up
 * or down by comparing its close with the previous plotted close. ShowTips shows data tips when
 * the pointer is within two pixels of a bar's top.
 */
using System.Drawing;

namespace Charts
{
   public class PriceBarRenderer : PricePlotRenderer
   {
      public override void Draw(Plotter d)
      {
         float[] v = price.PlotClose;
         if (v.Length < 1) return;
         int start = d.Start;
         int end = d.End;
         // The baseline is the zero line, moved to the axis minimum or maximum when zero lies
         // off-scale.
         int b = d.getY(0);
         if (0 < d.Minimum) b = d.getY(d.Minimum);
         if (0 > d.Maximum) b = d.getY(d.Maximum);
         int barwidth = d.BarWidth; if (barwidth < 1) barwidth = 1;
         Brush brushu = colors.BrushUp;
         Brush brushd = colors.BrushDown;
         System.Drawing.Point[] r = new Point[4];
         int[] points = price.Points;
         int[] px = d.XPixels;
         float lv = 0f;
         // Seeds lv with the last close before the visible range, so the first visible bar is
         // coloured against it; with no earlier close, it is compared with 0.
         for (int t = start - 1; t >= 0; t--)
         {
            int vp = points[t];
            if (vp < 0) continue;
            lv = v[vp]; break;
         }
         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float z = v[vp];
            int x = px[t - start];
            int y = d.getY(z);
            r[0] = new Point(x - barwidth, y);
            r[1] = new Point(x + barwidth, y);
            r[2] = new Point(x + barwidth, b);
            r[3] = new Point(x - barwidth, b);
            d.FillPolygon(z >= lv ? brushu : brushd, r);
            lv = z;
         }
         brushu.Dispose(); brushd.Dispose();
      }

      public override void ShowTips(Plotter d, int p, int y)
      {
         int[] points = price.Points; if (points.Length <= p) return;
         int position = points[p]; if (position < 0) return;
         int py = d.getY(price.PlotClose[position]);
         if (y >= py - 2 && y <= py + 2) AddDataTipValues(position);

      }
   }
}
