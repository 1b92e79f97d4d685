using System;
using System.Threading;
using System.Windows.Forms;
using Charts;
using ChartControls.PlotControls;
using FlipChart;
using Tests.FlipChart018;
using Xunit;

namespace Tests.ChartControls002
{
	public class ChartControlsTests
	{
		// O H L C V; closes 10 11 12 11 13 14 as in 003's tests. 003's tests cover the averages, RSI,
		// stochastics, ATR and OBV; these are the families 002's menu adds on top.
		static F Series()
		{
			float[][] b = { new float[] { 10, 11, 9, 10, 100 }, new float[] { 10, 12, 10, 11, 200 }, new float[] { 11, 13, 11, 12, 150 },
				new float[] { 12, 12, 10, 11, 100 }, new float[] { 11, 14, 11, 13, 300 }, new float[] { 13, 15, 12, 14, 250 } };
			int n = b.Length; int[] t = new int[n], v = new int[n]; float[] o = new float[n], h = new float[n], l = new float[n], c = new float[n];
			for (int i = 0; i < n; i++) { t[i] = ChartTime.Time(2020, 6, 1 + i); o[i] = b[i][0]; h[i] = b[i][1]; l[i] = b[i][2]; c[i] = b[i][3]; v[i] = (int)b[i][4]; }
			ChartData cd = new ChartData();
			cd.Aggregate(Periods.P1d, n, t, o, h, l, c, v);
			return new F(cd);
		}

		[Fact]
		public void IndicatorFamiliesMatchHandWorkedValues()
		{
			F f = Series();
			// trend: Aroon(3) and Wilder's directional movement(2)
			Assert.Equal(new float[] { 100, 100 }, new float[] { f.aroon(3, true)[4], f.aroon(3, true)[5] });
			Assert.Equal(66.667f, f.aroon(3, false)[4], 2);          // lowest low 10 one bar back (the later of two)
			Assert.Equal(33.333f, f.aroon(3, false)[5], 2);
			Assert.Equal(40.909f, f.di(2, true)[5], 2);               // +DM 1.125 / TR 2.75, Wilder-smoothed
			Assert.Equal(4.545f, f.di(2, false)[5], 2);
			Assert.Equal(80f, f.dx(2)[5], 2);
			Assert.Equal(69.167f, f.adx(2)[5], 2);                    // DX 100 0 66.7 80 smoothed from bar 3
			Assert.Equal(59.583f, f.adxr(2)[5], 2);
			// oscillators
			Assert.Equal(84.6154f, f.cci(3)[5], 3);                   // TP 11 12.67 13.67 around their mean 12.44
			Assert.Equal(-20f, f.willr(3)[5], 3);
			Assert.Equal(60f, f.smi(3, 1, 1)[5], 3);                  // close 1.5 above mid 12.5 of a range of 5
			Assert.Equal(0.6667f, f.qstick(3, MA.SMA)[5], 3);
			Assert.Equal(0.463f, f.macd(f.Close, 2, 3)[5], 2);        // EMA2 13.463 - EMA3 13
			Assert.Equal(7.6923f, f.trix(f.Close, 1)[5], 3);
			// regression over closes 11 13 14
			Assert.Equal(14.1667f, f.linreg(f.Close, 3)[5], 3);
			Assert.Equal(0.40825f, f.stderr(f.Close, 3)[5], 3);
			Assert.Equal(7.1429f, f.fosc(f.Close, 3)[5], 3);          // forecast 13 made at bar 4
			Assert.Equal(0.75f, f.vhf(f.Close, 3)[5], 3);
			// volume and volatility
			Assert.Equal(new float[] { 0, 1, 2, 1, 3, 5 }, f.wad());
			Assert.Equal(58.333f, f.vosc(2, 3, MA.SMA, false)[5], 2);
			Assert.Equal(26.923f, f.vosc(2, 3, MA.SMA, true)[5], 2);
			Assert.Equal(44.444f, f.volchaikin(2, 2)[5], 2);         // EMA2 of H-L 2 -> 2.889
		}

		/// <summary>Answers the editor the menu item opens: the given values into its number boxes, then Ok.</summary>
		static void Answer(params decimal[] values)
		{
			System.Windows.Forms.Timer t = new System.Windows.Forms.Timer();
			t.Interval = 50;
			t.Tick += delegate {
				foreach (Form f in Application.OpenForms) {
					if (!(f is Editor)) continue;
					t.Stop();
					int k = 0;
					Action<Control> walk = null;
					walk = c => { foreach (Control x in c.Controls) { if (x is NumericUpDown && k < values.Length) ((NumericUpDown)x).Value = values[k++]; walk(x); } };
					walk(f);
					Button ok = null;
					Action<Control> find = null;
					find = c => { foreach (Control x in c.Controls) { if (x is Button && x.Text == "&Ok") ok = (Button)x; find(x); } };
					find(f);
					ok.PerformClick();
					return;
				}
			};
			t.Start();
		}

		static ToolStripMenuItem Item(ToolStripItemCollection items, string text)
		{
			foreach (ToolStripItem i in items) if (i.Text == text) return (ToolStripMenuItem)i;
			return null;
		}

		// 018's viewer is the host of 002's right-click menu: a moving average over the price through
		// its menu entry and editor, on the stand-in's daily bars.
		[Fact]
		public void MenuAddsAnOverlayComputedOnTheChart()
		{
			SynchronizationContext old = SynchronizationContext.Current;
			SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
			try {
				ChartViewer v = new ChartViewer();
				v.SetDummyData(new ServerSymbol());
				v.ChangePeriod(Periods.P1d);
				ServerSymbol sym = new ServerSymbol();
				sym.Target = v;
				v.SetSymbol(sym);
				ServerSymbol.Wait(() => v.Chart.Data == sym && sym.Close.Length == 7);   // closes 102 105 104 107 109 55 56.5

				ToolStripItemCollection menu = v.ContextMenuStrip.Items;
				Answer(3);
				Item(((OverlayMenu)Item(menu, "Overlays")).DropDownItems, "Moving Average").PerformClick();

				Plot[] main = v.Chart.MainPanel.ChartPlots.Plots.Items;
				MovingAverage ma = (MovingAverage)Array.Find(main, p => p is MovingAverage);
				Assert.Equal(73.5f, ma.getClose(6), 3);                // (109 + 55 + 56.5) / 3
				Assert.True(float.IsNaN(ma.getClose(1)));
				sym.Dispose();
			}
			finally { SynchronizationContext.SetSynchronizationContext(old); }
		}
	}
}
