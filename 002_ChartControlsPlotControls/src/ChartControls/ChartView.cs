using System;
using System.Windows.Forms;

using Charts;
using Plots;
using Charts.Controls;

namespace ChartControls
{
	/// <summary>
	/// Hosts the chart's animation control on top and a zoom bar along the bottom edge.
	/// </summary>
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

		/// <summary>
		/// The zoom bar takes exactly one scroll-bar height at the bottom. The animation area gets
		/// the rest, so the two never overlap.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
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
			get { return chart.State.IntraDay; }
		}

		/// <summary>
		/// Aggregation runs before the data is assigned, so the chart only ever sees data already
		/// grouped to its current period.
		/// </summary>
		public void SetData(ChartData data)
		{
			data.Aggregate(chart.State.Period);
			chart.Data = data;
		}

		/// <summary>
		/// Computes time scale and draws chart.
		/// </summary>
		public void DrawChart()
		{
			TimeScale scale = new TimeScale();
			int period = chart.State.Period;
			chart.ComputeTimeScale(scale);
			scale.mk(period);
			chart.ComputePoints(scale);
			zoom.ComputeRange(scale.Scale, period);
			DrawChartRange();
		}

		public void DrawChartRange()
		{
			chart.Redraw(zoom.Start, zoom.End);
		}

		public void addCompare(Plot p)
		{
			chart.addOverlay(p);
		}

		/// <summary>
		/// The plot is computed and added only when the dialog returns true; a cancelled edit
		/// leaves the chart untouched.
		/// </summary>
		public void addOverlay(Plot p)
		{
			Form form = FindForm();
			ChartDialog d = new ChartDialog(form);
			if (p.Edit(d))
			{
				p.Compute();
				p.ComputePoints(chart.State.TimeScale);

				chart.addOverlay(p);
			}
		}

		public void addIndicator(Plot p)
		{
			Form form = FindForm();
			ChartDialog d = new ChartDialog(form);
			if (p.Edit(d))
			{
				p.Compute();
				p.ComputePoints(chart.State.TimeScale);

				chart.addIndicator(p);
			}
		}

		/// <summary>
		/// The average line has its own points, so it is computed after the main series, on the
		/// same time scale.
		/// </summary>
		public void addIndicator2(Indicator2 p)
		{
			Form form = FindForm();
			ChartDialog d = new ChartDialog(form);
			if (p.Edit(d))
			{
				p.Compute();
				p.ComputePoints(chart.State.TimeScale);
				p.Average.Compute();
				p.Average.ComputePoints(chart.State.TimeScale);

				chart.addIndicator2(p);
			}
		}

		public void setDefaultStyle(int Style)
		{
			chart.setDefaultStyle(Style);
		}
	}
}
