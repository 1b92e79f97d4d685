/*
 * Builds a per-bar array of bit flags telling which time boundaries each bar crosses. Every entry
 * first gets the flag of the data period; then, depending on the period, coarser flags are OR-ed
 * into each bar whose time falls in a different minute block, day, week, month, quarter or year
 * than the previous bar. Function maps a single flag value to a one-letter code.
 */
namespace Charts
{
	public class TimeCalibration
	{	enum Calibrations
		{	M1=1,M2=2,M3=4,M5=8,M10=16,M15=32,M30=64,H=128,
			D=256,W=512,M=1024,Q=2048,Y=4096
		}
		
		
		/// <summary>
		/// Minute and hour flags all map to "m", and month and quarter both to "M"; a value that is
		/// not exactly one flag, such as 264 for D plus M5, gives the empty string.
		/// </summary>
		public static string Function(int d)
		{	switch(d)
			{	case 1:
				case 2:
				case 4:
				case 8:
				case 16:
				case 32:
				case 64:
				case 128:
					return "m";
				case 256:
					return "D";
				case 512:
					return "W";
				case 1024:
				case 2048:
					return "M";
				case 4096:
					return "Y";					
			}
			return "";
		}
		
		/// <summary>
		/// Example for 1-minute data with times 540 and 600 seconds: both entries start at M1 (1);
		/// at 600 the 5-minute block changes (540/300 = 1, 600/300 = 2) and so does the 10-minute
		/// one (0 to 1), so entry 1 becomes 1|8|16 = 25 while entry 0 stays 1.
		/// </summary>
		public static short [] Calibrate(int [] t, int period)
		{	int size = t.Length;
			short [] rc = new short[size];
			set(rc,period);
			if(size > 1)
				adjust(rc,t,period);
			return rc;
		}
		
		static void set(short[] a, int period)
		{	//	modalities selected by data period
			// An unlisted period leaves every flag 0 before adjustment.
			short c = 0;
			switch(period)
			{	case Periods.P1m: c = (short)Calibrations.M1; break;
				case Periods.P2m: c = (short)Calibrations.M2; break;
				case Periods.P3m: c = (short)Calibrations.M3; break;
				case Periods.P5m: c = (short)Calibrations.M5; break;
				case Periods.P10m: c = (short)Calibrations.M10; break;
				case Periods.P15m: c = (short)Calibrations.M15; break;
				case Periods.P30m: c = (short)Calibrations.M30; break;
				case Periods.P1h: c = (short)Calibrations.H; break;
				case Periods.P1d: c = (short)Calibrations.D; break;
				case Periods.P1w: c = (short)Calibrations.W; break;			
				case Periods.P1M: c = (short)Calibrations.M; break;
				case Periods.P3M: c = (short)Calibrations.Q; break;
				case Periods.P1y: c = (short)Calibrations.Y; break;
			}
			for(int i = 0, n = a.Length; i < n; i++)
				a[i] = c;
		}
		
		/// <summary>
		/// Only boundaries coarser than the period are tested, and the first bar never gets extra
		/// flags.
		/// </summary>
		static void adjust(short[] a, int[] t, int period)
		{	//	change modes to upper ones when the transaction time displays
			//	a change in the modality. Otherwise finer granularity is in excess.
			//	each period type has a set of plausible callibration changes
			switch(period)
			{	case Periods.P1m:
					adjustMin(a,t,5*60,(short)Calibrations.M5);
					adjustMin(a,t,10*60,(short)Calibrations.M10);
					adjustMin(a,t,15*60,(short)Calibrations.M15);
					adjustMin(a,t,30*60,(short)Calibrations.M30);
					adjustMin(a,t,60*60,(short)Calibrations.H);
					adjustDays(a,t);
					break;
				case Periods.P2m:
					adjustMin(a,t,10*60,(short)Calibrations.M10);
					adjustMin(a,t,30*60,(short)Calibrations.M30);
					adjustMin(a,t,60*60,(short)Calibrations.H);
					adjustDays(a,t);
					break;
				case Periods.P3m:
					adjustMin(a,t,15*60,(short)Calibrations.M15);
					adjustMin(a,t,30*60,(short)Calibrations.M30);
					adjustMin(a,t,60*60,(short)Calibrations.H);
					adjustDays(a,t);
					break;
				case Periods.P5m:
					adjustMin(a,t,10*60,(short)Calibrations.M10);
					adjustMin(a,t,15*60,(short)Calibrations.M15);
					adjustMin(a,t,30*60,(short)Calibrations.M30);
					adjustMin(a,t,60*60,(short)Calibrations.H);
					adjustDays(a,t);
					break;
				case 6*60:
				case Periods.P10m:
				case Periods.P15m:
				case Periods.P30m:
					adjustMin(a,t,30*60,(short)Calibrations.M30);
					adjustMin(a,t,60*60,(short)Calibrations.H);
					adjustDays(a,t);
					break;
				case Periods.P1h:
					adjustDays(a,t);
					break;
				case Periods.P1d:
					adjustWeeks(a,t);
					adjustMonths(a,t);
					adjustQuarters(a,t);
					adjustYears(a,t);
					break;
				case Periods.P1w:
					adjustMonths(a,t);
					adjustQuarters(a,t);
					adjustYears(a,t);
					break;
				case Periods.P1M:
					adjustQuarters(a,t);
					adjustYears(a,t);
					break;
				case Periods.P3M:
					adjustYears(a,t);
					break;
				case Periods.P1y:
					adjustYears(a,t);
					break;				
			}
			
		}
		
		
		static void adjustMin(short[] a, int[] t, int p, short d)
		{	int n = a.Length;
			// Times are seconds here; integer division by p gives the block index, and a change
			// from the last marked block sets flag d.
			int pt = t[0]/p;
			for(int i = 1; i < n; i++)
			{	int ct = t[i]/p;
				if(ct != pt)
				{	a[i] |= d;
					pt = ct;
				}
			}
		}
		
		static void adjustDays(short[] a, int[] t)
		{	const int period = 86400; //s/day
			int n = a.Length;
			int pt = t[0]/period;
			for(int i = 1; i < n; i++)
			{	int ct = t[i]/period;
				if(ct != pt)
				{	a[i] |= (short)Calibrations.D;
					pt = ct;
				}
			}
		}
		
		static void adjustWeeks(short[] a, int[] t)
		{	const int period = 86400; //s/day
			int n = a.Length;
			// Day index plus one, divided by 7, numbers the 7-day cycles; a bar gets W when its
			// cycle number differs from the previous bar's.
			int pt = (t[0]/period+1)/7; //the units are distinguished by 7 day cycles
			for(int i = 1; i < n; i++)
			{	int ct = (t[i]/period+1)/7;
				if(ct != pt)
				{	a[i] |= (short)Calibrations.W;
					pt = ct;
				}
			}
		}
		static void adjustMonths(short[] a, int[] t)
		{
			int n = a.Length;
			// YYYYMMDD divided by 100 keeps year*100+month, so any change of month or year sets M.
			int pt = ChartTime.YYYYMMDD(t[0])/100;
			for(int i = 1; i < n; i++)
			{	int ct = ChartTime.YYYYMMDD(t[i])/100;
				if(ct != pt)
				{	a[i] |= (short)Calibrations.M;
					pt = ct;
				}
			}
		}		
		static void adjustQuarters(short[] a, int[] t)
		{	//	quarter is calibrated 123,456,...
			int n = a.Length;
			int ymd = ChartTime.YYYYMMDD(t[0])/100;
			int y = ymd/100;
			// Months 1 to 3 give quarter 0, 4 to 6 give 1, and so on; the key year*100+quarter
			// changes only when the quarter or year does.
			int m = (ymd%100-1)/3; // convert month to quarter
			ymd = y*100+m;   //year and quarter
			
			for(int i = 1; i < n; i++)
			{	int n1 = ChartTime.YYYYMMDD(t[i])/100;                 
				y = n1/100;//years
				m =  (n1%100-1)/3;//quarter
				n1 = y*100+m; //year and quarter in which the time is
				if(n1 != ymd)
				{	a[i] |= (short)Calibrations.Q;
					ymd = n1;
				}
			}
		}		
		
		static void adjustYears(short[] a, int[] t)
		{	int n = a.Length;
			// Dividing YYYYMMDD by 10000 leaves the year.
			int pt = ChartTime.YYYYMMDD(t[0])/10000;
			for(int i = 1; i < n; i++)
			{	int ct = ChartTime.YYYYMMDD(t[i])/10000;
				if(ct != pt)
				{	a[i] |= (short)Calibrations.Y;
					pt = ct;
				}
			}
		}	
	}
}
