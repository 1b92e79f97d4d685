/*
 * Builds a merged time axis as a sorted map from a bucket key to a representative time. Daily and
 * longer periods bucket each time by day, week, month, quarter or year, keeping the last time seen
 * per bucket. Intraday data fills fixed slots up to the next half-hour boundary. SetScale and the
 * first add2Scale call merge freely. Later add2Scale calls drop anything before the first existing
 * key, so a second series cannot extend the axis backwards. mk copies the times out in key order.
 * Nothing clears the list.
 */
using System;
using System.Collections.Generic;

namespace Charts
{
    public class TimeScale
    {
        private SortedList<int, int> list = new SortedList<int, int>();

        private int normalizeQ(int t)
        {
            int yyyymm = ChartTime.YYYYMMDD(t) / 100;
            int yyyy = yyyymm / 100;
            int mm = yyyymm % 100;
            // Months 1 to 3 give 0 and months 10 to 12 give 3, so the key is the year times 100
            // plus the quarter index.
            mm = (mm - 1) / 3; // quarter
            return yyyy * 100 + mm;
        }

        private int normalize(int t, int period)
        {
            int day = 60 * 60 * 24;
            switch (period)
            {
                case 86400: return t / day;
                // Shifting the day index by 1 before dividing moves the week edge, so day 5 falls
                // in week 0 and day 6 in week 1.
                case 604800: return (t / day + 1) / 7;
                case 2592000: return ChartTime.YYYYMMDD(t) / 100;
                case 7776000: return normalizeQ(t);
                case 31536000: return ChartTime.YYYYMMDD(t) / 10000;
            }
            // Any other period uses the raw time as its own key.
            return t;
        }

        private void mergeDays(int[] dt, int period)
        {
            int n = dt.Length;
            for (int i = 0; i < n; i++)
            {
                int t = dt[i];
                int q = normalize(t, period);
                // A repeated key keeps the later time in array order.
                if (list.ContainsKey(q)) list[q] = t;
                else list.Add(q, t);
            }
        }

        /// <summary>
        /// Merges a second series of days into the daily scale
        /// of the primary chart taking care of discontinuities.
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="period"></param>
        private void merge2Days(int[] dt, int period)
        {
            int n = dt.Length;
            for (int i = 0; i < n; i++)
            {
                int t = dt[i];
                int q = normalize(t, period);
                // Times keyed before the current first key are skipped. The caller must ensure the
                // list is not empty, because Keys[0] is read.
                if (q < list.Keys[0]) continue;
                if (list.ContainsKey(q)) list[q] = t;
                else list.Add(q, t);
            }
        }

        private void mergeMinutes(int t, int period)
        {
            int s = t / period * period;
            // e is s + period rounded up to a multiple of 1800. For period 300 and t = 1000, s =
            // 900 and e = 1800, which adds slots 900, 1200 and 1500.
            int e = (s + period + 1799) / 1800 * 1800;
            for (int i = s; i < e; i += period)
            {
                if (list.ContainsKey(i)) continue;
                // Slot keys and values are both the slot start, so intraday entries are never
                // overwritten.
                list.Add(i, i);
            }
        }

        private void merge2Minutes(int t, int period)
        {
            int s = t / period * period;
            int e = (s + period + 1799) / 1800 * 1800;
            for (int i = s; i < e; i += period)
            {
                if (i < list.Keys[0]) continue;
                if (list.ContainsKey(i)) continue;
                list.Add(i, i);
            }
        }

        /// <summary>
        /// Basically the superposition of the points from the new series
        /// to those of the existing scale. If there are discontinuities
        /// those must be filtered out.
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="intraday"></param>
        /// <param name="period"></param>
        public void add2Scale(int[] dt, bool intraday, int period)
        {
            if (intraday)
            {
                int n = dt.Length;
                for (int i = 0; i < n; i++)
                {
                    int t = dt[i];
                    if (list.ContainsKey(t)) continue;
                    // A raw time already present is skipped. Otherwise the filtered merge runs
                    // only once the list has entries, because it reads the first key. Period must
                    // be nonzero, or the slot arithmetic divides by zero.
                    if (list.Count > 0) merge2Minutes(t, period);
                    else mergeMinutes(t, period);
                }
            }
            else
            {
                if (list.Count > 0) merge2Days(dt, period);
                else mergeDays(dt, period);
            }
        }

        public void SetScale(int[] dt, bool intraday, int period)
        {
            if (intraday)
            {
                int n = dt.Length;
                for (int i = 0; i < n; i++)
                {
                    int t = dt[i];
                    if (list.ContainsKey(t)) continue;
                    mergeMinutes(t, period);
                }
            }
            else mergeDays(dt, period);
        }

        public int[] mk(int m)
        {
            int n = list.Count;
            // The array has m extra slots left at 0 after the copied times. An empty scale gives
            // an empty array whatever m is. A negative m makes the array too short, so CopyTo
            // throws.
            int[] dt=new int [n>0 ? n+m : 0];
            list.Values.CopyTo(dt, 0);
            return dt;
        }
    }
}
