/*
 * Raff regression drawing tool: after the first point, the preview draws the regression line
 * between the two points, plus parallel lines above and below it offset by the value r.Raff
 * returns. AddNote needs two points and stores their X values and prices in a RaffRegression note.
 */
using System.Drawing;

namespace Charts
{
	public class RaffRegressionTool:ChartTool
	{
        private LR r=new LR();
        
	    public RaffRegressionTool(ChartTools tools):base(tools)
	    {
            cursor=Images.GetCursor("RR.cur");
	        mkTool("ImgRR.png","Raff Regression");
	        times=new int[2];
	        values=new float[2];
	    }
	    
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
	        if(npoints<1) return;
	        int p1=times[0];
	        int p2=times[1];
	        int x1=getX(p1);
	        int x2=getX(p2);
	        int t;
            // The points are swapped if needed so that p1 and x1 are the left end.
            if(x1>x2)
            {
                t=x1; x1=x2; x2=t;
                t=p1; p1=p2; p2=t;
	        }
	        r.Regress(plots,p1,p2);
	        // The line runs from Displacement + Slope at the left end to Displacement + Slope *
	        // Periods at the right end.
	        float y1=r.Displacement+r.Slope;
	        float y2=r.Displacement+r.Slope*r.Periods;
            if(float.IsNaN(y1)||float.IsNaN(y2)) return;
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
		    int Y1=getY(y1);
		    int Y2=getY(y2);
		    g.DrawLine(LinePen,x1,Y1,x2,Y2);
	        float rr=r.Raff(plots,p1,p2);
		    Y1=getY(y1+rr);
		    Y2=getY(y2+rr);
		    g.DrawLine(LinePen,x1,Y1,x2,Y2);
		    Y1=getY(y1-rr);
		    Y2=getY(y2-rr);
		    g.DrawLine(LinePen,x1,Y1,x2,Y2);
	    }

        protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        if (npoints < 2) return;
	        int[] ia = new int[2];
	        ia[0] = XValue(times[0]);
	        ia[1] = XValue(times[1]);
	        RaffRegression r = new RaffRegression(chart, plots);
	        r.SetValues(ia, values);
	        plots.AddNote(r);
	    }
	}
}
