using System;

namespace Charts {
	/// <summary>
	/// Aggregation to a given period, for hosts that set the period on the data (002's ChartView)
	/// and for data kept outside the daily and intraday stores (018's Symbol).
	/// </summary>
	public partial class ChartData {

		/// <summary>Bars of the period (seconds; under a day means intraday bars) from the loaded prices.</summary>
		public virtual void Aggregate(int period) {
			this.period = period;
			intraday = period < Periods.P1d;
			Aggregate();
		}

		/// <summary>
		/// Groups the first n of the given bars (times ascending) into bars of the period: open of
		/// the first, highest high, lowest low, close and time of the last, volumes summed.
		/// </summary>
		public void Aggregate(int period, int n, int[] t, float[] o, float[] h, float[] l, float[] c, int[] v) {
			lock(this) {
				this.period = period;
				intraday = period < Periods.P1d;
				int[] times = new int[n];
				if(n > 0) Array.Copy(t, times, n);
				int[] g = new int[n];
				int ng = n == 0 ? 0 : (intraday ? aggregateMinutes(times, g, period) : aggregateDays(times, g, period)) + 1;
				mk(ng);
				int from = 0;
				for (int j = 0; j < ng; j++) {
					open[j] = o[from];
					high[j] = h[from];
					low[j] = l[from];
					for (int i = 0; i < g[j]; i++, from++) {
						time[j] = t[from];
						close[j] = c[from];
						if(high[j] < h[from]) high[j] = h[from];
						if(low[j] > l[from]) low[j] = l[from];
						volume[j] += v[from];
					}
				}
			}
		}
	}
}
