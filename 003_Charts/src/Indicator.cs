/*
 * Provides a base for indicators that draw through renderers, plus three concrete indicators. The
 * base merges the renderers' ranges, forwards drawing, tips and dots with the chart's point
 * mapping, builds an edit dialog from parameters and renderer items, and saves or loads both as
 * XML. Each subclass owns its editable parameters and fills a values array in Compute from the
 * chart's F functions. That array is the one it passed to its renderer in the constructor, and
 * Compute reassigns its elements rather than calling SetValues again.
 */
using System;
using System.Drawing;
using System.Xml;

namespace Charts
{
	public abstract class Indicator : Plot
	{
		/// <summary>
		/// Recomputed on every access; the subclasses here build a new one-element array per call,
		/// so each loop iteration re-invokes GetRenderers.
		/// </summary>
		private IndicatorRenderer[] r { get { return GetRenderers(); } }
		
		public Indicator()
		{
		}

		/// <summary>
		/// Min and max stay NaN only when every renderer reports NaN; later NaNs are ignored once a
		/// value is set. E.g. ranges [2,5] and [1,NaN] give min 1 and max 5.
		/// </summary>
		public override void ComputeMinMax(int start, int end, bool comparing)
		{
			min = max = float.NaN;
			IndicatorRenderer[] renders = GetRenderers();
			float a, b;
			for(int i = 0; i < renders.Length; i++)
			{
				renders[i].ComputeMinMax(start, end, comparing);
				a = renders[i].Minimum;
				b = renders[i].Maximum;
				if(float.IsNaN(min))min = a;
				else if(!float.IsNaN(a) && a < min)min = a;
				if(float.IsNaN(max))max = b;
				else if(!float.IsNaN(b) && b > max)max = b;
			}
		}
		
		public override void Draw(Plotter d)
		{
			IndicatorRenderer[] renders = GetRenderers();
			for(int i = 0; i < renders.Length; i++)renders[i].Draw(d, getPoints());
		}
		
		/// <summary>
		/// Subclasses can override this to supply a different position-to-data mapping; the default
		/// uses the chart data's points.
		/// </summary>
		protected virtual int[] getPoints()
		{
			return chart.Data.Points;
		}
		
		public override void ShowTips(Plotter d, int p, int y)
		{
			int[] pts = getPoints();
			for(int i = 0; i < r.Length; i++)r[i].ShowTips(pts, d, p, y);
		}
		
		public override void DrawDot(Plotter d, Graphics g, int p)
		{
			int[] pts = getPoints();
			for(int i = 0; i < r.Length; i++)r[i].DrawDot(pts, d, g, p);
		}
		
		/// <summary>
		/// Returns -1 when the dialog is cancelled, 1 when parameters changed (after recomputing),
		/// 0 when only renderer settings changed, and 2 when the dialog was accepted with nothing
		/// changed.
		/// </summary>
		public override int Edit(Editor editor, int pnumber)
		{
			EditItem[] parms = GetParameters(pnumber);
			// Parameters take slot 0 as a single group only when there are any, which shifts the
			// renderer items to start at index np.
			int np = parms.Length == 0 ? 0 : 1;
			int nr = r.Length;
			EditItem[] items = new EditItem[nr + np];
			if(np > 0)items[0] = new EditGroupItems("Parameters", parms);
			for(int i = 0; i < nr; i++)items[np + i] = r[i].EditItems();
			if(editor.Edit(title, items))
			{
				int code = -1;

				if(np > 0 && items[0].ApplyChanges())
				{
					Compute();
					if(code < 0)code = 1;
				}

				for(int i = 0; i < nr; i++)
				{
					if(items[np + i].ApplyChanges())
					{
						if(code < 0)code = 0;
					}
				}
				return code < 0 ? 2 : code;
			}
			return -1;
		}

		/// <summary>
		/// Close, high and low come from the first renderer only, so at least one renderer is
		/// required.
		/// </summary>
		public override float getClose(int p)
		{
			return r[0].getClose(p);
		}

		public override float getHigh(int p)
		{
			return r[0].getHigh(p);
		}

		public override float getLow(int p)
		{
			return r[0].getLow(p);
		}

		/// <summary>
		/// Writes one parameters element, only if there are parameters, then one render element per
		/// renderer in renderer order; LoadAll matches render elements by that order.
		/// </summary>
		public override void SaveAll(XmlDocument doc, XmlNode node)
		{
			XMLItem[] ps = GetXMLItems();
			XmlNode n;
			int i;
			if(ps.Length > 0)
			{
				n = doc.CreateElement("parameters");
				for(i = 0; i < ps.Length; i++)ps[i].Add(doc, n);
				node.AppendChild(n);
			}
			int nr = r.Length;
			for(i = 0; i < nr; i++)
			{
				XMLItem[] xml = r[i].XMLItems();
				n = doc.CreateElement("render");
				for(int j = 0; j < xml.Length; j++)xml[j].Add(doc, n);
				node.AppendChild(n);
			}
		}
		/// <summary>
		/// Tags that are missing keep their current values. Render elements are matched to
		/// renderers by position, so any surplus on either side is ignored.
		/// </summary>
		public override void LoadAll(XmlNode node)
		{
			XMLItem[] ps = GetXMLItems();
			XmlNode n;
			int i;
			XmlNode x;
			if(ps.Length > 0)
			{
				n = node.SelectSingleNode("parameters");
				if(n != null)
				{
					for(i = 0; i < ps.Length; i++)
					{
						x = n.SelectSingleNode(ps[i].Tag);
						if(x != null)ps[i].SetText(x.InnerText);
					}
				}
			}
			int nr = r.Length;
			XmlNodeList ds = node.SelectNodes("render");
			for(i = 0; i < nr && i < ds.Count; i++)
			{
				XMLItem[] xml = r[i].XMLItems();
				n = ds[i];
				if(n != null)
				{
					for(int j = 0; j < xml.Length; j++)
					{
						x = n.SelectSingleNode(xml[j].Tag);
						if(x != null)xml[j].SetText(x.InnerText);
					}
				}
			}
		}

		protected abstract IndicatorRenderer[] GetRenderers();
		protected abstract EditItem[] GetParameters(int pnumber);
		protected abstract XMLItem[] GetXMLItems();
		/// <summary>
		/// Used as the edit dialog caption, and subclasses also build their line names and legend
		/// tooltips from it.
		/// </summary>
		protected string title = "Indicator";
	}


	/// <summary>
	/// Shows one line computed by chart.F.ult over three cycle lengths (defaults 7, 14 and 28),
	/// with a horizontal guide at 50.
	/// </summary>
	public class UltimateOscillator : Indicator
	{
		private EditableInteger period1;
		private EditableInteger period2;
		private EditableInteger period3;
		private LineStyleRenderer r;
		private HorizontalGuide[] hg;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name, lname;
		
		public UltimateOscillator()
		{
			period1 = new EditableInteger("First Cycle", 7);
			period2 = new EditableInteger("Second Cycle", 14);
			period3 = new EditableInteger("Third Cycle", 28);
			r = new LineStyleRenderer(Color.Red);
			hg = new HorizontalGuide[]{
				new HorizontalGuide(50, Color.Blue)
			};
			legends = new ChartLegend[]{new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname = "";
			title = "Ultimate Oscillator";
			r.SetValues(values);
			// Handing the guide array to the base lets DrawPlotsAndGuides draw the guide before
			// the line.
			hguides = hg;
		}
		
		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int p1 = period1.IntegerValue;
			int p2 = period2.IntegerValue;
			int p3 = period3.IntegerValue;
			values[0] = chart.F.ult(p1, p2, p3);
			// name labels the line for the renderer, while lname is the shorter legend caption,
			// e.g. ULTO(7,14,28) with the defaults.
			name = Format.printf("%s(%d,%d,%d)", title, p1, p2, p3);
			lname = Format.printf("ULTO(%d,%d,%d)", p1, p2, p3);
			r.SetNames(new string[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}
		/// <summary>
		/// Caption and colour are refreshed on every call, so the legend follows the latest Compute
		/// and the renderer's current colour.
		/// </summary>
		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{period1.EditItem, period2.EditItem, period3.EditItem};
		}
		protected override XMLItem[] GetXMLItems()
		{
			// These tags are what LoadAll looks up through each item's Tag, so renaming one
			// orphans settings that were already saved.
			return new XMLItem[]{period1.XMLItem("period1"), period2.XMLItem("period2"), period3.XMLItem("period3")};
		}
	}



	/// <summary>
	/// Shows one line from chart.F.swing driven by a decimal limit move (default 3), with no
	/// horizontal guides.
	/// </summary>
	public class SwingIndex : Indicator
	{
		private EditableDecimal lmove;
		private LineStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name, lname;
		
		public SwingIndex()
		{
			lmove = new EditableDecimal("Limit Move", 3m);
			r = new LineStyleRenderer(Color.Red);
			legends = new ChartLegend[]{new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{new ChartLegendSpan()};
			values = new float[1][];
			name = "";
			lname = "";
			title = "Swing Index";
			r.SetValues(values);
		}
		
		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			float lm = (float)lmove.DecimalValue;
			values[0] = chart.F.swing(lm);
			name = Format.printf("%s(%f)", title, lm);
			lname = Format.printf("SWING(%f)", lm);
			r.SetNames(new string[]{name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}
		
		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{lmove.EditItem};
		}
		protected override XMLItem[] GetXMLItems()
		{
			return new XMLItem[]{lmove.XMLItem("limit")};
		}
	}

	/// <summary>
	/// Shows a band from two series, the period high and period low (default period 8), so values
	/// has two slots and SetNames gets the same name for both.
	/// </summary>
	public class PriceChannel : Indicator
	{
		private EditableInteger period;
		private BandStyleRenderer r;
		private ChartLegend[] legends;
		private ChartLegendSpan[] legendSpan;
		private float[][] values;
		private string name, lname;
		
		public PriceChannel()
		{
			period = new EditableInteger("Period", 8);
			r = new BandStyleRenderer(Color.Red);
			legends = new ChartLegend[]{new ChartLegend()};
			legendSpan = new ChartLegendSpan[]{new ChartLegendSpan()};
			values = new float[2][];
			name = "";
			lname = "";
			title = "Price Channel";
			r.SetValues(values);
		}
		
		public override void SetChart(Chart chart)
		{
			this.chart = chart;
			r.SetChart(chart);
		}
		
		public override void Compute()
		{
			int p = period.IntegerValue;
			F f = chart.F;
			values[0] = f.pricechannelhigh(p);
			values[1] = f.pricechannellow(p);
			name = Format.printf("%s(%d)", title, p);
			lname = Format.printf("PCHN(%d)", p);
			r.SetNames(new string[]{name, name});
		}

		protected override IndicatorRenderer[] GetRenderers()
		{
			return new IndicatorRenderer[]{r};
		}

		public override int LegendsCount()
		{
			return legends.Length;
		}
		public override ChartLegend[] Legends()
		{
			legendSpan[0].Caption = lname;
			legendSpan[0].Color = r.Color;
			legends[0].SetLegendsSpan(legendSpan);
			legends[0].Tooltip = title;
			return legends;
		}

		protected override EditItem[] GetParameters(int pnumber)
		{
			return new EditItem[]{period.EditItem};
		}
		protected override XMLItem[] GetXMLItems()
		{
			return new XMLItem[]{period.XMLItem("period")};
		}
	}
}
