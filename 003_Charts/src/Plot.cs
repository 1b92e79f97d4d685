/*
 * Defines what every chart plot must do: compute values, report a min/max range, draw, show tips
 * and legends, edit, and save or load XML. It also holds the state all plots share. min and max
 * start as NaN until a ComputeMinMax implementation fills them.
 */
using System.Drawing;
using System.Xml;

namespace Charts
{
	public abstract class Plot
	{
		protected Chart chart;
		protected float min = float.NaN;
		protected float max = float.NaN;
		protected bool closable = true;
		protected bool compare = false;
		private ChartPanel panel;
		/// <summary>
		/// Empty by default so DrawPlotsAndGuides needs no null check; subclasses replace it with
		/// their own guides.
		/// </summary>
		protected HorizontalGuide[] hguides = new HorizontalGuide[0];
		public abstract void SetChart(Chart chart);
		public abstract void Compute();
		public abstract void ComputeMinMax(int start, int end, bool comparing);
		public abstract void Draw(Plotter d);
		public Chart Chart{get{return chart;}}
		public ChartPanel Panel{get{return panel;}set{panel = value;}}
		public abstract int LegendsCount();
		public abstract ChartLegend[] Legends();
		public abstract int Edit(Editor editor, int pnumber);
		public abstract void ShowTips(Plotter d, int p, int y);
		public bool Closable{get{return closable;}}
		public float Minimum{get{return min;}}
		public float Maximum{get{return max;}}
		public bool Compare{get{return compare;}}
		protected Plot()
		{
		}
		public abstract void DrawDot(Plotter d, Graphics g, int p);
		public abstract float getClose(int p);
		public abstract float getHigh(int p);
		public abstract float getLow(int p);
		public virtual void Dispose()
		{}
		public abstract void SaveAll(XmlDocument doc, XmlNode node);
		public abstract void LoadAll(XmlNode node);
		/// <summary>
		/// Guides are drawn first so the plot lands on top of them; comparing and basep are passed
		/// only to the guides.
		/// </summary>
		public void DrawPlotsAndGuides(Plotter d, bool comparing, float basep)
		{
			int n = hguides.Length;
			for(int i = 0; i < n; i++)hguides[i].Draw(d, comparing, basep);
			Draw(d);
		}
	}
}
