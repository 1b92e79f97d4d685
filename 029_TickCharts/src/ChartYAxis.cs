/*
 * Draws a vertical value axis into its own canvas and picks round tick values for a given range.
 * drawGrid reuses the same ticks to draw horizontal lines on another canvas. computeMinMax must
 * run after reshaped has set the height and before redraw or drawGrid.
 */
using System;
using System.Drawing;

namespace TickCharts {
	public class ChartYAxis: ChartControl {
		private ChartCanvas b;
		private float gmin;
		private float gmax;
		private float step;
		private int nfrac; // Number of frac digits
		private int margin = 0; // Top/bottom margin
		private int height; // Height of the axis
		private int bh = 12; // Height of string 
		public ChartYAxis() {
			b = new ChartCanvas();
		}
		public override void reshaped(int w, int h) {
			height = h;
			b.reshape(w, h);
			b.clear();
			b.drawLine(0, 0, 0, height, 0);
		}
		protected override void paint(Graphics g) {
			b.draw(g, 0, 0);
		}
		public void computeMinMax(float min, float max) {
			// Allows one division per 12 px label height, clamped to the range 2..10.
			int vertDivs = height - this.margin;
			vertDivs /= bh;
			if (vertDivs > 10)
				vertDivs = 10;
			if (vertDivs < 2)
				vertDivs = 2;
			// Equal min and max would give a zero range, so the range is widened by one.
			if (min == max)
				max++;
			// Example: min 10.3, max 12.7 and height 120 give 10 divisions, range 5, step 0.5,
			// bounds 10 and 13, and one fraction digit.
			float r = niceNumber(max - min, false);
			float d = niceNumber(r / vertDivs, true);
			gmin = (float)(Math.Floor(min / d) * d);
			gmax = (float)(Math.Ceiling(max / d) * d);
			step = d;
			nfrac = (int)(-Math.Floor(Math.Log10(d)));
			if (nfrac < 0)
				nfrac = 0;
		}
		public float getMin() {
			return gmin;
		}
		public float getMax() {
			return gmax;
		}

		float niceNumber(float x, bool round) {
			// Reduces x to 1, 2, 5 or 10 times a power of ten. Rounding picks the nearest of
			// these; otherwise it picks the first one at or above x. x must be above zero.
			float eX = (float)Math.Floor(Math.Log10(x));
			float f = (float)(x / Math.Pow(10, eX));
			int nf;
			if (round) {
				if (f < 1.5f)
					nf = 1;
				else if (f < 3f)
					nf = 2;
				else if (f < 7f)
					nf = 5;
				else
					nf = 10;
			} else {
				if (f <= 1f)
					nf = 1;
				else if (f <= 2f)
					nf = 2;
				else if (f <= 5f)
					nf = 5;
				else
					nf = 10;
			}
			return (float)(nf * Math.Pow(10, eX));
		}
		private double normalize(double v) {
			return (v - gmin) / (gmax - gmin);
		}
		public int getY(double y) {
			int topMargin = margin;
			// gmin maps to the bottom row and gmax maps to the margin.
			return (int)(topMargin + (height - topMargin) * (1 - normalize(y)));
		}

		public void redraw() {
			b.clear();
			// Draw line
			b.drawLine(0, 0, 0, height, 0);
			double max = gmax;
			// Ticks run from gmin up to gmax, but gmax itself gets no tick.
			for (float v = gmin; v < max; v += step) {
				int y = getY(v);
				String s = format(v);
				b.drawLine(0, y, 8, y, 0);
				b.drawStringVCentered(9, y, 0, height, s, 0);
			}
		}

		private String format(float v) {
			// Rounds to nfrac digits. Adding scale before dropping the first character zero-pads
			// the fraction, so 10.5 with one digit prints "10.5". A value that rounds to zero gets
			// no minus sign.
			int scale = (int)Math.Pow(10, nfrac);
			v *= scale;
			int n = (int)(Math.Abs(v) + 0.5f);
			String s = (v < 0 && n > 0 ? "-" : "") + n / scale;
			if (nfrac > 0) {
				s += ".";
				n = n % scale + scale;
				s += n.ToString().Substring(1);
			}
			return s;
		}

		public void drawGrid(ChartCanvas b2, int w) {
			for (float v = gmin; v < gmax; v += step) {
				int y = getY(v);
				b2.drawLine(0, y, w, y, 1, 0xc0c0c0);
			}
		}
	}
}
