/*
 * Wraps one computed series as a chart indicator with one editable period (default 14), one red
 * LineStyleRenderer and one legend holding one span. SetChart must run before Compute, because
 * Compute reads chart.F. Legends copies the latest short name and the renderer color into the span
 * on every call, so the caption stays empty until Compute has run.
 */
using System;

namespace Charts
{
    /// <summary>
    /// Summary description for Atr.
    /// </summary>
    public class AverageTrueRange : Indicator
    {
        private EditableInteger period;
        private LineStyleRenderer r;
        private ChartLegend[] legends;
        private ChartLegendSpan[] legendSpan;
        private float[][] values;
        private string name, lname;

        public AverageTrueRange()
        {
            period = new EditableInteger("Period", 14);
            r = new LineStyleRenderer(System.Drawing.Color.Red);
            legends = new ChartLegend[1];
            legends[0] = new ChartLegend();
            legendSpan = new ChartLegendSpan[1];
            legendSpan[0] = new ChartLegendSpan();
            // The single slot stays null until Compute replaces it in this same outer array, which
            // is the one handed to r.SetValues.
            values = new float[1][];
            name = "";
            lname = "";
            title = "Average True Range";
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
            values[0] = chart.F.atr(per);
            // name carries the full title for the renderer and lname the short form for the
            // legend, so period 14 gives Average True Range(14) and ATR(14).
            name = Format.printf("%s(%d)", title, per);
            lname = Format.printf("ATR(%d)", per);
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
            return new EditItem[]{period.EditItem };
        }

        protected override XMLItem[] GetXMLItems()
        {
            return new XMLItem[] { period.XMLItem("period") };
        }
    }
}
