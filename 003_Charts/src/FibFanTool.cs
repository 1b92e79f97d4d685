/*
 * Drawing tool for a Fibonacci fan: it previews the rays from two picked points and then turns
 * them into a FibFan note on the plots.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts {
	public class FibFanTool : ChartTool {

		public FibFanTool(ChartTools tools):base(tools) {
			cursor = Images.GetCursor("FF.cur");
			mkTool("ImgFF.png","Fibonacci Fan");
			times = new int[2];
			values = new float[2];
		}

		public override void DrawToolItem(ChartPlots plots,Graphics g) {
			if (npoints < 1) return;
			int p1 = getX(times[0]);
			int m1 = getY(values[0]);
			int p2 = getX(times[1]);
			int m2 = getY(values[1]);
			int x;
			// Swap the points so the fan always starts from the left one.
			if (p2 < p1) {
				x = p2;
				p2 = p1;
				p1 = x;
				x = m2;
				m2 = m1;
				m1 = x;
			}

			g.SmoothingMode = SmoothingMode.AntiAlias;
			// Rays end at the right point's x, at 38.2%, 50% and 61.8% of the vertical gap; e.g.
			// m1=100, m2=200 gives 138, 150 and 161, because the int cast truncates.
			int d = m2 - m1;
			drawRay(g,p1,m1,p2,m1 + (int)(0.382f * d));
			drawRay(g,p1,m1,p2,m1 + (int)(0.5f * d));
			drawRay(g,p1,m1,p2,m1 + (int)(0.618f * d));
			g.DrawLine(LinePen,p1,m1,p2,m2);
		}

		protected override void AddNote(Chart chart,ChartPlots plots) {
			if (npoints < 2) return;
			int[] time = new int[2];
			time[0] = XValue(times[0]);
			time[1] = XValue(times[1]);
			FibFan c = new FibFan(chart,plots);
			c.SetValues(time,values);
			plots.AddNote(c);
		}
	}
}
