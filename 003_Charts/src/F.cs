/*
 * Computes indicator series from the chart data's open, high, low, close and volume arrays, each
 * result a new array indexed like the bars. Small helpers mark missing values with NaN, test
 * whether a window of p values is complete (full) and sum it. Most indicators chain these with the
 * averages (sma, ema, wilders, wma) and the least squares helper regress. A NaN inside a window
 * yields NaN, so each chained average moves the first valid bar later. The input arrays are only
 * read.
 */
using System;

namespace Charts
{
	/// <summary>
	/// Indicator calculations over the chart's aggregated prices. Every result has one value per
	/// bar of the data; bars before enough history give NaN.
	/// </summary>
	public partial class F
	{
		ChartData data;
		public F(ChartData data) { this.data = data; }

		public float[] Open { get { return data.Open; } }
		public float[] High { get { return data.High; } }
		public float[] Low { get { return data.Low; } }
		public float[] Close { get { return data.Close; } }
		public float[] Volume { get { return data.Volume; } }
		public int[] Points { get { return data.Points; } }
		/// <summary>
		/// Methods that loop to N index the other price fields too, so those must be at least as
		/// long as Close.
		/// </summary>
		int N { get { return data.Close.Length; } }

		/// <summary>Price field by Source index.</summary>
		public float[] this[int source]
		{
			// Median, typical and weighted prices are recomputed on each call; any source value
			// not listed falls back to Close.
			get {
				switch (source) {
				case Source.Open: return Open;
				case Source.High: return High;
				case Source.Low: return Low;
				case Source.Median: return mp();
				case Source.Typical: return tp();
				case Source.Weighted: return wc();
				case Source.Volume: return Volume;
				}
				return Close;
			}
		}

		static float[] nan(int n) { float[] r = new float[n]; for (int i = 0; i < n; i++) r[i] = float.NaN; return r; }
		/// <summary>
		/// Infinities from a division by zero count as missing, just like NaN.
		/// </summary>
		static bool ok(float v) { return !float.IsNaN(v) && !float.IsInfinity(v); }
		float[] map(Func<int, float> f) { int n = N; float[] r = new float[n]; for (int i = 0; i < n; i++) r[i] = f(i); return r; }
		/// <summary>
		/// No checks here; callers test the window with full first.
		/// </summary>
		static float sum(float[] a, int i, int p) { float s = 0; for (int k = i - p + 1; k <= i; k++) s += a[k]; return s; }
		/// <summary>True when a[i-p+1..i] all hold values.</summary>
		static bool full(float[] a, int i, int p) { if (p < 1 || i - p + 1 < 0) return false; for (int k = i - p + 1; k <= i; k++) if (!ok(a[k])) return false; return true; }

		//== moving averages

		public float[] sma(float[] a, int p) { float[] r = nan(a.Length); for (int i = 0; i < a.Length; i++) if (full(a, i, p)) r[i] = sum(a, i, p) / p; return r; }
		/// <summary>Seeded with the simple average of the first p values, then k = 2/(p+1).</summary>
		public float[] ema(float[] a, int p) { return smooth(a, p, 2f / (p + 1)); }
		/// <summary>
		/// Wilder's smoothing is an EMA with k = 1/p, slower than ema: p = 14 gives 0.071 against
		/// 0.133.
		/// </summary>
		public float[] wilders(float[] a, int p) { return smooth(a, p, 1f / p); }
		/// <summary>
		/// For a = 1,2,3,4 with p = 3 and k = 0.5: r[2] = 2 (the seed), then r[3] = 2 + 0.5 * (4 -
		/// 2) = 3.
		/// </summary>
		float[] smooth(float[] a, int p, float k)
		{
			float[] r = nan(a.Length);
			float prev = float.NaN;
			for (int i = 0; i < a.Length; i++) {
				// Until seeded, each bar retries a full window, so a NaN before the seed pushes
				// the start past it.
				if (!ok(prev)) { if (full(a, i, p)) prev = r[i] = sum(a, i, p) / p; continue; }
				// After seeding, a missing input repeats the previous value instead of breaking
				// the line.
				if (ok(a[i])) prev = r[i] = prev + k * (a[i] - prev); else r[i] = prev;
			}
			return r;
		}
		public float[] wma(float[] a, int p)
		{
			float[] r = nan(a.Length);
			// Weights run p down to 1 on the newest to oldest values and total p(p+1)/2: for 1,2,3
			// with p = 3, (3*3 + 2*2 + 1*1) / 6 = 2.33.
			float w = p * (p + 1) / 2f;
			for (int i = 0; i < a.Length; i++) if (full(a, i, p)) { float s = 0; for (int k = 0; k < p; k++) s += a[i - k] * (p - k); r[i] = s / w; }
			return r;
		}
		/// <summary>
		/// Method values not listed below give a simple average.
		/// </summary>
		public float[] mov(float[] a, int p, int method)
		{
			switch (method) {
			case MA.EMA: return ema(a, p);
			case MA.WMA: return wma(a, p);
			case MA.TSMA: return tsf(a, p);
			// p = 10 averages over 5 then 6 bars; p = 9 over 5 then 5.
			case MA.TMA: return sma(sma(a, (p + 1) / 2), p / 2 + 1);
			// The step k is scaled by |CMO|/100: zero momentum holds the average still, while 100
			// gives a plain EMA step; the first bar with both values starts it at the price.
			case MA.VMA: {	// variable: an EMA whose speed follows the 9-bar Chande momentum
				float[] c = cmo(a, 9); float[] r = nan(a.Length); float k = 2f / (p + 1); float prev = float.NaN;
				for (int i = 0; i < a.Length; i++) {
					if (!ok(c[i]) || !ok(a[i])) { r[i] = prev; continue; }
					float v = Math.Abs(c[i]) / 100f;
					prev = r[i] = ok(prev) ? k * v * a[i] + (1 - k * v) * prev : a[i];
				}
				return r; }
			case MA.VAMA: {	// volume adjusted: sum(a*v)/sum(v)
				float[] v = Volume; float[] r = nan(a.Length);
				// A window with zero total volume gives NaN.
				for (int i = 0; i < a.Length && i < v.Length; i++) if (full(a, i, p)) { float s = 0, sv = 0; for (int k = i - p + 1; k <= i; k++) { s += a[k] * v[k]; sv += v[k]; } r[i] = sv == 0 ? float.NaN : s / sv; }
				return r; }
			}
			return sma(a, p);
		}
		/// <summary>
		/// e is NaN for its first p - 1 bars and e2 for p - 1 more, so with p = 3 the result starts
		/// at index 4.
		/// </summary>
		public float[] dema(float[] a, int p) { float[] e = ema(a, p); float[] e2 = ema(e, p); float[] r = nan(a.Length); for (int i = 0; i < a.Length; i++) r[i] = 2 * e[i] - e2[i]; return r; }
		public float[] tema(float[] a, int p) { float[] e = ema(a, p); float[] e2 = ema(e, p); float[] e3 = ema(e2, p); float[] r = nan(a.Length); for (int i = 0; i < a.Length; i++) r[i] = 3 * e[i] - 3 * e2[i] + e3[i]; return r; }

		//== windows and arithmetic

		public float[] hhv(float[] a, int p) { float[] r = nan(a.Length); for (int i = 0; i < a.Length; i++) if (full(a, i, p)) { float m = a[i]; for (int k = i - p + 1; k < i; k++) m = Math.Max(m, a[k]); r[i] = m; } return r; }
		/// <summary>
		/// The scan starts from a[i] and checks the p - 1 earlier values.
		/// </summary>
		public float[] llv(float[] a, int p) { float[] r = nan(a.Length); for (int i = 0; i < a.Length; i++) if (full(a, i, p)) { float m = a[i]; for (int k = i - p + 1; k < i; k++) m = Math.Min(m, a[k]); r[i] = m; } return r; }
		/// <summary>
		/// The result is as long as the shorter input.
		/// </summary>
		public float[] add(float[] a, float[] b) { float[] r = new float[Math.Min(a.Length, b.Length)]; for (int i = 0; i < r.Length; i++) r[i] = a[i] + b[i]; return r; }
		public float[] div(float[] a, float d) { float[] r = new float[a.Length]; for (int i = 0; i < r.Length; i++) r[i] = a[i] / d; return r; }
		/// <summary>Moves values n bars later; the result is n longer so the last values reach past the data.</summary>
		public float[] fshift(float[] a, int n) { float[] r = nan(a.Length + n); for (int i = 0; i < a.Length; i++) r[i + n] = a[i]; return r; }
		/// <summary>Data index per time position, continued n positions past the last bar into the margin; other empty positions get fill.</summary>
		public int[] shift(int[] pts, int n, int fill)
		{
			// Negative entries mark positions without a bar.
			int[] r = new int[pts.Length];
			int lastp = -1;
			// lastp is the last position that has a bar, or -1 when none does.
			for (int i = 0; i < pts.Length; i++) if (pts[i] >= 0) lastp = i;
			// With pts = 0,1,2,-1,-1,-1 and n = 2 the result is 0,1,2,3,4,fill; gaps before lastp
			// also get fill.
			for (int i = 0; i < pts.Length; i++) {
				if (pts[i] >= 0) r[i] = pts[i];
				else if (lastp >= 0 && i > lastp && i - lastp <= n) r[i] = pts[lastp] + (i - lastp);
				else r[i] = fill;
			}
			return r;
		}
		public float[] stdev(float[] a, int p)
		{
			float[] r = nan(a.Length); float[] m = sma(a, p);
			// Population deviation (divided by p): for 2,4 with p = 2 the mean is 3 and the result
			// is sqrt(2/2) = 1.
			for (int i = 0; i < a.Length; i++) if (ok(m[i])) { float s = 0; for (int k = i - p + 1; k <= i; k++) s += (a[k] - m[i]) * (a[k] - m[i]); r[i] = (float)Math.Sqrt(s / p); }
			return r;
		}
		/// <summary>Least squares line over a[i-p+1..i] at x = 1..p; fills slope, value at p and r squared.</summary>
		static bool regress(float[] a, int i, int p, out float slope, out float end, out float r2)
		{
			slope = end = r2 = float.NaN;
			// With p below 2 the denominator d would be zero.
			if (p < 2 || !full(a, i, p)) return false;
			// Doubles keep the sums of squares from losing precision.
			double sx = 0, sy = 0, sxx = 0, sxy = 0, syy = 0;
			for (int k = 1; k <= p; k++) { double y = a[i - p + k]; sx += k; sy += y; sxx += k * k; sxy += k * y; syy += y * y; }
			double d = p * sxx - sx * sx;
			double b = (p * sxy - sx * sy) / d;
			double c = (sy - b * sx) / p;
			slope = (float)b; end = (float)(c + b * p);
			double dy = p * syy - sy * sy;
			// For 2,4,6 with p = 3: d = 6, b = 2, c = 0, end = 6, and r2 = 144 / (6 * 24) = 1; a
			// flat window (dy = 0) also gets 1.
			r2 = dy == 0 ? 1f : (float)((p * sxy - sx * sy) * (p * sxy - sx * sy) / (d * dy));
			return true;
		}
		public float[] linearregslope(float[] a, int p) { float[] r = nan(a.Length); float s, e, q; for (int i = 0; i < a.Length; i++) if (regress(a, i, p, out s, out e, out q)) r[i] = s; return r; }
		/// <summary>Time series forecast: the regression line carried one bar ahead.</summary>
		public float[] tsf(float[] a, int p) { float[] r = nan(a.Length); float s, e, q; for (int i = 0; i < a.Length; i++) if (regress(a, i, p, out s, out e, out q)) r[i] = e + s; return r; }
		public float[] rsquared(float[] a, int p) { float[] r = nan(a.Length); float s, e, q; for (int i = 0; i < a.Length; i++) if (regress(a, i, p, out s, out e, out q)) r[i] = q; return r; }

		//== prices

		public float[] mp() { float[] h = High, l = Low; return map(i => (h[i] + l[i]) / 2); }
		public float[] tp() { float[] h = High, l = Low, c = Close; return map(i => (h[i] + l[i] + c[i]) / 3); }
		/// <summary>
		/// The close is counted twice.
		/// </summary>
		public float[] wc() { float[] h = High, l = Low, c = Close; return map(i => (h[i] + l[i] + 2 * c[i]) / 4); }
		public float[] pricechannelhigh(int p) { return hhv(High, p); }
		public float[] pricechannellow(int p) { return llv(Low, p); }
		/// <summary>
		/// Percent change from the first value; a first value of 0 gives infinities or NaN.
		/// </summary>
		public float[] per(float[] a) { float b = a.Length > 0 ? a[0] : 0; float[] r = new float[a.Length]; for (int i = 0; i < a.Length; i++) r[i] = (a[i] - b) * 100 / b; return r; }

		//== momentum

		public float[] roc(float[] a, int p, bool percent) { float[] r = nan(a.Length); for (int i = p; i < a.Length; i++) r[i] = percent ? (a[i] - a[i - p]) * 100 / a[i - p] : a[i] - a[i - p]; return r; }
		/// <summary>
		/// 100 means unchanged over p bars; the first p bars are NaN.
		/// </summary>
		public float[] mo(float[] a, int p) { float[] r = nan(a.Length); for (int i = p; i < a.Length; i++) r[i] = a[i] * 100 / a[i - p]; return r; }
		/// <summary>Wilder's RSI over changes m bars apart (m = 1 gives the RSI).</summary>
		public float[] rmi(float[] a, int p, int m)
		{
			int n = a.Length; float[] up = nan(n), dn = nan(n);
			// The first m bars stay NaN, so with m = 1 and p = 14 the first value lands at index
			// 14.
			for (int i = m; i < n; i++) { float d = a[i] - a[i - m]; up[i] = d > 0 ? d : 0; dn[i] = d < 0 ? -d : 0; }
			float[] u = wilders(up, p), w = wilders(dn, p); float[] r = nan(n);
			// No movement at all gives the neutral 50.
			for (int i = 0; i < n; i++) if (ok(u[i]) && ok(w[i])) r[i] = u[i] + w[i] == 0 ? 50 : 100 * u[i] / (u[i] + w[i]);
			return r;
		}
		public float[] rsi(float[] a, int p) { return rmi(a, p, 1); }
		public float[] cmo(float[] a, int p)
		{
			float[] r = nan(a.Length);
			// Changes +2 and -1 give 100 * (2 - 1) / 3 = 33.3; no change gives 0.
			for (int i = p; i < a.Length; i++) { float su = 0, sd = 0; for (int k = i - p + 1; k <= i; k++) { float d = a[k] - a[k - 1]; if (d > 0) su += d; else sd -= d; } r[i] = su + sd == 0 ? 0 : 100 * (su - sd) / (su + sd); }
			return r;
		}
		/// <summary>%K = 100 * sum(C - LLV(L,k)) / sum(HHV(H,k) - LLV(L,k)), both summed over the slowing bars.</summary>
		public float[] stoch(int k, int slowing)
		{
			float[] c = Close, hh = hhv(High, k), ll = llv(Low, k); int n = c.Length;
			float[] num = nan(n), den = nan(n), r = nan(n);
			for (int i = 0; i < n; i++) { num[i] = c[i] - ll[i]; den[i] = hh[i] - ll[i]; }
			// Only num is tested because den is NaN on exactly the same bars; a zero range gives
			// 100.
			for (int i = 0; i < n; i++) if (full(num, i, slowing)) { float d = sum(den, i, slowing); r[i] = d == 0 ? 100 : 100 * sum(num, i, slowing) / d; }
			return r;
		}
		public float[] oscp(int s, int l, int method, bool percent)
		{
			// Percent is taken relative to the long average.
			float[] a = mov(Close, s, method), b = mov(Close, l, method);
			return map(i => percent ? (a[i] - b[i]) * 100 / b[i] : a[i] - b[i]);
		}
		public float[] imi(int p)
		{
			float[] o = Open, c = Close; float[] r = nan(N);
			// All-flat bars in the window give 50.
			for (int i = p - 1; i < N; i++) { float u = 0, d = 0; for (int k = i - p + 1; k <= i; k++) { if (c[k] > o[k]) u += c[k] - o[k]; else d += o[k] - c[k]; } r[i] = u + d == 0 ? 50 : 100 * u / (u + d); }
			return r;
		}
		public float[] aroonosc(int p)
		{
			float[] h = High, l = Low; float[] r = nan(N);
			for (int i = p; i < N; i++) {
				int hi = i, lo = i;
				// Scans p + 1 bars; >= and <= pick the latest of equal extremes.
				for (int k = i - p; k <= i; k++) { if (h[k] >= h[hi]) hi = k; if (l[k] <= l[lo]) lo = k; }
				// p = 10 with the high 3 bars back and the low 10 back gives 70 - 0 = 70.
				r[i] = 100f * (p - (i - hi)) / p - 100f * (p - (i - lo)) / p;
			}
			return r;
		}
		public float[] pfe(float[] a, int p, int s)
		{
			float[] raw = nan(a.Length);
			for (int i = p; i < a.Length; i++) {
				// Each bar adds one unit of time to the path, so a straight move makes path equal
				// to the direct distance sqrt(d*d + p*p) and gives 100.
				double path = 0; for (int k = i - p + 1; k <= i; k++) path += Math.Sqrt((a[k] - a[k - 1]) * (a[k] - a[k - 1]) + 1);
				double d = a[i] - a[i - p]; double v = 100 * Math.Sqrt(d * d + p * p) / path;
				raw[i] = (float)(d < 0 ? -v : v);
			}
			// The EMA seeds once s raw values exist from index p.
			return ema(raw, s);
		}
		/// <summary>RSI-like index of the 10-bar standard deviation on up and down closes.</summary>
		public float[] rvi(int p)
		{
			float[] c = Close, sd = stdev(c, 10); int n = c.Length; float[] up = nan(n), dn = nan(n);
			// An unchanged close adds 0 to both sides.
			for (int i = 1; i < n; i++) if (ok(sd[i])) { up[i] = c[i] > c[i - 1] ? sd[i] : 0; dn[i] = c[i] < c[i - 1] ? sd[i] : 0; }
			float[] u = wilders(up, p), d = wilders(dn, p);
			// NaN inputs stay NaN, since NaN never equals 0.
			return map(i => u[i] + d[i] == 0 ? 50 : 100 * u[i] / (u[i] + d[i]));
		}
		/// <summary>Ultimate oscillator: 100 * (4 A1 + 2 A2 + A3) / 7, Ak = sum(BP) / sum(TR) over pk bars.</summary>
		public float[] ult(int p1, int p2, int p3)
		{
			float[] h = High, l = Low, c = Close; int n = N; float[] bp = nan(n), tr = nan(n), r = nan(n);
			// Buying pressure is the close above the true low; the first bar has no earlier close
			// and stays NaN.
			for (int i = 1; i < n; i++) { float lo = Math.Min(l[i], c[i - 1]); bp[i] = c[i] - lo; tr[i] = Math.Max(h[i], c[i - 1]) - lo; }
			for (int i = 0; i < n; i++) if (full(bp, i, p1) && full(bp, i, p2) && full(bp, i, p3))
				r[i] = 100 * (4 * sum(bp, i, p1) / sum(tr, i, p1) + 2 * sum(bp, i, p2) / sum(tr, i, p2) + sum(bp, i, p3) / sum(tr, i, p3)) / 7;
			return r;
		}
		/// <summary>
		/// p = 20 compares each close with the average from 11 bars earlier.
		/// </summary>
		public float[] dpo(int p) { float[] c = Close, m = sma(c, p); int sh = p / 2 + 1; float[] r = nan(N); for (int i = sh; i < N; i++) r[i] = c[i] - m[i - sh]; return r; }

		//== volatility and range

		public float[] tr() { float[] h = High, l = Low, c = Close; return map(i => i == 0 ? h[0] - l[0] : Math.Max(h[i], c[i - 1]) - Math.Min(l[i], c[i - 1])); }
		public float[] atr(int p) { return wilders(tr(), p); }
		public float[] mass(int p)
		{
			float[] hl = map(i => High[i] - Low[i]); float[] e1 = ema(hl, 9), e2 = ema(e1, 9); float[] ratio = map(i => e1[i] / e2[i]);
			// The ratio sits near 1 in steady ranges, so p = 25 hovers around 25.
			float[] r = nan(N); for (int i = 0; i < N; i++) if (full(ratio, i, p)) r[i] = sum(ratio, i, p); return r;
		}
		/// <summary>
		/// Zero volume gives NaN.
		/// </summary>
		public float[] marketfacindex() { float[] h = High, l = Low, v = Volume; return map(i => v[i] == 0 ? float.NaN : (h[i] - l[i]) / v[i]); }
		/// <summary>Highest high (top) or lowest low (bottom) of the last p bars, each carried forward on its regression slope.</summary>
		public float[] projbandtop(int p) { return projband(High, p, true); }
		public float[] projbandbot(int p) { return projband(Low, p, false); }
		float[] projband(float[] a, int p, bool top)
		{
			float[] sl = linearregslope(a, p); float[] r = nan(a.Length);
			// Each of the last p values is carried to bar i along the slope: highs 10,9,8 with
			// slope 1 project to 12,10,8, so the top is 12.
			for (int i = 0; i < a.Length; i++) if (ok(sl[i])) { float m = a[i]; for (int k = i - p + 1; k <= i; k++) { float v = a[k] + sl[i] * (i - k); m = top ? Math.Max(m, v) : Math.Min(m, v); } r[i] = m; }
			return r;
		}
		public float[] projosc(int p, int s)
		{
			float[] t = projbandtop(p), b = projbandbot(p), c = Close;
			// A zero-width band gives 50 before the EMA.
			return ema(map(i => t[i] == b[i] ? 50 : 100 * (c[i] - b[i]) / (t[i] - b[i])), s);
		}

		//== volume

		float clv(int i) { float h = High[i], l = Low[i], c = Close[i]; return h == l ? 0 : ((c - l) - (h - c)) / (h - l); }
		/// <summary>
		/// Starts at 0; each bar adds volume times a close location from -1 (at the low) to +1 (at
		/// the high), 0 when high equals low.
		/// </summary>
		public float[] ad() { float[] v = Volume; float[] r = new float[N]; float s = 0; for (int i = 0; i < N; i++) r[i] = s += clv(i) * v[i]; return r; }
		public float[] co() { float[] a = ad(), f = ema(a, 3), s = ema(a, 10); return map(i => f[i] - s[i]); }
		public float[] cmf(int p)
		{
			float[] v = Volume, m = map(i => clv(i) * v[i]); float[] r = nan(N);
			// Zero volume in the window gives 0.
			for (int i = p - 1; i < N; i++) { float sv = sum(v, i, p); r[i] = sv == 0 ? 0 : sum(m, i, p) / sv; }
			return r;
		}
		public float[] mfi(int p)
		{
			float[] t = tp(), v = Volume; float[] r = nan(N);
			// Bars with an unchanged typical price count on neither side; pos 200 and neg 100 give
			// 100 - 100/3 = 66.7, no negative flow gives 100.
			for (int i = p; i < N; i++) { float pos = 0, neg = 0; for (int k = i - p + 1; k <= i; k++) { float mf = t[k] * v[k]; if (t[k] > t[k - 1]) pos += mf; else if (t[k] < t[k - 1]) neg += mf; } r[i] = neg == 0 ? 100 : 100 - 100 / (1 + pos / neg); }
			return r;
		}
		/// <summary>
		/// Starts at 0 and adds volume on up closes, subtracts it on down closes.
		/// </summary>
		public float[] obv(float[] a) { float[] v = Volume; float[] r = new float[a.Length]; for (int i = 1; i < a.Length; i++) r[i] = r[i - 1] + (a[i] > a[i - 1] ? v[i] : a[i] < a[i - 1] ? -v[i] : 0); return r; }
		public float[] pvt(float[] a) { float[] v = Volume; float[] r = new float[a.Length]; for (int i = 1; i < a.Length; i++) r[i] = r[i - 1] + v[i] * (a[i] - a[i - 1]) / a[i - 1]; return r; }
		public float[] nvi(float[] a) { return vi(a, false); }
		public float[] pvi(float[] a) { return vi(a, true); }
		float[] vi(float[] a, bool positive)
		{
			// The index starts at 1000.
			float[] v = Volume; float[] r = new float[a.Length]; if (a.Length > 0) r[0] = 1000;
			// It moves only on bars where volume rose (positive) or fell (negative): 100 to 110
			// turns 1000 into 1100.
			for (int i = 1; i < a.Length; i++) r[i] = (positive ? v[i] > v[i - 1] : v[i] < v[i - 1]) ? r[i - 1] * (1 + (a[i] - a[i - 1]) / a[i - 1]) : r[i - 1];
			return r;
		}
		public float[] emv(int p, int method)
		{
			float[] h = High, l = Low, v = Volume; float[] raw = nan(N);
			// The midpoint move is divided by volume/10000 per unit of range; a zero range gives
			// 0.
			for (int i = 1; i < N; i++) { float box = h[i] == l[i] ? 0 : v[i] / 10000f / (h[i] - l[i]); raw[i] = box == 0 ? 0 : ((h[i] + l[i]) / 2 - (h[i - 1] + l[i - 1]) / 2) / box; }
			return mov(raw, p, method);
		}
		public float[] kvo()
		{
			float[] h = High, l = Low, c = Close, v = Volume; float[] vf = nan(N);
			// ptrend starts at 0, so the first bar always restarts cm from that bar's range.
			float cm = 0, pdm = 0; int ptrend = 0;
			for (int i = 1; i < N; i++) {
				// An unchanged sum counts as a down trend.
				int trend = h[i] + l[i] + c[i] > h[i - 1] + l[i - 1] + c[i - 1] ? 1 : -1;
				float dm = h[i] - l[i];
				// cm grows while the trend lasts and restarts from the previous and current ranges
				// when it flips.
				cm = trend == ptrend ? cm + dm : pdm + dm;
				vf[i] = cm == 0 ? 0 : v[i] * Math.Abs(2 * (dm / cm) - 1) * trend * 100;
				ptrend = trend; pdm = dm;
			}
			// vf[0] is NaN, so the EMAs seed from index 34 and 55.
			float[] f = ema(vf, 34), s = ema(vf, 55);
			return map(i => f[i] - s[i]);
		}

		//== Wilder's swing index; limit is the limit move

		public float[] swing(float limit)
		{
			float[] o = Open, h = High, l = Low, c = Close; float[] r = nan(N);
			for (int i = 1; i < N; i++) {
				float hc = Math.Abs(h[i] - c[i - 1]), lc = Math.Abs(l[i] - c[i - 1]), hl = h[i] - l[i], co = Math.Abs(c[i - 1] - o[i - 1]);
				// R depends on which of hc, lc and hl is largest.
				float R = hc >= lc && hc >= hl ? hc - lc / 2 + co / 4 : lc >= hc && lc >= hl ? lc - hc / 2 + co / 4 : hl + co / 4;
				float k = Math.Max(hc, lc);
				// A zero R or limit gives 0.
				r[i] = R == 0 || limit == 0 ? 0 : 50 * (c[i] - c[i - 1] + (c[i] - o[i]) / 2 + (c[i - 1] - o[i - 1]) / 4) / R * k / limit;
			}
			return r;
		}
		/// <summary>
		/// The running total stays level over NaN bars, including the first.
		/// </summary>
		public float[] aswing(float limit) { float[] s = swing(limit); float[] r = new float[s.Length]; float t = 0; for (int i = 0; i < s.Length; i++) r[i] = ok(s[i]) ? t += s[i] : t; return r; }
	}
}
