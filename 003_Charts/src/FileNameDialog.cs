/*
 * Modal dialog for choosing a file name, with a list of names above a text box and Ok and Cancel
 * at the bottom. Picking a list entry copies it into the text box, and typed characters found in
 * notAllowed are discarded. GetName returns the typed name, or an empty string when the dialog was
 * not closed with Ok.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts {
	public class FileNameDialog : Form {
		private const int SPAN = 200;
		private bool cancelled = true;

		private Panel itemsPanel = new Panel();
		private Panel buttonsPanel = new Panel();

		private ListBox list = new ListBox();
		private TextBox text = new TextBox();

		private static string notAllowed = "\\/*?:\"<>|"; 

		public FileNameDialog(string title) {
			Text = title;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			mkItemsPanel();
			mkOkCancel();
			int h = itemsPanel.Height;
			h += buttonsPanel.Height;
			ClientSize = new Size(408, h);
			cancelled = true;
			StartPosition = FormStartPosition.CenterParent;

			list.SelectedIndexChanged += new EventHandler(list_SelectedIndexChanged);
			text.KeyPress += new KeyPressEventHandler(text_KeyPress);
		}

		// private

		private void text_KeyPress(object sender,KeyPressEventArgs e) {
			char c = e.KeyChar;
			// Setting Handled discards the key, but only for a non-control character that appears
			// in notAllowed.
			e.Handled = (notAllowed.IndexOf(c) >= 0 && !Char.IsControl(c));
		}

		private void list_SelectedIndexChanged(object sender,EventArgs e) {
			int j = list.SelectedIndex;
			// An index of -1 means nothing is selected, so the text box is left unchanged.
			if (j < 0) return;
			text.Text = list.SelectedItem.ToString();
		}

		private void mkItemsPanel() {
			list.BackColor = Color.White;
			list.BorderStyle = BorderStyle.FixedSingle;
			list.MultiColumn = true;
			list.SelectionMode = SelectionMode.One;
			// The 400x240 list, the label and text row at y=248 and the 280-pixel panel height are
			// fixed sizes chosen to fit the 408-pixel client width set in the constructor.
			list.SetBounds(4,4,400,240);
			itemsPanel.Controls.Add(list);
			Label l = new Label();
			l.Text = "File Name:";
			l.TextAlign = ContentAlignment.MiddleRight;
			l.SetBounds(4,248,SPAN,25);
			text.SetBounds(204,248,SPAN,25);
			itemsPanel.Controls.Add(l);
			itemsPanel.Controls.Add(text);

			itemsPanel.Dock = DockStyle.Bottom;
			itemsPanel.Height = 280;
			Controls.Add(itemsPanel);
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

		public void SetList(string[] names) {
			list.Items.Clear();
			list.Items.AddRange(names);
		}

		public string GetName() {
			// An empty result stands for cancel; after Ok the result is the text as typed, which
			// may itself be empty.
			if (cancelled) return "";
			return text.Text;
		}
	}
}
