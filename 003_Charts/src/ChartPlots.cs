/*
 * The drawing surface of one chart panel. It owns the plots, notes and corporate-action flags
 * shown there, renders them into an offscreen Plotter, and OnPaint copies that image to the
 * screen. DrawRange is the usual entry: it reads the chart's visible start and end, merges the
 * plots' minimum and maximum, sets the Plotter's span and scale, then Redraw clears and repaints
 * grids, plots, notes and flags. Compare mode lasts while any plot marked Compare is present; it
 * turns off the log scale and routes y conversions through percentage change from the data's base
 * price. Mouse input goes to the chart's tools, crosshair and data tips, and crosshair lines and
 * dots are drawn over the copied image on each paint.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Xml;
using CA;

namespace Charts
{
    public class ChartPlots : Control
    {
        Chart chart;
        Plotter plotter;
        ChartItemsCollection<Plot> plots = new ChartItemsCollection<Plot>();
        ChartItemsCollection<Note> notes = new ChartItemsCollection<Note>();
        /// <summary>
        /// Crosshair pixel position; a negative value hides that part.
        /// </summary>
        int xhair = 0;
        int yhair = 0;
        bool xshow = false;
        bool logScale = false;
        /// <summary>
        /// Number of plots marked Compare, adjusted by AddPlot and RemovePlot; Comparing and
        /// compare mode depend on it being above zero.
        /// </summary>
        int compare = 0;
        bool isMain = false;
        ChartItemsCollection<Flag> flags = new ChartItemsCollection<Flag>();

        public ChartPlots(Chart chart) {
            this.chart = chart;
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            plotter = new Plotter(chart);
        }

        public bool IsMain {
            get { return isMain; }
            set { isMain = value; }
        }

        public void SetLogScale(bool value) {
            logScale = value;
        }

        public Plotter Plotter { get { return plotter; }}
        public ChartItemsCollection<Plot> Plots { get { return plots; }}
        public bool Comparing { get { return compare > 0; }}

        /// <summary>
        /// The Plotter is resized and cleared together; content reappears only on the next Redraw
        /// or DrawRange.
        /// </summary>
        protected override void OnResize(EventArgs e) {
            base.OnResize(e);
            plotter.Resize(Width, Height);
            plotter.Clear();
        }

        protected override void OnMouseDown(MouseEventArgs e) {
            base.OnMouseDown(e);

            if (e.Button == MouseButtons.Left)
                chart.Tools.MousePressed(this, e.X, e.Y);
        }

        protected override void OnMouseUp(MouseEventArgs e) {
            base.OnMouseUp(e);

            if (e.Button == MouseButtons.Left)
                chart.Tools.MouseReleased(this, e.X, e.Y);
        }

        protected override void OnMouseMove(MouseEventArgs e) {
            base.OnMouseMove(e);
            // The cursor comes from the active tool, and the crosshair is updated before the tool
            // sees the move and before the tips are rebuilt.
            this.Cursor = chart.Tools.ToolCursor;
            chart.CrossHair.MouseMove(this, e.X, e.Y);
            chart.Tools.MouseMoved(this, e.X, e.Y);
            ShowDataTip(e.X, e.Y);
        }

        protected override void OnMouseLeave(EventArgs e) {
            base.OnMouseLeave(e);
            // Coordinates of -1 tell the crosshair the pointer has left this panel.
            chart.CrossHair.MouseMove(this, -1, -1);
            DataTip.HideTips();
        }

        protected override void OnPaint(PaintEventArgs e) {
            Graphics g = e.Graphics;
            plotter.Copy(g, 0, 0);

            Pen pn = chart.LinePen;
            // Dots follow xhair whenever it is non-negative, even when xshow hides the vertical
            // line.
            if (xhair >= 0) {
                if (xshow)
                    g.DrawLine(pn, xhair, 0, xhair, Height);
                drawDots(g);
            }

            if (yhair >= 0 && xshow)
                g.DrawLine(pn, 0, yhair, Width, yhair);

            chart.Tools.DrawToolItem(this, g);
        }

        /// <summary>
        /// Grids are drawn first so plots, notes and flags land on top; Invalidate then schedules
        /// the copy to the screen.
        /// </summary>
        public void Redraw() {
            plotter.Clear();
            drawGrids();
            drawPlots();
            drawFlags();
            Invalidate();
        }

        //== adding and removing plots

        public void AddPlot(Plot plot) {
            plots.Add(plot);
            if (plot.Compare)
                compare++;
        }

        /// <summary>
        /// The removed plot is disposed, so callers must not reuse it.
        /// </summary>
        public void RemovePlot(Plot plot) {
            plots.Remove(plot);
            if (plot.Compare)
                compare--;
            plot.Dispose();
        }

        /// <summary>
        /// Compare plots are skipped here.
        /// </summary>
        public void ComputeAll() {
            for (int n = plots.Count, i = 0; i < n; i++) {
                Plot plot = plots[i];
                if (plot.Compare)
                    continue; 
                plot.Compute();
            }
        }

        public void DrawRange() {
            int start   = chart.Start;
            int end     = chart.End;
            ComputeMinMax(start, end);
            plotter.SetSpan(start, end);
            // The log scale applies only while no compare plot is present.
            plotter.SetLogScale(logScale && compare == 0);
            Redraw();
        }

        /// <summary>
        /// Each plot first computes its own range over start to end, then the results are merged
        /// skipping NaN. Example: plots report (NaN, NaN), (5, 9), (3, 7): min becomes 5 then 3,
        /// max becomes 9, giving 3 and 9. plots[0] is read directly, so at least one plot is
        /// required.
        /// </summary>
        void ComputeMinMax(int start, int end) {
            float min = float.NaN;
            float max = float.NaN;

            int n = plots.Count;
            bool compare = this.compare > 0;
            int i = 0;
            for (; i < n; i++)
                plots[i].ComputeMinMax(start, end, compare);

            min = plots[0].Minimum;
            max = plots[0].Maximum;
            for (i = 1; i < n; i++) {
                float v1    = plots[i].Minimum;
                float v2    = plots[i].Maximum;

                if (float.IsNaN(min))
                    min = v1;
                else if (!float.IsNaN(v1) && v1 < min)
                    min = v1;

                if (float.IsNaN(max))
                    max = v2;
                else if (!float.IsNaN(v2) && v2 > max)
                    max = v2;
            }

            plotter.ComputeMinMax(min, max);
        }

        void drawGrids() {
            // A new pen is created for each call and disposed once both grids are drawn.
            Pen pn = new Pen(chart.BorderColor);
            LineDashStyles.SetDashStyle(pn, 2);

            if (chart.YGrid)
                plotter.DrawYGrid(pn);
            if (chart.XGrid)
                plotter.DrawXGrid(pn);

            pn.Dispose();
        }

        void drawFlags() {
            CorpAction[] ca = chart.Data.CorporateActions;

            // Flags are rebuilt only when the flag count differs from the number of corporate
            // actions.
            if (flags.Count != ca.Length)
                addFlags(ca);

            for (int n = flags.Count, i = 0; i < n; i++)
                flags[i].Draw(plotter);
        }

        void drawPlots() {
            int n = plots.Count;
            bool compare = this.compare > 0;
            // The base price lets each plot convert values to percentage change when comparing.
            float bp = chart.Data.BasePrice;

            int i = 0;
            for (; i < n; i++) {
                plots[i].DrawPlotsAndGuides(plotter, compare, bp);
            }

            n = notes.Count;
            i = 0;
            for (; i < n; i++)
                notes[i].Draw(plotter);
            // Chart-level notes are drawn after this panel's own notes, so they appear on top.
            chart.DrawNotes(plotter);
        }

        /// <summary>
        /// Flattens the legends of all plots in plot order and tags each one with this panel, its
        /// plot, the plot index and the legend index. Plots with 2 and 1 legends give three entries
        /// tagged (0,0), (0,1) and (1,0).
        /// </summary>
        public ChartLegend[] GetLegends(ChartPanel panel) {
            int n           = legendsCount();
            ChartLegend[] cl = new ChartLegend[n];
            int j           = 0;

            for (int m = plots.Count, i = 0; i < m; i++) {
                Plot plot       = plots[i];
                int pc          = plot.LegendsCount();
                ChartLegend[] l = plot.Legends();
                for (int k = 0; k < pc; k++) {
                    ChartLegend t = l[k];
                    t.SetPanel(panel);
                    t.SetPlot(plot);
                    t.SetPlotInformation(i, k);
                    cl[j++] = t;
                }
            } 

            return cl;
        }

        int legendsCount() {
            int m = plots.Count;
            int n = 0;
            for (int i = 0; i < m; i++)
                n += plots[i].LegendsCount();
            return n;
        }

        /// <summary>
        /// Tips are rebuilt on every move from plots, panel notes, chart notes and flags at the
        /// data position under x. A negative position means x has no data, so nothing is added.
        /// Tips appear 4 pixels right of and 32 pixels below the pointer, and are hidden when none
        /// were added.
        /// </summary>
        void ShowDataTip(int x, int y) {
            DataTip.Clear();
            int n = plots.Count;
            int p = chart.GetXPosition(x);
            if (p >= 0) {
                int i = 0;
                for (; i < n; i++)
                    plots[i].ShowTips(plotter, p, y);
                n = notes.Count;
                i = 0;
                for (; i < n; i++)
                    notes[i].ShowTips(plotter, p, y);
                chart.ShowNoteTips(plotter, p, y);
                n = flags.Count;
                i = 0;
                for (; i < n; i++)
                    flags[i].ShowTips(plotter, p, y);
            }

            if (DataTip.Count > 0)
                DataTip.ShowTips(this, x + 4, y + 32);
            else
                DataTip.HideTips();
        }

        void drawDots(Graphics g) {
            // Uses the data position under the vertical crosshair; antialiasing is set on the
            // screen graphics so the dots are smoothed.
            int p = chart.GetXPosition(xhair);
            if (p < 0)
                return;
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            for (int n = plots.Count, i = 0; i < n; i++)
                plots[i].DrawDot(plotter, g, p);
        }

        public void DrawXLine(int y) {
            yhair = y;
            Invalidate();
        }

        public void DrawYLine(int x, bool show) {
            xhair = x;
            xshow = show;
            Invalidate();
        }

        /// <summary>
        /// In compare mode the plotter works in percent, so the value is converted back: base 200
        /// and 5 give 200 * 1.05 = 210. getY applies the inverse: 210 gives (210 - 200) * 100 / 200
        /// = 5.
        /// </summary>
        public float YValue(int y) {
            bool compare = this.compare > 0;
            float bp = chart.Data.BasePrice;

            float v = plotter.YValue(y);
            if (compare)
                v = bp * (1 + v / 100f);
            return v;
        }

        public int getY(float v) {
            bool compare = this.compare > 0;
            float bp = chart.Data.BasePrice;
            if (compare)
                v = (v - bp) * 100f / bp;
            return plotter.getY(v);
        }

        public void AddNote(Note note) {
            notes.Add(note);
            Redraw();
            Refresh();
        }

        public void RemoveNote(Note note) {
            notes.Remove(note);
            Redraw();
            Refresh();
        }

        public Note NoteHit(int x, int y) {
            for (int n = notes.Count, i = 0; i < n; i++) {
                if (notes[i].Hit(x, y))
                    return notes[i];
            }
            return null;
        }

        /// <summary>
        /// High, low and close are read from the first plot, so these accessors need at least one
        /// plot.
        /// </summary>
        public float getHigh(int p) {
            return plots[0].getHigh(p);
        }

        public float getLow(int p) {
            return plots[0].getLow(p);
        }

        public float getClose(int p) {
            return plots[0].getClose(p);
        }

        /// <summary>
        /// Emptying the flags makes the next drawFlags rebuild them whenever corporate actions
        /// exist.
        /// </summary>
        public void ClearFlags() {
            flags = new ChartItemsCollection<Flag>();
        }

        /// <summary>
        /// Labels follow the action code: "B" gives "Bonus D:N", "D" gives "Div. D.N", "S" gives
        /// "Split D to N" and "R" gives "Right D:N". For example, "S" with D 1 and N 2 gives "Split
        /// 1 to 2". Any other code gets no flag.
        /// </summary>
        void addFlags(CorpAction[] ca) {
            flags = new ChartItemsCollection<Flag>();
            for (int i = 0; i < ca.Length; i++) {
                CorpAction t = ca[i];
                string s = "";
                switch (t.action) {
                case "B":
                	s = "Bonus " + t.D + ":" + t.N;
                    break;
                case "D":
                    s = "Div. " + t.D + "." + t.N;
                    break;
                case "S":
                    s = "Split " + t.D + " to " + t.N;
                    break;
                case "R":
                    s = "Right " + t.D + ":" + t.N;
                    break;
                default:
                    continue;
                }
                Flag flag = new Flag(chart, t.action, s, t.date);
                flags.Add(flag);
            }
        }

        //== used while saving templates

        public void SaveAll(XmlDocument doc, XmlNode node, bool onlyTemplate) {
            // Compare plots are not saved. The remaining plots are written in order, followed by
            // notes when the whole chart is being saved.
            int n = plots.Count;
            int i = 0;
            for (; i < n; i++) {
                Plot p = plots[i];
                if (p.Compare)
                    continue;
                //== main
                XmlNode t = node;
                // Plot 0 of the main panel writes directly into node; every other plot gets its
                // own "plot" element named after its runtime type. The test uses the raw index, so
                // compare plots still count toward i.
                if ((i > 0) || !p.Panel.IsMain) {
                    t = doc.CreateElement("plot");
                    XmlAttribute attr2 = doc.CreateAttribute("name");
 	                attr2.Value = p.GetType().Name;
 	                t.Attributes.Append(attr2);
 	                node.AppendChild(t);
                }
                p.SaveAll(doc, t);
            }

            //== notes

            if (onlyTemplate)
                return;
	
            // Notes are saved only for full charts, each in a "note" element named after its
            // runtime type.
            n = notes.Count;
            i = 0;
            for (; i < n; i++) {
                Note p = notes[i];
                XmlNode t = doc.CreateElement("note");
                XmlAttribute attr2 = doc.CreateAttribute("name");
 	            attr2.Value = p.GetType().Name;
 	            t.Attributes.Append(attr2);
 	            node.AppendChild(t);
                p.SaveAll(doc, t);
            }
        }
    }

}
