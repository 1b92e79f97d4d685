/*
 * Annotation that draws an ellipse inside the box whose opposite corners are its two points; when
 * selected, it also highlights the box and draws its diagonal. Hit testing accepts the diagonal or
 * the outline within 2 pixels, and only the color is editable and stored in XML.
 */
using System;
using System.Xml;
using System.Drawing;

namespace Charts {
	public class Ellipse : Note2 {

		EditableColor color = new EditableColor("Color", Color.Black);
		string name = "Ellipse";
		
		public Ellipse(Chart chart, ChartPlots plots): base(chart, plots){
			color.ColorValue = chart.LineColor;
		}
		
		public override void Draw(Plotter d){
			ComputeXY();
			Color c = color.ColorValue;
			if(selected) {
				d.HighLight(px[0], py[0], px[1], py[1], c);
				d.DrawLine(px[0], py[0], px[1], py[1], c);
			}
			
			// compute bounds
			int x1 = px[0];
			int y1 = py[0];
			int x2 = px[1];
			int y2 = py[1];
			int w = x2 - x1;
			int h = y2 - y1;
			int x = x1;
			int y = y1;
			
			// Corners may come in any order; for example, x1=100 and x2=60 give x=60 and w=40.
			if(w < 0) {
				x = x2;
				w = -w;
			}
			if(h < 0) {
				y = y2;
				h = -h;
			}
			d.DrawEllipse(x, y, w, h, color.ColorValue);
			// hp equal to px.Length means there is no point to mark.
			if(selected && hp != px.Length)
				d.HighLightPoint(px[hp], py[hp], chart.BackgroundColor, chart.LineColor);
		}

		public override void ShowTips(Plotter d, int p, int y){
			int x = getX(p);
			if(!HitTest(x, y)) return;
			AddDataTipValues(name, p);
		}

		protected override bool LineTest(int x, int y){
			return hitLine(px[0], py[0], px[1], py[1], x, y) || hitEllipse(px, py, x, y);
		}
		
		bool hitEllipse(int[] x, int[] y, int xt, int yt){
			int x1 = x[0];
			int y1 = y[0];
			int x2 = x[1];
			int y2 = y[1];
			// Swaps whole points so that x1 is the left one.
			if(x2 < x1){
				int t = x1; x1 = x2; x2 = t;
				t = y1; y1 = y2; y2 = t;
			}
			if(hitLine(x1, y1, x2, y2, xt, yt))
				return true;

			int xc = (x1 + x2) / 2;
			int yc = (y1 + y2) / 2;
			int xr = (x2 - x1) / 2;
			int yr = (y2 - y1) / 2;
			if(xr < 0) xr = -xr;
			if(yr < 0) yr = -yr;

			// Solves the ellipse equation for y at xt: with xc=100, xr=50, yc=80, yr=20 and
			// xt=130, (30/50)^2=0.36 and sqrt(0.64)*20=16, so the outline lies at y 96 and 64. A
			// point beyond the horizontal radius is no hit.
			float sqx = (float)(xt - xc) / xr;
			sqx *= sqx;
			if(sqx > 1) return false;
			sqx = (float)(yr * Math.Sqrt(1 - sqx));
			int y3 = (int)(yc + sqx);
			if(yt >= y3-2 && yt <= y3+2)
				return true;			
			y3 = (int)(yc - sqx);
			if(yt >= y3-2 && yt <= y3+2)
				return true;			
			return false;
		}

		public override void Edit(Editor editor){
			EditItem[] items = new EditItem[]{
				color.EditItem
			};

			// Refresh runs only when the dialog is accepted and a value actually changed.
			if(editor.Edit(name, items))
				if(EditItem.ApplyChanges(items))
					Refresh();
		}
		
		protected override void SaveXML(XmlDocument doc, XmlNode node) {
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}
		
		protected override void LoadXML(XmlNode node) {
			if(XMLTagFound(node, "color"))
				color.ColorValue = Text2Color(xmlvalue);
		}
	}
}
