/*
 * Tirone levels drawing tool: between two points it takes the highest high and lowest low over the
 * bar range. It draws three horizontal levels: a third of the range above the low, the dashed
 * midpoint, and a third below the high. AddNote needs two points and stores their X values and
 * prices in a TironLevels3 note.
 */
using System.Drawing;

namespace Charts
{
    public class TironeLevels3Tool:ChartTool
    {
	    public TironeLevels3Tool(ChartTools tools):base(tools)
	    {
            cursor=Images.GetCursor("T3.cur");
	        mkTool("ImgT3.png","Tirone Levels(Midpoint)");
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
            // The ends are swapped so the range scan runs from the left point to the right point.
            if(x1>x2)
            {
                t=x1; x1=x2; x2=t;
                t=p1; p1=p2; p2=t;
            }
            float high=getHigh(plots,p1,p2);
	        float low=getLow(plots,p1,p2);
            if(float.IsNaN(high)||float.IsNaN(low)) return;
            Pen lp=new Pen(LinePen.Color);
            LineDashStyles.SetDashStyle(lp,1);
            float d=high-low;
            // With a low of 0 and a high of 30, the levels are 10, 15 and 20.
            float[] hhll={low+d/3,low+d/2,high-d/3};
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            for(int i=0;i<3;i++)
            {
                float y=getY(hhll[i]);
                g.DrawLine(i==1?lp:LinePen,x1,y,x2,y);
            }
            lp.Dispose();
	    }

        protected override void AddNote(Chart chart, ChartPlots plots)
	    {
	        if (npoints < 2) return;
	        int[] ia = new int[2];
	        ia[0] = XValue(times[0]);
	        ia[1] = XValue(times[1]);
	        TironLevels3 t = new TironLevels3(chart, plots);
	        t.SetValues(ia, values);
	        plots.AddNote(t);
	    }
	    private float getHigh(ChartPlots plots,int p1,int p2)
	    {
	        float h=float.NaN;
            // NaN bars are skipped; the result is NaN only if every bar in the range is NaN, and
            // then nothing is drawn.
            while(p1<=p2)
            {
                float d=plots.getHigh(p1);
                if(!float.IsNaN(d))
                {
                    if(float.IsNaN(h)) h=d;
                    else if(d>h) h=d;
                }
                p1++;
            }
	        return h;
	    }
	    private float getLow(ChartPlots plots,int p1,int p2)
	    {
	        float l=float.NaN;
            while(p1<=p2)
            {
                float d=plots.getLow(p1);
                if(!float.IsNaN(d))
                {
                    if(float.IsNaN(l)) l=d;
                    else if(d<l) l=d;
                }
                p1++;
            }
	        return l;
	    }
    }
}
