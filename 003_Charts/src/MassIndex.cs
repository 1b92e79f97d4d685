/*
 * Computes the Mass Index as one series over an editable period and draws it with one line
 * renderer. SetChart must come before Compute, which reads chart.F and rebuilds the series and
 * both labels. Legends then reads the short label and the renderer's current color each time it is
 * called.
 */
using System.Drawing;

namespace Charts {
    public class MassIndex : Indicator {
        EditableInteger period;
        LineStyleRenderer r;

        ChartLegend[] legends;
        ChartLegendSpan[] legendSpan;

        float[][] values;
        string name, lname;

        public MassIndex() {
            period = new EditableInteger("Period", 14);
            r = new LineStyleRenderer(Color.Red);
            legends = new ChartLegend[1] {
                new ChartLegend()
            };
            legendSpan = new ChartLegendSpan[1] {
                new ChartLegendSpan()
            };
            // One slot; Compute fills values[0], and the renderer is handed this array in the
            // constructor.
            values = new float[1][];
            name=lname = "";
            title = "Mass Index";
            r.SetValues(values);
        }
        public override void SetChart(Chart chart) {
            this.chart = chart;
            r.SetChart(chart);
        }
        public override void Compute() {
            int n = period.IntegerValue;
            values[0] = chart.F.mass(n);
            name = Format.printf("%s(%d)", title, n);
            // Short form used as the legend caption; the long name goes to the renderer.
            lname = Format.printf("MASS(%d)", n);
            r.SetNames(name);
        }
        protected override IndicatorRenderer[] GetRenderers() {
            return new IndicatorRenderer[] { r };
        }
        public override int LegendsCount() { return legends.Length; }
        public override ChartLegend[] Legends() {
            // legendSpan holds structs, so these assignments change the array element itself; the
            // color is read anew so line color edits reach the legend.
            legendSpan[0].Caption = lname;
            legendSpan[0].Color = r.Color;
            legends[0].SetLegendsSpan(legendSpan);
            legends[0].Tooltip = title;
            return legends;
        }

        /// <summary>
        /// The same single period item is returned whatever pnumber is.
        /// </summary>
        protected override EditItem[] GetParameters(int pnumber) {
            return new EditItem[] {
                period.EditItem
            };
        }
        protected override XMLItem[] GetXMLItems() {
            return new XMLItem[] {
                period.XMLItem("period")
            };
        }
    }
}
