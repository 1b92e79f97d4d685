/*
 * Chart tool for placing a channel from two clicked points. While drawing, DrawToolItem draws the
 * line through the points and a parallel copy shifted up by the plotter's Step value. AddNote then
 * turns the two points into an EquidistantChannel note whose third value sits Step above the
 * midpoint of the two prices.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
   public class EquidistantChannelTool : ChartTool
   {
      public EquidistantChannelTool(ChartTools tools) : base(tools)
      {
         cursor = Images.GetCursor("ED.cur");
         mkTool("ImgED.png", "Equidistant Channel");
         times = new int[2];
         values = new float[2];
      }

      public override void DrawToolItem(ChartPlots plots, System.Drawing.Graphics g)
      {
         if (npoints < 1) return;
         int x0 = getX(times[0]);
         int y0 = getY(values[0]);
         int x1 = getX(times[1]);
         int y1 = getY(values[1]);

         g.SmoothingMode = SmoothingMode.AntiAlias;
         g.DrawLine(LinePen, x0, y0, x1, y1);
         float step = plots.Plotter.Step;
         y0 = getY(values[0] + step);
         y1 = getY(values[1] + step);
         g.DrawLine(LinePen, x0, y0, x1, y1);
      }

      protected override void AddNote(Chart chart, ChartPlots plots)
      {
         if (npoints < 2) return;
         int[] x = new int[3];
         x[0] = XValue(times[0]); x[1] = XValue(times[1]);
         float[] v = new float[3];
         v[0] = values[0]; v[1] = values[1];
         // Prices 10 and 14 with Step 1 give a third value of 12 + 1 = 13.
         v[2] = (values[0]+values[1])/2f + plots.Plotter.Step;
         EquidistantChannel note = new EquidistantChannel(chart, plots);
         note.SetValues(x, v);
         plots.AddNote(note);
      }

   }
}
