/*
 * Menu item that calls ZoomReset on click. Its Enabled state is re-read from ZoomResetEnabled each
 * time the view raises ZoomChanged, so it stays at the default until the first change.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class ZoomResetMenuItem:ToolStripMenuItem
	{
		private ChartView cv;
		
		public ZoomResetMenuItem(ChartView cv)
		{
			Text="Zoom Reset";
			Image=(Image)Images.Get("zr.png");
			ToolTipText="Zoom Reset";
			this.cv=cv;
			cv.ZoomChanged+=new System.EventHandler(cv_ZoomChanged);
			Click+=new EventHandler(ZoomResetButton_Click);
		}
		

		private void ZoomResetButton_Click(object sender,EventArgs e)
		{
			cv.ZoomReset();
		}
		
		private void cv_ZoomChanged(object sender,EventArgs e)
		{
			Enabled=cv.ZoomResetEnabled();
		}
	}
}
