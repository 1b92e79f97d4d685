/*
 * Builds small 12x12 button images once, in the static constructor, and hands out the same shared
 * bitmaps through its properties. These are close and overflow buttons in a normal and a flash
 * colour pair, plus a drop-down arrow. The shared background is a rounded rectangle with radius 2,
 * filled with a vertical gradient and outlined in black. Glyphs are drawn on top with lines or
 * single pixels.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Charts
{
public class Visuals
	{
	private static Bitmap closeButton = new
		Bitmap(12,12,PixelFormat.Format32bppArgb);
	private static Bitmap fcloseButton = new
		Bitmap(12,12,PixelFormat.Format32bppArgb);
	private static Bitmap overflowButton = new
		Bitmap(12,12,PixelFormat.Format32bppArgb);
	private static Bitmap foverflowButton = new
		Bitmap(12,12,PixelFormat.Format32bppArgb);
	private static Bitmap dropDownButton = new
		Bitmap(12,12,PixelFormat.Format32bppArgb);

	static Visuals()
		{
		// c0/c1 give the normal white-to-grey gradient, and c2/c3 give the flash white-to-dark
		// one.
		Color c0 = Color.FromArgb(255,255,255);
		Color c1 = Color.FromArgb(160,160,160);
		Color c2 = Color.FromArgb(255,255,255);
		Color c3 = Color.FromArgb(48,48,48);

		mkCloseButton(closeButton,c0,c1);
		mkCloseButton(fcloseButton,c2,c3);
		mkOverflowButton(overflowButton,c0,c1);
		mkOverflowButton(foverflowButton,c2,c3);
		mkDropDown(dropDownButton);
		}

	public static Bitmap CloseButton { get { return closeButton; } }
	public static Bitmap FlashCloseButton { get { return fcloseButton; } }
	public static Bitmap OverFlowButton { get { return overflowButton; } }
	public static Bitmap FlashOverFlowButton { get { return foverflowButton; } }
	public static Bitmap DropDownButton { get { return dropDownButton; } }

	private static void mkCloseButton(Bitmap b, Color c1, Color c2)
		{
		Graphics g = Graphics.FromImage(b);
		fill(g,c1,c2);
		// The cross runs corner to corner between (3,3) and (8,8), inside the 12-pixel square.
		int x0 = 3;
		int x1 = 8;
		int y0 = 3;
		int y1 = 8;
		g.DrawLine(Pens.Black,x0,y0,x1,y1);
		g.DrawLine(Pens.Black,x1,y0,x0,y1);
		}

	private static void mkOverflowButton(Bitmap b, Color c1, Color c2)
		{
		Graphics g = Graphics.FromImage(b);
		fill(g,c1,c2);
		int x = 2;
		int y = 4;
		// Rows y=4..8 start at x 2, 3, 4, 3, 2. Each row sets two 2-pixel pairs, so the image
		// shows two side-by-side chevrons pointing right.
		stipple(b,x,y); x++; y++;
		stipple(b,x,y); x++; y++;
		stipple(b,x,y); x--; y++;
		stipple(b,x,y); x--; y++;
		stipple(b,x,y);
		}

	private static void mkDropDown(Bitmap b)
		{
		Graphics g = Graphics.FromImage(b);
		g.SmoothingMode = SmoothingMode.HighQuality;
		g.FillRectangle(Brushes.Transparent,0,0,12,12);
		int x = 2;
		int y = 4;
		// The rows are 7, 5, 3 and 1 pixels wide, and each starts one pixel further right. Row one
		// covers x 2..8 and the last row covers x 5 alone, giving a downward triangle.
		stipple(b,x,y,7); x++; y++;
		stipple(b,x,y,5); x++; y++;
		stipple(b,x,y,3); x++; y++;
		stipple(b,x,y,1);
		}

	private static void stipple(Bitmap b, int x, int y)
		{
		// Sets pixels x, x+1, x+4 and x+5 on row y. The gap of two pixels separates the two
		// chevrons.
		b.SetPixel(x,y,Color.Black);
		b.SetPixel(x+1,y,Color.Black);
		b.SetPixel(x+4,y,Color.Black);
		b.SetPixel(x+5,y,Color.Black);
		}

	private static void stipple(Bitmap b, int x, int y, int n)
		{
		for (int i = 0; i < n; i++)
			{
			b.SetPixel(x,y,Color.Black);
			x++;
			}
		}

	private static void fill(Graphics g, Color c1, Color c2)
		{
		g.SmoothingMode = SmoothingMode.HighQuality;
		g.FillRectangle(Brushes.Transparent,0,0,12,12);
		// Coordinates 0..11 are inclusive, so the path spans the full 12-pixel bitmap.
		GraphicsPath p = RoundRect(0,0,11,11,2);
		GraphicsState s = g.Save();
		// The gradient is clipped to the rounded shape and the state is restored afterwards, so
		// the outline drawn next is not clipped.
		g.SetClip(p);
		Rectangle r = new Rectangle(0,0,12,12);
		Brush gb = new LinearGradientBrush(r,c1,c2,LinearGradientMode.Vertical);
		g.FillRectangle(gb,r);
		g.Restore(s);
		g.DrawPath(Pens.Black,p);
		p.Dispose();
		}

	public static GraphicsPath RoundRect(int x, int y, int w, int h, int r)
		{
		// The path goes clockwise from the top edge. Each straight side is followed by a quarter
		// arc: top-right starts at 270 degrees, bottom-right at 0, bottom-left at 90 and top-left
		// at 180. Each arc's box is 2r wide, so with r=2 the corners are 4x4.
		GraphicsPath gp = new GraphicsPath();
  		gp.AddLine(x+r,y,x+w-r,y);
		gp.AddArc(x+w-2*r,y,2*r,2*r,270,90);
  		gp.AddLine(x+w,y+r,x+w,y+h-r);
		gp.AddArc(x+w-2*r,y+h-2*r,2*r,2*r,0,90);
  		gp.AddLine(x+w-r,y+h,x+r,y+h);
		gp.AddArc(x,y+h-2*r,2*r,2*r,90,90);
  		gp.AddLine(x,y+h-r,x,y+r);
		gp.AddArc(x,y,2*r,2*r,180,90);
		gp.CloseFigure();
  		return gp;
		}
	}
}
