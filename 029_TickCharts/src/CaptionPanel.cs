/*
 * A custom-painted WinForms container that draws a gradient caption strip with text above a
 * bordered white area, and stretches its first child control to fill the space below the strip.
 * Painting and layout use the same geometry: a 1-pixel border and a 24-pixel strip that starts one
 * pixel down, so the child's top edge sits at y=25.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;


namespace TickCharts {


public class CaptionPanel : Control {
	
	/*
		 +-----------------+
		 | caption         |
		 |                 |
		 | content         |
		 +-----------------+
	*/
	
	
	private string caption;
	
	private Color border = Color.FromArgb(101, 147, 207);
	private Color capTop = Color.FromArgb(227, 239, 255);
	private Color capBottom = Color.FromArgb(175, 210, 255);
	private Color capText = Color.FromArgb(21, 66, 139);
	private Font capFont = new Font("Arial", 16f, FontStyle.Bold, GraphicsUnit.Pixel);
	
	
	/// <summary>
	/// Double buffering, with all painting done in WM_PAINT by user code, avoids flicker.
	/// ResizeRedraw repaints the whole control on every size change.
	/// </summary>
	public CaptionPanel() {
		SetStyle(ControlStyles.AllPaintingInWmPaint, true); 
		SetStyle(ControlStyles.ResizeRedraw, true);
		SetStyle(ControlStyles.UserPaint, true);
		SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
	}
	
	
	public string Caption {
		get { return caption; }
		// Invalidate makes the new text appear at the next paint.
		set { caption = value; Invalidate(); }
	}
	
	
	
	protected override void OnResize(System.EventArgs eventargs) {
		base.OnResize(eventargs);
		if (Controls.Count==0) { return; }
		// assume one child
		
		int cx = 1;
		int cy = 25;
		int cw = Width-2;
		int ch = Height-26;
		
		// For example, a 200x100 panel gives the child a 198x74 rectangle at (1,25), inside the
		// border and below the strip.
		Controls[0].SetBounds(cx, cy, cw, ch);
	}
	
	
	
	protected override void OnPaint(PaintEventArgs e) {
		Graphics g = e.Graphics;
		Rectangle R = ClientRectangle;
		g.FillRectangle(Brushes.White, R);
		
		Point p1 = new Point(R.Left, R.Top+1);
		Point p2 = new Point(R.Left, R.Top+24);
		Brush b = new LinearGradientBrush(p1, p2, capTop, capBottom);
		g.FillRectangle(b, R.Left+1, R.Top+1, R.Width-2, 24);
		b.Dispose();
		
		
		Pen p = new Pen(border);
		g.DrawRectangle(p, R.Left, R.Top, R.Width-1, R.Height-1);
		p.Dispose();
		
		b = new SolidBrush(capText);
		g.DrawString(caption, capFont, b, R.Left+4, R.Top+3);
		b.Dispose();
	}
	
}

} // TickCharts
