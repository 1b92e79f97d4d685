/*
 * Triangle drawing tool with three points. The preview shows a small cross at the first point
 * until a second point exists, then draws the three sides through all stored points. AddNote waits
 * for all three points and stores their X values and prices in a Triangle note.
 */
using System.Drawing;

namespace Charts
{
    public class TriangleTool:ChartTool
    {
	    public TriangleTool(ChartTools tools):base(tools)
	    {
            cursor=Images.GetCursor("TRI.cur");
	        mkTool("ImgTRI.png","Triangle");
	        times=new int[3];
	        values=new float[3];
	    }
	    
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
	        if(npoints<1) return;
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
	        Pen p=LinePen;
	        int x1=getX(times[0]);
	        int y1=getY(values[0]);
	        if(npoints<2)
	        {
	            // A 10-pixel cross centered on the first point.
	            g.DrawLine(p,x1-5,y1,x1+5,y1);
	            g.DrawLine(p,x1,y1-5,x1,y1+5);
                return;
            }
            int x2=getX(times[1]);
            int y2=getY(values[1]);
	        int x3=getX(times[2]);
	        int y3=getY(values[2]);
            g.DrawLine(p,x1,y1,x2,y2);
            g.DrawLine(p,x2,y2,x3,y3);
            g.DrawLine(p,x3,y3,x1,y1);
	    }

        protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        if (npoints < 3) return;
	        int[] ia = new int[3];
	        ia[0] = XValue(times[0]);
	        ia[1] = XValue(times[1]);
	        ia[2] = XValue(times[2]);
	        Triangle tri = new Triangle(chart, plots);
	        tri.SetValues(ia, values);
	        plots.AddNote(tri);
	    }
    }
}
