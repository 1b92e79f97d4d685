using System;
using System.Drawing;
using System.Windows.Forms;
namespace Charts
{
	/// <summary>
	/// Base for drawing tools that collect times.Length points. Points are kept as x index
	/// positions in times and as prices in values until AddNote turns them into a note. A tool with
	/// no points does nothing on the mouse.
	/// </summary>
	public class ChartTool:IChartTool
	{	protected ChartTools tools;
		protected Image image;
		protected Cursor cursor;
		protected int [] times = new int[0];
		protected float[] values = new float[0];
		protected int npoints = 0;
		protected ChartPlots plots = null;	
		protected string name;
		static protected Cursor line = Images.GetIconCursor("pencil.ico",0,14);
		protected float gannValue;
		protected int gannRaise;

		public ChartTool(ChartTools tools)
		{	this.tools = tools;			
		}
		
		protected void mkTool(string imgName, string tooltip)
		{	image = Images.Get(imgName);
			name = tooltip;			
		}
		void b_Click(object sender, EventArgs e)
		{	tools.ChangeTool(this);
		}

		public virtual ToolStripItem GetTool()
		{	ToolStripButton b = new ToolStripButton();
			b.Image = image;
			b.ToolTipText = name;
			b.Click += new EventHandler(b_Click);
			return b;
		}
		public virtual ToolStripMenuItem GetMenuItem()
		{	ToolStripMenuItem b = new ToolStripMenuItem();
			b.Text = name;
			b.Image = image;
			b.Click += new EventHandler(b_Click);
			return b;
		}
		/// <summary>
		/// Cross appears once the first point of a tool with more than two points is down. The
		/// pencil shows while a point is pending. Otherwise the tool's own cursor shows.
		/// </summary>
		public virtual Cursor GetToolCursor()
		{	if(times.Length > 2 && npoints == 1)
				return Cursors.Cross;
			return npoints > 0 ? line : cursor;
		}
		
		public Image GetImage()
		{	return image;
		}	
		public void Reset()
		{	npoints = 0;
		}
		public virtual void MousePressed(ChartPlots plots, int x, int y)
		{	
			if(times.Length < 1) return;
			int t = tools.Chart.GetXPosition(x);
			//	cannot record a press if chart time is not mapped in x index
			if(t < 0 || tools.Chart.TimeScale[t] == 0)
				return;
			//	start at first point
			if(npoints == 0)
				this.plots = plots;
			//	notice when we are about to do the last point
			if(npoints == times.Length-2 && plots == this.plots)
				plots.Capture = true;
			//	a point in a different panel than the active one is equivalent to a new start command
			if(plots != this.plots)
			{	npoints = 0;
				this.plots = plots;
			}
			//store the incomplete point
			if(times.Length > 1)
			{	if(t >= 0)
				{	times[npoints] = t; 
					values[npoints] = plots.YValue(y);
					npoints++;
				}
			}
		}
		public virtual void MouseReleased(ChartPlots plots, int x, int y)
		{	if(times.Length < 1) return;
			// The release only completes the tool when exactly one point is left and it is in the
			// same panel. For example, with two points, the press stores times[0] and the release
			// stores times[1], then AddNote runs. The tool returns to select even if the last
			// point fell on an unmapped time.
			if(plots == this.plots && npoints == times.Length-1)
			{	int t = tools.Chart.GetXPosition(x);
				//	cannot record a point if the chart time is not mapped in the time axis
				if(t >= 0 && tools.Chart.TimeScale[t] != 0)
				{	times[npoints] = t; 
					values[npoints] = plots.YValue(y);
					npoints++;
				}
				//	stop notifying last point
				if(plots.Capture)
					plots.Capture = false;
				//	end collection
				if(npoints == times.Length)
				{	AddNote(tools.Chart, plots);					
				}					
				//	return to base tool
				tools.ChangeToSelect();				
			}
		}
		public virtual void MouseMoved(ChartPlots plots, int x, int y)
		{	if(times.Length < 1) return;
			//	if incomplete, set the new incomplete point
			int t;
			// Overwrites slot npoints without advancing it, so the pending point follows the mouse
			// for the DrawToolItem preview.
			if(npoints < times.Length && plots.DisplayRectangle.Contains(x,y))
			{	t = tools.Chart.GetXPosition(x);
				//	cannot record a point if the chart time is not mapped in the time axis
				if(t >= 0)
				{	times[npoints] = t; 
					values[npoints] = plots.YValue(y);
				}
				this.plots = plots;
			}
		}
		public virtual void DrawToolItem(ChartPlots plots, Graphics g)
		{
		}
		virtual protected void AddNote(Chart chart, ChartPlots plots){}
		protected int getY(float v)
		{	return plots.getY(v);
		}
		protected int getX(int p)
		{	return tools.Chart.XTicks.getX(p);
		}
		protected int XValue(int p)
		{	return tools.Chart.TimeScale[p];
		}
		protected Pen LinePen
		{	get
			{	return tools.Chart.LinePen;		
			}
		}
		/// <summary>
		/// Extends the segment 6000 px past its start in the direction of (x2,y2), keeping the
		/// pixel slope. For example, (0,0)-&gt;(10,5) gives slope 0.5 and ends at (6000,3000).
		/// </summary>
		protected void drawRay(Graphics g, int x1, int y1, int x2, int y2)
		{	if(x2 == x1)
			{	//vertical line, no angle
				//send to above (or below) the chart
				if(y2 > y1)
					g.DrawLine(LinePen,x1,y1,x2,6000);
				else
					g.DrawLine(LinePen,x1,y1,x2,-6000);
			}
		
			else
			{	float slope = y2-y1;
				slope /= x2-x1;
				int x = x2 > x1 ? 6000 : -6000;
				int y = y1 + (int)(slope*x);
				g.DrawLine(LinePen,x1,y1,x1+x,y);
			}
		}
		/// <summary>
		/// Finds the first bar offset whose pixel width exceeds the box height, with this.plots
		/// already set. For example, with a 30 px height and bars 10 px apart, the loop stops at
		/// p+4 (40 &gt; 30), so gannRaise is 3. It is never below 1.
		/// </summary>
		protected void CalculateGann(int p, float v)
		{	//equal spaced time (x) and price (y) space
			//the box is 3.2*step high
			float step = plots.Plotter.Step;
			//	compute the value at the top of the box
			gannValue = v + 3.2F * step;
			//	compute the box height
			int gy = getY(gannValue) ;
			// Screen y grows downward, so the top of the box has the smaller y and height is
			// positive for a positive step.
			int height = getY(v) - gy;
			//	loop with increasing time start estimate until gann dist > height
			int t = p+1;
			int x1 = getX(p);
			int x2 = getX(t);
			while(x2-x1 <= height)
			{	t++;
				x2 = getX(t);
			}
			gannRaise = t-p-1;
			if(gannRaise <= 0)
				gannRaise = 1;
		}
	}
}
