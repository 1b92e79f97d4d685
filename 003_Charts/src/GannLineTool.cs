/*
 * Gann line drawing tool: the preview draws a ray from the anchor through a point 32 pixels right
 * and up. AddNote calls CalculateGann and builds a GannLine note from the anchor and the gannRaise
 * and gannValue that the call leaves.
 */
using System.Drawing;

namespace Charts
{
	public class GannLineTool:ChartTool
	{
	    public GannLineTool(ChartTools tools):base(tools)
	    {
            cursor=System.Windows.Forms.Cursors.Default;
	        mkTool("ImgGL.png","Gann Line");
	        times=new int[1];
	        values=new float[1];
	    }
	
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
	        int x1=getX(times[0]);
            int y1=getY(values[0]);
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
	        drawRay(g,x1,y1,x1+32,y1-32);
	    }

	    protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        float p2=values[0];
	        int t=times[0];
	        CalculateGann(t,p2);
	        int x=XValue(t);
	        int x2=XValue(t+gannRaise);
	        int[] ip={x, x2};
	        float[] fp={p2, gannValue};
	        GannLine g = new GannLine(chart,plots);
	        g.SetValues(ip,fp);
	        plots.AddNote(g);
	    }
	}
}
