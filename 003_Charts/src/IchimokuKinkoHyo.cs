/*
 * Computes the five Ichimoku lines from the chart's price series, scales them for display and
 * draws them over the price chart. Compute builds the raw series, and ComputeMinMax must follow
 * it: it derives the display copies (percent change from BasePrice when comparing), sets min and
 * max, and fills the dv, vv and pp tables that ShowTips, getClose, getHigh and getLow index by
 * series. The two span series use their own index map, senkouPoints, instead of the chart's
 * Points. Periods and colors are editable and are saved through XML items built in the
 * constructor.
 */
using System;
using System.Xml;
using System.Drawing;

namespace Charts {
	public class IchimokuKinkoHyo : Plot {
		
		public override 
		int LegendsCount() {
			return legends.Length;
		}
		
		public override 
		ChartLegend[] Legends() {
			return legends;
		}
		
		public override
		void SetChart(Chart chart) {
			this.chart = chart;
		}
		
		ChartLegend[] legends;
		ChartLegendSpan[] spans;
		
		public 
		IchimokuKinkoHyo() {
			legends = new ChartLegend[]{ new ChartLegend() };
			spans = new ChartLegendSpan[]{ new ChartLegendSpan() };
			spans[0].Caption = "Ichimoku";
			spans[0].Color = Color.Black;
			legends[0].SetLegendsSpan(spans);
			legends[0].EnableOverLays(true);
			legends[0].EnableCompare(true);
			legends[0].Tooltip = "Ichimoku Kinko Hyo";
			
			// Field initializers have already created the editable settings, so the XML list can
			// reference them here.
			SetXML();
		}
		
		EditableInteger cperiod = new EditableInteger("Turning Period", 9);
		EditableInteger speriod = new EditableInteger("Standard period", 26);
		EditableInteger span = new EditableInteger("Span B Period", 52);
		
		EditableColor conversion = new EditableColor("Tenkan Sen", Color.Goldenrod);
		EditableColor baseline = new EditableColor("Kijun Sen", Color.RoyalBlue);
		EditableColor spanA = new EditableColor("Senkou Span A", Color.LimeGreen);
		EditableColor spanB = new EditableColor("Senkou Span B", Color.DarkRed);
		
		EditableColor lag = new EditableColor("Chikou Span", Color.Black);
		float[] tenkansen = new float[0];
		float[] kijunsen = new float[0];
		float[] senkouA = new float[0];
		float[] senkouB = new float[0];
		float[] chikou = new float[0];
		
		float[] vtenkansen = new float[0];
		float[] vkijunsen = new float[0];
		float[] vsenkouA = new float[0];
		float[] vsenkouB = new float[0];
		float[] vchikou = new float[0];
		
		int[] senkouPoints = new int[0];
		float[][] dv = new float[5][];
		float[][] vv = new float[5][];
		int[][] pp = new int[5][];
		
		string[] names = new string[]{ "Tenkan Sen", "Kijun Sen", "Senkou Span A", "Senkou Span B", "Chikou Span" };
		
		public override 
		void Compute() {
			F f = chart.F;
			int period = cperiod.IntegerValue;
			// Tenkan and Kijun are midpoints of the highest high and lowest low over their
			// periods; for example, a high of 110 and a low of 90 give 100.
			tenkansen = f.div(f.add(f.hhv(f.High, period), f.llv(f.Low, period)), 2f);
			period = speriod.IntegerValue;
			kijunsen = f.div(f.add(f.hhv(f.High, period), f.llv(f.Low, period)), 2f);
			
			// Span A averages the two midpoint lines and span B is the span-period midpoint; both,
			// and the close used for Chikou, pass through fshift by the standard period.
			senkouA = f.fshift(f.div(f.add(tenkansen, kijunsen), 2f), speriod.IntegerValue);
			period = span.IntegerValue;
			senkouB = f.fshift(f.div(f.add(f.hhv(f.High, period), f.llv(f.Low, period)), 2f), speriod.IntegerValue);
			chikou = f.fshift(f.Close, speriod.IntegerValue);
			// The span lines are looked up through this copy of Points, shifted by the same
			// standard period.
			senkouPoints = f.shift(f.Points, speriod.IntegerValue, -1);
		}
		
		public override
		void ComputeMinMax(int start, int end, bool comparing) {
			int[] points = chart.Data.Points;
			// In compare mode every line is converted to percent change from BasePrice; otherwise
			// the display series are the raw arrays themselves.
			if(comparing) {
				vtenkansen = mkCompareData(points, tenkansen, start, end);
				vkijunsen = mkCompareData(points, kijunsen, start, end);
				vsenkouA = mkCompareData(senkouPoints, senkouA, start, end);
				vsenkouB = mkCompareData(senkouPoints, senkouB, start, end);
				vchikou = mkCompareData(points, chikou, start, end);
			} else {
				vtenkansen = tenkansen;
				vkijunsen = kijunsen;
				vsenkouA = senkouA;
				vsenkouB = senkouB;
				vchikou = chikou;
			}
			// NaN marks min and max as unset, so the first series with data sets them.
			min = max = float.NaN;
			MinMax(points, vtenkansen, start, end);
			MinMax(points, vkijunsen, start, end);
			MinMax(senkouPoints, vsenkouA, start, end);
			MinMax(senkouPoints, vsenkouB, start, end);
			MinMax(points, vchikou, start, end);
			
			// Table slots follow the order of names, and pp pairs each series with the index map
			// it is drawn with.
			dv[0] = tenkansen;
			dv[1] = kijunsen;
			dv[2] = senkouA;
			dv[3] = senkouB;
			dv[4] = chikou;
			vv[0] = vtenkansen;
			vv[1] = vkijunsen;
			vv[2] = vsenkouA;
			vv[3] = vsenkouB;
			vv[4] = vchikou;
			pp[0] = points;
			pp[1] = points;
			pp[2] = senkouPoints;
			pp[3] = senkouPoints;
			pp[4] = points;
		}
		
		/// <summary>
		/// Widens min and max with the non-NaN values of a over chart points start to end-1,
		/// skipping negative positions, which have no data. A series with no usable value in that
		/// range leaves min and max unchanged.
		/// </summary>
		void MinMax(int[] points, float[] a, int start, int end) {
			
			float localMin = float.NaN;
			float localMax = float.NaN;
			
			int[] time = chart.Data.Time;
			
			if(start >= end || time.Length < 1)
				return;
			
			bool first = true;
			for (int i = start; i < end; i++) {
				int pos = points[i];
				if(pos < 0)
					continue;
				float v = a[pos];
				if(float.IsNaN(v))
					continue;
				if(first) {
					localMin = localMax = v;
					first = false;
				} else {
					if(v < localMin) localMin = v;
					if(v > localMax) localMax = v;
				}
			}
			if(float.IsNaN(min))
				min = localMin;
			else if(!float.IsNaN(localMin))
				if(localMin < min)
					min = localMin;
			if(float.IsNaN(max))
				max = localMax;
			else if(!float.IsNaN(localMax))
				if(localMax > max)
					max = localMax;
		}
		
		/// <summary>
		/// Returns a NaN-filled array as long as the time axis, with only the visible positions
		/// filled; a base of 50 and a value of 55 give (55-50)*100/50 = 10. An empty range returns
		/// a zero-length array.
		/// </summary>
		float[] mkCompareData(int[] points, float[] d, int start, int end) {
			int[] time = chart.Data.Time;
			if(start >= end || time.Length < 1)
				return new float[0];

			float[] v = new float[time.Length];
			for (int i = 0; i < v.Length; i++) v[i] = float.NaN;
			float basePrice = chart.Data.BasePrice;
			for (int i = start; i < end; i++) {
				int pos = points[i];
				if(pos < 0)
					continue;
				v[pos] = (d[pos] - basePrice) * 100 / basePrice;
			}
			return v;
		}
		
		public override 
		void Draw(Plotter d) {
			int[] points = chart.Data.Points;
			
			// The cloud between the spans is drawn first, so the five lines are drawn after it.
			R.Kumo(d, senkouPoints, vsenkouA, vsenkouB, spanA.ColorValue, spanB.ColorValue);
			R.DrawLinePlot(vtenkansen, points, d, conversion.ColorValue);
			R.DrawLinePlot(vkijunsen, points, d, baseline.ColorValue);
			R.DrawLinePlot(vsenkouA, senkouPoints, d, spanA.ColorValue);
			R.DrawLinePlot(vsenkouB, senkouPoints, d, spanB.ColorValue);
			R.DrawLinePlot(vchikou, points, d, lag.ColorValue);
		}

		/// <summary>
		/// Both groups are applied before the result is chosen, so colors are kept even when
		/// parameters also changed. Returns 1 when a parameter changed, 0 for colors only, 2 when
		/// accepted without change and -1 when cancelled.
		/// </summary>
		public override
		int Edit(Editor editor, int pnumber) {
			EditItem param = new EditGroupItems("Parameters", new EditItem[]{ cperiod.EditItem, speriod.EditItem, span.EditItem });
			EditItem style = new EditGroupItems("Colors", new EditItem[] { conversion.EditItem, baseline.EditItem, spanA.EditItem, spanB.EditItem, lag.EditItem });
			
			EditItem[] items = new EditItem[]{ param, style };
			if(editor.Edit("Ichimoku", items)) {
				bool paramChanged = param.ApplyChanges();
				bool styleChanged = style.ApplyChanges();
				if(paramChanged)
					return 1;
				else if(styleChanged)
					return 0;
				else
					return 2;
			} else
				return -1;
		}
		
		/// <summary>
		/// For each line whose plotted y lies within 2 pixels of the cursor, adds its raw value
		/// rather than the percent value. The heading is added once, tracked by first, and date and
		/// time are added only when no earlier plot has written tips.
		/// </summary>
		public override void ShowTips(Plotter d, int p, int y) {
			bool first = false;
			for (int i = 0; i < names.Length; i++) {
				if(pp[i].Length <= p)
					continue;
				int pos = pp[i][p];
				if(pos < 0)
					continue;
				float v = vv[i][pos];
				if(float.IsNaN(v))
					continue;
				int py = d.getY(v);
				
				if(!(y >= py - 2 && y < py + 2))
					continue;

				if(!first) {
					int start = DataTip.Count;
					DataTip.Add("Ichimoku Kinko Hyo");
					first = true;
					if(start == 0) {
						int[] time = chart.TimeScale;
						// A zero time slot gets no date line.
						if(time[p] != 0) {
							DataTip.Add("Date: " + Format.Date(time[p]));
							if(chart.Intraday)
								DataTip.Add("Time: " + Format.Time(time[p]));
						}
					}
				}
				DataTip.Add(names[i] + ": " + Format.Value(dv[i][pos]));
			}
		}
		
		public override 
		void DrawDot(Plotter d, Graphics g, int p){
			int[] pnts = chart.Data.Points;
			R.DrawDot(vtenkansen, pnts, d, conversion.ColorValue, g, p);
			R.DrawDot(vkijunsen, pnts, d, baseline.ColorValue, g, p);
			R.DrawDot(vsenkouA, senkouPoints, d, spanA.ColorValue, g, p);
			R.DrawDot(vsenkouB, senkouPoints, d, spanB.ColorValue, g, p);
			R.DrawDot(vchikou, pnts, d, lag.ColorValue, g, p);
		}
		
		/// <summary>
		/// The close reported for this plot is the Kijun Sen value.
		/// </summary>
		public override
		float getClose(int p) {
			int pos = pp[1][p];
			if(pos < 0)
				return float.NaN;
			return dv[1][pos];
		}
		
		public override 
		float getHigh(int p) {
			// Highest raw value among the five lines at chart point p, or NaN when none has data
			// there.
			float h = float.NaN;
			for (int i = 0; i < 5; i++) {
				int pos = pp[i][p];
				if(pos < 0)
					continue;
				float v = dv[i][pos];
				if(float.IsNaN(v))
					continue;
				if(float.IsNaN(h))
					h = v;
				else if(v > h)
					h = v;
			}
			return h;
		}
		
		public override 
		float getLow(int p) {
			// Lowest raw value among the five lines at chart point p, or NaN when none has data
			// there.
			float l = float.NaN;
			for (int i = 0; i < 5; i++) {
				int pos = pp[i][p];
				if(pos < 0)
					continue;
				float v = dv[i][pos];
				if(float.IsNaN(v))
					continue;
				if(float.IsNaN(l))
					l = v;
				else if(v < l)
					l = v;
			}
			return l;
		}

		XMLItem[] xmls = new XMLItem[0];
		/// <summary>
		/// Tags under which each editable setting is saved and loaded.
		/// </summary>
		void SetXML() {
			xmls = new XMLItem[] { cperiod.XMLItem("turningperiod"), speriod.XMLItem("standardperiod"), span.XMLItem("spanperiod"),
					conversion.XMLItem("tenkansen"), baseline.XMLItem("kijunsen"), spanA.XMLItem("senkouspan1"), 
					spanB.XMLItem("senkouspan2"), lag.XMLItem("chikouspan") 
			};
		}
		
		public override
		void SaveAll(XmlDocument doc, XmlNode node) {
			for (int i = 0; i < xmls.Length; i++)
				xmls[i].Add(doc, node);
		}
		
		public override
		void LoadAll(XmlNode node) {
			// A missing tag leaves that setting at its current value.
			for (int i = 0; i < xmls.Length; i++) {
				XmlNode n = node.SelectSingleNode(xmls[i].Tag);
				if(n != null)
					xmls[i].SetText(n.InnerText);
			}
		}
	}
}
