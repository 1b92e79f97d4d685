// Stand-in for the chart data server (no package gives it): an HttpListener on 127.0.0.1 that
// serves, from a price file it is given, the pages the chart readers parse:
//   /eod?sym=S&pos=N        daily CSV lines "DYYYYMMDD,open,high,low,close,volume" from line N, 100 a page
//   /intraday?sym=S&seq=N   'G' + six big-endian ints (time, open, high, low, close x10000, volume) from record N, "#G" + next seq
//   /history?date=D&token=T the same records for one past day
//   /ticks?sym=S&seq=N      'T', one byte, time, price x10000, cumulative quantity (big-endian ints) from trade N, "#T" + next seq
//   /ca /map /eqbe /times ?from=N   001's four files ("a|b|..." lines) from line N
//   /token?sym=S            the symbol's token (the number /history and 001's files know it by), nothing when unknown
// Price file lines: symbol,token,YYYYMMDD,HHMMSS(empty for a daily bar),open,high,low,close,volume
// Actions file (optional) lines: kind|line, kind being ca, map, eqbe or times.
// Times are seconds from 1980-01-01, as the charts' ChartTime counts them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;

partial class ChartServer
{
	class Bar { public string Sym; public int Token, Date, Time; public float O, H, L, C; public int V; }
	static List<Bar> bars = new List<Bar>();
	static Dictionary<string, List<string>> files = new Dictionary<string, List<string>>();

	static void Main(string[] args)
	{
		int port = 8096; string prices = null, actions = null;
		for (int i = 0; i + 1 < args.Length; i += 2) {
			if (args[i] == "--port") port = int.Parse(args[i + 1]);
			if (args[i] == "--prices") prices = args[i + 1];
			if (args[i] == "--actions") actions = args[i + 1];
		}
		foreach (string k in new[] { "ca", "map", "eqbe", "times" }) files[k] = new List<string>();
		foreach (string l in File.ReadAllLines(prices)) {
			string[] a = l.Split(',');
			if (a.Length < 9 || l.StartsWith("#")) continue;
			int d = int.Parse(a[2]);
			int t = a[3].Length == 0 ? -1 : int.Parse(a[3]);
			bars.Add(new Bar { Sym = a[0], Token = int.Parse(a[1]), Date = d, Time = t, O = F(a[4]), H = F(a[5]), L = F(a[6]), C = F(a[7]), V = int.Parse(a[8]) });
		}
		if (actions != null)
			foreach (string l in File.ReadAllLines(actions)) {
				int p = l.IndexOf('|');
				if (p > 0 && files.ContainsKey(l.Substring(0, p))) files[l.Substring(0, p)].Add(l.Substring(p + 1));
			}
		HttpListener h = new HttpListener();
		h.Prefixes.Add("http://127.0.0.1:" + port + "/");
		h.Start();
		Console.WriteLine("chart server on 127.0.0.1:" + port + ", " + bars.Count + " bars");
		while (true) {
			HttpListenerContext c = h.GetContext();
			try { Serve(c); } catch (Exception e) { Console.WriteLine(e.Message); c.Response.StatusCode = 500; }
			c.Response.Close();
		}
	}
	static float F(string s) { return float.Parse(s, System.Globalization.CultureInfo.InvariantCulture); }
	static string Q(HttpListenerRequest r, string k) { return r.QueryString[k] ?? ""; }
	static int QI(HttpListenerRequest r, string k) { int v; int.TryParse(Q(r, k), out v); return v; }

	static int Day(int yyyymmdd) { return (int)(new DateTime(yyyymmdd / 10000, yyyymmdd / 100 % 100, yyyymmdd % 100) - new DateTime(1980, 1, 1)).TotalDays; }
	static int Secs(Bar b) { return Day(b.Date) * 86400 + (b.Time < 0 ? 0 : b.Time / 10000 * 3600 + b.Time / 100 % 100 * 60 + b.Time % 100); }
	static void Put(MemoryStream m, int v) { m.WriteByte((byte)(v >> 24)); m.WriteByte((byte)(v >> 16)); m.WriteByte((byte)(v >> 8)); m.WriteByte((byte)v); }
	static int P(float v, int scale) { return (int)Math.Round(v * scale); }

	static void Serve(HttpListenerContext c)
	{
		HttpListenerRequest r = c.Request;
		string path = r.Url.AbsolutePath.Trim('/');
		MemoryStream m = new MemoryStream();
		string sym = Q(r, "sym");
		if (path == "eod") {
			List<Bar> d = bars.FindAll(b => b.Sym == sym && b.Time < 0);
			StringBuilder sb = new StringBuilder();
			for (int i = QI(r, "pos"), n = 0; i < d.Count && n < 100; i++, n++)
				sb.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "D{0},{1},{2},{3},{4},{5}\n", d[i].Date, d[i].O, d[i].H, d[i].L, d[i].C, d[i].V);
			byte[] t = Encoding.ASCII.GetBytes(sb.ToString()); m.Write(t, 0, t.Length);
		}
		else if (path == "intraday" || path == "history") {
			int date = QI(r, "date"), token = QI(r, "token");
			List<Bar> d = path == "intraday" ? bars.FindAll(b => b.Sym == sym && b.Time >= 0) : bars.FindAll(b => b.Token == token && b.Date == date && b.Time >= 0);
			int i = path == "intraday" ? QI(r, "seq") : 0;
			for (int n = 0; i < d.Count && n < 2000; i++, n++) {
				m.WriteByte((byte)'G'); Put(m, Secs(d[i]));
				Put(m, P(d[i].O, 10000)); Put(m, P(d[i].H, 10000)); Put(m, P(d[i].L, 10000)); Put(m, P(d[i].C, 10000)); Put(m, d[i].V);
			}
			if (path == "intraday") { m.WriteByte((byte)'#'); m.WriteByte((byte)'G'); Put(m, i); }
		}
		else if (path == "ticks") {
			List<Bar> d = bars.FindAll(b => b.Sym == sym && b.Time >= 0);
			int i = QI(r, "seq"), cum = 0;
			for (int k = 0; k < i && k < d.Count; k++) cum += d[k].V;
			for (int n = 0; i < d.Count && n < 2000; i++, n++) {
				cum += d[i].V;
				m.WriteByte((byte)'T'); m.WriteByte((byte)' '); Put(m, Secs(d[i])); Put(m, P(d[i].C, 10000)); Put(m, cum);
			}
			m.WriteByte((byte)'#'); m.WriteByte((byte)'T'); Put(m, i);
		}
		else if (path == "token") {
			Bar b = bars.Find(x => x.Sym == sym);
			byte[] t = Encoding.ASCII.GetBytes(b == null ? "" : b.Token + "\n"); m.Write(t, 0, t.Length);
		}
		else if (path == "WsSummary.asmx") Soap(c, m);
		else if (files.ContainsKey(path)) {
			List<string> l = files[path];
			StringBuilder sb = new StringBuilder();
			for (int i = QI(r, "from"); i < l.Count; i++) sb.Append(l[i]).Append('\n');
			byte[] t = Encoding.ASCII.GetBytes(sb.ToString()); m.Write(t, 0, t.Length);
		}
		else c.Response.StatusCode = 404;
		c.Response.ContentLength64 = m.Length;
		m.WriteTo(c.Response.OutputStream);
	}
}
