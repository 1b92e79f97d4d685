/*
 * Chart note that shows one symbol, chosen by number through Symbols.Map and placed at a time and
 * value, centered horizontally on that time. Draw caches the text box position and size, and hit
 * testing, tips and dragging all use that cache. A hit on the bottom-right corner resizes the
 * font, a hit anywhere else moves the note, and the values are saved as XML.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Xml;

namespace Charts {
	public class SymbolNote : Note {
		private int datetime;
		private float value;
		private int symbol;
		private string note; 

		/// <summary>
		/// These fields are refreshed by each Draw.
		/// </summary>
		private int p; // saved position for looks at close proximity
		private int x;
		private int y;
		private int w;
		private int h;
		private int fsz;

		// transient data

		private int px;
		/// <summary>
		/// Drag anchors captured by Hit, holding the note corner and the pointer at press time; hp
		/// is 0 for the resize corner, 1 for the body and -1 for a miss.
		/// </summary>
		private int py;
		private int ptx;
		private int pty;
		private int hp;

		private EditableColor color = new EditableColor("Color",Color.Black);
		private string name = "Symbol";

		public SymbolNote(Chart chart,ChartPlots plots):base(chart,plots) {
			color.ColorValue = chart.LineColor;
			fsz = 16;
		}

		public void SetValues(int datetime,float value,int symbol) {
			this.datetime = datetime;
			this.value = value;
			this.symbol = symbol;
			note = Symbols.Map(symbol);
		}

		// Note

		public override void Draw(Plotter d) {
			int xt = XPosition(datetime);
			p = xt;
			x = getX(xt);
			y = getY(value);
			Font font = Symbols.mkFont(fsz);
			Size sz = TextRenderer.MeasureText(note,font);
			w = sz.Width;
			h = sz.Height;
			// Shift left by half the measured width to center the symbol on its time; e.g. width
			// 20 at x=300 draws from 290.
			x -= w / 2;
			Color c = color.ColorValue;
			if (selected) {
				d.HighLightRect(x,y,w,h,c);
				d.DrawRect(x,y,w,h,c);
				d.HighLightPoint(x + w - 1,y + h - 1,chart.BackgroundColor,c);
			}
			d.DrawString(x,y,note,c,font);
			font.Dispose();
		}

		private bool hitTest(int xt,int yt) {
			return (xt >= x && xt < (x + w) && yt >= y && yt < (y + h));
		}

		public override void ShowTips(Plotter d,int xp,int yt) {
			int xt = getX(xp);
			if (!hitTest(xt,yt)) return;
			AddDataTipValues(name,p,value);
		}

		public override bool Hit(int xt,int yt) {
			hp = -1;	// not hit
			if (!hitTest(xt,yt)) return false;
			if (hitPoint(x + w - 1,y + h - 1,xt,yt)) hp = 0; else hp = 1;
			ptx = xt;
			pty = yt;
			px = x;
			py = y;
			return true;
		}

		public override bool IsAdjust() {
			// Only the corner handle (hp 0) counts as an adjustment; a body hit is a move.
			return (hp >= 0 && hp < 1);
		}

		public override void Drag(int xt,int yt) {
			int dx = xt - ptx;
			int dy = yt - pty;
			if (hp < 1) {
				// Font size follows the pointer's distance below the note's top, and sizes of 16
				// or less are ignored, so dragging never shrinks it to 16 or below.
				int sz = yt - y;
				if (sz > 16) fsz = sz;
			} else {
				int pos = XPositionHit(px + dx);
				// A negative position leaves the note where it is.
				if (pos < 0) return;
				datetime = XValue(pos);
				value = YValue(py +dy);
			}
		}

		// Note2

		public override void Edit(Editor editor) {
			EditItem[] eis = new EditItem[] {color.EditItem};
			if (editor.Edit(name,eis)) {
				if (EditItem.ApplyChanges(eis)) Refresh();
			}
		}

		// XMLElement

		public override void SaveAll(XmlDocument doc,XmlNode node) {
			node.AppendChild(XMLNode(doc,"time",datetime.ToString()));
			node.AppendChild(XMLNode(doc,"value",value.ToString()));
			node.AppendChild(XMLNode(doc,"symbol",symbol.ToString()));
			node.AppendChild(XMLNode(doc,"color",Color2Text(color.ColorValue)));
		}

		public override void LoadAll(XmlNode node) {
			if (XMLTagFound(node,"time")) datetime = int.Parse(xmlvalue);
			if (XMLTagFound(node,"value")) value = float.Parse(xmlvalue);
			if (XMLTagFound(node,"symbol")) {
				symbol = int.Parse(xmlvalue);
				note = Symbols.Map(symbol);
			}
			if (XMLTagFound(node,"color")) color.ColorValue = Text2Color(xmlvalue);
		}
	}
}
