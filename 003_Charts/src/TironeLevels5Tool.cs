/*
 * Drawing tool that previews five Tirone mean levels between two picked bars and, once both are
 * placed, adds them to the plots as a TironLevels5 note.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts {
	public class TironeLevels5Tool : ChartTool {

		public TironeLevels5Tool(ChartTools tools):base(tools) {
			cursor = Images.GetCursor("T5.cur");
			mkTool("ImgT5.png","Tirone Levels(Mean)");
			times = new int[2];
			values = new float[2];
		}

		public override void DrawToolItem(ChartPlots plots,Graphics g) {
			if (npoints < 1) return;
			int t1 = times[0];
			int t2 = times[1];
			int p1 = getX(t1);
			int p2 = getX(t2);
			// Swap the pixel ends and the times together so the scans run from the earlier bar.
			if (p1 > p2) {
				int x = p1;
				p1 = p2;
				p2 = x;

				x = t1;
				t1 = t2;
				t2 = x;
			}

			float high = getHigh(plots,t1,t2);
			float low = getLow(plots,t1,t2);
			float close = getClose(plots,t1,t2);
			if (Single.IsNaN(high) || Single.IsNaN(low) || Single.IsNaN(close)) return;

			Pen xPen = new Pen(LinePen.Color);
			LineDashStyles.SetDashStyle(xPen,1);

			// The mean uses high, low and the last close; e.g. high 110, low 90 and close 100 give
			// a mean of 100 and levels 120, 110, 100, 90 and 80, with the middle one dashed.
			float hml = (high + low + close) / 3;
			float diff = high - low;
			float[] levels = new float[] {hml + diff,2 * hml - low,hml,2 * hml - high,hml - diff};
			g.SmoothingMode = SmoothingMode.AntiAlias;
			for (int i = 0; i < 5; i++) {
				float v = getY(levels[i]);
				g.DrawLine(i == 2 ? xPen : LinePen,p1,v,p2,v);
			}
			xPen.Dispose();
		}

		protected override void AddNote(Chart chart,ChartPlots plots) {
			// A note is made only once both points exist.
			if (npoints < 2) return;
			int[] time = new int[2];
			time[0] = XValue(times[0]);
			time[1] = XValue(times[1]);
			TironLevels5 c = new TironLevels5(chart,plots);
			c.SetValues(time,values);
			plots.AddNote(c);
		}

		// private

		private float getHigh(ChartPlots plots,int p1,int p2) {
			float high = Single.NaN;
			// Inclusive scan that skips NaN bars and returns NaN when no bar in the range has
			// data.
			while (p1 <= p2) {
				float v = plots.getHigh(p1);
				if (!Single.IsNaN(v)) {
					if (Single.IsNaN(high)) high = v;
					else if (v > high) high = v;
				}
				p1++;
			}
			return high;
		}

		private float getLow(ChartPlots plots,int p1,int p2) {
			float low = Single.NaN;
			while (p1 <= p2) {
				float v = plots.getLow(p1);
				if (!Single.IsNaN(v)) {
					if (Single.IsNaN(low)) low = v;
					else if (v < low) low = v;
				}
				p1++;
			}
			return low;
		}

		/// <summary>
		/// Keeps the last non-NaN close in the range rather than an extreme.
		/// </summary>
		private float getClose(ChartPlots plots,int p1,int p2) {
			float close = Single.NaN;
			while (p1 <= p2) {
				float v = plots.getClose(p1);
				if (!Single.IsNaN(v)) {
					close = v;
				}
				p1++;
			}
			return close;
		}
	}
}
