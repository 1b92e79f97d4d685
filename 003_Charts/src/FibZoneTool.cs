/*
 * Previews Fibonacci time zones while the tool is placed: a vertical line at the anchor time, then
 * more lines at gaps of 1, 1, 2, 3, 5 bars. When placement finishes, AddNote adds a FibZone note
 * at that anchor to the chart itself.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class FibZoneTool: ChartTool
	{
	public FibZoneTool(ChartTools tools) : base(tools)
		{
		cursor = Cursors.Default;
		mkTool("ImgFZ.png","Fibonacci Time Zone");
		times = new int[2];
		values = new float[2];
		}

	public override void DrawToolItem(ChartPlots plots, Graphics g)
		{
		int ti = times[0];
		int x0 = getX(ti);
		Pen p = LinePen;
		g.DrawLine(p,x0,0,x0,plots.Height);
		int d0 = 1;
		int d1 = 1;
		// From anchor t, lines land at t+1, t+2, t+4, t+7, t+12 and so on. The loop ends only when
		// a line's x reaches or passes the plot width.
		do
			{
			ti += d0;
			int x = getX(ti);
			if (x >= plots.Width) break;
			g.DrawLine(p,x,0,x,plots.Height);
			int d2 = d0 + d1;
			d0 = d1;
			d1 = d2;
			} while (true);
		}

	protected override void AddNote(Chart chart, ChartPlots plots)
		{
		int ti = times[0];
		// Placement is dropped for a negative anchor or when the time scale holds 0 at that slot.
		if (ti < 0 || tools.Chart.TimeScale[ti] == 0) return;
		FibZone f = new FibZone(chart,null);
		f.SetValue(ti);
		tools.Chart.AddNote(f);
		}
	}
}
