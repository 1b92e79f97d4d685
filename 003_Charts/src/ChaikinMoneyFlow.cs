/*
 * Chaikin Money Flow indicator with one editable period, default 14, drawn as a single red line
 * with a blue horizontal guide at zero. Compute reads the period, stores the series in the array
 * the renderer shares, and builds the full and short names. Legends then copies the short name and
 * the renderer's color into its one legend span. SetChart has to run before Compute, since Compute
 * reads from the chart.
 */
using System.Drawing;

namespace Charts
{
	public class ChaikinMoneyFlow:Indicator
	{
        private EditableInteger period;

        private LineStyleRenderer r;

	    private ChartLegend[] legends; 
        private HorizontalGuide[] hg;

        private ChartLegendSpan[] legendSpan;

        private float[][] values;

        private string name; 
        private string lname;

		public ChaikinMoneyFlow():base()
        {
            period=new EditableInteger("Period",14);

            r=new LineStyleRenderer(Color.Red);

	        legends=new ChartLegend[1]; 
            legends[0]=new ChartLegend();
            hg=new HorizontalGuide[1]{new HorizontalGuide(0,Color.Blue)};

            legendSpan=new ChartLegendSpan[1]; legendSpan[0]=new ChartLegendSpan();
            values=new float[1][];

            name="";lname="";
            title="Chaikin Money Flow";
            // The renderer keeps this outer array, so replacing values[0] in Compute changes what
            // it draws without calling SetValues again.
            r.SetValues(values);
            hguides=hg;
        }

		public override void SetChart(Chart chart)
		{
			this.chart=chart;
			r.SetChart(chart);
		}

		public override void Compute()
		{
            int p=period.IntegerValue;
	        values[0]=chart.F.cmf(p);
	        name=Format.printf("%s(%d)",title,p);
	        lname=Format.printf("Ch.MFlow(%d)",p);
	        r.SetNames(new string[1]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[1]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}
		public override ChartLegend[] Legends()
		{
            // The caption comes from lname, which stays empty until Compute has run.
            legendSpan[0].Caption=lname;
            legendSpan[0].Color=r.Color;
        	legends[0].SetLegendsSpan(legendSpan);
            legends[0].Tooltip=title;
	        return legends;
		}

        protected override EditItem[] GetParameters(int pnumber)
        {
            return new EditItem[]{period.EditItem};
        }

        protected override XMLItem[] GetXMLItems()
        {
            XMLItem[] items={
                period.XMLItem("period")
            };
            return items;
        }
	}
}
