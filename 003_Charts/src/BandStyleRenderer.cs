/*
 * Renders an indicator whose first two series form a band and whose further series are drawn as
 * lines, all with one editable line style, weight and color. Those three editable fields feed the
 * dialog group from EditItems, the XML items saved under fixed tags, and the pens and brushes
 * built for Draw and DrawDot. getHigh and getLow read series 0 and 1 at a screen position, and
 * getClose returns their midpoint.
 */
using System.Drawing;

namespace Charts {

    public class BandStyleRenderer : IndicatorRenderer {
        /// <summary>
        /// Index into the LineDashStyles table; 0 selects its first pattern.
        /// </summary>
        EditableLineStyle lstyle = new EditableLineStyle("Line Style", 0);
        EditableLineWeight lweight = new EditableLineWeight("Line Weight",0);
        EditableColor lcolor = new EditableColor("Line Color",Color.Red);
        /// <summary>
        /// Group caption used by EditItems; SetRendererName replaces it.
        /// </summary>
        string rname = "Plot";

        public BandStyleRenderer(Color color) {
            lcolor.ColorValue = color;
        }

        public void SetRendererName(string s) { rname = s; }
        /// <summary>
        /// Builds a new Pen on every read, so whoever reads it owns it. Width is weight plus one,
        /// so weight 0 gives a 1-pixel line.
        /// </summary>
        public Pen Pen {
            get {
                Pen pen = new Pen(lcolor.ColorValue);
                pen.Width = lweight.Weight + 1;
                LineDashStyles.SetDashStyle(pen, lstyle.Style);
                return pen;
            }
        }
        public Brush Brush { get { return new SolidBrush(lcolor.ColorValue); } }
        public Color Color { get { return lcolor.ColorValue; } }

        public override EditItem EditItems() {
            return new EditGroupItems(rname,
                lstyle.EditItem,
                lweight.EditItem,
                lcolor.EditItem);
        }
        public override XMLItem[] XMLItems() {
            return new XMLItem[] {
                lstyle.XMLItem("linestyle"),
                lweight.XMLItem("lineweight"),
                lcolor.XMLItem("color")
            };
        }
        public override bool ApplyChanges(EditItem[] items) {
            return EditItem.ApplyChanges(items);
        }
        /// <summary>
        /// With two or more series, series 0 and 1 go together to R.DrawBandsPlot and the line loop
        /// starts at 2; otherwise it starts at 0. For three series: one band call for 0 and 1, then
        /// one line for 2. An empty values array draws nothing.
        /// </summary>
        public override void Draw(Plotter d, int[] points) {
            int i =0, n = values.Length;
            if (n >1) {
                i = 2;
                R.DrawBandsPlot(values[0], values[1], points, d, Pen, lcolor.ColorValue);
            }
            while (i < n) {
                R.DrawLinePlot(values[i], points, d, Pen, Brush);
                ++i;
            }
        }
        public override void DrawDot(int[] points, Plotter d, Graphics g, int p) {
            int x = points[p];
            // points maps screen position p to a data index; a negative index means no bar there,
            // so no dots are drawn.
            if (x < 0) return;
            Brush brush = Brush;
            int xp = chart.XTicks.getX(p);
            for (int i=0; i<values.Length;++i) {
                float v = values[i][x];
                if (float.IsNaN(v)) continue;
                int yp = d.getY(v);
                // 6x6 dot centered on (xp, yp), one per series whose value is not NaN.
                g.FillEllipse(brush, xp-3, yp-3, 6, 6);
            }
            brush.Dispose();
        }
        /// <summary>
        /// Example: high 12 and low 8 give 10; NaN in either edge gives NaN.
        /// </summary>
        public override float getClose(int p) {
            return (getHigh(p) + getLow(p)) / 2;
        }
        public override float getHigh(int p) {
            int[] points = chart.Data.Points;
            // Positions past the mapped range, or without data, give NaN instead of throwing.
            if (p>=points.Length) return float.NaN;
            int i = points[p];
            if (i<0) return float.NaN;
            float v = values[0][i];
            return v;
        }
        public override float getLow(int p) {
            int[] points = chart.Data.Points;
            if (p >= points.Length) return float.NaN;
            int i = points[p];
            if (i < 0) return float.NaN;
            float v = values[1][i];
            return v;
        }
    }
}
