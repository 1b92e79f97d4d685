/*
 * Holds a column caption, an id and a pixel width.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TickCharts {
	public class TableColumn {
		private String caption;
		private int id;
		private int width;
		public TableColumn(String caption, int id, int w, Font font) {
			this.caption = caption;
			this.id = id;
			// Width is given in characters. An eight-character sample sets the average character
			// width, so 10 characters at 8 px each give 80 px.
			int maxw = TextRenderer.MeasureText("AWx0Mbq1", font).Width / 8;
			width = w * maxw;
		}
		public String Caption {
			get {
				return caption;
			}
		}
		public int ID {
			get {
				return id;
			}
		}
		public int Width {
			get {
				return width;
			}
		}
	}
}
