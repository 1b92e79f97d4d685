/*
 * Tool for a trend line shown with its angle: it gives the base tool two point slots, previews the
 * line, an equal-length horizontal and an arc between them, and on completion adds a
 * TrendLineByAngle note.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace Charts
{
	public class TrendLineByAngleTool:ChartTool
	{
		public TrendLineByAngleTool(ChartTools tools) : base(tools)
		{	cursor = Images.GetCursor("TA.cur");
			mkTool("ImgTA.png","Trend Line By Angle");
			times = new int[2];
			values = new float[2];
		}
		
		public override void DrawToolItem(ChartPlots plots, Graphics g)
		{	if(plots != this.plots)
				return;
			if(npoints < 1)
				return;
			// Point 1 follows the mouse until the second click, so the preview tracks the cursor.
			int x1 = getX(times[0]);
			int y1 = getY(values[0]);
			int x2 = getX(times[1]);
			int y2 = getY(values[1]);
			//	draw trend line
			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.DrawLine(LinePen, x1,y1,x2,y2);
			//	draw horizontal
			int diam = (int)Math.Sqrt((x2-x1)*(x2-x1)+(y2-y1)*(y2-y1));			
			g.DrawLine(LinePen, x1,y1,x1+diam,y1);

			//	draw arc
			drawAngle(g,diam,x1,y1,x2,y2);
		}
		protected override void AddNote(Chart chart, ChartPlots plots)
		{	if(npoints < 2)
				return;
			int [] x = new int[2];
			// Slots hold tick positions; XValue turns them into chart times before the note stores
			// them.
			x[0] = XValue(times[0]);
			x[1] = XValue(times[1]);
			TrendLineByAngle tla = new TrendLineByAngle(chart,plots);
			tla.SetValues(x,values);
			plots.AddNote(tla);
		}
		
		void drawAngle(Graphics g, int d, int x1, int y1, int x2, int y2)
		{	int diam = d/4;
			if(diam < 1) diam = 1;
			//	the (x1,y1), (x2,y2) triangle gives the angle where the arc starts and ends
			//	remember that the y axis is inverted
			float startAngle = 0F;
			float sweepAngle = 0F;
			int dx = x2-x1;
			int dy = y2-y1;
			// Angles run clockwise since y grows downward; in each quadrant the arc starts at the
			// line's direction and ends at 360, the rightward horizontal: dx=30, dy=-40 gives
			// about 53.1, so start 306.9, sweep 53.1.
			if(dx > 0 && dy < 0)
			{	float angle = (float)(Math.Atan2(-dy,dx)*180/Math.PI);
				startAngle = (360-angle);
				sweepAngle = angle;
			}
			else if(dx > 0 && dy > 0)
			{	float angle = (float)(Math.Atan2(dy,dx)*180/Math.PI);
				startAngle = angle;
				sweepAngle = (360-angle);
			}
			else if(dx < 0 && dy > 0)
			{	float angle = (float)(Math.Atan2(dy,-dx)*180/Math.PI);
				startAngle = 180-angle;
				sweepAngle = 180+angle;
			}
			else if(dx < 0 && dy < 0)
			{	float angle = (float)(Math.Atan2(-dy,-dx)*180/Math.PI);
				startAngle = 180+angle;
				sweepAngle = 180-angle;
			}
			else if(dx == 0 && dy < 0)
			{	startAngle = 270;
				sweepAngle = 90;
			}
			else if(dx == 0 && dy > 0)
			{	startAngle = 0;
				sweepAngle = 90;
			}
			else
			{	startAngle = 0;
				sweepAngle = 360;
			}
			g.DrawArc(LinePen,x1-diam,y1-diam,2*diam,2*diam,startAngle,sweepAngle);
		}
	}
}
