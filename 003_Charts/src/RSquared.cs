/*
 * Indicator plotting R-squared of a chosen price field over a period, default 14, as one red line.
 * Compute reads the field index, gets its series from chart.F, and builds the full name and short
 * legend name. Both the period and the source field are editable and saved.
 */
using CA;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;


namespace Charts
{
	public class RSquared : Indicator
	{
		private EditableInteger period=new EditableInteger("Period",14);
		
		/// <summary>
		/// Index of a price field, default 0; it is used both for the display name and to select
		/// the series f[e].
		/// </summary>
		private EditablePriceField source=new EditablePriceField("Source",0);
		
		private LineStyleRenderer r=new LineStyleRenderer(System.Drawing.Color.Red);
		
		private ChartLegend[] legends=new ChartLegend[]{new ChartLegend()};

		private ChartLegendSpan[] legendSpan=new ChartLegendSpan[]{new ChartLegendSpan()};

		private float[][] values=new float[1][];
		
		private string name="";
		
		private string lname="";

		public RSquared ()
		{
			title="R-Squared";
			r.SetValues(values);
		}

		public override void SetChart(Chart chart)
		{
			this.chart=chart;
			r.SetChart (chart);
		}

		public override void Compute()
 		{
			int p=period.IntegerValue;
			int e=source.PriceField;
			string sn=Source.getName(e);
			F f=chart.F;
			values[0]=f.rsquared(f[e],p);
			// Names combine title, source name and period, e.g. "R-Squared(<source>,14)" and the
			// caption "RSQ(<source>,14)".
			name=Format.printf("%s(%s,%d)",new object[]{title,sn,p});
			lname=Format.printf("RSQ(%s,%d)",new object[]{sn,p});
			r.SetNames(new string[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}

		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption=lname;
			legendSpan[0].Color=r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip=title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			// The period editor comes before the source editor in the dialog.
			return new EditItem[]{period.EditItem,source.EditItem};
		}

		protected override XMLItem[] GetXMLItems()
		{
			// Saved under the keys "period" and "source".
			return new XMLItem[]{period.XMLItem("period"),source.XMLItem("source")};
		}
	}
}
