/*
 * Maps source timestamps onto a bar series by putting both into buckets of the same period. For
 * intraday data a bucket is the time divided by the period; otherwise it is a day, week, month,
 * quarter or year. The constructor buckets the reference times once. Compute buckets the other
 * list and walks both lists in one pass, expecting both to be sorted in ascending order. For each
 * reference bar it returns the index of the matching source entry, or -1.
 */
namespace Charts
{
public class Points
{
	int[] ta;
	bool intraday;
	int period;

	static int[] normalizeMinutes(int[] t, int period)
	{
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
			ta[i] = t[i] / period;
		return ta;
	}
	
	static int[] normalizeDaily(int[] t)
	{
		int day = 24 * 60 * 60;
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
			ta[i] = t[i] / day;
		return ta;
	}
	
	static int[] normalizeWeekly(int[] t)
	{
		int day = 24 * 60 * 60;
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
			ta[i] = (t[i] / day + 1) / 7;
		return ta;
	}

	static int[] normalizeMonthly(int[] t)
	{
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
			ta[i] = ChartTime.YYYYMMDD(t[i]) / 100;
		return ta;
	}

	static int[] normalizeQuarterly(int[] t)
	{
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
		{
			int yyyymm = ChartTime.YYYYMMDD(t[i]) / 100;
			int year  = yyyymm / 100;
			int month = yyyymm % 100;
			// Months 1 to 3 map to 0 and months 4 to 6 to 1; month 5, for example, gives (5 - 1) /
			// 3 = 1.
			month = (month - 1) / 3;
			ta[i] = year * 100 + month;
		}
		return ta;
	}
	
	static int[] normalizeYearly(int[] t)
	{
		int count = t.Length;
		int[] ta = new int[count];
		for( int i = 0 ; i < count ; i++ )
			ta[i] = ChartTime.YYYYMMDD(t[i]) / 10000;
		return ta;
	}
	
	static int[] normalizeDays(int[] t, int period)
	{
		switch( period )
		{
			case 24 * 60 * 60 :
					return normalizeDaily(t);
				
			case 7 * 24 * 60 * 60 :
					return normalizeWeekly(t);
					
			case 30 * 24 * 60 * 60 :
					return normalizeMonthly(t);
					
			case 90 * 24 * 60 * 60 :
					return normalizeQuarterly(t);
					
			case 365 * 24 * 60 * 60 :
					return normalizeYearly(t);
		}
		// Any other daily period leaves the times unchanged, so they then have to match exactly.
		return t;
	}
	
	public Points(int[] ts, bool intraday, int period)
	{
		this.intraday = intraday;
		this.period = period;
		ta = intraday ? normalizeMinutes(ts, period) : normalizeDays(ts, period);
	}
	
	public int[] Compute(int[] dt)
	{
		int nsrc = ta.Length;
		int l = 0;
		int[] ndx = new int[nsrc];
		for( int i = 0 ; i < nsrc ; i++ )
			ndx[i] = -1;
		
		int[] t = intraday ? normalizeMinutes(dt, period) : normalizeDays(dt, period);
		
		for( int k = 0 ; k < dt.Length ; k++ )
		{
			int v = t[k];
			while( l < nsrc && ta[l] < v )
				l++;
				
			if( l >= nsrc )
				break;
			 
			if( ta[l] == v )
				ndx[l] = k;
		}
		return ndx;
	}
}
}
