/*
 * Exercises the chart library in three ways: indicator math over a fixed six-bar daily series,
 * loading daily and intraday prices over HTTP with a split adjustment, and a chart's XML save and
 * load round trip. Series builds a fresh ChartData each time by posting the rows, firing updates
 * and aggregating, so no test shares mutable bars with another. Init sets up the shared data
 * directories once through a static field, and tests that touch files call it first.
 */
using System;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using Charts;
using Xunit;

namespace Tests.Charts003
{
	/// <summary>A symbol served by the chart data stand-in (stubs/chart-server, 127.0.0.1:8096).</summary>
	class ServerSymbol : ChartSymbol
	{
		/// <summary>
		/// Each URL is this base plus a query. The symbol answers with fixed values, and its token
		/// 101 is the one the split test looks up in the corporate action list.
		/// </summary>
		public const string Url = "http://127.0.0.1:8096/";
		public string GetEODURL(int pos) { return Url + "eod?sym=DEMO&pos=" + pos; }
		public string GetIntradayURL(int seq) { return Url + "intraday?sym=DEMO&seq=" + seq; }
		public ChartSymbol GetSymbol(Form form) { return this; }
		public bool CAAllowed() { return true; }
		public int CAToken() { return 101; }
		public string GetNameForSavedFile() { return "DEMO"; }
		public string GetEODFileName() { return "DEMO.csv"; }
		public bool IsNSEStock() { return true; }
		public int GetToken() { return 101; }
		public int GetVenue() { return 1; }
		/// <summary>
		/// The two placeholders are filled by the caller with the date and then the token, going by
		/// the query names.
		/// </summary>
		public string GetIntradayHistoryURI() { return Url + "history?date={0}&token={1}"; }
		public string GetIntradayFileName() { return "DEMO.bin"; }
	}

	public class ChartsTests
	{
		/// <summary>
		/// Each row holds a D-prefixed date, then open, high, low, close and volume. For example,
		/// row four has high 12, low 10 and close 11, and the last column gives OBV its 200, 150,
		/// 100, 300 and 250 steps.
		/// </summary>
		static readonly string[] rows = { "D20200601,10,11,9,10,100", "D20200602,10,12,10,11,200", "D20200603,11,13,11,12,150",
			"D20200604,12,12,10,11,100", "D20200605,11,14,11,13,300", "D20200608,13,15,12,14,250" };

		/// <summary>
		/// The period is set before the rows are posted, and Aggregate runs after FireUpdates to
		/// fill the Close and Volume arrays that the indicators read. Points then maps one point to
		/// each of the six rows.
		/// </summary>
		static ChartData Series()
		{
			ChartData cd = new ChartData();
			cd.Period = Periods.P1d;
			cd.PostEODData(rows, rows.Length);
			cd.FireUpdates(false);
			cd.Aggregate();
			cd.Points = new int[] { 0, 1, 2, 3, 4, 5 };
			return cd;
		}

		// Closes 10 11 12 11 13 14; values worked by hand.
		[Fact]
		public void IndicatorsMatchHandWorkedValues()
		{
			F f = new F(Series());
			// For the three-bar SMA, index 2 is (10+11+12)/3 = 11 and index 5 is (11+13+14)/3 =
			// 12.6667. Index 1 has fewer than three closes, so it is NaN, as checked below.
			Assert.Equal(11f, f.sma(f.Close, 3)[2], 3);
			Assert.Equal(12.6667f, f.sma(f.Close, 3)[5], 3);
			// The EMA is seeded with 11 at index 2, and alpha is 2/(3+1) = 0.5. So e3 = 0.5·11 +
			// 0.5·11 = 11, e4 = 0.5·13 + 0.5·11 = 12 and e5 = 0.5·14 + 0.5·12 = 13.
			float[] e = f.ema(f.Close, 3);
			Assert.Equal(new float[] { 11, 11, 12, 13 }, new float[] { e[2], e[3], e[4], e[5] });
			Assert.Equal(80f, f.stoch(3, 1)[5], 3);                  // (14-10)/(15-10)
			// The seed is the mean of the first three true ranges, which is 2. The next values are
			// (2·2+2)/3 = 2, then (2·2+3)/3 = 2.3333, then (2·2.3333+3)/3 = 2.5556.
			Assert.Equal(2.5556f, f.atr(3)[5], 3);                   // TR 2,2,2,2,3,3 Wilder-smoothed
			Assert.Equal(new float[] { 0, 200, 350, 250, 550, 800 }, f.obv(f.Close));
			Assert.True(float.IsNaN(f.sma(f.Close, 3)[1]));

			// RSI(3) through the chart's own indicator class, as the indicators menu adds it.
			Chart chart = new Chart();
			chart.Data = Series();
			// The period is changed by editing the saved parameters XML and loading it back, the
			// same path a saved chart takes.
			Plot rsi = chart.AddIndicator("RelativeStrengthIndex");
			Assert.NotNull(rsi);
			XmlDocument doc = new XmlDocument();
			XmlElement n = doc.CreateElement("plot"); doc.AppendChild(n);
			rsi.SaveAll(doc, n);
			n.SelectSingleNode("parameters/period").InnerText = "3";
			rsi.LoadAll(n);
			rsi.Compute();
			chart.TimeScale = new int[] { 1, 2, 3, 4, 5, 6 };
			chart.Start = 0; chart.End = 6;
			chart.DrawRange();
			// The close changes are +1 +1 −1 +2 +1. At bar 3 the average gain is 2/3 and the
			// average loss is 1/3, so RS = 2 and RSI = 66.667. Wilder smoothing then gives
			// gain/loss of 10/9 and 2/9 (RSI 83.333) and 29/27 and 4/27 (RSI 87.879).
			Assert.Equal(66.667f, rsi.getClose(3), 2);
			Assert.Equal(83.333f, rsi.getClose(4), 2);
			Assert.Equal(87.879f, rsi.getClose(5), 2);
		}

		/// <summary>
		/// Caches the directory so that InitOnce and ChartDirectories.Init run only on the first
		/// call.
		/// </summary>
		static string dir;
		static string Init()
		{
			if (dir != null) return dir;
			dir = Tests.CATests.InitOnce();
			ChartDirectories.Init(dir);
			return dir;
		}

		// The stand-in serves a 1:2 split on 2020-06-08 (001's CA file) and daily and intraday prices.
		[Fact]
		public void LoadsEodAndIntradayFromServerAdjustedForSplit()
		{
			Init();
			// Checks that the split action for token 101 is present before any prices are read.
			Assert.Contains(CA.CAActions.List(101), a => a.action == "S" && a.date == 20200608);
			ChartData cd = new ChartData();
			cd.Symbol = new ServerSymbol();
			cd.Period = Periods.P1d;
			cd.ReadAll();
			cd.Aggregate();
			Assert.Equal(7, cd.Close.Length);
			// The bar before the split is adjusted 1:2, so price 109 becomes 54.5 and volume 1100
			// becomes 2200. Bar 6 comes after the split and keeps its price.
			Assert.Equal(54.5f, cd.Close[4], 3);      // 109 before the split, halved
			Assert.Equal(2200f, cd.Volume[4], 3);     // 1100 doubled
			Assert.Equal(56.5f, cd.Close[6], 3);      // after the split: unchanged
			// ReadAll also wrote the seven daily rows to the local file named by GetEODFileName.
			Assert.Equal(7, ChartDirectories.LoadEODData("DEMO.csv").Length);   // cached locally

			// Three intraday records arrive, so Seq becomes 3. Re-aggregating at 15 minutes then
			// folds them into one bar with the first open, the highest high, the lowest low and
			// the last close.
			DataReader.ReadIntraday(cd);
			Assert.Equal(3, cd.Seq);
			cd.Intraday = true;
			cd.Period = Periods.P15m;
			cd.Aggregate();
			Assert.Equal(1, cd.Close.Length);          // 09:15, 09:20, 09:25 in one 15-minute bar
			Assert.Equal(55f, cd.Open[0], 3);
			Assert.Equal(56.2f, cd.High[0], 3);
			Assert.Equal(54.8f, cd.Low[0], 3);
			Assert.Equal(56f, cd.Close[0], 3);
		}

		[Fact]
		public void SavesAndLoadsChartWithNoteOverlayAndIndicator()
		{
			Init();
			Chart chart = new Chart();
			chart.Data = Series();
			chart.TimeScale = new int[] { 1, 2, 3, 4, 5, 6 };
			chart.Start = 0; chart.End = 6;
			chart.AddOverlay("MovingAverage");
			chart.AddIndicator("RelativeStrengthIndex");
			chart.DrawRange();
			TrendLine t = new TrendLine(chart, chart.MainPanel.ChartPlots);
			// The trend line is given two points, times 2 and 5 with values 10.5 and 13.5. The
			// second point is what the round trip checks below.
			t.SetValues(new int[] { 2, 5 }, new float[] { 10.5f, 13.5f });
			chart.MainPanel.ChartPlots.AddNote(t);

			XmlDocument doc = new XmlDocument();
			XmlElement root = doc.CreateElement("chart"); doc.AppendChild(root);
			// False saves the whole chart. The call with true further down saves a template, which
			// keeps the panels and plots but drops the notes.
			chart.SaveAll(doc, root, false);
			ChartDirectories.SaveChart("DEMO", "mine", doc);

			Chart back = new Chart();
			back.Data = Series();
			back.LoadAll(ChartDirectories.LoadChart("DEMO", "mine").DocumentElement);
			XmlDocument again = new XmlDocument();
			XmlElement r2 = again.CreateElement("chart"); again.AppendChild(r2);
			back.SaveAll(again, r2, false);
			// There are two panels: the main one holds the moving average overlay and the note,
			// and the other holds the RSI indicator.
			Assert.Equal(2, r2.SelectNodes("panel").Count);
			Assert.NotNull(r2.SelectSingleNode("panel[@main='true']/plot[@name='MovingAverage']"));
			Assert.NotNull(r2.SelectSingleNode("panel[@main='false']/plot[@name='RelativeStrengthIndex']"));
			XmlNode note = r2.SelectSingleNode("panel[@main='true']/note[@name='TrendLine']");
			Assert.NotNull(note);
			Assert.Equal("5", note.SelectNodes("point/time")[1].InnerText);
			Assert.Equal("13.5", note.SelectNodes("point/value")[1].InnerText);

			// A template keeps the plots but not the note.
			XmlDocument tmpl = new XmlDocument();
			XmlElement r3 = tmpl.CreateElement("chart"); tmpl.AppendChild(r3);
			back.SaveAll(tmpl, r3, true);
			Assert.Null(r3.SelectSingleNode("panel/note"));
		}
	}
}
