/*
 * Chart note that draws three horizontal levels at one third, one half and two thirds of the
 * high-low range between two anchor bars. Draw scans the bars between the anchors for the highest
 * high and the lowest low. It draws the middle level dashed and moves both anchor points onto it,
 * so the selection handles sit on that line. The level y positions and the x span are kept for
 * LineTest, and the level values for ShowTips.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Xml;

namespace Charts {
	/*
	 * The line between the high and low are drawn at the
	 * 33%, 50%, and 67% points
	 */
	
	public class TironLevels3 : Note2 {
		private int width;
		private float high;
		private float low;
		private float[] levels;

		private EditableBoolean extend = new EditableBoolean("Extend",false); // extend till end
		private EditableColor color = new EditableColor("Color",Color.Black);
		private string name = "Tirone Levels(MidPoint)";

		private int[] x = new int[2];
		private int[] y = new int[3];

		public TironLevels3(Chart chart,ChartPlots plots):base(chart,plots) {
			color.ColorValue = chart.LineColor;
		}

		// Note

		public override void Draw(Plotter d) {
			width = d.Width;
			ComputeXY();
			int k = 0;
			// Order the anchors so pt1 is the earlier bar; k^1 picks the other index.
			if (pos[0] > pos[1]) k = 1;
			int pt1 = pos[k];
			int pt2 = pos[k ^ 1];
			x[0] = px[k];
			x[1] = px[k ^ 1];
			high = getHigh(pt1,pt2);
			low = getLow(pt1,pt2);
			// NaN means no bar in the range had data, so nothing is drawn.
			if (Single.IsNaN(high) || Single.IsNaN(low)) return;

			float diff = high - low;

			// e.g. low 90 and high 120 give levels 100, 105 and 110.
			levels = new float[] {low + diff / 3,low + diff / 2,high - diff / 3};
			// Extending runs the lines to the plot's right edge.
			if (extend.BooleanValue) x[1] = width;
			Pen p = new Pen(color.ColorValue);
			Pen xp = new Pen(color.ColorValue);
			LineDashStyles.SetDashStyle(xp,1);
			for (int i = 0; i < 3; i++) {
				float v = levels[i];
				int yp = getY(v);
				y[i] = yp;
				if (i == 1) {
					py[0] = yp;
					py[1] = yp;
					d.DrawLine(xp,x[0],yp,x[1],yp);
				}
				else d.DrawLine(p,x[0],yp,x[1],yp);
			}
			if (selected) d.HighLight(px[0],py[0],px[1],py[1],color.ColorValue);
			if (selected && hp != px.Length) d.HighLightPoint(px[hp],py[hp],chart.BackgroundColor,(chart.LineColor));
		}

		// private

		private float getHigh(int p1,int p2) {
			float high = Single.NaN;
			// Bars with a NaN high are skipped; the result stays NaN if every bar in the inclusive
			// range is NaN or if p1 > p2.
			while (p1 <= p2) {
				float v = plots.getHigh(p1);
				if (!Single.IsNaN(v)) {
					if (Single.IsNaN(high)) high = v;
					else if (v > high) high = v;
				}
				p1++;
			}
			return high;
		}

		private float getLow(int p1,int p2) {
			float low = Single.NaN;
			while (p1 <= p2) {
				float v = plots.getLow(p1);
				if (!Single.IsNaN(v)) {
					if (Single.IsNaN(low)) low = v;
					else if (v < low) low = v;
				}
				p1++;
			}
			return low;
		}

		public override void ShowTips(Plotter d,int p,int y) {
			int xt = getX(p);
			if (!HitTest(xt,y)) return;

			AddDataTipValues(name,p);

			string values = Format.printf("%f,%f,%f",levels[2],levels[1],levels[0]);
			DataTip.Add("Values: " + values);
		}

		// adjust several

		protected override bool LineTest(int xt,int yt) {
			// A hit lies within 2 pixels of any level and between the two x ends, with the right
			// end excluded.
			if (xt < x[0] || xt >= x[1]) return false;
			for (int i = 0; i < y.Length; i++) {
				if ((yt >= y[i] - 2) && (yt < (y[i] + 2))) return true;
			}
			return false;
		}

		// Note2

		public override void Edit(Editor editor) {
			EditItem[] eis = new EditItem[] {extend.EditItem,color.EditItem};
			if (editor.Edit(name,eis)) {
				if (EditItem.ApplyChanges(eis)) Refresh();
			}
		}

		// XMLable

		protected override void SaveXML(XmlDocument doc,XmlNode node) {
			node.AppendChild(XMLNode(doc,"extend",extend.BooleanValue ? "true" : "false"));
			node.AppendChild(XMLNode(doc,"color",Color2Text(color.ColorValue)));
		}

		protected override void LoadXML(XmlNode node) {
			if (XMLTagFound(node,"extend")) extend.BooleanValue = xmlvalue.Equals("true");
			if (XMLTagFound(node,"color")) color.ColorValue = Text2Color(xmlvalue);
		}
	}
}
