/*
 * Band indicator whose top and bottom series come from chart.F.projbandtop and projbandbot for one
 * period parameter, default 14. Compute fills the two slots of the array shared with the renderer
 * and rebuilds the names that the renderer and the legend show.
 */
using CA;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class ProjectionBands : Indicator
	{
		private EditableInteger period=new EditableInteger("Period",14);

		private BandStyleRenderer r=new BandStyleRenderer(System.Drawing.Color.Red);

		private ChartLegend[] legends=new ChartLegend[]{new ChartLegend()};

		private ChartLegendSpan[] legendSpan=new ChartLegendSpan[]{new ChartLegendSpan()};

		/// <summary>
		/// Slot 0 holds the top band and slot 1 the bottom band.
		/// </summary>
		private float[][] values=new float[2][];
		
		private string name="";
		
		private string lname="";

		public ProjectionBands ()
		{
			title="Projection Bands";

			r.SetValues(values);
		}

		public override void SetChart (Chart chart)
		{
			this.chart = chart;

			r.SetChart (chart);
		}

		public override void Compute()
 		{
			int p=period.IntegerValue;
			F f=chart.F;
			values[0]=f.projbandtop(p);
			values[1]=f.projbandbot(p);
			// With period 14 the full name becomes "Projection Bands(14)" and the legend caption
			// "PrjBands(14)".
			name=Format.printf("%s(%d)",new object[]{title,p});
			lname=Format.printf("PrjBands(%d)",new object[]{p});
			// Both band lines receive the same name.
			r.SetNames(new string[]{name,name});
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
			// lname stays empty until Compute has run at least once.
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
			// The period is saved under the key "period".
			return new XMLItem[]{period.XMLItem("period")};
		}
	}
}
