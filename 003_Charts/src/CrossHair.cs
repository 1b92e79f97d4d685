/*
 * Tracks whether the crosshair is shown and forwards mouse positions to the chart and plots so
 * they can draw guide lines; changing Show raises Changed.
 */
using System;
using System.Runtime.CompilerServices;

namespace Charts
{
	public class CrossHair
	{
		private Chart chart;
		bool show = false;
		EventHandler ac;
		public event EventHandler Changed {
			[MethodImpl(MethodImplOptions.Synchronized)]
			add{ac += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove{ac -= value;}
		}
		
		public CrossHair(Chart chart)
		{
			this.chart = chart;
		}
		
		public bool Show
		{
			get{return show;}
			set
			{
				// Changed is raised only on a real change, so assigning the same value again
				// notifies no one.
				if(show != value)
				{
					show = value;
					if(ac != null)ac(this, EventArgs.Empty);
				}
			}
		}
		
		public void MouseMove(ChartPlots plots, int x, int y)
		{
			chart.DrawYLine(x, show);
			plots.DrawXLine(y);
		}
	}
}
