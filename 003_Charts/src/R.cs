/*
 * Static drawing helpers that map series values onto a Plotter. Each helper uses points to turn a
 * bar position into an index into the value arrays. It skips positions mapped to a negative index
 * and skips NaN values. The loops walk from d.Start up to d.End and take x from d.XPixels at t -
 * Start. Each helper that receives a Pen or Brush disposes of it when done.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
   public class R
   {
      /// <summary>
      /// Draws a 6-pixel dot for a single bar p, using d.getX, so p is an absolute bar position
      /// rather than an offset from Start.
      /// </summary>
      public static void DrawDot(float[] v, int[] points, Plotter d, Color c, System.Drawing.Graphics g, int p)
      {
         int vp = points[p];
         if (vp < 0) return;
         float t = v[vp];
         if (float.IsNaN(t)) return;
         int y = d.getY(t);
         int x = d.getX(p);
         System.Drawing.Brush br = new SolidBrush(c);
         g.FillEllipse(br, x - 3, y - 3, 6, 6);
         br.Dispose();
      }
      /// <summary>
      /// Wraps the colour in a new pen and brush for the overload below.
      /// </summary>
      public static void DrawLinePlot(float[] v, int[] points, Plotter d, Color c)
      {
         Pen pen = new Pen(c);
         Brush br = new SolidBrush(c);
         DrawLinePlot(v, points, d, pen, br);
         br.Dispose();
         pen.Dispose();
      }
      /// DrawLinePlot
      public static void DrawLinePlot(float[] v, int[] points, Plotter d, Pen pen, Brush br)
      {
         if (v.Length < 1) return;
         int start = d.Start;
         int end = d.End;
         int[] px = d.XPixels;
         int startx = 0;
         int starty = 0;
         int count = 0;
         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float y = v[vp];
            if (float.IsNaN(y)) continue;
            // The first plotted value only sets the start point. Each later value draws a segment
            // from the previous plotted point, so bars skipped in between are bridged by a
            // straight line.
            if (count == 0)
            {
               startx = px[t - start];
               starty = d.getY(y);
               count++;
            }
            else
            {
               int endx = px[t - start];
               int endy = d.getY(y);
               d.DrawLine(pen, startx, starty, endx, endy);
               count++;
               startx = endx;
               starty = endy;
            }
         }

         // A lone plotted value has no segment, so it is shown as a 6-pixel dot; with none,
         // nothing is drawn.
         if (count == 1)
         {
            d.FillEllipse(br, startx - 3, starty - 3, 6, 6);
         }
         pen.Dispose(); br.Dispose();
      }
      /// DrawDotsPlot
      public static void DrawDotsPlot(float[] v, int[] points, Plotter d, Brush br)
      {
         if (v.Length < 1) return;
         int start = d.Start;
         int end = d.End;
         int[] px = d.XPixels;
         int x = 0;
         int y = 0;
         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float z = v[vp];
            if (float.IsNaN(z)) continue;
            x = px[t - start];
            y = d.getY(z);
            d.FillEllipse(br, x - 2, y - 2, 5, 5);
         }
         br.Dispose();
      }

      /// <summary>
      /// Bars Plot
      /// </summary>
      public static void DrawBarsPlot(float[] v, int[] points, Plotter d, Brush br)
      {
         if (v.Length < 1) return;
         int start = d.Start;
         int end = d.End;
         int[] px = d.XPixels;
         // Bars hang from the zero line, clamped to the axis minimum or maximum when zero is
         // off-scale. Each bar spans 2 * barwidth pixels, at least 2.
         int b = d.getY(0);
         if (0 < d.Minimum) b = d.getY(d.Minimum);
         if (0 > d.Maximum) b = d.getY(d.Maximum);
         int barwidth = d.BarWidth; if (barwidth < 1) barwidth = 1;
         int x = 0;
         int y = 0;
         System.Drawing.Point[] r = new Point[4];
         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float z = v[vp];
            if (float.IsNaN(z)) continue;
            x = px[t - start];
            y = d.getY(z);
            r[0] = new Point(x - barwidth, y);
            r[1] = new Point(x + barwidth, y);
            r[2] = new Point(x + barwidth, b);
            r[3] = new Point(x - barwidth, b);
            d.FillPolygon(br, r);
         }
         br.Dispose();
      }

      /// DrawBandsPlot
      public static void DrawBandsPlot(float[] U, float[] L, int[] points, Plotter d, Pen pen, Color c)
      {
         if (U.Length < 1 || L.Length < 1) return;
         // The fill uses alpha 16 of the band colour, so the area between the bands stays faint
         // under the two edge lines.
         Color cf = Color.FromArgb(16, c);
         System.Drawing.Brush brush = new SolidBrush(cf);
         int start = d.Start;
         int end = d.End;
         int[] px = d.XPixels;
         int sx = 0;
         int ty = 0;
         int by = 0;
         int count = 0;
         System.Drawing.Point[] r = new Point[4];

         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float uv = U[vp];
            float lv = L[vp];
            if (float.IsNaN(uv)) continue;
            if (float.IsNaN(lv)) continue;
            // Each pair of consecutive valid points fills a quadrilateral between the upper and
            // lower values and draws both edge segments. For example, x 10 and 20 with top y 40
            // and 44 and bottom y 80 and 78 fill (10,40), (20,44), (20,78), (10,80).
            if (count == 0)
            {
               sx = px[t - start];
               ty = d.getY(uv);
               by = d.getY(lv);
               count++;
            }
            else
            {
               int ex = px[t - start];
               int ety = d.getY(uv);
               int eby = d.getY(lv);
               r[0] = new Point(sx, ty);
               r[1] = new Point(ex, ety);
               r[2] = new Point(ex, eby);
               r[3] = new Point(sx, by);
               d.FillPolygon(brush, r);
               d.DrawLine(pen, sx, ty, ex, ety);
               d.DrawLine(pen, sx, by, ex, eby);
               count++;
               sx = ex; ty = ety; by = eby;
            }
         }

         // With a single valid point, the band is shown as a 2-pixel-wide strip from top to
         // bottom.
         if (count == 1)
         {
            d.FillRectangle(brush, sx, ty, 2, by - ty);
         }
         pen.Dispose();
         brush.Dispose();
      }

      /// <summary>
      /// Fills the area between two lines bar by bar with one of two half-transparent colours. The
      /// colour is chosen per segment: uc when U is above L at the segment's end point, otherwise
      /// dc.
      /// </summary>
      public static void Kumo(Plotter d, int[] points, float[] U, float[] L, Color uc, Color dc)
      {
         if (U.Length < 1 || L.Length < 1) return;
         Color cfu = Color.FromArgb(128, uc);
         Color cfd = Color.FromArgb(128, dc);
         Brush brushu = new SolidBrush(cfu);
         Brush brushd = new SolidBrush(cfd);
         bool first = true;

         int startx = 0;
         int starty_up = 0;
         int starty_down = 0;
         int start = d.Start;
         int end = d.End;

         for (int t = start; t < end; t++)
         {
            int vp = points[t];
            if (vp < 0) continue;
            float u = U[vp];
            float l = L[vp];
            if (float.IsNaN(u)) continue;
            if (float.IsNaN(l)) continue;
            int x = d.getX(t);
            int y_up = d.getY(u);
            int y_down = d.getY(l);

            if (first)
            {
               startx = x; starty_up = y_up; starty_down = y_down;
               first = false;
            }
            else
            {
               Brush brush = u > l ? brushu : brushd;
               System.Drawing.Point[] c = new Point[4];
               c[0] = new Point(startx, starty_down);
               c[1] = new Point(startx, starty_up);
               c[2] = new Point(x, y_up);
               c[3] = new Point(x, y_down);
               d.FillPolygon(brush, c);
               startx = x; starty_up = y_up; starty_down = y_down;
            }
         }
         brushu.Dispose(); brushd.Dispose();
      }
   }
}
