/*
 * Draws lines, text, line series and bars into an off-screen bitmap, which a control later copies
 * onto its own Graphics. Callers set the value range, plot size, sample span and margin first;
 * getX and getY then map a sample slot and a value to pixels. Hit testing uses the same mapping,
 * so tooltips line up with what was drawn. The series and bar routines take t, which maps each
 * slot from start to end to an index into v, with -1 for an empty slot.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace TickCharts {
	// -------------------------------------------------
	// Chart/plot for 2D data
	// -------------------------------------------------
	public class ChartCanvas {
		/** Width */
		protected int width;
		/** Height */
		protected int height;
		/** For double buffering */
		private Bitmap b;
		private Graphics g;

		Font font = new Font("Tahoma", 10, FontStyle.Regular);
		private float min;
		private float max;

		private int pwidth;
		private int pheight;
		private int X;
		private int start;
		private int end;
		private int margin;

		private bool logScale;

		int bw;
		public ChartCanvas() {
			reshape(1, 1);
		}
		public void reshape(int w, int h) {
			width = w;
			height = h;
			// The fields keep the requested size, but the bitmap is at least 1x1 because Bitmap
			// rejects a zero or negative size.
			if (w <= 0)
				w = 1;
			if (h <= 0)
				h = 1;
			b = new Bitmap(w, h, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
			g = Graphics.FromImage(b);
			g.SmoothingMode = SmoothingMode.AntiAlias;
		}
		public void draw(Graphics g, int x, int y) {
			if (b != null)
				g.DrawImage(b, x, y);
		}
		public void clear() {
			g.FillRectangle(Brushes.White, 0, 0, width, height);
		}
		/// <summary>
		/// Unpacks a 0xRRGGBB integer into an opaque color and ignores any higher bits; 0xc0c0c0
		/// gives (192, 192, 192).
		/// </summary>
		private Color i2c(int c) {
			int r = ((c >> 16) & 0xff);
			int gr = ((c >> 8) & 0xff);
			int b = (c & 0xff);
			return Color.FromArgb(r, gr, b);

		}
		public void drawLine(int x1, int y1, int x2, int y2, int c) {
			Color c2 = i2c(c);
			Pen p = new Pen(c2);
			g.DrawLine(p, x1, y1, x2, y2);
		}
		public void drawLine(int x1, int y1, int x2, int y2, int s, int c) {
			Color c2 = i2c(c);
			Pen p = new Pen(c2);
			LineStyles.SetLineStyle(p, s);
			g.DrawLine(p, x1, y1, x2, y2);
		}
		public void drawString(int x, int y, string s, int c) {
			Color c2 = i2c(c);
			Brush br = new SolidBrush(c2);
			g.DrawString(s, font, br, x, y);
		}
		public void drawStringCentered(int x, int y, int w, string s, int c) {
			int sw = (int)g.MeasureString(s, font).Width;
			// Text wider than the slot is dropped rather than clipped.
			if (sw > w)
				return;
			x += (w - sw) / 2;
			drawString(x, y, s, c);
		}
		public void drawStringVCentered(int x, int y, int y1, int y2, string s, int c) {
			int sh = (int)g.MeasureString(s, font).Height;
			// Skips the label when it would come within one text height of y1 or y2, so labels at
			// the very ends of an axis are not drawn.
			if (y - sh < y1 || y + sh >= y2)
				return;
			y -= sh / 2;
			drawString(x, y, s, c);
		}

		//------------------------------------------------
		// Low level routines for Y
		//------------------------------------------------
		public void setLogScale(bool logScale) {
			this.logScale = logScale;
		}
		public void setMinMaxY(float min, float max) {
			this.min = min;
			this.max = max;
		}
		public void setDimensions(int w, int h) {
			pwidth = w;
			pheight = h;
		}
		public void setSpan(int start, int end) {
			this.start = start;
			this.end = end;
			X = end - start + 1;
		}
		/// <summary>
		/// Bar half-width comes from the pixel gap between the first two slots, capped at 20 before
		/// halving and never below 1. With pwidth 500 and 100 slots the gap is 5 and bw becomes 2.
		/// setSpan and setDimensions must be called first.
		/// </summary>
		public void setMargin(int n) {
			margin = n;
			bw = 0;
			if (X > 0) {
				// Bar width
				int x1 = getX(start);
				int x2 = getX(start + 1);
				bw = x2 - x1;
				if (bw > 20)
					bw = 20;
			}
			bw /= 2;
			if (bw < 1)
				bw = 1;
		}

		protected double normalize(double v) {
			if (logScale) {
				// Log scale needs min and max above zero. Both modes return 0 at min and 1 at max.
				return (Math.Log10(v) - Math.Log10(min)) / (Math.Log10(max) - Math.Log10(min));
			} else {
				return (v - min) / (max - min);
			}
		}
		private int getY(double y) {
			int topMargin = margin;
			// Value max maps to the top margin and min maps to margin + pheight, because screen y
			// grows downward.
			return topMargin + (int)(pheight * (1 - normalize(y)));
		}
		private int getX(int x) {
			int leftMargin = 0;
			if (X < 1) // Avoid /0 on empty charts
				return leftMargin;
			// Integer division floors the result; pwidth 500, start 0 and 100 slots put slot 1 at
			// x 5.
			return leftMargin + pwidth * (x - start) / X;
		}
		//------------------------------------------------
		// Several plotting routines
		//------------------------------------------------
		public void drawLineSeries(int[] t, float[] v, int style, int cl) {
			if (t.Length < 1)
				return;
			Color c = i2c(cl);
			Pen p = new Pen(c);
			LineStyles.SetLineStyle(p, style);

			int n = 0;
			int x1 = 0;
			int y1 = 0;
			// Only filled slots are joined. The previous point is kept across -1 slots, so a gap
			// is bridged by a single segment to the next filled slot.
			for (int x = start; x <= end; x++) {
				int y = t[x - start];
				if (y >= 0) {
					if (n == 0) {
						x1 = getX(x);
						y1 = getY(v[y]);
						n++;
					} else {
						int x2 = getX(x);
						int y2 = getY(v[y]);
						g.DrawLine(p, x1, y1, x2, y2);
						x1 = x2;
						y1 = y2;
					}
				}
			}
		}
		public void drawBars(int[] t, float[] v, int style, int cl) {
			if (t.Length < 1)
				return;

			Color c = i2c(cl);
			Pen p = new Pen(c);
			LineStyles.SetLineStyle(p, style);

			// Every bar rises from the pixel row of min up to its value.
			int y1 = getY(min);
			for (int x = start; x <= end; x++) {
				int y = t[x - start];
				if (y >= 0) {
					int x2 = getX(x);
					int y2 = getY(v[y]);
					g.DrawLine(p, x2, y1, x2, y2);
				}
			}
		}
		/// <summary>
		/// Returns the value index of the point or segment under (xt, yt), or -1 if nothing is hit.
		/// The first point is tested as a dot and each later segment as a line that reports its end
		/// index; after the loop the last point is tested as a dot once more.
		/// </summary>
		public int hit(int[] t, float[] v, int xt, int yt) {
			if (t.Length < 1)
				return -1;
			int x1 = 0;
			int y1 = 0;
			int n = 0;

			int ret = -1;
			if (xt < 0 || xt >= width)
				return -1;

			for (int i = start; i <= end; i++) {
				int y = t[i - start];
				if (y >= 0) {
					if (n == 0) {
						x1 = getX(i);
						y1 = getY(v[y]);
						if (hitPoint(x1, y1, xt, yt))
							return y;
					} else {
						int x2 = getX(i);
						int y2 = getY(v[y]);
						if (hitLine(x1, y1, x2, y2, xt, yt))
							return y;
						x1 = x2;
						y1 = y2;
						ret = y;
					}
					n++;
				}
			}
			if (n > 1 && hitPoint(x1, y1, xt, yt))
				return ret;

			return -1;
		}
		public int hitBars(int[] t, float[] v, int xt, int yt) {
			if (t.Length < 1)
				return -1;

			if (xt < 0 || xt >= width)
				return -1;

			int y1 = getY(min);
			for (int x = start; x <= end; x++) {
				int y = t[x - start];
				if (y >= 0) {
					int x2 = getX(x);
					int y2 = getY(v[y]);
					// A bar counts as hit within one pixel either side of its x, between its top
					// and the baseline row, with the baseline itself excluded.
					if (yt >= y2 && yt < y1 && xt >= x2 - 1 && xt < x2 + 1)
						return y;
				}
			}
			return -1;
		}
		public bool hitLine(int x1, int y1, int x2, int y2, int x, int y) {
			// A point outside the segment's x range is a miss; vertical segments skip this test.
			if (x1 < x2) {
				if (x < x1 || x > x2)
					return false;
			}
			if (x2 < x1) {
				if (x < x2 || x > x1)
					return false;
			}

			// http://mathworld.wolfram.com/Point-LineDistance2-Dimensional.html

			int v = (y2 - y1) * (x - x1) - (x2 - x1) * (y - y1);
			if (v < 0)
				v = -v;

			int d1 = x2 - x1;
			if (d1 < 0) d1 = -d1;
			int d2 = y2 - y1;
			if (d2 < 0) d2 = -d2;
			// v is the point's distance times the segment length. Comparing it to the larger of
			// |dx| and |dy|, which is never more than that length, treats points less than about
			// one pixel from the line as hits.
			if (v >= (d2 > d1 ? d2 : d1)) // v >= sqrt(dx*dx + dy* dy)
				return false;
			return true;
		}
		public bool hitPoint(int x1, int y1, int x, int y) {
			// A squared distance under 4 means the point is less than 2 pixels away.
			int v = (x - x1) * (x - x1) + (y - y1) * (y - y1);
			return v < 4;
		}
	}
}
