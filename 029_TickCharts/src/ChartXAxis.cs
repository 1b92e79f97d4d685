/*
 * Time axis that builds a per-second time scale from tick timestamps and picks a tick interval of
 * 5, 15, 30 or 60 minutes. It draws labelled ticks into its own canvas and vertical grid lines
 * into a plot's canvas. compute must run after the control has its width, because redraw and
 * drawGrid use the start, end and interval it leaves; an interval of zero makes both draw nothing.
 */
using System.Drawing;
using System.Windows.Forms;


namespace TickCharts {
public class ChartXAxis : ChartControl {
	
	private int width, height;
	private ChartCanvas b;
	
	
	uint start, end, mins;
	uint[] ts = {};
	
	
	public ChartXAxis() {
		b = new ChartCanvas();
	}
	
	
	public override void reshaped(int w, int h) {
		width = w;
		height = h;
		
		b.reshape(w, h);
		b.clear();
	}
	
	
	protected override void paint(Graphics g) {
		b.draw(g, 0, 0);
	}
	
	
	public uint[] TimeScale {
		get { return ts; }
	}
	
	
	// compute time scale from time stamps
	public void compute(uint[] time) {
		mins = 0; // reset
		if (time.Length < 1) { ts = new uint[]{}; return; } // empty time
		
		// At most one tick per 40 pixels and never more than 10; an axis under 40 pixels wide gets
		// no scale.
		int nticks = width / 40;
		if (nticks>10) { nticks = 10; }
		if (nticks==0) { ts = new uint[]{}; return; }
		
		mins = (time[time.Length-1]-time[0])/60/(uint)nticks;
		
		// Example: a span from 34200 to 57600 seconds over 10 ticks gives 39 minutes, which rounds
		// up to 60. Each bound is strict, so a raw 5 becomes 15.
		if (mins<5) { mins=5; }
		else if (mins<15) { mins=15; }
		else if (mins<30) { mins=30; }
		else { mins=60; }
		
		mins*=60; // minutes to seconds
		
		// start is floored and end rounded up to a multiple of the interval, so ticks land on
		// whole steps; in the example, start is 32400 and end is 57600.
		start = time[0]    / mins * mins;
		end   = (time[time.Length-1] + mins-1) / mins * mins;
		
		// One entry per second from start to end inclusive, which is 25201 entries in the example;
		// the array's length is the x span.
		uint sz = end-start+1;
		ts = new uint[sz];
		
		for (uint i=0; i<sz; i++) {
			ts[i] = start+i;
		}
	}
	
	
	// draw vertical grid
	public void drawGrid(ChartCanvas b2, int h) {
		if (mins==0) {
			return;
		}
		
		for (uint t=start; t<end; t+=mins) {
			uint x = t-start;
			int px = getX((int)x);
			b2.drawLine(px, 0, px, h, 1, 0xC0C0C0);
		}
	}
	
	
	// convert from model to chart coordinate
	private int getX(int x) {
		int n = ts.Length;
		if (n<1) { return 0; }
		// Example: a 400-pixel axis with 25201 entries puts offset 3600 at pixel 57.
		return width * x / n;
	}
	

	public void redraw() {
		b.clear();
		
		if (mins==0) {
			return;
		}
		
		for (uint t=start; t<end; t+=mins) {
			uint x = t-start;
			int px = getX((int)x);
			b.drawLine(px, 0, px, height-4, 0);
			b.drawString(px+1, 0, fmt(t), 0);
		}
	}
	
	
	
	// convert timestamp to string (time of day, hh:mm)
	private string fmt(uint v) {
		v %= 86400;
		v /= 60;
		// Adding 100 and dropping the first digit pads to two digits: 34200 is 570 minutes, giving
		// 109 and 130, which become "09:30".
		uint hh = v / 60 + 100;
		uint mm = v % 60 + 100;
		string ret = "" + hh.ToString().Substring(1);
		ret += ":" + mm.ToString().Substring(1);
		return ret;
	}
	
}



} // TickCharts
