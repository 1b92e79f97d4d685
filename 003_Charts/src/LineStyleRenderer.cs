/*
 * Draws one indicator series with a user-chosen plot style, line style, weight and color. The four
 * settings are exposed both as an edit group titled by the renderer name and as XML items. Draw
 * switches on the plot-style index, whose names are listed in pstyles, and plots values[0], the
 * series after any compare adjustment.
 */
using System.Drawing;

namespace Charts
{
	/// <summary>
	/// A renderer that provides plot styles, line styles, weight and color
	/// </summary>
	public class LineStyleRenderer:IndicatorRenderer
	{	// the arrays for the choices inside each list.
		static string[] pstyles={ "Invisible","Line","Bars","Dots" };
		/// <summary>
		/// Index 1, Line, is the default; the second constructor replaces it.
		/// </summary>
		EditablePlotStyle	pstyle=new EditablePlotStyle("Plot Style",1,pstyles);
		EditableLineStyle	lstyle=new EditableLineStyle("Line Style",0);
		EditableLineWeight	lweight=new EditableLineWeight("Line Weight",0);
		EditableColor		lcolor=new EditableColor("Line Color",Color.Red);
		string rname="Plot";

		public LineStyleRenderer(Color color)
		{
			lcolor.ColorValue=color;
		}
		public LineStyleRenderer(int style,Color color)
		{
			pstyle.PriceStyle=style;
			lcolor.ColorValue=color;
		}
		public void SetRendererName(string s)
		{
			rname=s;
		}
		public Pen Pen
		{
			get {
				Pen pen=new Pen(lcolor.ColorValue);
				// A new pen on each access; weight 0 gives a 1-pixel line.
				pen.Width=lweight.Weight+1;
				LineDashStyles.SetDashStyle(pen,lstyle.Style);
				return pen;
			}
		}
		public Brush Brush
		{
			get {
				return new SolidBrush(lcolor.ColorValue);
			}
		}
		public Color Color
		{
			get { return lcolor.ColorValue; }
			set { lcolor.ColorValue=value; }
		}
		public override EditItem EditItems()
		{
			string nm=rname;
			EditItem[] items={
				pstyle.EditItem,lstyle.EditItem,lweight.EditItem,lcolor.EditItem};
			return new EditGroupItems(nm,items);
		}
		public override XMLItem[] XMLItems()
		{
			XMLItem[] a={ pstyle.XMLItem("style"), lstyle.XMLItem("linestyle"),
				lweight.XMLItem("lineweight"),lcolor.XMLItem("color") };
			return a;
		}
		public override bool ApplyChanges(EditItem[] items)
		{
			return EditItem.ApplyChanges(items);
		}
		public override void Draw(Plotter d,int[] points)
		{
			switch(pstyle.PriceStyle) {
			case 0: break;
			case 1:
				R.DrawLinePlot(values[0],points,d,Pen,Brush);
				break;
			case 2:
				R.DrawBarsPlot(values[0],points,d,Brush);
				break;
			case 3:
				R.DrawDotsPlot(values[0],points,d,Brush);
				break;
			}
		}
		public override void DrawDot(int[] points,Plotter d,Graphics g,int p)
		{
			// Fills a 6-pixel circle centered on the slot's x and the value's y. A slot with no
			// point, past the series end or holding NaN draws nothing.
			int t=points[p];
			if(t < 0)
				return;
			if(t >= values[0].Length)
				return;
			float x=values[0][t];
			if(float.IsNaN(x))
				return;
			Brush brush=Brush;
			int y=d.getY(x);
			int xx=chart.XTicks.getX(p);
			g.FillEllipse(brush,xx-3,y-3,6,6);
			brush.Dispose();
		}
		public override float getClose(int p)
		{
			// p indexes the main data's points, which map display slots to value indexes; a
			// negative entry means no data at that slot.
			int[] points=chart.Data.Points;
			if(p >= points.Length)
				return float.NaN; 
			int n=points[p];
			if(n < 0)
				return float.NaN; 
			float x=values[0][n];
			return x;
		}
		/// <summary>
		/// A single-valued series has no separate high or low, so both return the plotted value.
		/// </summary>
		public override float getHigh(int p)
		{
			return getClose(p);
		}
		public override float getLow(int p)
		{
			return getClose(p);
		}
	}
}
