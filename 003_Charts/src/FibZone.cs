/*
 * Draws a chart note made of full-height vertical lines at Fibonacci-spaced bar offsets from one
 * anchor, and supports hit-testing, dragging, recoloring, saving and reloading it. The anchor is
 * kept as an XValue and turned back into a bar position with XPosition whenever Draw or Hit walks
 * the sequence. Draw records the plot width that Hit uses as its stopping bound, and Hit records
 * the matched position in hitp, which drives the highlight in Draw and the tips in ShowTips.
 */
using System;
using System.Drawing;
using System.Xml;

namespace Charts {

    public class FibZone : Note {
        /// <summary>
        /// Position of the zone line matched by the last Hit, or -1 when none matched.
        /// </summary>
        int hitp = -1;
        int value;
        /// <summary>
        /// Plot width from the last Draw; before any Draw it is 0, so Hit matches nothing.
        /// </summary>
        int width;
        EditableColor color = new EditableColor("Color",Color.Black);
        string name = "Fibonacci Time Zone";

        public FibZone(Chart chart,ChartPlots plots):base(chart,plots) {
            // The Black default is replaced by the chart's line color.
            color.ColorValue = chart.LineColor;
        }

        public void SetValue(int p) { value = XValue(p); }
        public override void Draw(Plotter d) {
            if (chart.TimeScale.Length < 1) return;
            width = d.Width;
            int top = 0;
            int bot = d.Height;
            int p = XPosition(value);
            int x = getX(p);
            Pen pen = new Pen(color.ColorValue);
            int z = 0;
            int z2 = 1;
            // Steps add 0, 1, 1, 2, 3, 5 and so on, so lines fall at anchor +0, +1, +2, +4, +7,
            // +12, stopping at the first one at or past the right edge.
            while (true) {
                p += z;
                x = getX(p);
                if (x >= d.Width) {
                    break;
                }
                if (selected && hitp == p) d.HighLight(x, top, x, bot, color.ColorValue);
                d.DrawLine(pen, x, top, x, bot);
                int t = z + z2;
                z = z2;
                z2 = t;
            }
            pen.Dispose();
        }
        public override void ShowTips(Plotter d, int p, int y) {
            if (hitp == p)
                AddDataTipValues(name, p);
        }
        public override bool Hit(int x, int y) {
            int p = XPosition(value);
            int z = 0;
            int z2 = 1;
            // Only x matters here: any y along a zone line counts as a hit.
            hitp = XPositionHit(x);
            while (true) {
                p += z;
                int xx = getX(p);
                if (xx >= width) {
                    break;
                }
                if (hitp == p) return true;
                int t = z + z2;
                z = z2;
                z2 = t;
            }
            hitp = -1;
            return false;
        }
        public override void Edit(Editor editor) {
            EditItem[] items;
            items = new EditItem[] {
                color.EditItem
            };
            if (editor.Edit(name, items)) {
                if (EditItem.ApplyChanges(items))
                    Refresh();
            }
        }
        public override void SaveAll(XmlDocument doc, XmlNode node) {
            node.AppendChild(XMLNode(doc, "value", value.ToString()));
            node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
        }
        public override void LoadAll(XmlNode node) {
            // Int32.Parse throws if the saved value text is not an integer.
            if (XMLTagFound(node, "value")) value = Int32.Parse(xmlvalue);
            if (XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
        }
        public override void Drag(int x, int y) {
            int p = XPositionHit(x);
            // Drags off the data, or onto a position whose TimeScale entry is not positive, keep
            // the old anchor.
            if (p>=0 && chart.TimeScale[p]>0)
                value = XValue(p);
        }
        public override bool IsAdjust() {
            return false;
        }
    }
}
