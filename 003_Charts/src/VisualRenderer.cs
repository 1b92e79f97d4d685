/*
 * Draws a combo box drop-down button in one of four states, using the current visual style when
 * its renderer can be created and the classic ControlPaint button otherwise.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Charts {
	/*
	 * Draws empty rectangles(combobox buttons) normal,
	 * hot, disabled and pushed
	 */
		
	public class VisualRenderer {
		public const int NORMAL = 0;
		public const int HOT = 1;
		public const int PRESSED = 2;
		public const int DISABLED = 3;

		private int style;
		private VisualStyleRenderer r = null;

		// ------------------------- public ----------------------

		public VisualRenderer(int style) {
			this.style = style;
			init(style);
		}

		public void DrawBackground(Graphics g,Rectangle rd) {
			// r is null when init failed or when the style number is none of the four constants;
			// the classic look is then used, and an unknown style draws nothing.
			if (r != null) {
				r.DrawBackground(g,rd);
			} else {
				switch (style) {
				case NORMAL:
					ControlPaint.DrawComboButton(g,rd,ButtonState.Flat);
					break;
				case HOT:
					ControlPaint.DrawComboButton(g,rd,ButtonState.Normal);
					break;
				case PRESSED:
					ControlPaint.DrawComboButton(g,rd,ButtonState.Pushed);
					break;
				case DISABLED:
					ControlPaint.DrawComboButton(g,rd,ButtonState.Inactive);
					break;
				}
			}
		}

		// -------------- private ----------------------------

		private void init(int style) {
			try {
				switch (style) {
				case NORMAL:
					r = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Normal);
					break;
				case HOT:
					r = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Hot);
					break;
				case PRESSED:
					r = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Pressed);
					break;
				case DISABLED:
					r = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Disabled);
					break;
				}
			} catch {
			}
		}
	}
}
