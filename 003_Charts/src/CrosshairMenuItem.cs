/*
 * Menu item that shows and toggles the chart's cross hair: its check mark is read from
 * CrossHair.Show and read again whenever the cross hair raises Changed.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Charts {
	public class CrossHairMenuItem : ToolStripMenuItem {
		private Chart chart;
		private CrossHair xhair;

		public CrossHairMenuItem(Chart chart) {
			this.chart = chart;
			Text = "Cross Hair";
			ToolTipText = "Cross Hair";
			Image = (Image)Images.Get("xhair.png");
			xhair = chart.CrossHair;
			xhair.Changed += new EventHandler(xhair_Changed);
			Checked = xhair.Show;
			Click += new EventHandler(clicked);
		}

		private void xhair_Changed(object sender,EventArgs e) {
			Checked = xhair.Show;
		}

		private void clicked(object sender,EventArgs e) {
			// The new state is the inverse of the current check mark; Checked itself is updated
			// only by xhair_Changed.
			xhair.Show = !Checked;
		}
	}
}
