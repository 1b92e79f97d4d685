/*
 * Exposes a DEMA line computed from one price field (default 0) over an editable period (default
 * 14). It draws with one red LineStyleRenderer and labels it with one single-span legend. SetChart
 * must come first, because Compute reads chart.F. Compute then stores the new series in values[0]
 * and rebuilds both names. Legends copies the short name and current renderer color into the span
 * each time it is called.
 */
namespace Charts
{
    /// <summary>
    /// Summary description for Dema.
    /// </summary>
    public class DEMA: Indicator
    {
        private EditableInteger period;
        private EditablePriceField source;
        private LineStyleRenderer r;
        private ChartLegend[] legends;
        private ChartLegendSpan[] legendSpan;
        private float[][] values;
        private string name, lname;

        public DEMA()
        {
            period = new EditableInteger("Period", 14);
            source = new EditablePriceField("Source", 0);
            r = new LineStyleRenderer(System.Drawing.Color.Red);
            legends = new ChartLegend[1];
            legends[0] = new ChartLegend();
            legendSpan = new ChartLegendSpan[1];
            legendSpan[0] = new ChartLegendSpan();
            // The single slot is null until Compute replaces it in the same outer array that was
            // passed to r.SetValues.
            values = new float[1][];
            name = "";
            lname = "";
            title = "DEMA";
            r.SetValues(values);
        }

        public override void SetChart(Chart chart)
        {
            this.chart = chart;
            r.SetChart(chart);
        }

        public override void Compute()
        {
            int per = period.IntegerValue;
            int src = source.PriceField;
            // The field's display name is used only in the two labels, and src itself is the index
            // handed to F.
            string fname = Source.getName(src);
            F F = chart.F;
            values[0] = F.dema(F[src], per);
            // With source name Close and period 14, these give DEMA(Close,14) for the renderer and
            // the same short form for the legend.
            name = Format.printf("%s(%s,%d)", title, fname, per);
            lname = Format.printf("DEMA(%s,%d)", fname, per);
            r.SetNames(new string [] {name});
        }

        protected override IndicatorRenderer[] GetRenderers()
        {
            return new IndicatorRenderer[] {r };
        }

        public override int LegendsCount()
        {
            return legends.Length;
        }

        public override ChartLegend[] Legends()
        {
            legendSpan[0].Caption = lname;
            legendSpan[0].Color = r.Color;
            legends[0].SetLegendsSpan(legendSpan);
            legends[0].Tooltip = title;
            return legends;
        }

        protected override EditItem[] GetParameters(int pnumber)
        {
            return new EditItem[]{period.EditItem, source.EditItem};
        }

        protected override XMLItem[] GetXMLItems()
        {
            // Period and source are stored under the keys period and source, matching the two
            // items GetParameters offers for editing.
            return new XMLItem[] { period.XMLItem("period"), source.XMLItem("source") };
        }
    }
}
