/*
 * Draws volume as solid black vertical bars and builds a "Volume: time,amount" tooltip for the bar
 * under the mouse.
 */
using System;

namespace TickCharts {
	public class VolumePlot : Plot {
		public VolumePlot(uint[] time, int[] points, float[] values) {
			this.time = time;
			this.points = points;
			this.values = values;
		}
		public override void draw(ChartCanvas b) {
			b.drawBars(points, values, 0, 0);
		}
		public override String getToolTip(ChartCanvas b, int x, int y) {
			// hitBars returns an index into values. The same index is used for time, because both
			// arrays come from the same series.
			int n = b.hitBars(points, values, x, y);
			if (n < 0)
				return null;
			String s = "Volume";
			s = s + ": " + Time.TimeString(time[n]);
			s = s + "," + Format.FormatInt((int)values[n]);
			return s;
		}
	}
}
