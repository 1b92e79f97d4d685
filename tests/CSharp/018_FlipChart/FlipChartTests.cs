using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using Charts;
using FlipChart;
using Xunit;

namespace Tests.FlipChart018
{
	/// <summary>A symbol of the chart data stand-in (stubs/chart-server, 127.0.0.1:8096), as the program gives one to the viewer.</summary>
	public class ServerSymbol : Symbol
	{
		const string Url = "http://127.0.0.1:8096/";
		public IDataReady Target;
		public string FirstPage = "";
		public List<string> Asked = new List<string>();
		public override void Load(bool intraday) { data = new Data("DEMO", intraday, this, 20); data.Load(); }
		public override void DataReady() { if (Target != null) Target.SetData(this); }
		public override string getEODURL() { return Url + "eod?sym=DEMO&pos=0"; }
		public override string getIntradayURL() { return FirstPage; }
		public override string getIntradayURL2(string cont) { lock (Asked) Asked.Add(cont); return Url + "intraday?sym=DEMO&seq=" + cont; }
		public override void Dispose() { if (data != null) data.Dispose(); }
		public int Count { get { return data == null ? 0 : data.Count; } }

		/// <summary>Pumps the UI thread (the loader reports back through it) until done or 10 s.</summary>
		public static void Wait(Func<bool> done)
		{
			for (int i = 0; i < 500 && !done(); i++) { Application.DoEvents(); Thread.Sleep(20); }
			Assert.True(done());
		}
	}

	public class FlipChartTests
	{
		// The viewer opens intraday (period 60); the symbol has no first page, so the day's records
		// come with the polls: from seq 0, then from the sequence number the stand-in sent back.
		[Fact]
		public void IntradayPollingAppendsRecordsAndRegroupsThemOnPeriodChange()
		{
			SynchronizationContext old = SynchronizationContext.Current;
			SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
			ServerSymbol sym = new ServerSymbol();
			try {
				ChartViewer v = new ChartViewer();
				sym.Target = v;
				v.SetSymbol(sym);
				ServerSymbol.Wait(() => { lock (sym.Asked) return sym.Asked.Contains("3") && v.Chart.Data == sym && sym.Close.Length == 3; });
				Assert.Equal("0", sym.Asked[0]);
				Assert.Equal(new float[] { 55.2f, 55.9f, 56f }, v.Chart.Data.Close);   // 09:15, 09:20, 09:25 one-minute bars
				Assert.Equal(15, v.Chart.TimeScale.Length - v.Chart.XMargin);    // the 09:15-09:29 half hour in minute slots

				v.ChangePeriod(Periods.P15m);     // still intraday: the same records regrouped
				Assert.Equal(new float[] { 55f, 56.2f, 54.8f, 56f }, new float[] { sym.Open[0], sym.High[0], sym.Low[0], sym.Close[0] });
				Assert.Single(sym.Close);
				Assert.Equal(3, sym.Count);       // a poll with nothing new adds no record
			}
			finally {
				sym.Dispose();
				SynchronizationContext.SetSynchronizationContext(old);
			}
		}
	}
}
