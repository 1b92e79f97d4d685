/*
 * Horizontal line drawing tool: the preview draws a full-width line at the point's value, on its
 * own plots only. AddNote stores that value in a HorizontalLine note.
 */
using System.Drawing;

namespace Charts
{
    public class HorizontalLineTool:ChartTool
    {
        public HorizontalLineTool(ChartTools tools):base(tools)
	    {
            cursor=System.Windows.Forms.Cursors.Default;
	        mkTool("ImgHL.png","Horizontal Line");
	        times=new int[1];
	        values=new float[1];
	    }
	    
	    public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {
		    if(plots!=this.plots) return;
		    int n=npoints;
		    // Once the point is placed, npoints equals the array length, so the index steps back
		    // to 0.
		    if(n>=times.Length) n--;
            int y1=getY(values[n]);
	        g.SmoothingMode=System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
        	g.DrawLine(LinePen,0,y1,plots.Width,y1);
	    }

        protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        HorizontalLine h = new HorizontalLine(chart, plots);
	        h.SetValue(values[0]);
	        plots.AddNote(h);
	    }
    }
}
