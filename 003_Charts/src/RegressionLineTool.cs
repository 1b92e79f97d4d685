using System.Drawing;

namespace Charts
{
    /// <summary>
    /// Linear regression drawing tool: after the first point, the preview draws one straight line
    /// between the two points. It runs from Displacement + Slope at the left end to Displacement +
    /// Slope * Periods at the right, read from r after Regress. AddNote needs two points and stores
    /// their X values and prices in a RegressionLine note.
    /// </summary>
    public class RegressionLineTool:ChartTool
    {
        private LR r=new LR();
        
	    public RegressionLineTool(ChartTools tools):base(tools)
	    {
            cursor=Images.GetCursor("LR.cur");
	        mkTool("ImgLR.png","Linear Regression");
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
            // The ends are swapped so the left one comes first before regressing.
            if(x1>x2)
            {
                t=x1; x1=x2; x2=t;
                t=p1; p1=p2; p2=t;
	        }
	        r.Regress(plots,p1,p2);
	        float y1=r.Displacement+r.Slope;
	        float y2=r.Displacement+r.Slope*r.Periods;
            if(float.IsNaN(y1)||float.IsNaN(y2)) return;
		    int Y1=getY(y1);
		    int Y2=getY(y2);
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
		    g.DrawLine(LinePen,x1,Y1,x2,Y2);
	    }
        protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        if (npoints < 2) return;
	        int[] ia = new int[2];
	        ia[0] = XValue(times[0]);
	        ia[1] = XValue(times[1]);
	        RegressionLine r = new RegressionLine(chart, plots);
	        r.SetValues(ia, values);
	        plots.AddNote(r);
	    }
    }
}
