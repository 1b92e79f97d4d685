/*
 * Two-point tool that runs a regression over the bars between the picked times. It draws the
 * fitted line and two lines offset by twice the standard deviation above and below it. Committing
 * the tool adds a StandardDeviationChannel note.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class StandardDeviationChannelTool:ChartTool
	{
		private LR r=new LR();

		public StandardDeviationChannelTool(ChartTools tools) : base(tools)
		{
			cursor=Images.GetCursor("SD.cur");
			mkTool("ImgSD.png","Standard Deviation");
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
			if (px>qx)
			{
				t=px;px=qx;qx=t;
				t=xmin;xmin=xmax;xmax=t;
			}
			r.Regress(plots,xmin,xmax);
			// The line ends use Displacement + Slope*k, with k=1 at the left end and k=Periods at
			// the right.
			float psticky=r.Displacement+r.Slope;
			float qsticky=r.Displacement+r.Slope*r.Periods;
			// A NaN result leaves the channel undrawn.
			if (float.IsNaN(psticky) || float.IsNaN(qsticky)) return;
			g.SmoothingMode=SmoothingMode.AntiAlias;
			int py=getY(psticky);
			int qy=getY(qsticky);
			g.DrawLine(LinePen,px,py,qx,qy);
			float dev=2*r.Stdev;
			py=getY(psticky+dev);
			qy=getY(qsticky+dev);
			g.DrawLine(LinePen,px,py,qx,qy);
			py=getY(psticky-dev);
			qy=getY(qsticky-dev);
			g.DrawLine(LinePen,px,py,qx,qy);
		}

		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			if (npoints<2) return;
			int[] xtime={XValue(times[0]),XValue(times[1])};
			StandardDeviationChannel ti=new StandardDeviationChannel(chart,plots);
			ti.SetValues(xtime,values);
			plots.AddNote(ti);
		}
	}
}
