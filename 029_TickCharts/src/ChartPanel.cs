/*
 * Places a plot area beside a 50-pixel y axis and runs them in order: computeMinMax fixes the
 * value range, then draw renders the grids and the series. SetPlot must come first, because
 * ChartPlots uses the plot without a null check.
 */
using System.Windows.Forms;
using System.Drawing;

namespace TickCharts {

// combine plots and y axis into panel

public class ChartPanel : ChartControl {
	
	private ChartPlots plots = new ChartPlots();
	private ChartYAxis yaxis = new ChartYAxis();
	
	
	public ChartPanel() {
		Controls.Add(plots);
		Controls.Add(yaxis);
	}
	
	
	public override void reshaped(int w, int h) {
		// Height h-1 keeps the bottom row free for the line that paint draws.
		plots.SetBounds(0, 0, w-50, h-1);
		yaxis.SetBounds(w-50, 0, 50, h-1);
	}
	
	
	protected override void paint(Graphics g) {
		g.FillRectangle(Brushes.White, ClientRectangle);
		g.DrawLine(Pens.Black, 0, Height-1, Width, Height-1);
	}
	
	
	public void computeMinMax() {
		plots.ComputeMinMax(yaxis);
		float min = yaxis.getMin();
		float max = yaxis.getMax();
		
		yaxis.redraw();
		plots.setMinMax(min, max);
	}
	
	
	public void SetPlot(Plot plot) {
		plots.SetPlot(plot);
	}
	
	
	public void draw(ChartXAxis xaxis) {
		plots.clear();
		plots.drawHGrid(yaxis);
		plots.drawVGrid(xaxis);
		
		plots.setSpan(0, xaxis.TimeScale.Length-1);
		plots.draw();
		Invalidate(true);
	}
}

}
