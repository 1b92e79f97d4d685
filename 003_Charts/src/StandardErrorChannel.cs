/*
 * Chart note drawn from two anchor bars as a regression line, with parallel lines two standard
 * errors above and below it. Draw recomputes everything on each call. It orders the anchors, fits
 * LR over that range, and stores the end values and the y pixels of all three lines for LineTest
 * and ShowTips. It then draws segments or rays according to the Extend option. Extend and colour
 * are the only edited and saved settings.
 */
using System;
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
   public class StandardErrorChannel : Note2
   {
      private int j;
      private EditableBoolean extend = new EditableBoolean("Extend", false);
      private EditableColor color = new EditableColor("Color", Color.Black);
      private string name = "Standard Error Channel";
      private LR r = new LR();
      private int[] yt = new int[2];
      private int[] yb = new int[2];

      public StandardErrorChannel(Chart chart, ChartPlots plots) : base(chart, plots)
      { 
         color.ColorValue = chart.LineColor;
      }

      public override void Draw(Plotter d)
      {
         ComputeXY();
         // j indexes the earlier anchor and j ^ 1 the later one, so the same arrays work whichever
         // point was placed first.
         j = 0; if (pos[0] > pos[1]) j = 1;
         int p0 = pos[j];
         int p1 = pos[j ^ 1];
         int x0 = px[j];
         int x1 = px[j ^ 1];
         // The range is widened to at least three bars, and the stored anchor moves with it;
         // anchors at 20 and 21 become 20 and 23.
         if (p1 - p0 < 3)
         {
            p1 = p0 + 3; pos[j ^ 1] = p1;
            x1 = getX(p1); px[j ^ 1] = x1;
         }
         r.Regress(plots, p0, p1);
         // End values are Displacement + Slope * k for k = 1 and k = Periods, so the first bar
         // counts as period 1.
         float v0 = r.Displacement + r.Slope;
         float v1 = r.Displacement + r.Slope * r.Periods;
         if (float.IsNaN(v0) || float.IsNaN(v1)) return;
         int y0 = getY(v0);
         int y1 = getY(v1);
         values[j] = v0;
         values[j ^ 1] = v1;
         py[j] = y0;
         py[j ^ 1] = y1;
         // Bands
         float k = 2f * r.Sterr;
         float tv0 = v0 + k;
         float bv0 = v0 - k;
         float tv1 = v1 + k;
         float bv1 = v1 - k;
         int yt0 = getY(tv0);
         int yt1 = getY(tv1);
         yt[j] = yt0;
         yt[j ^ 1] = yt1;
         int yb0 = getY(bv0);
         int yb1 = getY(bv1);
         yb[j] = yb0;
         yb[j ^ 1] = yb1;

         if (selected) d.HighLight(px[0], py[0], px[1], py[1], color.ColorValue);

         if (extend.BooleanValue)
         {
            DrawRay(d, x0, yt0, x1, yt1, color.ColorValue);
            DrawRay(d, x0, y0, x1, y1, color.ColorValue);
            DrawRay(d, x0, yb0, x1, yb1, color.ColorValue);
         }
         else
         {
            d.DrawLine(x0, yt0, x1, yt1, color.ColorValue);
            d.DrawLine(x0, y0, x1, y1, color.ColorValue);
            d.DrawLine(x0, yb0, x1, yb1, color.ColorValue);
         }
         if (selected && hp != px.Length)
            d.HighLightPoint(px[hp], py[hp], chart.BackgroundColor, chart.LineColor);

      }

      /// ShowTips
      public override void ShowTips(Plotter d, int p, int y)
      {
         int x = getX(p);
         if (!HitTest(x, y)) return;
         // Uses the same period numbering as Draw, with pos[j] counted as 1, and relies on j and r
         // from the last Draw.
         float v0 = r.Displacement + r.Slope * (p - pos[j] + 1);
         AddDataTipValues(name, p, v0);
         DataTip.Add("Slope: " + Charts.Format.Value(r.Slope));
         DataTip.Add("Periods: " + r.Periods);
      }

      /// LineTest
      protected override bool LineTest(int x, int y)
      {
         if (extend.BooleanValue)
         {
            return hitRay(px[j], py[j], px[j ^ 1], py[j ^ 1], x, y) || hitRay(px[j], yt[j], px[j ^ 1], yt[j ^ 1], x, y) || hitRay(px[j], yb[j], px[j ^ 1], yb[j ^ 1], x, y);
         }
         else
            return (hitLine(px[0], py[0], px[1], py[1], x, y) || hitLine(px[0], yt[0], px[1], yt[1], x, y) || hitLine(px[0], yb[0], px[1], yb[1], x, y));
      }

      public override void Edit(Editor editor)
      {
         EditItem[] items = new EditItem[] { extend.EditItem, color.EditItem };
         if (editor.Edit(name, items))
         {
            if (EditItem.ApplyChanges(items)) Refresh();
         }
      }

      protected override void SaveXML(XmlDocument doc, XmlNode node)
      {
         node.AppendChild(XMLNode(doc, "extend", extend.BooleanValue ? "true" : "false"));
         node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
      }

      protected override void LoadXML(XmlNode node)
      {
         // Any stored extend text other than exactly true loads as false.
         if (XMLTagFound(node, "extend")) extend.BooleanValue = xmlvalue.Equals("true");
         if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
      }

   }
}
