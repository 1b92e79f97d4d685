/*
 * Stacks chart panels vertically with a 2-pixel gap between neighbours and lets the user drag a
 * gap to shift height between the two panels next to it. The main panel takes whatever height the
 * other panels leave, recomputed on every resize, add and remove. The drag state in pressed, hit
 * and hity is carried across mouse down, move and up. The remaining public methods forward redraw,
 * compute, range, crosshair and menu calls to each panel in collection order.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
    public class ChartPanels : Control
    {
        Chart chart;
        ChartItemsCollection<ChartPanel> panels = new ChartItemsCollection<ChartPanel>();

        /// <summary>
        /// hit is the index of the panel just above the grabbed gap, -1 when none; hity is the last
        /// mouse Y applied to the layout.
        /// </summary>
        bool pressed    = false;
        int hit         = -1;
        int hity        = 0;
        
        public ChartPanels(Chart chart) {
            this.chart = chart;

            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // The whole control shows the vertical-resize cursor because only the gaps between
            // child panels are exposed.
            this.Cursor = Cursors.SizeNS;
        }

        public int Count { get { return panels.Count; }}
        public ChartPanel this[int n] { get { return panels[n];} }

        protected override void OnPaint(PaintEventArgs e) {
            Graphics g = e.Graphics;
            g.FillRectangle(chart.BackgroundBrush, ClientRectangle);
        }

        protected override void OnResize(EventArgs e) {
            base.OnResize(e);
            relayout();
        }

        /// <summary>
        /// Example: height 300 with three panels, two non-main ones of 60 and 40: main gets 300 -
        /// 100 - 2*2 = 196. Panels are placed in collection order, each 2 pixels below the previous
        /// one, and the main height never goes below zero.
        /// </summary>
        void relayout() {
            int n = panels.Count;
            if (n < 1)
                return;

            int h = Height;
            int i = 0;
            ChartPanel cp;
            for (; i < n; i++) {
                cp = panels[i];
                if (!cp.IsMain)
                    h -= cp.Height;
            }
            h -= 2 * (n - 1);
            if (h < 0)
                h = 0;

            int y = 0;
            for (i = 0; i < n; i++) {
                cp = panels[i];
                int hx = cp.IsMain ? h : cp.Height;
                cp.SetBounds(0, y, Width, hx);
                y += hx + 2;
            }
        }

        protected override void OnMouseDown(MouseEventArgs e) {
            if (e.Button != MouseButtons.Left)
                return;

            int y = 0;
            hit = -1;
            // Scans the Count-1 gaps using stored panel heights; gap j covers the 2 pixels
            // directly below panel j.
            for (int i = panels.Count - 1, j = 0; j < i; j++) {
                y += panels[j].Height;
                if (y <= e.Y && e.Y < y + 2) {
                    hit = j;
                    break;
                }
                y += 2;
            }

            if (hit < 0)
                return;

            hity = e.Y;
            pressed = true;
            // Capturing the mouse keeps move and up events coming while the pointer is dragged
            // outside the control.
            Capture = true;
        }

        protected override void OnMouseUp(MouseEventArgs e) {
            if (e.Button != MouseButtons.Left || !pressed)
                return;

            pressed = false;
            Capture = false;
        }

        protected override void OnMouseMove(MouseEventArgs e) {
            if (!pressed)
                return;

            // A positive delta moves the gap down, so the panel above grows and the one below
            // shrinks. hh is the height the shrinking panel would have; a step leaving it under 10
            // pixels is ignored, and hity then stays put so the delta keeps accumulating.
            int delta = e.Y - hity;
            int hh = delta < 0.0 ? panels[hit].Height + delta : panels[hit + 1].Height - delta;
            if (hh < 10)
                return;

            // Only the two panels around the gap change: the upper one grows by delta and the
            // lower one moves down and shrinks by delta, so their combined height stays the same.
            panels[hit].Height += delta;
            int dy = panels[hit + 1].Top;
            int dh = panels[hit + 1].Height;
            panels[hit + 1].SetBounds(0, dy + delta, Width, dh - delta);
            hity = e.Y;
        }

        public void AddPanel(ChartPanel panel) {
            panels.Add(panel);
            Controls.Add(panel);
            relayout();
        }

        /// <summary>
        /// Acts only when the panel was in the collection; Invalidate repaints the background where
        /// the panel used to be.
        /// </summary>
        public void RemovePanel(ChartPanel panel) {
            if (panels.Remove(panel)) {
                Controls.Remove(panel);
                relayout();
                Invalidate();
            }
        }

        public void Redraw() {
            for (int n = panels.Count, i = 0; i < n; i++)
                panels[i].Redraw();
        }

        public void ComputeAll() {
            for (int n = panels.Count, i = 0; i < n; i++)
                panels[i].ComputeAll();
        }

        public void DrawRange() {
            for (int n = panels.Count, i = 0; i < n; i++)
                panels[i].DrawRange();
        }

        public void DrawYLine(int x, bool show) {
            for (int n = panels.Count, i = 0; i < n; i++)
                panels[i].DrawYLine(x, show);
        }

        public void SetContextMenu(ContextMenuStrip menu) {
            for (int n = panels.Count, i = 0; i < n; i++)
                panels[i].SetContextMenu(menu);
        }
    }
}
