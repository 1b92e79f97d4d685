using TickCharts;


namespace TickCharts {

/// <summary>
/// Abstract series made of timestamps, an index array into the values, and the values. Subclasses
/// draw it and build its tooltips, while computeMinMax finds the range over every entry whose index
/// isn't negative.
/// </summary>
public abstract class Plot {

	// datapoint time and value
	protected uint[] time;
	protected int[] points;
	protected float[] values;
	
	private float min, max;
	
	
	public abstract void draw(ChartCanvas b);
	
	public abstract string getToolTip(ChartCanvas b, int x, int y);
	

	public float getMin() {
		return min;
	}
	
	public float getMax() {
		return max;
	}
	
	public void computeMinMax() {
		// With no valid index the range stays at min 1, max 0, so min is above max.
		min = 1; max = 0;
		
		int p = 0;
		while (p < points.Length) {
			if (points[p] < 0) {
				p++;
			} else {
				break;
			}
		}
		if (p>=points.Length) { return; }
		
		int pt = points[p];
		min = values[pt];
		max = values[pt];
		p++;
		
		// Example: points {-1, 2, 0} with values {4, 9, 7} seeds 7 from index 2, then index 0
		// lowers min to 4.
		for (; p<points.Length; p++) {
			pt = points[p];
			if (pt<0) { continue; }
			if (values[pt] < min) min = values[pt];
			if (values[pt] > max) max = values[pt];
		}
	}
	
}

} // TickCharts
