/*
 * Converts between calendar dates and an integer time measured in seconds from a fixed base day.
 * jd turns a date into a continuous day count, and jday shifts it by bj. sdate reverses that, and
 * the public methods multiply or divide by secsperday. It also formats times as month-name dates
 * and zero-padded clock times.
 */
namespace Charts
{
    public class ChartTime
    {
        private static int jd(int y, int m, int d)
        {
            // a is -1 for January and February and 0 otherwise, because integer division truncates
            // toward zero, so those two months count as the end of the previous year.
            int a = (m - 14) / 12;
            int Y = y + 4800;
            return 1461 * (Y + a) / 4 + 367 * (m - 2 - 12 * a) / 12 -
                3 * ((Y + a + 100) / 100) / 4 + d - 32075;
        }

        private static int jday(int y, int m, int d)
        {
            return jd(y, m, d) - bj;
        }

        private static int sdate(int j)
        {
            // Adds back the bj offset removed by jday, so sdate(jday(y, m, d)) returns the same
            // date in the packed yyyymmdd form.
            j += bj;
            int x = j + 68569;
            int n = 4 * x / 146097;
            x = x - (146097 * n + 3) / 4;
            int i = 4000 * (x + 1) / 1461001;
            x = x - 1461 * i / 4 + 31;
            int m = 80 * x / 2447;
            int d = x - 2447 * m / 80;
            x = m / 11;
            m = m + 2 - 12 * x;
            int y = 100 * (n - 49) + i + x;
            return y * 100 * 100 + m * 100 + d;
        }

        public static int Time(int y, int m, int d)
        {
            int t0 = jday(y, m, d);
            // The product is an int, so it overflows once the day count passes 24855, about 68
            // years after the base day.
            t0 *= secsperday;
            return t0;
        }

        public static int Time(int yymmdd)
        {
            // Despite the name, the input is split as four-digit year, two-digit month and
            // two-digit day.
            int y = yymmdd / 10000;
            int m = yymmdd % 10000 / 100;
            int d = yymmdd % 100;
            int t0 = jday(y, m, d);
            t0 *= secsperday;
            return t0;
        }

        public static int YYYYMMDD(int t)
        {
            int jday = t / secsperday;
            return sdate(jday);
        }

        private static int secsperday = (60 * 60 * 24);
        private static int bj = 2444240;
        private static string[] months = new string[] {
                "", "Jan","Feb","Mar","Apr","May","Jun","Jul","Aug","Sep","Oct","Nov","Dec" };

        public static string MonthName(int t)
        {
            return months[t];
        }

        public static string Date(int t)
        {
            int yymmdd = YYYYMMDD(t);
            int y = yymmdd / 10000;
            int m = yymmdd % 10000 / 100;
            int d = yymmdd % 100;
            return months[m] + " " + d + "," + y;
        }

        public static string HHMMSS(int t)
        {
            t %= secsperday;
            // Adding 100 and dropping the first digit zero-pads each field, so t = 3725 gives 101,
            // 102 and 105, which print as 01:02:05.
            int hh = t / 3600 + 100;
            int mm = (t % 3600) / 60 + 100;
            int ss = t % 60 + 100;
            return hh.ToString().Substring(1) + ":" + mm.ToString().Substring(1) + ":" + ss.ToString().Substring(1);
        }
    }
}
