/*
 * Draws one candlestick per slot of the plotter's Start..End range from the price's plotted open,
 * high, low and close arrays, skipping slots whose point index is negative. It also adds data-tip
 * values when the cursor lies on a candle's high-low span.
 */
using System.Drawing;

namespace Charts
{
	/// <summary>
	/// A renderer that draws candles for Price Colors.
	/// </summary>
	public class CandlesRenderer:PricePlotRenderer
	{
		public override void Draw(Plotter d)
		{
			float[] close=price.PlotClose;
			if (close.Length < 1)
				return;
			float[] open=price.PlotOpen;
			float[] high=price.PlotHigh;
			float[] low=price.PlotLow;
			int[] pts=price.Points;
			int[] xvs=d.XPixels;
			int start=d.Start;
			int end=d.End;
			int barw=d.BarWidth;
			float penw=barw > 4? 1.5f : 1.1f;
			Pen penup=colors.PenUp;
			Pen pendn=colors.PenDown;
			Brush brushup=colors.BrushUp;
			Brush brushdn=colors.BrushDown;
			penup.Width=penw;
			pendn.Width=penw;
			bool fillup=colors.FillUp;
			bool filldn=colors.FillDown;
			float last=0;
			int i,n;
			// Seed the previous close from the nearest valid slot before the range, so a flat
			// first candle can still be colored by direction.
			for(i=start-1; i>=0; --i) {
				n=pts[i];
				if(n < 0)
					continue;
				last=close[n];
				break;
			}
			for(i=start; i < end; ++i) {
				n=pts[i];
				if(n < 0)
					continue;
				int xv=xvs[i-start];
				int y0=d.getY(open[n]);
				int y1=d.getY(high[n]);
				int y2=d.getY(low[n]);
				int yc=d.getY(close[n]);
				if(y0 > yc) {	// green (up)
					// The body is barw<<1 wide and centered on xv, so barw 3 spans xv-3 to xv+3.
					// One wick runs from the high to the body edge and the other from the other
					// body edge to the low.
					d.DrawLine(penup,xv,y1,xv,yc);
					d.DrawLine(penup,xv,y0,xv,y2);
					if(fillup)
						d.FillRectangle(brushup,xv-barw,yc,(barw<<1),y0-yc);
					d.DrawRectangle(penup,xv-barw,yc,(barw<<1),y0-yc);
				}
				else if(y0 < yc) {	// red (down)
					d.DrawLine(pendn,xv,y1,xv,y0);
					d.DrawLine(pendn,xv,yc,xv,y2);
					if(filldn)
						d.FillRectangle(brushdn,xv-barw,y0,(barw<<1),yc-y0);
					d.DrawRectangle(pendn,xv-barw,y0,(barw<<1),yc-y0);
				}
				else {
					// Open and close fall on the same pixel, so draw the high-low line with an
					// open tick to the left and a close tick to the right. The color comes from
					// the real open and close values when they differ, otherwise from the move
					// since the previous close.
					Pen q=close[n] > last? penup : pendn;
					if(open[n] != close[n])
						q=close[n] > open[n]? penup : pendn;
					d.DrawLine(q,xv,y1,xv,y2);
					d.DrawLine(q,xv,y0,xv-barw,y0);
					d.DrawLine(q,xv,yc,xv+barw,yc);
				}
				last=close[n];
			}
			penup.Dispose();
			pendn.Dispose();
			brushup.Dispose();
			brushdn.Dispose();
		}
		public override void ShowTips(Plotter d,int p,int y)
		{
			int[] pts=price.Points;
			if(pts.Length <= p)
				return;
			int n=pts[p];
			if(n < 0)
				return;
			int yh=d.getY(price.PlotHigh[n]);
			int yl=d.getY(price.PlotLow[n]);
			// Hit only within the high-low pixel span, widened by one pixel on each side.
			if(y < yh-1 || y > yl+1)
				return;
			AddDataTipValues(n);
		}
	}
}
