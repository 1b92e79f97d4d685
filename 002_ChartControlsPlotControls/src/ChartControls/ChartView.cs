/*
 * Hosts a Chart behind an animation control with a zoom strip below it, and drives the redraw
 * pipeline: data is aggregated to the chart's period, the time scale and points are computed, the
 * zoom range is derived from that scale, and only the zoomed slice is drawn. Overlays and
 * indicators are attached only after their editor dialog accepts them.
 */
using System;
using System.Windows.Forms;

using Charts;

namespace ChartControls
{
	public class ChartView : Control
	{
		AnimationControl anim;
		Chart chart;
		ZoomControl zoom;

		///**********************************************  methods ************

		public ChartView()
		{
			chart = new Chart();
			anim = new AnimationControl(chart);
			Controls.Add(anim);
			addZoom();
		}

		public Chart Chart
		{
			get { return chart; }
		}

		private void addZoom()
		{
			zoom = new ZoomControl(this);
			Controls.Add(zoom);
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			// The zoom strip takes the height of a horizontal scroll bar at the bottom; e.g.
			// Height 400 with h 17 gives the chart area height 383 and puts the strip at y 383, 17
			// high.
			int h = SystemInformation.HorizontalScrollBarHeight;
			anim.SetBounds(0, 0, Width, Height - h);
			zoom.SetBounds(0, Height - h, Width, h);
		}

		public void ShowWait(bool wait)
		{
			anim.ShowAnimation(wait);
		}

		public bool Intraday
		{
			get { return chart.Intraday; }
		}

		public void SetData(ChartData data)
		{
			// Aggregation to the current period happens before the chart receives the data.
			data.Aggregate(chart.Period);
			chart.Data = data;
		}

		/// <summary>
		/// Computes time scale and draws chart.
		/// </summary>
		public void DrawChart()
		{
			// Each step feeds the next: points are computed after the margin-adjusted time scale
			// is set, and the zoom range comes from that scale before the range is drawn.
			TimeScale scale = new TimeScale();
			int period = chart.Period;
			chart.ComputeTimeScale(scale);
			chart.TimeScale = scale.mk(chart.XMargin);
			chart.ComputePoints();
			zoom.ComputeRange(chart.TimeScale, period);
			DrawChartRange();
		}

		public void DrawChartRange()
		{
			// End is set one past the zoom end, e.g. zoom 10..49 gives Start 10 and End 50.
			chart.Start = zoom.Start; chart.End = zoom.End + 1;
			chart.DrawRange();
		}

		public void addCompare(Plot p)
		{
			// The cast throws InvalidCastException if p is not a ComparePlot.
			chart.AddCompare((ComparePlot)p);
		}

		public void addOverlay(Plot p)
		{
			Form form = FindForm();
			Editor d = new Editor(form);
			p.SetChart(chart);
			// A negative result from Edit leaves the chart unchanged; otherwise the plot is
			// computed before it is added.
			if (p.Edit(d, 0) >= 0)
			{
				p.Compute();

				chart.AddOverlay(p);
			}
		}

		public void addIndicator(Plot p)
		{
			Form form = FindForm();
			Editor d = new Editor(form);
			p.SetChart(chart);
			if (p.Edit(d, 0) >= 0)
			{
				p.Compute();

				chart.AddIndicator(p);
			}
		}

		/// <summary>
		/// The average line is computed with the main series, by the plot's own Compute, on the
		/// same time scale.
		/// </summary>
		public void addIndicator2(Indicator2 p)
		{
			Form form = FindForm();
			Editor d = new Editor(form);
			p.SetChart(chart);
			if (p.Edit(d, 0) >= 0)
			{
				p.Compute();

				chart.AddIndicator(p);
			}
		}

		public void setDefaultStyle(int Style)
		{
			chart.setDefaultStyle(Style);
		}
	}
}
