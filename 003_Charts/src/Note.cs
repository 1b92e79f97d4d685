/*
 * Provides the base for annotations drawn over the chart. It converts between pixels, values and
 * time positions through the chart and its plots, fills data tips, and handles selection and
 * redraw. It also offers geometry helpers for drawing rays and hit-testing lines, rays and points.
 * XML helpers store colours as text and look up tags, leaving the text they find in xmlvalue.
 */
using System;
using System.Drawing;
using System.Xml;

namespace Charts
{
	public abstract class Note
	{
		protected Chart chart;
		protected ChartPlots plots;
		protected bool selected;
		/// <summary>
		/// Set by XMLTagFound; read it right after a true result, because the next successful
		/// lookup overwrites it.
		/// </summary>
		protected string xmlvalue;
		public abstract void Draw(Plotter d);
		public abstract void ShowTips(Plotter d, int p, int y);
		public abstract bool Hit(int x, int y);
		public abstract void Edit(Editor editor);
		public abstract void Drag(int x, int y);
		public abstract bool IsAdjust();
		public abstract void SaveAll(XmlDocument doc, XmlNode node);
		public abstract void LoadAll(XmlNode node);
		public Note(Chart chart, ChartPlots plots)
		{
			this.chart = chart;
			this.plots = plots;
		}
		public ChartPlots Plots{get{return plots;}}
		protected int getY(float v)
		{
			return plots.getY(v);
		}
		
		protected int getX(int p)
		{
			return chart.XTicks.getX(p);
		}
		
		protected float YValue(int y)
		{
			return plots.YValue(y);
		}
		
		protected int XValue(int p)
		{
			return chart.TimeScale[p];
		}
		
		protected int XPosition(int dt)
		{
			return chart.XPosition(dt);
		}
		
		protected int XPositionHit(int x)
		{
			return chart.GetXPosition(x);
		}
		
		protected void AddDataTipValues(string name, int p)
		{
			int n = DataTip.Count;
			// Nothing is added if the tip already has content, so the first hit wins; date and
			// time are skipped when the time-scale entry is 0.
			if(n > 0)return;
			DataTip.Add(name);
			int[] ts = chart.TimeScale;
			if(ts[p] != 0)
			{
				DataTip.Add("Date: " + Format.Date(ts[p]));
				if(chart.Intraday)DataTip.Add("Time: " + Format.Time(ts[p]));
			}
		}
		
		protected void AddDataTipValues(string name, int p, float v)
		{
			int n = DataTip.Count;
			if(n > 0)return;
			DataTip.Add(name);
			int[] ts = chart.TimeScale;
			if(ts[p] != 0)
			{
				DataTip.Add("Date: " + Format.Date(ts[p]));
				if(chart.Intraday)DataTip.Add("Time: " + Format.Time(ts[p]));
			}
			DataTip.Add("Value: " + Format.Value(v));
		}
		
		public void ShowSelection(bool v)
		{
			selected = v;
			Refresh();
		}
		public void Refresh()
		{
			// A note attached to a plot panel redraws only that panel; a note without one redraws
			// the whole chart.
			if(plots != null)
			{
				plots.Redraw();
				plots.Refresh();
			}
			else chart.Redraw();
		}
		/// <summary>
		/// Draws from the left point through the right one to the right edge, and a vertical pair
		/// runs to the top or bottom edge. E.g. (10,100) and (20,80) on width 200 give slope -2, dx
		/// 190 and an end y of -280.
		/// </summary>
		protected void DrawRay(Plotter d, int x1, int y1, int x2, int y2, Color color)
		{
			if(x1 > x2)
			{
				int t = x1;
				x1 = x2;
				x2 = t;
				t = y1;
				y1 = y2;
				y2 = t;
			}
			if(x2 == x1)
			{
				if(y2 < y1)d.DrawLine(x1, y1, x2, 0, color);
				else d.DrawLine(x1, y1, x2, d.Height, color);
				return;
			}
			float sl = y2 - y1;
			sl /= x2 - x1;
			int dx = d.Width - x1;
			int dy = y1 + (int)(sl*dx);
			d.DrawLine(x1, y1, x1 + dx, dy, color);
		}
		
		protected bool hitLine(int x1, int y1, int x2, int y2, int x, int y)
		{
			if(x1 < x2 && (x < x1 || x > x2))return false;
			if(x2 < x1 && (x < x2 || x > x1))return false;
			// The magnitude of this cross product divided by the segment's larger extent bounds
			// the point's distance from the line, so a hit means less than about one pixel away.
			int prod = (y2 - y1)*(x - x1) - (x2 - x1)*(y - y1);
			if(prod < 0)prod = -prod;
			int x12 = x2 - x1;
			if(x12 < 0)x12 = -x12;
			int y12 = y2 - y1;
			if(y12 < 0)y12 = -y12;
			if(prod >= (y12 > x12 ? y12 : x12))return false;
			return true;
		}
		
		protected bool hitPoint(int x1, int y1, int xt, int yt)
		{
			return xt >= x1 - 2 && xt <= x1 + 2 && yt >= y1 - 2 && yt <= y1 + 2;
		}
		
		protected bool hitRay(int x1, int y1, int x2, int y2, int xt, int yt)
		{
			// swap them if they are inverted lines
			if(x1 > x2)
			{
				int t = x1;
				x1 = x2;
				x2 = t;
				t = y1;
				y1 = y2;
				y2 = t;
			}
			
			// Points more than 2 pixels left of the start are rejected. The ray is then tested as
			// a segment 3000 pixels wide, or 6000 pixels tall when it is vertical.
			if(xt < x1 - 2)return false;
			if(x2 == x1)
			{
				if(y2 > y1)return hitLine(x1, y1, x2, 6000, xt, yt);
				return hitLine(x1, y1, x2, -6000, xt, yt);
			}
			float sl = y2 - y1;
			sl /= x2 - x1;
			int dx = 3000;
			int dy = y1 + (int)(sl*dx);
			return hitLine(x1, y1, x1 + dx, dy, xt, yt);
		}
		
		protected XmlNode XMLNode(XmlDocument doc, string tag, string value)
		{
			XmlNode node = doc.CreateElement(tag);
			node.InnerText = value;
			return(node);
		}
		
		protected string Color2Text(Color color)
		{
			// Keeps only the RGB bits as decimal text and drops alpha; Text2Color turns it back
			// into an opaque colour, and non-numeric text makes Int32.Parse throw.
			return "" + (color.ToArgb() & 0xFFFFFF);
		}
		
		protected Color Text2Color(string v)
		{
			int c = Int32.Parse(v);
			int r = (c >> 16) & 0xFF;
			int g = (c >> 8) & 0xFF;
			int b = (c & 0xFF);
			return Color.FromArgb(r,g,b);
		}
		
		protected bool XMLTagFound(XmlNode n, string tag)
		{
			XmlNode node = n.SelectSingleNode(tag);
			if(node != null)
			{
				xmlvalue = node.InnerText;
				return true;
			}
			return false;
		}
	}
}
