/*
 * Exposes an ease-of-movement line with two editable settings, a period (default 14) and an
 * averaging method (default 0). It draws with one red LineStyleRenderer, labels it with one
 * single-span legend and adds a horizontal guide at zero. SetChart must come first, because
 * Compute reads chart.F. Compute stores the series in values[0] and rebuilds the labels. Legends
 * copies the short label and renderer color into the span on every call.
 */
namespace Charts
{
    /// <summary>
    /// Summary description for Emv.
    /// </summary>
    public class EaseOfMovement: Indicator
    {
        private EditableInteger period;
        private EditableAverageMethod method;
        private LineStyleRenderer r;
        private ChartLegend[] legends;
        private HorizontalGuide[] hg;
        private ChartLegendSpan[] legendSpan;
        private float[][] values;
        private string name, lname;

        public EaseOfMovement()
        {
            period = new EditableInteger("Period", 14);
            method = new EditableAverageMethod("Method", 0);
            r = new LineStyleRenderer(System.Drawing.Color.Red);
            legends = new ChartLegend[1];
            legends[0] = new ChartLegend();
            // One blue guide at level 0, handed to the inherited hguides at the end of the
            // constructor.
            hg = new HorizontalGuide[] { new HorizontalGuide(0, System.Drawing.Color.Blue)};
            legendSpan = new ChartLegendSpan[1];
            legendSpan[0] = new ChartLegendSpan();
            values = new float[1][];
            name = "";
            lname = "";
            title = "Ease Of Movement";
            r.SetValues(values);
            // Without this assignment the guide array would be built but never reach the base
            // class.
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
            // The local method shadows the field of the same name, so the field is reached through
            // this.method.
            int method = this.method.Method;
            string mname= MA.getMethodName(method);
            F F = chart.F;
            values[0] = F.emv(per, method);
            // The period comes before the method name here, so period 14 gives Ease Of
            // Movement(14,<method name>) and EMV(14,<method name>).
            name = Format.printf("%s(%d,%s)", title, per, mname);
            lname = Format.printf("EMV(%d,%s)", per, mname);
            r.SetNames(new string[] { name });
        }

        protected override IndicatorRenderer[] GetRenderers()
        {
            return new IndicatorRenderer[] { r };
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
            return new EditItem[] { period.EditItem, method.EditItem };
        }

        protected override XMLItem[] GetXMLItems()
        {
            // Keys period and method pair with the two edit items above.
            return new XMLItem[] { period.XMLItem("period"), method.XMLItem("method") };
        }
    }
}
