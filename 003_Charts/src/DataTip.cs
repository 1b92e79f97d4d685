/*
 * Shows one shared tooltip popup that lists text lines gathered through static calls. Callers call
 * Clear, then Add for each line; Add also tracks the widest measured width. ShowTips then sizes
 * the popup to that width and to one font height per line, plus a two-pixel margin on each side.
 * The paint code draws the lines top to bottom inside a one-pixel border.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Text;

namespace Charts
{
public class DataTip : Popup
{
	static Font font;
	static string[] tips;
	static int maxWidth;
	static int ntips;
	static DataTip tip;
	
    static DataTip()
    {
    	font = new Font("Tahoma", 9.0f, FontStyle.Regular);
		tips = new string[200];
		maxWidth = 0;   	
		ntips = 0; 
    	tip = new DataTip(); 
    	tip.CreateControl(); 
    }

	public static void Clear()
	{
		ntips = 0;
		maxWidth = 0;
	}	
	
	public static int Count
	{
		get
		{
			return ntips;
		}
	}
		
	public static void Add(string s)
	{
		tips[ntips++] = s;
		int w = TextRenderer.MeasureText(s, font).Width;
		if( w > maxWidth ) maxWidth = w;
	}

	public static void ShowTips(Control c, int x, int y)
	{
		tip.Width = 2 + maxWidth - 0 + 2;
		// For example, 3 lines with a 14-pixel font height give 2 + 42 + 2 = 46 pixels.
		tip.Height = 2 + ntips * font.Height + 2;
		tip.Invalidate();
		tip.ShowPopup(c, x, y);
	}
	
	public static void HideTips()
	{
		tip.Hide();
	}
		
	override protected void OnPaint(PaintEventArgs e)
    {
    	Graphics g = e.Graphics;
    	g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
    	Pen pen = SystemPens.InfoText;
    	g.FillRectangle(SystemBrushes.Info, this.ClientRectangle);
		g.DrawLine(pen, 0, 0, Width-1, 0);
		g.DrawLine(pen, Width-1, 0, Width-1, Height-1);
		g.DrawLine(pen, Width-1, Height-1, 0, Height-1);
		g.DrawLine(pen, 0, Height-1, 0, 0);
		int y = 2;
		for( int i = 0 ; i < ntips ; i++ )
		{
		    g.DrawString(tips[i], font, SystemBrushes.InfoText, 2, y);
		    y += font.Height;
		}
    }
}
}
