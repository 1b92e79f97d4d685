using System.Windows.Forms;
using System.Xml;

namespace Charts
{
	/// <summary>
	/// What a host that makes its own plots and time scale needs of the chart (002's ChartView):
	/// adding a made plot, the scale and points of the data and its compare lines, the price
	/// style and a line-study tool bar.
	/// </summary>
	public partial class Chart
	{
		/// <summary>Adds a plot the caller made over the price.</summary>
		public void AddOverlay(Plot p)
		{
			addPlot(main, p);
			DrawRange();
		}
		/// <summary>Adds an indicator the caller made in a new panel under the others.</summary>
		public void AddIndicator(Plot p)
		{
			ChartPanel panel = new ChartPanel(this);
			addPlot(panel, p);
			panels.AddPanel(panel);
			DrawRange();
		}
		/// <summary>Merges the times of the data and of every compare line, aggregated to the period, into ts.</summary>
		public void ComputeTimeScale(TimeScale ts)
		{
			ts.SetScale(data.Time, intraday, period);
			foreach (Plot p in main.ChartPlots.Plots.Items) {
				ComparePlot cp = p as ComparePlot;
				if (cp == null || cp.Data == null) continue;
				cp.Data.Aggregate(period);
				ts.add2Scale(cp.Data.Time, intraday, period);
			}
		}
		/// <summary>Places the bars of the data and the compare lines on TimeScale and recomputes the plots.</summary>
		public void ComputePoints()
		{
			xscales = TimeCalibration.Calibrate(timeScale, period);
			Points points = new Points(timeScale, intraday, period);
			data.Points = points.Compute(data.Time);
			foreach (Plot p in main.ChartPlots.Plots.Items) {
				ComparePlot cp = p as ComparePlot;
				if (cp != null && cp.Data != null) cp.Data.Points = points.Compute(cp.Data.Time);
			}
			ComputeAll();
			xticks.SetChanged();
		}
		/// <summary>Price drawing style: index into PriceRenderer's styles (Candles, OHLC, HLC, Line, Bars).</summary>
		public void setDefaultStyle(int style)
		{
			XmlDocument doc = new XmlDocument();
			XmlElement n = doc.CreateElement("plot");
			n.AppendChild(doc.CreateElement("style")).InnerText = style.ToString();
			foreach (Plot p in main.ChartPlots.Plots.Items) if (p is PricePlot) p.LoadAll(n);
			Redraw();
		}
		/// <summary>Line studies selector and cross hair.</summary>
		public ToolStrip GetToolBar()
		{
			ToolStrip ts = new ToolStrip();
			ts.Items.Add(new ToolsButton(this));
			ts.Items.Add(new CrossHairButton(this));
			return ts;
		}
	}
}
