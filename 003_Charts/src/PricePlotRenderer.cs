/*
 * Abstract base for price plot renderers: it keeps the chart, price series and colours that
 * callers assign, leaves Draw and ShowTips to subclasses, and offers a helper that adds one bar's
 * values to the data tip.
 */
namespace Charts
{
	abstract public class PricePlotRenderer
	{	protected Chart chart;
		protected Price price;
		protected PriceColors colors;
				
		public abstract void Draw(Plotter d);	
		public abstract void ShowTips(Plotter d, int p, int y);
			
		public Chart Chart
		{	set
			{	this.chart = value;			
			}
			get
			{	return chart;
			}
		}	
		public Price Price
		{	set
			{	this.price = value;			
			}
			get
			{	return price;
			}
		}
		public PriceColors PriceColors
		{	set
			{	this.colors = value;			
			}
			get
			{	return colors;
			}
		}		
		//	adds the standard price values to the data tip
		protected void AddDataTipValues(int p)
		{	DataTip.Add("Price");
			// p must index every price series; a time line is added only for intraday charts.
			DataTip.Add("Date: "+Format.Date(price.Time[p]));
			if(chart.Intraday)
				DataTip.Add("Time: "+Format.Time(price.Time[p]));
			DataTip.Add("Open: "+Format.Value(price.Open[p]));	
			DataTip.Add("High: "+Format.Value(price.High[p]));	
			DataTip.Add("Low: "+Format.Value(price.Low[p]));	
			DataTip.Add("Close: "+Format.Value(price.Close[p]));
			DataTip.Add("Volume: "+Format.Integer(price.Volume[p]));
		}	
	}
}
