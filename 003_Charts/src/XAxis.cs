/*
 * Time axis strip drawn into an off-screen Canvas that OnPaint copies out. Redraw lays out ticks
 * for the width, then draws each mapped tick with a label, a second-row label where the day, month
 * or year changes from the previous tick, and short marks where positions have no time.
 */
namespace Charts
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	public class XAxis: Control
	{	private Chart chart;
		
		private Canvas b;
		bool crossDrawn = false;
		public XAxis(Chart chart)
		{	this.chart = chart;
			b = new Canvas();
			SetStyle(ControlStyles.AllPaintingInWmPaint,true);
			SetStyle(ControlStyles.ResizeRedraw,true);
			SetStyle(ControlStyles.UserPaint,true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer,true);
		}	
		protected override void OnResize (EventArgs e)
		{	
			base.OnResize (e);
			b.Resize(Width,Height);
			if(IsHandleCreated)
				Redraw();
		}		
		
		protected override void OnPaint (PaintEventArgs e)
		{	Graphics g = e.Graphics;
			b.Draw(g,0,0);
		}		

		public void Redraw()
		{	chart.XTicks.ComputeTicks(Width-1-ChartConfig.Pad-1);
			draw();
			Invalidate();
		}

		void draw()
		{	b.Clear(chart.BackgroundBrush);
			int h = ChartConfig.XAxisHeight; 
			int ox = ChartConfig.Pad+1;
			Pen pen = chart.BorderPen;
			XTicks xt = chart.XTicks;
			int [] xticks = xt.Ticks;
			string f = xt.Function;
			int [] xp = xt.Positions;	
			
			int ticks = xticks.Length;
			int pix = Width;
		
			
			//draw the limits
			b.DrawLine(pen, ox-1, 0, Width-1, 0);
			b.DrawLine(pen, ox-1, h, Width-1, h);
			// An empty label code leaves only the two border lines.
			if(f.Length < 1)
				return;
			crossDrawn = false;
			// Ticks go right to left so pix holds the x of the tick to the right, bounding the
			// label width; the rightmost label may run to Width.
			for(int i = ticks-1; i >= 0; i--)
			{	int t = chart.TimeScale[xp[i]];
				// A tick at a position with no time gets short marks instead of a label.
				if(t == 0)
				{	marginTicks(pen,xp[i]);
					continue;										
				}
				int prevtime = t;
				int x = ox+xticks[i];//screen position
				//draw
				b.DrawLine(pen,x,0,x,h);
				// The leftmost tick is compared with its own time, so for a positive time it gets
				// no second-row label.
				if(i > 0)
					prevtime = chart.TimeScale[xp[i-1]];				
				drawTime(t,x,pix-x,f,prevtime);
				pix = x;
			}	
			//	when no cross label was drawn in the loop,
			//	draw it at the center after ending.
			if(ticks > 0 && !crossDrawn)
				drawTime(chart.TimeScale[xp[0]], f);
		}
		void marginTicks(Pen pen, int p)
		{	int ox = ChartConfig.Pad+1;
			int end = chart.End;
			XTicks xt = chart.XTicks;
			// Marks every position from p up to chart.End, stopping at the right edge.
			while(p < end)
			{	int x = ox+xt.getX(p);
				if(x >= Width)
					return;
				b.DrawLine(pen,x,0,x,4);
				p++;
			}			
		}
		// x: starting position
		//width: width of the tick mark
		void drawTime(int t, int x, int width, string f, int tp)
		{	string s = "";
			// cross starts true when tp equals t; for m, D and W codes with a positive tp it is
			// recomputed by comparing the day, the year and month, or the year of the tick and the
			// previous tick.
			bool cross = tp == t;
			int tickday=0;
			int prevday=0;
			ChartDateTime dt = new ChartDateTime(t);
			
			switch(f[0])
			{	case 'm':
					s = dt.HHMM();
					if(tp > 0)
					{	tickday = t/86400;
						prevday = tp/86400;
						cross = tickday != prevday;
					}
					break;
				case 'D':
					s = dt.WeekDayName()+" "+dt.Day;
					if(tp > 0)
					{	tickday = ChartTime.YYYYMMDD(t)/100;
						prevday = ChartTime.YYYYMMDD(tp)/100;
						cross = tickday != prevday;
					}
					break;
				case 'W':
					s = dt.MonthName()+" "+dt.Day;
					if(tp > 0)
					{	tickday = ChartTime.YYYYMMDD(t)/10000;
						prevday = ChartTime.YYYYMMDD(tp)/10000;
						cross = tickday != prevday;
					}					
					break;

				case 'M':
					s = dt.MonthName()+"'"+dt.Year.ToString().Substring(2);
					if(tp > 0)
					{	tickday = ChartTime.YYYYMMDD(t)/10000;
						prevday = ChartTime.YYYYMMDD(tp)/10000;
						cross = tickday != prevday;
					}					
					cross = false;
					break;
				case 'Y':
					s = dt.Year.ToString();
					cross = false;
					break;
			}
			if(s.Length < 1)
				return;
			int w = b.StringWidth(s);
			// A label wider than the space up to the next tick is skipped, but its second-row
			// label can still be drawn.
			if(w <= width)			
				b.DrawString(chart.TextBrush,x+1,2,s);
			
			//the cross
			if(!cross)
				return;
			int h = ChartConfig.XAxisHeight;
			b.DrawLine(chart.BorderPen,x,h,x,2*h);
			s = "";
			switch(f[0])
			{	case 'm': s = dt.WeekDayName()+" "+dt.Day+","+dt.MonthName(); break;
				case 'D': s = dt.MonthName()+"'"+dt.Year.ToString().Substring(2); break;
				case 'M':
				case 'W': s = dt.Year.ToString(); break;
			}
			if(s.Length < 1)
				return;
			b.DrawString(chart.TextBrush,x+1,h+2,s);
			crossDrawn = true;
		}	
		void drawTime(int t, string f)
		{	string s = "";
			ChartDateTime dt = new ChartDateTime(t);
			int h = ChartConfig.XAxisHeight;
			
			switch(f[0])
			{	case 'm':
					s = dt.WeekDayName()+" "+dt.Day+","+dt.MonthName(); 
					break;
				case 'D':
					s = dt.MonthName()+" "+dt.Year.ToString().Substring(2);
					break;
				case 'W': s = dt.Year.ToString(); 
					break;
			}
			if(s.Length < 1)
				return;
			//place at center
			int x = (Width-b.StringWidth(s))/2;
			b.DrawString(chart.TextBrush,x+1,h+2,s);	
		}	
	}
}
