/*
 * Turns a style number from 0 to 15 into pen settings for the canvas drawing routines.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace TickCharts {
	public class LineStyles {
		static int nstyles = 16;
		public static int Count {
			get {
				return nstyles;
			}
		}

		static float[] s1 = {2, 2}; // Medium dirty dash
		static float[] s2 = {6, 4}; // Large dash
		static float[] s3 = {6, 4, 1, 4}; // Dotted dash
		public static void SetLineStyle(Pen pen, int n) {
			// Four line types, four widths
			if (n < 0 || n >= nstyles)
				n = 0;
			// Each group of four styles sets a width of 1, 1.5, 2 or 2.5. The low two bits pick
			// solid or one of three dash patterns, so 6 is width 2 with the long dash. Numbers out
			// of range fall back to style 0.
			pen.Width = (n / 4) * 0.5f + 1;
			switch (n & 3)
			{
			case 0:
				break;
			case 1:
				pen.DashPattern = s1;
				break;
			case 2:
				pen.DashPattern = s2;
				break;
			case 3:
				pen.DashPattern = s3;
				break;
			}
		}
	}
}
