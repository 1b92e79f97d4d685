/*
 * Draws each visible bar as a high-low stick with a close tick to its right. The colour depends on
 * whether the bar closed above or below its open. Positions that map to no data are skipped, and a
 * bar with close equal to open takes its colour from the previous real close.
 */
using System.Drawing;

namespace Charts
{
	public class HLCRenderer : PricePlotRenderer
	{
		public override void Draw(Plotter d)
		{
			float[] close = price.PlotClose;
			if (close.Length < 1)return;
			float[] open = price.PlotOpen;
			float[] high = price.PlotHigh;
			float[] low = price.PlotLow;
			int[] pts = price.Points;
			int[] xp = d.XPixels;
			int st = d.Start;
			int end = d.End;
			int bw = d.BarWidth;
			float lw = bw > 4 ? 1.5f : 1.1f;
			Pen pu = colors.PenUp;
			Pen pd = colors.PenDown;
			pu.Width = lw;
			pd.Width = lw;
			float prev = 0;
			// Walks back from the window start to seed prev with the last real close before it, so
			// the first visible flat bar still has something to compare against; prev stays 0 if
			// there is no such bar.
			int p = st - 1;
			int i;
			while(p >= 0)
			{
				i = pts[p];
				if(i < 0)
				{
					p--;
					continue;
				}
				prev = close[i];
				break;
			}
			p = st;
			while(p < end)
			{
				i = pts[p];
				if(i < 0)
				{
					p++;
					continue;
				}
				int x = xp[p - st];
				int yt = d.getY(high[i]);
				int yb = d.getY(low[i]);
				int yc = d.getY(close[i]);
				if(close[i] > open[i])
				{
					d.DrawLine(pu, x, yt, x, yb);
					d.DrawLine(pu, x, yc, x + bw, yc);
				}
				else if(close[i] < open[i])
				{
					d.DrawLine(pd, x, yt, x, yb);
					d.DrawLine(pd, x, yc, x + bw, yc);
				}
				else
				{
					Pen pc = (close[i]) > prev ? pu : pd;
					d.DrawLine(pc, x, yt, x, yb);
					d.DrawLine(pc, x, yc, x + bw, yc);
				}
				prev = close[i];
				p++;
			}
			pu.Dispose();
			pd.Dispose();
		}

		public override void ShowTips(Plotter d, int p, int y)
		{
			int[] pts = price.Points;
			if(pts.Length <= p)return;
			int i = pts[p];
			if(i < 0)return;
			int yt = d.getY(price.PlotHigh[i]);
			int yb = d.getY(price.PlotLow[i]);
			
			// A tip is added only when the mouse y is within one pixel of the bar's high-to-low
			// pixel span.
			if(y >= yt - 1 && y <= yb + 1)AddDataTipValues(i);
		}
	}
}
