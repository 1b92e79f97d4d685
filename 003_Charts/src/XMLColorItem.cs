/*
 * Saves and loads an editable color as its 24-bit RGB value in decimal text, dropping alpha.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts {
	public class XMLColorItem : XMLItem {
		private EditableColor color;

		public XMLColorItem(string tag,EditableColor color):base(tag) {
			this.color = color;
		}

		// IXMLItem

		public override string GetText() {
			return "" + (color.ColorValue.ToArgb() & 0xffffff);
		}

		public override void SetText(string v) {
			// convert to color

			int argb = int.Parse(v);
			// e.g. "16711680" is 0xFF0000, giving r=255, g=0 and b=0; alpha comes back as 255.
			int r = (argb >> 16) & 0xff;
			int g = (argb >> 8) & 0xff;
			int b = argb & 0xff;

			Color c = Color.FromArgb(r,g,b);

			color.ColorValue = c;
		}
	}
}
