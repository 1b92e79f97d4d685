/*
 * Two-point tool that finds the highest high and the lowest low of the bars between the picked
 * times. It draws five horizontal lines at quarter steps of that range, with the middle line
 * dashed. Committing the tool adds a QuadrantLines note.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class QuadrantLinesTool:ChartTool
	{
		public QuadrantLinesTool(ChartTools tools) : base(tools)
		{
			cursor=Images.GetCursor("QL.cur");
			mkTool("ImgQL.png","Quadrant Lines");
			times=new int[2];
			values=new float[2];
		}

		public override void DrawToolItem(ChartPlots plots,Graphics g)
		{
			if (npoints<1) return;

			int xmin=times[0];
			int xmax=times[1];
			int px=getX(xmin);
			int qx=getX(xmax);
			int t;
			
			// Screen x and bar times swap together, so both scans below run from left to right.
			if (px>qx)
			{
				t=px;px=qx;qx=t;
				t=xmin;xmin=xmax;xmax=t;
			}

			float high=getHigh(plots,xmin,xmax);
			float low=getLow(plots,xmin,xmax);
			// NaN means no bar in the range had data, and then nothing is drawn.
			if (float.IsNaN(high) || float.IsNaN(low)) return;

			// A separate dashed pen is created for each draw and disposed at the end.
			Pen p=new Pen(LinePen.Color);
			p.DashStyle=DashStyle.Dash;
			float pr=high-low;
			// Example: low 100 and high 120 give lines at 100, 105, 110, 115 and 120, and the 110
			// line (i==2) is dashed.
			float[] y={0,1/4.0f,1/2.0f,3/4.0f,1};

			g.SmoothingMode=SmoothingMode.AntiAlias;
			for (int i=0;i<5;i++)
			{
				float py=getY(low+pr*y[i]);
				g.DrawLine(i==2?p:LinePen,px,py,qx,py);
			}
			p.Dispose();
		}
		
		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			if (npoints<2) return;
			int[] xtime={XValue(times[0]),XValue(times[1])};
			QuadrantLines ti=new QuadrantLines(chart,plots);
			ti.SetValues(xtime,values);
			plots.AddNote(ti);
		}

		/// <summary>
		/// Skips NaN bars and returns NaN only when every bar is NaN or p1 is greater than p2;
		/// getLow mirrors this.
		/// </summary>
		private float getHigh(ChartPlots plots,int p1,int p2)
		{
			float hmx=float.NaN;
			while (p1<=p2)
			{
				float h=plots.getHigh(p1);
				if (!float.IsNaN(h))
				{
					if (float.IsNaN(hmx)) hmx=h;
					else
					if (h>hmx) hmx=h;
				}
				p1++;
			}
			return hmx;
		}
		
		private float getLow(ChartPlots plots,int p1,int p2)
		{
			float lmn=float.NaN;
			while (p1<=p2)
			{
				float l=plots.getLow(p1);
				if (!float.IsNaN(l))
				{
					if (float.IsNaN(lmn)) lmn=l;
					else
					if (l<lmn) lmn=l;
				}
				p1++;
			}
			return lmn;
		}
	}
}
