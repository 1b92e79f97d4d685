/*
 * Converts seconds counted from the day held in bj into dates and times of day. The calendar steps
 * use integer Julian day numbers, and all arithmetic is unsigned.
 */
using System;

namespace TickCharts {
	public class Time {
		/// <summary>
		/// Integer Julian day number of a Gregorian date. The divisions rely on C# truncating
		/// toward zero.
		/// </summary>
		private static int jd(int y, int m, int d) {
			int a = (m - 14) / 12;
			int y1 = y + 4800;
			return (1461 * (y1 + a)) / 4 + (367 * (m - 2 - 12 * a)) / 12 - (3 * ((y1 + a + 100) / 100)) / 4 + d - 32075;
		}
		static int bj = jd(1980, 1, 1);
		const int secsperday = 24 * 3600;

		// Convert day number to YYYYMMDD
		private static uint sdate(uint j) {
			// A day count relative to bj becomes an absolute day number. The steps below split it
			// back into year, month and day, packed as YYYYMMDD.
			j += (uint)bj;
			uint l = j + 68569;
			uint n = (4 * l) / 146097;
			l = l - (146097 * n + 3) / 4;
			uint i = 4000 * (l + 1) / 1461001;
			l = l - 1461 * i / 4 + 31;
			uint j1 = 80 * l / 2447;
			uint k1 = j1 / 11;
			uint l1 = 100 * (n - 49) + i + k1;
			uint i2 = j1 + 2 - 12 * k1;
			uint j2 = l - 2447 * j1 / 80;
			return l1 * 100 * 100 + i2 * 100 + j2;
		}
		// Convert ticks to YYYYMMDD
		public static uint cdate(uint t) {
			// Whole days since the epoch; the time of day is dropped.
			uint n = t / secsperday;
			return sdate(n);
		}
		/// <summary>
		/// Index 0 is empty so that month numbers can index the array directly.
		/// </summary>
		static String[] months = {"", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"};
		public static String Month(int m) {
			if (m < 1 || m > 12)
				return "";
			return months[m];
		}
		public static String DateString(uint time) {
			uint i = time / secsperday;
			i += (uint)bj;
			uint l = i + 68569;
			uint n = (4 * l) / 146097;
			l = l - (146097 * n + 3) / 4;
			uint i1 = 4000 * (l + 1) / 1461001;
			l = l - 1461 * i1 / 4 + 31;
			uint j1 = 80 * l / 2447;
			uint k1 = j1 / 11;
			uint l1 = 100 * (n - 49) + i1 + k1;
			uint i2 = j1 + 2 - 12 * k1;
			// Adding 100 and dropping the first digit zero-pads the day. The result reads
			// DD-Mon-YYYY.
			uint j2 = l - 2447 * j1 / 80 + 100;
			String s = j2.ToString().Substring(1);
			s = s + "-" + months[i2] + "-" + l1;
			return s;
		}
		public static String TimeString(uint time) {
			// Keeps only the time of day and prints it as zero-padded HH:MM:SS.
			time = time % secsperday;
			uint h = time / 3600 + 100;
			uint m = (time % 3600) / 60 + 100;
			uint s = time % 60 + 100;
			String hms = h.ToString().Substring(1);
			hms = hms + ":" + m.ToString().Substring(1);
			hms = hms + ":" + s.ToString().Substring(1);
			return hms;
		}
	}
}
