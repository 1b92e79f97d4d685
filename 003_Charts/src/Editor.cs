/*
 * Modal dialog that builds its layout from edit items, either as one stacked panel or as one tab
 * page per group, with Ok and Cancel buttons docked at the bottom. Each item's Attach returns its
 * height, and those heights size the panels and the client area. Edit shows the dialog and returns
 * true only when Ok closed it. Controls are added on each Edit call and are not removed.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts {
	/*
	 * A dialog box with Ok and Cancel buttons at the bottom
	 * and array of parameters at the top. This array is showed
	 * in a single panel. Arrangement vertical layout
	 */
	
	public class Editor : Form {
		private const int SPAN = 150;
		private Form parent;	// parent window
		/// <summary>
		/// Stays true unless Ok is clicked, so closing the window any other way counts as a cancel.
		/// </summary>
		private bool cancelled = true;

		private Panel buttonsPanel = new Panel();

		public Editor(Form parent) {
			this.parent = parent;
			BackColor = Color.White;
		}

		// private
		
		private Panel mkItemsPanel(EditItem[] items) {

			Panel itemsPanel = new Panel();
			int y = 4;
			// Items stack downward from y=4 at x=4 with a 150-pixel span; the final +4 adds a
			// bottom margin.
			for (int i=0; i<items.Length; i++) {
				y += items[i].Attach(itemsPanel,4,y,SPAN);
			}
			y += 4;
			itemsPanel.Dock = DockStyle.Bottom;
			itemsPanel.Height = y;
			return itemsPanel;
		}

		private void mkOkCancel() {
			buttonsPanel.Dock = DockStyle.Bottom;
			buttonsPanel.Height = 26;
			Controls.Add(buttonsPanel);

			Button ok = new Button();
			ok.Dock = DockStyle.Right;
			ok.Text = "&Ok";
			ok.Click += new EventHandler(ok_Click);
			buttonsPanel.Controls.Add(ok);

			Button cancel = new Button();
			cancel.Dock = DockStyle.Right;
			cancel.Text = "&Cancel";
			cancel.Click += new EventHandler(cancel_Click);
			buttonsPanel.Controls.Add(cancel);
		}

		private void cancel_Click(object sender,EventArgs e) {
			Close();
		}

		private void ok_Click(object sender,EventArgs e) {
			cancelled = false;
			Close();
		}

		// public

		public bool Edit(string title,EditItem[] items) {
			Text = title;
			FormBorderStyle = FormBorderStyle.FixedDialog;			
			ShowInTaskbar = false;

			Panel itemsPanel = mkItemsPanel(items);
			Controls.Add(itemsPanel);
			mkOkCancel();
			int h = itemsPanel.Height;
			h += buttonsPanel.Height;
			ClientSize = new Size(308,h);
			cancelled = true;
			StartPosition = FormStartPosition.CenterParent;
			ShowDialog(parent);
			return !cancelled;
		}

		public bool Edit(string title,EditTabGroup[] grps) {
			Text = title;
			FormBorderStyle = FormBorderStyle.FixedDialog;			
			ShowInTaskbar = false;

			TabControl tabs = new TabControl();
			tabs.Dock = DockStyle.Bottom;
			Controls.Add(tabs);
			int n = grps.Length;
			int max = 0;
			for (int i = 0; i < n; i++) {
				Panel itemsPanel = mkItemsPanel(grps[i].Items);
				if (itemsPanel.Height > max) max = itemsPanel.Height;
				TabPage page = new TabPage(grps[i].Caption);
				page.Controls.Add(itemsPanel);
				tabs.TabPages.Add(page);
			}

			// just padding
			pady(4,DockStyle.Bottom);

			mkOkCancel();

			pady(4,DockStyle.Bottom);
			pady(4,DockStyle.Top);
			padx(4,DockStyle.Left);
			padx(4,DockStyle.Right);

			// The tab control is the tallest page panel plus 40; e.g. page panels of 120 and 200
			// pixels give 240, and the 26-pixel button panel is then added.
			int h = max + 40;

			tabs.Height = h;
			h += buttonsPanel.Height;
			// The extra 12 covers the three 4-pixel pad panels stacked vertically, two at the
			// bottom and one at the top.
			ClientSize = new Size(316,h + 12);

			
			cancelled = true;
			StartPosition = FormStartPosition.CenterParent;
			ShowDialog(parent);
			return !cancelled;
		}

		private void padx(int w,DockStyle s) {
			Panel p = new Panel();
			p.Dock = s;
			p.Width = w;
			Controls.Add(p);
		}

		private void pady(int h,DockStyle s) {
			Panel p = new Panel();
			p.Dock = s;
			p.Height = h;
			Controls.Add(p);
		}
	}
}
