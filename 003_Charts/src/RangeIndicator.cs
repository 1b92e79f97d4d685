/*
 * Oscillator taken from chart.F.projosc with a period, default 10, and a smoothing length, default
 * 3, drawn as one red line. Two horizontal guides sit at 70 in green and at 20 in red. Compute
 * rebuilds the names from the two current parameter values.
 */
using System;
using CA;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class RangeIndicator : Indicator
	{
		private EditableInteger period=new EditableInteger("Period",10);

		private EditableInteger speriod=new EditableInteger("Smoothing",3);

		private LineStyleRenderer r=new LineStyleRenderer(System.Drawing.Color.Red);

		private ChartLegend[] legends=new ChartLegend[]{new ChartLegend()};

		private ChartLegendSpan[] legendSpan=new ChartLegendSpan[]{new ChartLegendSpan()};

		/// <summary>
		/// The constructor assigns this array to the base hguides field so the guides are drawn.
		/// </summary>
		private HorizontalGuide[] hg=new HorizontalGuide[]{ new HorizontalGuide(70,System.Drawing.Color.Green), new HorizontalGuide(20,System.Drawing.Color.Red) };

		private float[][] values=new float[1][];

		private string name="";
		
		private string lname="";

		public RangeIndicator()
		{
			title="Range Indicator";
			r.SetValues(values);
			hguides =hg;
		}

		public override void SetChart(Chart chart)
		{
			this.chart=chart;
			r.SetChart (chart);
		}

		public override void Compute()
 		{
			int p=period.IntegerValue;
			int s=speriod.IntegerValue;
			values[0]=chart.F.projosc(p,s);
			// With the defaults the name becomes "Range Indicator(10,3)" and the caption
			// "RNG(10,3)".
			name=Format.printf("%s(%d,%d)",new object[]{title,p,s});
			lname=Format.printf("RNG(%d,%d)",new object[]{p,s});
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
			// Period comes first, then smoothing.
			return new EditItem[]{period.EditItem,speriod.EditItem};
		}

		protected override XMLItem[] GetXMLItems()
		{
			// The smoothing value is saved under the key "smoothing", not under its field name.
			return new XMLItem[]{period.XMLItem("period"),speriod.XMLItem("smoothing")};
		}
	}
}
