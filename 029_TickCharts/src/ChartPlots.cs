/*
 * Plot area that renders a Plot and its grid lines into a ChartCanvas, then hands the screen
 * Graphics to that canvas on paint. It also shows a tooltip for the data point under the mouse.
 * ChartPanel drives its drawing calls, and a resize clears the canvas, so the content only comes
 * back after the next draw.
 */
using System.Drawing;
using System.Windows.Forms;

using TickCharts;
using ChartsData;


namespace TickCharts {
public class ChartPlots : ChartControl {
	
	private int width, height;
	private ChartCanvas b;
	private ToolTip tt;
	private Plot plot;
	
	private int xp = -1;
	
	
	public ChartPlots() {
		b = new ChartCanvas();
		tt = new ToolTip();
	}
	
	
	public override void reshaped(int w, int h) {
		this.width = w;
		this.height = h;
		b.reshape(w, h);
		b.clear();
	}
	
	
	protected override void paint(Graphics g) {
		b.draw(g, 0, 0);
	}
	
	
	public void drawHGrid(TickCharts.ChartYAxis yaxis) {
		yaxis.drawGrid(b, width);
	}
	
	public void drawVGrid(TickCharts.ChartXAxis xaxis) {
		xaxis.drawGrid(b, height);
	}
	
	
	public void setMinMax(float min, float max) {
		b.setMinMaxY(min, max);
	}
	
	public void setSpan(int start, int end) {
		b.setSpan(start, end);
	}
	
	
	public void draw() {
		b.setDimensions(width, height-5);
		b.setMargin(0);
		
		plot.draw(b);
	}
	
	
	public void clear() {
		b.clear();
	}
	

	protected override void mouseMove(int x, int y) {
		xp = x;
		// getToolTip returns null when there is no plot or no hit, which hides the tooltip;
		// otherwise the tooltip follows the cursor, 16 pixels down and to the right.
		string s = getToolTip(x, y);
		if (s==null) {
			tt.Hide(this);
		} else {
			tt.Show(s, this, x+16, y+16);
		}
	}
	
	protected override void mouseLeave() {
		xp = -1;
		tt.Hide(this);
	}
	
	
	private string getToolTip(int x, int y) {
		if (plot==null) { return null; }
		return plot.getToolTip(b, x, y);
	}
	
	
	public void SetPlot(Plot plot) {
		this.plot = plot;
	}
	
	
	/// <summary>
	/// The plot's raw range goes to the y axis; ChartPanel then reads the axis range back and
	/// passes it to setMinMax.
	/// </summary>
	public void ComputeMinMax(ChartYAxis yaxis) {
		plot.computeMinMax();
		yaxis.computeMinMax( plot.getMin(), plot.getMax() );
	}
}

} // TickCharts
