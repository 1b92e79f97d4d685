/*
 * Lets the user place a trend line by two points. It draws an anti-aliased preview between them
 * and, once both points are set, adds a TrendLine note to the plots.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class TrendLineTool: ChartTool
	{
	public TrendLineTool(ChartTools tools) : base(tools)
		{
		cursor = Images.GetCursor("TL.cur");
		mkTool("ImgTL.png","Trend Line");
		times = new int[2];
		values = new float[2];
		}

	public override void DrawToolItem(ChartPlots plots, Graphics g)
		{
		// The preview starts as soon as one point exists and uses whatever the second slot
		// currently holds.
		if (npoints < 1) return;
		int x0 = getX(times[0]);
		int y0 = getY(values[0]);
		int x1 = getX(times[1]);
		int y1 = getY(values[1]);
		g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
		g.DrawLine(LinePen,x0,y0,x1,y1);
		}

	protected override void AddNote(Chart chart, ChartPlots plots)
		{
		// The note is created only with two points. Times are converted with XValue before they
		// are stored.
		if (npoints < 2) return;
		int[] ti = new int[2];
		ti[0] = XValue(times[0]);
		ti[1] = XValue(times[1]);
		TrendLine t = new TrendLine(chart,plots);
		t.SetValues(ti,values);
		plots.AddNote(t);
		}
	}
}
