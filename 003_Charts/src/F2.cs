using System;

namespace Charts
{
	/// <summary>
	/// The rest of the indicator calculations (those the 002 indicator menu lists and F.cs lacks),
	/// with the standard formula each name gives.
	/// </summary>
	public partial class F
	{
		/// <summary>Aroon up (or down): 100 * (p - bars since the highest high (lowest low) of the last p + 1 bars) / p.</summary>
		public float[] aroon(int p, bool up)
		{
			float[] h = High, l = Low; float[] r = nan(N);
			for (int i = p; i < N; i++) {
				int hi = i, lo = i;
				for (int k = i - p; k <= i; k++) { if (h[k] >= h[hi]) hi = k; if (l[k] <= l[lo]) lo = k; }
				r[i] = 100f * (p - (i - (up ? hi : lo))) / p;
			}
			return r;
		}
		/// <summary>(TP - SMA(TP)) / (0.015 * mean deviation of TP from that average).</summary>
		public float[] cci(int p)
		{
			float[] t = tp(), m = sma(t, p); float[] r = nan(N);
			for (int i = 0; i < N; i++) if (ok(m[i])) {
				float md = 0; for (int k = i - p + 1; k <= i; k++) md += Math.Abs(t[k] - m[i]);
				md /= p; r[i] = md == 0 ? 0 : (t[i] - m[i]) / (0.015f * md);
			}
			return r;
		}

		//== Wilder's directional movement

		/// <summary>+DI (plus) or -DI: 100 * Wilder-smoothed +DM (-DM) / Wilder-smoothed true range.</summary>
		public float[] di(int p, bool plus)
		{
			float[] h = High, l = Low, c = Close; float[] dm = nan(N), tr = nan(N);
			for (int i = 1; i < N; i++) {
				float up = h[i] - h[i - 1], dn = l[i - 1] - l[i];
				dm[i] = plus ? (up > dn && up > 0 ? up : 0) : (dn > up && dn > 0 ? dn : 0);
				tr[i] = Math.Max(h[i], c[i - 1]) - Math.Min(l[i], c[i - 1]);
			}
			float[] s = wilders(dm, p), t = wilders(tr, p);
			return map(i => t[i] == 0 ? 0 : 100 * s[i] / t[i]);
		}
		public float[] dx(int p)
		{
			float[] a = di(p, true), b = di(p, false);
			return map(i => a[i] + b[i] == 0 ? 0 : 100 * Math.Abs(a[i] - b[i]) / (a[i] + b[i]));
		}
		public float[] adx(int p) { return wilders(dx(p), p); }
		/// <summary>Average of today's ADX and the ADX p bars ago.</summary>
		public float[] adxr(int p) { float[] a = adx(p); return map(i => i < p ? float.NaN : (a[i] + a[i - p]) / 2); }

		//== regression

		/// <summary>Chande's forecast oscillator: percent difference of the price from the forecast made for it a bar earlier.</summary>
		public float[] fosc(float[] a, int p) { float[] t = tsf(a, p); float[] r = nan(a.Length); for (int i = 1; i < a.Length; i++) r[i] = 100 * (a[i] - t[i - 1]) / a[i]; return r; }
		/// <summary>Value of the least squares line at the last bar of each window.</summary>
		public float[] linreg(float[] a, int p) { float[] r = nan(a.Length); float s, e, q; for (int i = 0; i < a.Length; i++) if (regress(a, i, p, out s, out e, out q)) r[i] = e; return r; }
		/// <summary>Standard error of the estimate: sqrt(sum of squared distances from the regression line / (p - 2)).</summary>
		public float[] stderr(float[] a, int p)
		{
			float[] r = nan(a.Length); float s, e, q;
			for (int i = 0; i < a.Length; i++) if (p > 2 && regress(a, i, p, out s, out e, out q)) {
				double ss = 0; for (int k = 1; k <= p; k++) { double d = a[i - p + k] - (e - s * (p - k)); ss += d * d; }
				r[i] = (float)Math.Sqrt(ss / (p - 2));
			}
			return r;
		}

		//== momentum

		public float[] macd(float[] a, int s, int l) { float[] f = ema(a, s), g = ema(a, l); return map(i => f[i] - g[i]); }
		/// <summary>Moving average of close minus open.</summary>
		public float[] qstick(int p, int method) { float[] o = Open, c = Close; return mov(map(i => c[i] - o[i]), p, method); }
		/// <summary>Stochastic momentum index: 100 * double-smoothed distance of the close from the middle of the q-bar range / half the double-smoothed range.</summary>
		public float[] smi(int q, int r, int s)
		{
			float[] hh = hhv(High, q), ll = llv(Low, q), c = Close;
			float[] d = ema(ema(map(i => c[i] - (hh[i] + ll[i]) / 2), r), s), rg = ema(ema(map(i => hh[i] - ll[i]), r), s);
			return map(i => rg[i] == 0 ? 0 : 100 * d[i] / (rg[i] / 2));
		}
		/// <summary>One-bar percent change of a triple exponential average.</summary>
		public float[] trix(float[] a, int p) { float[] e = ema(ema(ema(a, p), p), p); float[] r = nan(a.Length); for (int i = 1; i < a.Length; i++) r[i] = 100 * (e[i] - e[i - 1]) / e[i - 1]; return r; }
		/// <summary>Vertical horizontal filter: (highest - lowest of p bars) / sum of the p absolute one-bar changes.</summary>
		public float[] vhf(float[] a, int p)
		{
			float[] hh = hhv(a, p), ll = llv(a, p); float[] r = nan(a.Length);
			for (int i = p; i < a.Length; i++) { float s = 0; for (int k = i - p + 1; k <= i; k++) s += Math.Abs(a[k] - a[k - 1]); r[i] = s == 0 ? 0 : (hh[i] - ll[i]) / s; }
			return r;
		}
		/// <summary>Williams' %R: -100 * (highest high - close) / (highest high - lowest low) over p bars.</summary>
		public float[] willr(int p) { float[] hh = hhv(High, p), ll = llv(Low, p), c = Close; return map(i => hh[i] == ll[i] ? 0 : -100 * (hh[i] - c[i]) / (hh[i] - ll[i])); }

		//== volatility and volume

		/// <summary>Chaikin's volatility: percent change over r bars of the p-bar EMA of high minus low.</summary>
		public float[] volchaikin(int p, int r) { float[] h = High, l = Low; return roc(ema(map(i => h[i] - l[i]), p), r, true); }
		/// <summary>Short minus long moving average of volume, in points or percent of the long one.</summary>
		public float[] vosc(int s, int l, int method, bool percent)
		{
			float[] a = mov(Volume, s, method), b = mov(Volume, l, method);
			return map(i => percent ? (a[i] - b[i]) * 100 / b[i] : a[i] - b[i]);
		}
		/// <summary>Williams' accumulation/distribution: running sum of close minus true low on up closes and close minus true high on down closes.</summary>
		public float[] wad()
		{
			float[] h = High, l = Low, c = Close; float[] r = new float[N]; float s = 0;
			for (int i = 1; i < N; i++) {
				if (c[i] > c[i - 1]) s += c[i] - Math.Min(l[i], c[i - 1]);
				else if (c[i] < c[i - 1]) s += c[i] - Math.Max(h[i], c[i - 1]);
				r[i] = s;
			}
			return r;
		}
	}
}
