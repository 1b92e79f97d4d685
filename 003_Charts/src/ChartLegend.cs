/*
 * Draws the caption strip of one plot and builds its context menu. The caption comes from an array
 * of colored spans set by the owner. Draw paints each span in its own color, and when flash is set
 * it adds a rounded border and a drop-down button. The menu actions need the plot and panel from
 * SetPlot and SetPanel. SetPlotInformation supplies the numbers that decide whether Remove is
 * enabled and which subplot Edit opens. EnableOverLays and EnableCompare switch the extra menu
 * entries on.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Text;
using System.Drawing.Drawing2D;

namespace Charts
{
	/// <summary>
	/// Represents the title and buttons that appear at the top of
	/// each plot.
	/// </summary>
	public class ChartLegend
	{
		private Plot plot;
        private ChartPanel panel;
        private bool overlays;
        private bool compare;
        private int plotNumber;
        private int subplotNumber;

        private string tooltip = "";
        /// <summary>
        /// The font, string format and icons are static, so every legend shares them and none of
        /// them is disposed per instance.
        /// </summary>
        private static Font font = new Font("Tahoma", 12, GraphicsUnit.Pixel);
        private static StringFormat sf = new StringFormat(StringFormat.GenericTypographic);
        private static Bitmap edit, remove, overlay;
        /// <summary>
        /// Starts empty so that Caption returns "" and Draw paints nothing before SetLegendsSpan is
        /// called.
        /// </summary>
        private ChartLegendSpan[] spans = new ChartLegendSpan[0];

        static ChartLegend()
        {
            edit = Images.Get("Edit.png");
            remove = Images.Get("Remove.png");
            overlay = Images.Get("overlay.png");
            
            // Vertical centering with near alignment places each caption mid-height at the left of
            // the rectangle it is given.
            sf.LineAlignment = StringAlignment.Center;
            sf.Alignment = StringAlignment.Near;
        }

        public void  EnableOverLays(bool v)
        {
            overlays = v;
        }

        public void EnableCompare(bool v)
        {
            compare = v;
        }

        public void SetLegendsSpan(ChartLegendSpan[] spans)
        {
            this.spans = spans;
        }

        public void SetPanel(ChartPanel panel)
        {
            this.panel = panel;
        }

        public void SetPlot(Plot plot)
        {
            this.plot = plot;
        }

        public void SetPlotInformation(int main, int sub)
        {
            plotNumber = main;
            subplotNumber = sub;
        }

        /// <summary>
        /// A single span is returned as is. Several spans are joined with one space between them,
        /// so spans A and B give "A B".
        /// </summary>
        public string Caption
        {
            get
            {
                int n = spans.Length;
                if (n == 1) return spans[0].Caption;
                string s = "";
                for (int i = 0; i < n; i++)
                {
                    if (i > 0) s += " ";
                    s += spans[i].Caption;
                }
                return s;
            }
        }

        public string Tooltip 
        {
            get
            {
                return tooltip;
            }
            set 
            {
                tooltip = value;
            }
        }

        public int MeasureWidth()
        {
            // Half a space is taken off the total, and 6 + 12 leaves room for the padding and the
            // 12-pixel drop-down image drawn by Draw.
            int spaceWidth = TextRenderer.MeasureText(" ", font).Width / 2;
            return TextRenderer.MeasureText(Caption, font).Width + 6 + 12 - spaceWidth;
        }

        public void Draw(Graphics g, Rectangle r, bool flash)
        {
            g.SmoothingMode = SmoothingMode.HighQuality;
            if (flash)
            {
                // The border is drawn only while flash is set, inset by one pixel at the top and
                // left and by four at the right.
                GraphicsPath gp = Visuals.RoundRect(r.X + 1, r.Y + 1, r.Width - 4, r.Height - 2, 3);
                Pen p = new Pen(ProfessionalColors.MenuBorder);
                g.DrawPath(p, gp);
                gp.Dispose();
                p.Dispose();
            }
            // Moves the text start 4 pixels right and shrinks the width by the same amount, so the
            // right edge used for the button is unchanged.
            r.X += 4;
            r.Width -= 4;
            g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
            if (spans.Length == 1)
            {
                Brush b = new SolidBrush(spans[0].Color);
                g.DrawString(spans[0].Caption, font, b, r, sf);
                b.Dispose();
            }
            else
            {
                int n = spans.Length;
                Rectangle rc = r;
                // Each later span gets a leading space, and the pen moves on by the measured width
                // less half a space, so neighbouring spans sit one half-space apart.
                int spaceWidth = TextRenderer.MeasureText(" ", font).Width / 2;
                for (int i = 0; i < n; i++)
                {
                    string s = spans[i].Caption;
                    if (i > 0) s = " " + s;
                    Brush b = new SolidBrush(spans[i].Color);
                    g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
                    g.DrawString(s, font, b, rc, sf);
                    b.Dispose();
                    rc.X += (TextRenderer.MeasureText(s, font).Width - spaceWidth);
                }
            }
            // The drop-down button is drawn only in the flashing state, as the border is.
            if (!flash) return;

            // Puts the 12-pixel button 2 pixels in from the right edge and centers it vertically,
            // so a 20-pixel-high rectangle gives y = r.Y + 4.
            int x = r.X + r.Width - 2 - 12;
            int y = r.Y + (r.Height - 12) / 2;
            g.DrawImage(Visuals.DropDownButton, x, y);
        }

        public void ShowMenu(Control c, int x, int y)  
        {
            ContextMenuStrip cm = new ContextMenuStrip();
            PopulateMenu(cm);
            cm.Show(c, x, y);
        }
        
        /// <summary>
        /// Clears the menu first, so it can be refilled on each call. Edit and Remove are always
        /// present. Overlay and compare entries appear only when enabled, each after its own
        /// separator.
        /// </summary>
        public virtual void PopulateMenu(ContextMenuStrip menu)
        {
            menu.Items.Clear();

            ToolStripMenuItem mi0 = new ToolStripMenuItem();
            mi0.Text = "Edit";
            mi0.Image = edit;
            mi0.Click += editPlot;
            menu.Items.Add(mi0);

            menu.Items.Add(new ToolStripSeparator());

            ToolStripMenuItem mi1 = new ToolStripMenuItem();
            mi1.Text = "Remove";
            mi1.Image = remove;
            // Remove is greyed out for plot number 0, because IsClosable accepts only numbers
            // above 0.
            mi1.Enabled =  IsClosable();
            mi1.Click += removePlot;
            menu.Items.Add(mi1);

            if (overlays)
            {
                menu.Items.Add(new ToolStripSeparator());
                ToolStripMenuItem mi2 = new ToolStripMenuItem();
                mi2.Text = "Add Overlay";
                mi2.Image = overlay;
                menu.Items.Add(mi2);
                // The overlay entry has no click handler. It reuses the chart's overlay drop-down,
                // so plot must be set before the menu is built.
                mi2.DropDown = plot.Chart.Overlays.DropDown;
            }

            if (compare)
            {
                menu.Items.Add(new ToolStripSeparator());
                ToolStripMenuItem mi3 = new ToolStripMenuItem();
                mi3.Text = "Add Compare";
                mi3.Click += micompare_Click;
                menu.Items.Add(mi3);
            }
        }

        private void micompare_Click(object sender, EventArgs e)
        {
            plot.Chart.AddCompare();
        }

        private bool IsClosable()
        {
            return plotNumber > 0;
        }
        
        private void removePlot(object sender, EventArgs e)
		{
            panel.RemovePlot(plot);
		}
        
        private void editPlot(object sender, EventArgs e)
		{
			Editor ce = new Editor(panel.FindForm());
			// The result of plot.Edit picks the repaint. 0 redraws the whole panel, 1 redraws only
			// the range, and any other value leaves the panel as it is.
			switch (plot.Edit(ce, subplotNumber))
			{
			case 0: 
				panel.Redraw();
				panel.Refresh();
				break;
			case 1:
				panel.DrawRange();
				panel.Refresh();
				break;
			}
		}
	}
}
