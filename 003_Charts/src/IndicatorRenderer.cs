using System.Drawing;

namespace Charts
{
	/// <summary>
	/// An indicator renderer is in charge of drawing an indicator in a panel.
	/// The actual data values are kept apart from the plotted values, which
	/// include the comparison adjustment if enabled; Minimum and Maximum are
	/// computed from the plotted values.
	/// </summary>
	public abstract class IndicatorRenderer
	{
		protected Chart chart;	// for accessing data, times, etc.
		protected float[][] dvalues;	// indicator actual values
		protected float[][] values;	// compare can adjust if comparing
		protected float min=float.NaN;
		protected float max=float.NaN;
		protected string[] names;		// names of the values
		protected IndicatorRenderer()
		{
		}
		public void SetChart(Chart chart)
		{
			this.chart=chart;
		}
		public void SetValues(float[][] val)
		{
			// The plotted arrays stay empty until ComputeMinMax fills them.
			dvalues=val;
			values=new float[dvalues.Length][];
		}
		public void SetValues2(float[][] val,float[][] valc)
		{
			dvalues=val;
			values=valc;
		}
		public void SetNames(params string[] names)
		{
			this.names=names;
		}
		public float Minimum
		{
			get { return min; }
		}
		public float Maximum
		{
			get { return max; }
		}
		public void ComputeMinMax(int start,int end,bool comparing)
		{
			// Min and max are NaN when no visible point has a value.
			min=max=float.NaN;
			for(int i=0; i<dvalues.Length; ++i) {
				// When comparing, values hold percent change from the base price while dvalues
				// keep the raw values for the data tips.
				if(comparing)		// plot as relative difference to the base price
					values[i]=mkCompareData(dvalues[i],start,end);
				else
					values[i]=dvalues[i];
				MinMax(values[i],start,end);
			}
		}
		private void MinMax(float[] a,int start,int end)
		{
			float xmin=float.NaN;
			float xmax=float.NaN;
			int[] times=chart.Data.Time;
			if(start >= end || times.Length < 1)
				return;
			bool first=true;
			int[] pts=chart.Data.Points;
			for(int i=start; i<end; ++i) {
				int t=pts[i];
				if(t < 0)
					continue;
				float x=a[t];
				if(float.IsNaN(x))
					continue;
				if(first) {
					xmin=xmax=x;
					first=false;
				}
				else {
					if(x < xmin)
						xmin=x;
					if(x > xmax)
						xmax=x;
				}
			}
			// Folds this series into the running min and max across all series of the indicator.
			if(float.IsNaN(min))
				min=xmin;
			else if(!float.IsNaN(xmin) && xmin < min)
				min=xmin;
			if(float.IsNaN(max))
				max=xmax;
			else if(!float.IsNaN(xmax) && xmax > max)
				max=xmax;
		}
		private float[] mkCompareData(float[] d,int start,int end)
		{
			// create a series of the points to display, as '%' to the base price
			// so all series can have the same vertical scale.
			int[] times=chart.Data.Time;
			if(start >= end || times.Length < 1)
				return new float[0];
			// Slots outside the visible range stay NaN, so they are left out of min, max and
			// drawing. For example, with a base price of 50, a value of 55 becomes 10.
			float[] data=new float[times.Length];
			for(int i=0; i<data.Length; ++i)
				data[i]=float.NaN;
			float baseprice=chart.Data.BasePrice;
			int[] pts=chart.Data.Points;
			for(int i=start; i<end; ++i) {
				int t=pts[i];
				if(t < 0)
					continue;
				data[t]=(d[t]-baseprice)*100 / baseprice;
			}
			return data;
		}
		public void ShowTips(int[] points,Plotter d,int p,int y)
		{
			if(points.Length <= p)
				return;
			int t=points[p];
			if(t < 0)
				return;
			for(int i=0; i<values.Length; ++i) {
				if(t >= values[i].Length)
					continue;
				float x=values[i][t];
				if(float.IsNaN(x))
					continue;
				int yy=d.getY(x);
				// A tip shows only within 2 pixels of the plotted point.
				if(y < yy-2 || y > yy+2)
					continue;
				AddDataTipValues(names[i],i,t,p);
			}
		}
		private void AddDataTipValues(string name,int i,int j,int p)
		{
			// do not show date/time if there are other data shown
			int n=DataTip.Count;
			DataTip.Add(name);
			if(n == 0) {
				int[] tm=chart.TimeScale;
				if(tm[p] != 0) {
					DataTip.Add("Date: "+Format.Date(tm[p]));
					if(chart.Intraday)
						DataTip.Add("Time: "+Format.Time(tm[p]));
				}
			}
			// Always shows the raw value, even while comparing.
			DataTip.Add("Value: "+Format.Value(dvalues[i][j]));
		}

		public abstract void Draw(Plotter d,int[] points);
		public abstract void DrawDot(int[] points,Plotter d,Graphics g,int p);
		public abstract EditItem EditItems();
		public abstract bool ApplyChanges(EditItem[] items);
		public abstract float getClose(int p);
		public abstract float getHigh(int p);
		public abstract float getLow(int p);
		public abstract XMLItem[] XMLItems();
	}
}
