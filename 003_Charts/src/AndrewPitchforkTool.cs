/*
 * Interactive tool for placing a three-point pitchfork. While points are being picked it draws a
 * small cross at the first point. Once more points exist it draws a median ray from the handle
 * through the midpoint of the other two, the segment joining them, and two rays parallel to the
 * median. When three points are set it hands them to an AndrewPitchfork note on the plots.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class AndrewPitchforkTool:ChartTool
	{
		public AndrewPitchforkTool(ChartTools tools) : base(tools)
		{
			cursor=Images.GetCursor("APF.cur");
			mkTool("ImgAPF.png","Andrews' Pitchfork");
			times=new int[3];
			values=new float[3];
		}

		public override void DrawToolItem(ChartPlots plots,Graphics g)
		{
			if (npoints<1) return;
			
			g.SmoothingMode=SmoothingMode.AntiAlias;
		   	Pen p=LinePen;
		   	
		   	int pxt=getX(times[0]);
		   	int pyt=getY(values[0]);
		   	if (npoints<2)
		   	{
		   		g.DrawLine(p,pxt-5,pyt,pxt+5,pyt);
		   		g.DrawLine(p,pxt,pyt-5,pxt,pyt+5);
		   	}
		   	else
		   	{
			   	int pxp=getX(times[1]);
			   	int pyp=getY(values[1]);
			   	int pxq=getX(times[2]);
			   	int pyq=getY(values[2]);
			   	int t;
			   	
			   	// These two swaps make the handle the leftmost of the three screen points; the
			   	// other two are not ordered between themselves.
			   	if (pxt>pxp)
			   	{
			   		t=pxt;pxt=pxp;pxp=t;
			   		t=pyt;pyt=pyp;pyp=t;
			   	}
			   	if (pxt>pxq)
			   	{
			   		t=pxt;pxt=pxq;pxq=t;
			   		t=pyt;pyt=pyq;pyq=t;
			   	}
			   	
		   		// Midpoint of the two outer points, e.g. p=(100,40) and q=(200,80) give
		   		// m=(150,60).
		   		int pxm=(pxp+pxq)/2;
		   		int pym=(pyp+pyq)/2;
		   		
			   	drawRay(g,pxt,pyt,pxm,pym);
			   	g.DrawLine(p,pxp,pyp,pxq,pyq);
			   	// Each outer ray shifts its start point by the handle-to-midpoint offset, so both
			   	// stay parallel to the median.
			   	drawRay(g,pxp,pyp,pxp+pxm-pxt,pyp+pym-pyt);
			   	drawRay(g,pxq,pyq,pxq+pxm-pxt,pyq+pym-pyt);
		   }
		}

		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			if (npoints<3) return;
			// Times are converted through XValue before storage, while values pass unchanged.
			int[] xtime={XValue(times[0]),XValue(times[1]),XValue(times[2])};
			AndrewPitchfork ti=new AndrewPitchfork(chart,plots);
			ti.SetValues(xtime,values);
			plots.AddNote(ti);
		}
	}
}
