/*
 * Indicator that plots the series returned by chart.F.mp() as one red line and has no editable or
 * saved parameters. SetChart must run before Compute, which reads chart.F and puts the series in
 * the array handed to the renderer at construction. Legends labels the line M.Price in the
 * renderer's current colour.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
   public class MedianPrice : Indicator
   {
      private LineStyleRenderer r;
      private ChartLegend[] legends;
      private ChartLegendSpan[] legendSpan;
      private float[][] values;

      public MedianPrice()
      {
         r = new LineStyleRenderer(Color.Red);
         legends = new ChartLegend[] { new ChartLegend() };
         legendSpan = new ChartLegendSpan[1] { new ChartLegendSpan() };
         values = new float[1][];

         title = "Median Price";

         r.SetValues(values);
      }

      public override void SetChart(Chart chart)
      {
         this.chart = chart;
         r.SetChart(chart);
      }

      public override void Compute()
      {
         values[0] = chart.F.mp();

         r.SetNames(title);
      }

      protected override IndicatorRenderer[] GetRenderers()
      {
         return new IndicatorRenderer[] { r };
      }

      public override int LegendsCount() { return legends.Length; }

      public override ChartLegend[] Legends()
      {
         // Caption and colour are set again on every call, so a colour changed in the renderer
         // appears in the next legend.
         legendSpan[0].Caption = "M.Price"; legendSpan[0].Color = r.Color;
         legends[0].SetLegendsSpan(legendSpan);
         legends[0].Tooltip = title;
         return legends;
      }

      protected override EditItem[] GetParameters(int pnumber)
      {
         return new EditItem[0];
      }

      protected override XMLItem[] GetXMLItems()
      {
         return new XMLItem[0];
      }
   }

}
