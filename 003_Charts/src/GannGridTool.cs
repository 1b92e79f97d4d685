/*
 * Gann grid drawing tool: the preview fills the plot with two families of parallel diagonal lines
 * through the anchor, one rising and one falling, spaced 32 pixels apart. AddNote calls
 * CalculateGann and builds a GannGrid note from the anchor and the gannRaise and gannValue that
 * the call leaves.
 */
using System.Drawing;

namespace Charts
{
	public class GannGridTool:ChartTool
    {
        public GannGridTool(ChartTools tools):base(tools)
	    {
            cursor=System.Windows.Forms.Cursors.Default;
	        mkTool("ImgGG.png","Gann Grid");
	        times=new int[1];
	        values=new float[1];
	    }
	
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
	        int x1=getX(times[0]);
            int y1=getY(values[0]);
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
	        drawGrid(g,x1,y1,x1+32,y1-32,plots.Width,plots.Height);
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
	        GannGrid g = new GannGrid(chart, plots);
	        g.SetValues(ip,fp);
	        plots.AddNote(g);
	    }

	    private void drawGrid(Graphics g,int x1,int y1,int x2,int y2,int w,int h)
	    {
	        drawForward(g,x1,y1,x2,y2,w,h);
	        drawBackward(g,x1,y1,x2,y2,w,h);
	    }
	    private void drawForward(Graphics g,int x1,int y1,int x2,int y2,int w,int h)
	    {
	        int dx=x2-x1;
	        // With the preview's arguments dy is 32. A negative dy is made positive and the second
	        // point is mirrored, so this family always rises to the right.
	        int dy=y1-y2;
	        if(dy<0)
	        {
	            dy=-dy;
	            y2-=(2*dy);
	        }

	        // Both ends are pushed along the line until it spans the full plot height, then the
	        // segment is shifted left until its upper end is at or left of zero.
	        while(y2>0)
	        {
                x2 += dx;
                y2 -= dy;
	        }
	        while(y1<h)
	        {
	            x1-=dx;
	            y1+=dy;
	        }
            while (x2 > 0)
            {
                x1 -= dx;
                x2 -= dx;
            }
        	// Copies step right by dx until the lower end passes the width, so the lines cover the
        	// whole plot.
        	while(x1<w)
        	{
    		    g.DrawLine(LinePen,x1,y1,x2,y2);
    		    x1+=dx;
    		    x2+=dx;
        	}
	    }

	    private void drawBackward(Graphics g,int x1,int y1,int x2,int y2,int w,int h)
	    {
	        int dx=x2-x1;
	        int dy=y2-y1;
	        // From the preview, dy = -32, so y2 becomes y1 + 32 and this family falls to the
	        // right.
	        if(dy<0)
	        {
	            dy=-dy;
	            y2+=(2*dy);
	        }

	        while(y2<h)
	        {
	            x2+=dx;
	            y2+=dy;
	        }
	        while(y1>0)
	        {
	            x1-=dx;
	            y1-=dy;
	        }
            while (x2 > 0)
            {
                x1 -= dx;
                x2 -= dx;
            }
	        while(x1<w)
	        {
		        g.DrawLine(LinePen,x1,y1,x2,y2);
		        x1+=dx;
		        x2+=dx;
	        }
	    }
    }
}
