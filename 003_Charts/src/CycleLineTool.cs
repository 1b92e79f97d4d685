/*
 * Cycle line drawing tool: the first two points set an anchor time and a spacing. The preview
 * draws a dashed line at the anchor and solid vertical lines at every multiple of the spacing
 * across the plot. AddNote turns the finished pair into a CycleLine note that holds the anchor and
 * the spacing.
 */
using System.Drawing;

namespace Charts
{
    public class CycleLineTool:ChartTool
    {
	    public CycleLineTool(ChartTools tools):base(tools)
	    {
            cursor=System.Windows.Forms.Cursors.Default;
	        mkTool("ImgCL.png","Cycle Lines");
	        times=new int[2];
	        values=new float[2];
	    }
	    
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
	        if(npoints<1)
	        {
	            int x1=getX(times[0]);
	            g.DrawLine(LinePen,x1,0,x1,plots.Height);
	        }
	        else
	        {
	            int t1=times[0];
	            int t2=times[1];
	            int dt=t2-t1;
                if (dt < 0) dt = -dt;
	            // Equal times give no spacing; without this return neither loop below would move
	            // t, and neither would end.
	            if(dt==0) return;
                int x=getX(t1);
                Pen lp=new Pen(LinePen.Color);
                LineDashStyles.SetDashStyle(lp,1);
                g.DrawLine(lp,x,0,x,plots.Height);
                lp.Dispose();
	            // With t1 = 10 and t2 = 15, lines go at 15, 20 and so on until past the right
	            // edge, then at 5, 0 and so on until left of zero.
	            int t=t1;
	            for(;;)
	            {
	                t+=dt;
	                int xp=getX(t);
	                if(xp>=plots.Width) break;
	                g.DrawLine(LinePen,xp,0,xp,plots.Height);
	            }
	            t=t1;
	            for(;;)
	            {
	                t-=dt;
	                int xp=getX(t);
	                if(xp<0) break;
	                g.DrawLine(LinePen,xp,0,xp,plots.Height);
	            }
	        }
	    }

        protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        if (npoints < 2) return;
	        int t = XValue(times[0]);
	        int dt = times[1] - times[0];
            if (dt < 0) dt = -dt;
            if (dt == 0) return;
            CycleLine cl = new CycleLine(chart, null);
	        cl.SetValues(t, dt);
	        tools.Chart.AddNote(cl);
	    }

    }
}
