namespace Charts
{
	/// <summary>
	/// The period choices of a chart menu: the intraday and the history labels, and the period in
	/// seconds (Periods) of the label at an index.
	/// </summary>
	public class ChartPeriods
	{
		public static readonly string[] Intraday = { "1 Minute", "2 Minutes", "3 Minutes", "5 Minutes", "10 Minutes", "15 Minutes", "30 Minutes", "1 Hour" };
		public static readonly string[] History = { "Daily", "Weekly", "Monthly", "Quarterly", "Yearly" };
		static readonly int[] intraday = { Periods.P1m, Periods.P2m, Periods.P3m, Periods.P5m, Periods.P10m, Periods.P15m, Periods.P30m, Periods.P1h };
		static readonly int[] history = { Periods.P1d, Periods.P1w, Periods.P1M, Periods.P3M, Periods.P1y };
		public static int Period(int i, bool intra)
		{
			return intra ? intraday[i] : history[i];
		}
	}
}
