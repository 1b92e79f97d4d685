/*
 * Keeps a window of visible bars over the chart's data, given by a start index and a bar count.
 * The user moves it with a horizontal scroll bar and resizes it with zoom-in, zoom-out and reset
 * buttons. ComputeRange sets up or adjusts the window when new data arrives. Each user action
 * changes the window, refreshes the buttons and scroll bar through EnableControls, then calls
 * DrawChartRange on the ChartView.
 */
using System;
using System.Windows.Forms;
using Charts;

namespace ChartControls
{
    public class ZoomControl : Control
    {
        ChartView cv;

        ToolStrip ts = new ToolStrip();
        ToolStripButton zr = mkButton("zr.png", "Reset Zoom");
        ToolStripButton zo = mkButton("zo.png", "Zoom out");
        ToolStripButton zi = mkButton("zi.png", "Zoom in");
        ToolStripSeparator sep = new ToolStripSeparator();

        ToolStripPanel tpanel = new ToolStripPanel();
        HScrollBar sb = new HScrollBar();
        /// <summary>
        /// First visible bar index. A value of -1 means there is no window yet, which makes the
        /// next ComputeRange start a fresh one.
        /// </summary>
        int pos = -1;
        int nbars = 0;

        /// <summary>
        /// max is the current bar count; lastPeriods and lastmax remember the period and bar count
        /// from the previous call, so later data can shift the window.
        /// </summary>
        int max = 0;
        int lastPeriods = 0;
        int lastmax = 0;
        public ZoomControl(ChartView cv)
        {
            this.cv = cv;
            zr.Click += new EventHandler(zr_Click);
            zo.Click += new EventHandler(zo_Click);
            zi.Click += new EventHandler(zi_Click);
            ts.GripStyle = ToolStripGripStyle.Hidden;
            ts.Items.Add(sep);
            ts.Items.Add(zr);
            ts.Items.Add(zo);
            ts.Items.Add(zi);
            tpanel.Join(ts);
            Controls.Add(sb);
            Controls.Add(tpanel);
            sb.Scroll += new ScrollEventHandler(sb_Scroll);
        }
        public int Start
        {
            get { return pos; }
        }
        public int End
        {
            // Inclusive index of the last visible bar. For example, pos 10 with 25 bars gives 34.
            // After Reset it is -1 + 0 - 1 = -2.
            get { return pos + nbars - 1; }
        }

        public void ComputeRange(int[] ts, int periods)
        {

            max = ts.Length;
            if (max == 0) {
                Reset();
            }
            else
            {
                // Periods below 86400 keep the user's window across updates; larger periods always
                // snap to the newest bars.
                if (periods < 86400)
                {
                    // A new period or a missing window shows every bar again.
                    if (lastPeriods != periods || pos < 0)
                    {
                        pos = 0;
                        nbars = max;
                        lastmax = max;
                        lastPeriods = periods;
                    }
                    else
                    {
                        // Same period: the start moves by the number of bars added, so the window
                        // stays the same distance from the last bar. For example, going from 100
                        // bars to 103 moves pos from 40 to 43.
                        int a = max - lastmax;
                        pos += a;
                        lastmax = max;
                    }

                }
                else
                {
                    // Shows a fixed window of 25 bars that ends at the newest bar, shrunk when
                    // fewer bars exist. For example, with max 10 you get nbars 10 and pos 0.
                    nbars = 25;
                    if (nbars > max)
                        nbars = max;
                    pos = max - nbars;
                    lastPeriods = periods;
                }
                EnableControls();
            }
        }
        public void Reset()
        {
            pos = -1;
            nbars = 0;
            zi.Enabled = false;
            zo.Enabled = false;
            zr.Enabled = false;
            sb.Enabled = false;
        }
        static ToolStripButton mkButton(string img, string tooltip)
        {
            var zr = new ToolStripButton();
            zr.Image = Images.Get(img);
            zr.ToolTipText = tooltip;
            return zr;
        }
        /// <summary>
        /// Zoom out and reset are enabled only while some bars are hidden, and zoom in only while
        /// more than two bars show. With LargeChange equal to nbars, the scroll bar's highest
        /// reachable value is max - nbars, which is the last valid start. For example, nbars 50
        /// gives SmallChange 5.
        /// </summary>
        void EnableControls()
        {
            zo.Enabled = nbars < max;
            zr.Enabled = nbars < max;
            zi.Enabled = nbars > 2;

            sb.Enabled = false;
            if (nbars < max)
            {
                sb.Maximum = max - 1;
                sb.Minimum = 0;
                sb.LargeChange = nbars;
                sb.SmallChange = nbars > 20 ? nbars / 10 : 1;
                sb.Value = pos;
                sb.Enabled = true;
            }
        }
        void zi_Click(object sender, EventArgs e)
        {
            // Shrinks the window to three fifths while keeping its last bar fixed, with at least
            // two bars if there were more than one. For example, pos 0 and nbars 100 give nbars 60
            // and pos 40.
            int nbars3 = nbars * 3 / 5;
            if (nbars3 < 1)
                nbars3 = 1;
            if (nbars3 < 2 && nbars > 1)
                nbars3 = 2;
            pos = pos + nbars - nbars3;
            nbars = nbars3;
            EnableControls();
            cv.DrawChartRange();
        }
        void zb_Click(object sender, EventArgs e)
        {
        }
        void zo_Click(object sender, EventArgs e)
        {
            // Grows the window to five thirds, capped at max, while keeping the last bar fixed
            // unless the start would go below zero. For example, pos 40, nbars 60 and max 100 give
            // nbars 100 and pos 0.
            int nbars3 = nbars * 5 / 3;
            if (nbars3 < 2 && nbars > 1)
                nbars3 = 2;
            if (nbars3 > max)
                nbars3 = max;
            int pos3 = pos + nbars - nbars3;
            if (pos3 < 0)
                pos3 = 0;
            pos = pos3;
            nbars = nbars3;
            EnableControls();
            cv.DrawChartRange();
        }
        void zr_Click(object sender, EventArgs e)
        {
            pos = 0;
            nbars = max;

            EnableControls();
            cv.DrawChartRange();
        }
        void sb_Scroll(object sender, ScrollEventArgs e)
        {
            // The scroll value is used directly as the first visible bar.
            pos = sb.Value;
            cv.DrawChartRange();
        }
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Reserves room on the right for the three buttons, the separator and 24 pixels of
            // padding; the scroll bar takes the remaining width.
            int w = zi.Width + zo.Width + zr.Width;
            w += sep.Width + 24;
            sb.SetBounds(0, 0, Width - w, Height);
            tpanel.SetBounds(Width - w, 0, w, Height);
        }
    }
}
