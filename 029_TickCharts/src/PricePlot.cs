/*
 * Plot that draws its data as a single line series and puts the time and price of the point under
 * the mouse in its tooltip.
 */
using TickCharts;
using ChartsData;

namespace TickCharts {
public class PricePlot : Plot {
	
	public PricePlot(uint[] time, int[] points, float[] values) {
		this.time = time;
		this.points = points;
		this.values = values;
	}
	
	public override void draw(ChartCanvas b) {
		b.drawLineSeries(points, values, 0, 0);
	}
	
	public override string getToolTip(ChartCanvas b, int x, int y) {
		// The index returned by hit is used directly on both time and values, so those arrays must
		// line up.
		int p = b.hit(points, values, x, y);
		if (p < 0) { return null; }
		string s = "Price";
		s += ": " + Time.TimeString(time[p]);
		s += "," + Format.FormatNumber(values[p], 10000);
		return s;
	}
	
}

} // TickCharts
