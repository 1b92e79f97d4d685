/*
 * Editor item that lays out its child edit items inside a captioned group box and applies all
 * their changes in one call.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts {
	/*
	 * Displays an editable panel with items in a group box
	 */
	
	public class EditGroupItems : EditItem {
		private EditItem[] items; // items to be edited
		private GroupBox g;

		public EditGroupItems(string caption,params EditItem[] items):base(caption,new GroupBox()) {
			this.items = items;
			this.g = (GroupBox)control;
		}
		
		// EditItem

		public override int Attach(Control parent,int xp,int yp,int span) {
			g.Text = caption;
			g.Location = new Point(0,yp);
			// Children start 16 pixels down to leave room for the caption; each Attach returns the
			// height it used, so y adds up to the box height.
			int y = 16;
			for (int i=0; i<items.Length; i++) {
				y += items[i].Attach(g,4,y,span);
			}
			y += 4;
			g.Dock = DockStyle.Bottom;
			g.Height = y;
			parent.Controls.Add(g);
			return y;
		}

		public override bool ApplyChanges() {
			return EditItem.ApplyChanges(items);
		}
	}
}
