/*
 * Indicator that plots, as one red line, the series chart.F.obv returns for one chosen price
 * field. The source field index defaults to 0 and is the only parameter; it is edited through its
 * EditItem and saved under the source tag. SetChart must come before Compute. Compute passes the
 * chosen series from chart.F to obv, stores the result for the renderer, and rebuilds the long
 * name and the short legend caption.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
   public class OnBalanceVolume : Indicator
   {
      private EditablePriceField source;

      private LineStyleRenderer r;
      private ChartLegend[] legends;
      private ChartLegendSpan[] legendSpan;
      private float[][] values;
      private string name;
      private string lname;

      public OnBalanceVolume()
      {
         source = new EditablePriceField("Source", 0);

         r = new LineStyleRenderer(Color.Red);
         legends = new ChartLegend[] { new ChartLegend() };
         legendSpan = new ChartLegendSpan[1] { new ChartLegendSpan() };
         values = new float[1][];
         name = "";
         lname = "";

         title = "On Balance Volume";

         r.SetValues(values);
      }

      public override void SetChart(Chart chart)
      {
         this.chart = chart;
         r.SetChart(chart);
      }

      public override void Compute()
      {
         int i = source.PriceField;
         F F = chart.F;
         values[0] = F.obv(F[i]);

         // Both names are rebuilt on each Compute, so they follow the current source; if
         // Source.getName returns Close, the legend reads OBV(Close).
         name = Format.printf("%s(%s)", title, Source.getName(i));
         lname = Format.printf("OBV(%s)", Source.getName(i));
         r.SetNames(name);
      }

      protected override IndicatorRenderer[] GetRenderers()
      {
         return new IndicatorRenderer[] { r };
      }

      public override int LegendsCount() { return legends.Length; }

      public override ChartLegend[] Legends()
      {
         legendSpan[0].Caption = lname; legendSpan[0].Color = r.Color;
         legends[0].SetLegendsSpan(legendSpan);
         legends[0].Tooltip = title;
         return legends;
      }

      protected override EditItem[] GetParameters(int pnumber)
      {
         return new EditItem[] { source.EditItem };
      }

      protected override XMLItem[] GetXMLItems()
      {
         return new XMLItem[] { source.XMLItem("source") };
      }
   }


}
