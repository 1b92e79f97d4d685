/*
 * Exposes a relative volatility index line over an editable period (default 14). It draws with one
 * red LineStyleRenderer, labels it with one single-span legend and adds guides at 70 and 30.
 * SetChart must be called before Compute, because Compute reads chart.F. Compute stores the result
 * in values[0] and rebuilds the names. Legends refreshes the span's caption and color from those
 * names and from the renderer on every call.
 */
using System;

namespace Charts
{
    /// <summary>
    /// Summary description for Rvi.
    /// </summary>
    public class RelativeVolatilityIndex: Indicator
    {
        private EditableInteger period;
        private LineStyleRenderer r;
        private HorizontalGuide[] hg;
        private ChartLegend[] legends;
        private ChartLegendSpan[] legendSpan;
        private float[][] values;
        private string name, lname;

        public RelativeVolatilityIndex()
        {
            period = new EditableInteger("Period", 14);
            r = new LineStyleRenderer(System.Drawing.Color.Red);
            // A green guide at 70 and a red one at 30, passed to the base class through hguides in
            // the constructor.
            hg = new HorizontalGuide[] { new HorizontalGuide(70, System.Drawing.Color.Green), new HorizontalGuide(30, System.Drawing.Color.Red)};
            legends = new ChartLegend[1];
            legends[0] = new ChartLegend();
            legendSpan = new ChartLegendSpan[1];
            legendSpan[0] = new ChartLegendSpan();
            // Holds one series, left null until Compute replaces it in this same outer array given
            // to r.SetValues.
            values = new float[1][];
            name = "";
            lname = "";
            title = "Relative Volatility Index";
            r.SetValues(values);
            hguides = hg;
        }

        public override void SetChart(Chart chart)
        {
            this.chart = chart;
            r.SetChart(chart);
        }

        public override void Compute()
        {
            int per = period.IntegerValue;
            values[0] = chart.F.rvi(per);
            name = Format.printf("%s(%d)", title, per);
            // Period 14 gives Relative Volatility Index(14) for the renderer and RVI(14) for the
            // legend.
            lname = Format.printf("RVI(%d)", per);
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
            // pnumber is ignored, so every request returns the period item alone.
            return new EditItem[]{period.EditItem };
        }

        protected override XMLItem[] GetXMLItems()
        {
            return new XMLItem[] { period.XMLItem("period") };
        }
    }
}
