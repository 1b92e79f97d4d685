/*
 * Lays out a price panel, a fixed-height volume panel and a bottom time axis, and redraws all
 * three from one Series. A redraw builds the axis time scale, maps the series samples onto it,
 * then builds a price plot and a volume plot from the same mapping and draws both against the
 * shared axis.
 */
using System.Drawing;

namespace TickCharts {
	public class Chart: ChartControl {
		private Series ss;
		private ChartPanel price = new ChartPanel();
		private ChartPanel volume = new ChartPanel();
		private ChartXAxis xaxis = new ChartXAxis();
		public Chart() {
			Controls.Add(price);
			Controls.Add(volume);
			Controls.Add(xaxis);
		}
		public override void reshaped(int w, int h) {
			int volH = 72;
			int footer = 16;
			// Example: h = 300 puts price at 0..212, volume at 212..284 and the axis strip at
			// 284..300. The clamp stops a very small window from giving a negative height.
			int priceH = h - footer - volH;
			if (priceH < 0)
				priceH = 0;
			price.SetBounds(0, 0, w, priceH);
			volume.SetBounds(0, priceH, w, volH);
			xaxis.SetBounds(0, h - footer, w - 50, footer);
			redraw();
		}
		protected override void paint(Graphics g) {
			g.FillRectangle(Brushes.White, ClientRectangle);
		}
		public void SetSeries(Series s) {
			ss = s;
			redraw();
			// Invalidate(true) also repaints the child panels and the axis, not only this control.
			Invalidate(true);
		}
		void redraw() {
			if (ss == null)
				return;
			
			// The axis has to be computed before computePoints, which reads its TimeScale. Points
			// must exist before the plots are built from getPoints.
			xaxis.compute(ss.getTS());
			xaxis.redraw();
			computePoints();
			// Price Plot
			price.SetPlot(new PricePlot(ss.getTS(), ss.getPoints(), ss.getValues()));
			price.computeMinMax();
			price.draw(xaxis);
			// Volume plot
			volume.SetPlot(new VolumePlot(ss.getTS(), ss.getPoints(), ss.getVolume()));
			volume.computeMinMax();
			volume.draw(xaxis);
		}
		private void computePoints() {
			uint[] tsx = this.xaxis.TimeScale;
			ss.setPlotPoints(tsx, 0, tsx.Length - 1);
		}
	}
}
