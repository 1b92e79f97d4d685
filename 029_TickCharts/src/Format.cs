/*
 * Static text formatting for prices, signed hundredths and times of day. Each method zero-pads by
 * adding a power of ten and then dropping the first digit.
 */
using System;

namespace TickCharts {
	public class Format {
		public static string FormatNumber(float v, int scale) {
			string sign = "";
			if (v < 0f) {
				v = -v;
				sign = "-";
			}
			// scale is a power of ten: 3.14159 with scale 100 gives n 314 and fraction 114, which
			// prints "3.14".
			int n = (int)(v * scale + 0.5f);
			int fract = n % scale + scale;
			n = n / scale;
			sign = sign + n + "." + fract.ToString().Substring(1);
			return sign;
		}
		public static string FormatInt(int v) {
			return "" + v;
		}
		public static string FormatSigned(int v) {
			string sign = "";
			if (v < 0) {
				v = -v;
				sign = "-";
			}
			// v is in hundredths, so -1234 becomes "-12.34".
			int n = v % 100 + 100;
			v = v / 100;
			sign = sign + v + "." + n.ToString().Substring(1);
			return sign;
		}
		public static string FormatTime(uint t) {
			// Only the time of day is kept; 3725 gives "01:02:05".
			t = t % (24 * 3600); // one day
			uint h = t / 3600 + 100;
			uint m = t % 3600 / 60 + 100;
			uint s = t % 60 + 100;
			String hms = h.ToString().Substring(1);
			hms = hms + ":" + m.ToString().Substring(1);
			hms = hms + ":" + s.ToString().Substring(1);
			return hms;
		}
		public static String FormatTimeMinutes(uint t) {
			t = t % (24 * 3600); // one day
			uint h = t / 3600 + 100;
			uint m = (t % 3600) / 60 + 100;
			String hm = h.ToString().Substring(1);
			hm = hm + ":" + m.ToString().Substring(1);
			return hm;
		}
	}
}
