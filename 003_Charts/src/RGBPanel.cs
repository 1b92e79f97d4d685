/*
 * A colour picker control with red, green and blue spin boxes (0 to 255) beside a 40 by 40 swatch;
 * the RGB property pushes a colour into the boxes, and an edit in any box rebuilds the colour and
 * repaints the swatch.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace Charts
{	public class RGBPanel:Control
	{
		NumericUpDown r;
		NumericUpDown g;
		NumericUpDown b;
		Rectangle cr;
		Label rlabel = new Label();
		Label glabel = new Label();
		Label blabel = new Label();
		int lspan = 40;
		Color color = Color.Black;
		/// <summary>
		/// Set while setColors writes the boxes so valueChanged does not rebuild the colour from
		/// half-updated values.
		/// </summary>
		bool ignore = false;
		
		public RGBPanel()
		{	SetStyle(ControlStyles.AllPaintingInWmPaint,true);
			SetStyle(ControlStyles.ResizeRedraw,true);
			SetStyle(ControlStyles.UserPaint,true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer,true);
			SetStyle(ControlStyles.Selectable,true);
			setup();
		}
		
		public Color RGB
		{	get
			{	return color;			
			}
			set
			{	color = value;
				// The stored colour keeps its alpha until a box is edited, since valueChanged
				// builds an opaque colour from the three boxes.
				setColors();
				this.Invalidate();				
			}
		}
		
		protected override void OnResize (EventArgs e)
		{
			base.OnResize (e);
			resize();			
		}		
		
		protected override void OnPaint (PaintEventArgs e)
		{	Graphics g = e.Graphics;
			g.FillRectangle(Brushes.White,ClientRectangle);
			draw(g);
		}		

		void setup()
		{	rlabel.Text = "Red";
			rlabel.TextAlign = ContentAlignment.MiddleLeft;
			glabel.Text = "Green";
			glabel.TextAlign = ContentAlignment.MiddleLeft;
			blabel.Text = "Blue";
			blabel.TextAlign = ContentAlignment.MiddleLeft;
			
			r = mk();
			g = mk();
			b = mk();
			this.Controls.AddRange(new Control[]{ rlabel,r,glabel,g,blabel,b });
			r.ValueChanged += new EventHandler(valueChanged);
			g.ValueChanged += new EventHandler(valueChanged);
			b.ValueChanged += new EventHandler(valueChanged);
		}
		void valueChanged(object sender, EventArgs e)
		{	//	ignore the changes made while setting the colors
			if(ignore) return;
			int rv = (int) r.Value;
			int gv = (int) g.Value;
			int bv = (int) b.Value;
			color = Color.FromArgb(rv,gv,bv);
			Invalidate();
		}
		NumericUpDown mk()
		{	NumericUpDown n = new NumericUpDown();
			n.TextAlign = HorizontalAlignment.Right;
			n.UpDownAlign = LeftRightAlignment.Right;
			n.Width = 40;
			n.Height = 22;
			n.Value = 0;
			n.Minimum = 0;
			n.Maximum = 255;
			n.Increment = 1;
			return n;
		}
		void resize()
		{	int x = 80; //the controls are right of the color square
			// Three 24-pixel rows are centred vertically; with Height 100, y = (100-72)/2 = 14, so
			// the rows start at 14, 38 and 62.
			int y = (Height - 24*3)/2; //label+control height 24

			setPositions(rlabel,r,x,y);
			y += 24;
			setPositions(glabel,g,x,y);
			y += 24;
			setPositions(blabel,b,x,y);
			//	the color square
			x = (80-40)/2;
			// The swatch is centred in the 80-pixel left column at x = 20; cr stays empty until
			// the first resize, so nothing is filled before then.
			y = (Height-40)/2;
			cr = new Rectangle(x,y,40,40);
		}
		
		void setPositions(Label label, NumericUpDown ctl, int x, int y)
		{	label.SetBounds(x,y,lspan,label.Height);
			label.Left = x;label.Top = y;
			ctl.SetBounds(x+lspan,y,40,22);
		}
		
		void draw(Graphics g)
		{	Brush b = new SolidBrush(color);
			g.FillRectangle(b,cr);
			b.Dispose();
			Pen p = new Pen(Color.FromArgb(0xDD,0xDD,0xDD));
			g.DrawRectangle(p,cr);
			p.Dispose();
		}
		void setColors()
		{	ignore = true;
			r.Value = color.R;
			g.Value = color.G;
			b.Value = color.B;
			ignore = false;
		}
	}
}
