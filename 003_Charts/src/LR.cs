/*
 * Fits a least-squares line to close values between two chart positions and measures how far highs
 * and lows stray from it. Regress must run first, since Raff reads the slope and intercept it
 * leaves. Both methods skip positions with NaN values and number the remaining bars 1, 2, 3, so x
 * counts usable bars rather than chart positions.
 */
using System;

namespace Charts {
    public class LR {
        float rslope;
        float rdisp;
        int rperiods;
        float rsdev;
        float rserr;
        /// <summary>
        /// Running sums from the last Regress; sx and sx2 sum the bar counters and their squares.
        /// </summary>
        int sx;
        int sx2;
        float sy;
        float sy2;
        float sxy;

        public float Displacement { get { return rdisp; } }
        public float Slope { get { return rslope; } }
        public int Periods { get { return rperiods; } }
        public float Stdev { get { return rsdev; } }
        public float Sterr { get { return rserr; } }

        /// <summary>
        /// Covers p1 through p2 inclusive. Example: closes 2, 4, 6 give n=3, sx=6, sy=12, sx2=14,
        /// sxy=28, so slope = (84-72)/(42-36) = 2 and displacement = (12-12)/3 = 0.
        /// </summary>
        public void Regress(ChartPlots plots, int p1,int p2) {
            int n = 0;
            sx = 0; sx2 = 0;
            sy = 0; sy2 = 0; sxy = 0;
            float y;
            while (p1 <=p2) {
                y = plots.getClose(p1);
                if (!float.IsNaN(y)) {
                    ++n;
                    sx += n;
                    sy += y;
                    sx2 += n * n;
                    sy2 += y * y;
                    sxy += y * n;
                }
                ++p1;
            }
            // With fewer than two usable bars both parts are 0 and the slope is NaN.
            rslope = (n * sxy - sx * sy) / (n * sx2 - sx * sx);
            rdisp = (sy - rslope * sx) / n;
            rperiods = n;
            float ym = sy / n;
            // d is the sum of squared deviations from the mean, so Stdev is the population
            // standard deviation.
            float d = sy2 - 2 * ym * sy + n * ym * ym;
            rsdev = (float)Math.Sqrt(d / n);
            float a = n * sy2 - sy * sy;
            float b = n * sxy - sx * sy;
            float c = n * sx2 - sx * sx;
            float e = a - b * b / c;
            // Standard error of the estimate; dividing by n*(n-2) needs at least three bars.
            rserr = (float)Math.Sqrt(e / (n * (n - 2)));

        }
        public float Raff(ChartPlots plots, int p1, int p2) {
            float ans = float.NaN;
            int n = 0;
            while (p1 < p2) {
                float h = plots.getHigh(p1);
                float l = plots.getLow(p1);
                float c = plots.getClose(p1);
                ++p1;
                if (float.IsNaN(c) ||
                    float.IsNaN(h) ||
                    float.IsNaN(l)) continue;
                ++n;
                c = rdisp + rslope * n;
                float d1 = h - c;
                float d2 = c - l;
                c = d1 > d2 ? d1 : d2;
                if (float.IsNaN(ans)) ans = c;
                else if (ans < c) ans = c;
            }
            return ans;
        }
    }
}
