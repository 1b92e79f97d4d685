/*
 * A toolbar button that zooms the chart view out. Its enabled state is re-read from the view on
 * every ZoomChanged event.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class ZoomOutButton: ToolStripButton
	{
	private ChartView cv;

	public ZoomOutButton(ChartView cv)
		{
		Image = (Image) Images.Get("zo.png");
		ToolTipText = "Zoom Out";
		this.cv = cv;
		// Until the first ZoomChanged, the button keeps its default enabled state, whatever
		// ZoomOutEnabled would return.
		cv.ZoomChanged += new EventHandler(cv_ZoomChanged);
		Click += new EventHandler(ZoomOutButton_Click);
		}

	private void ZoomOutButton_Click(object sender, EventArgs e)
		{
		cv.ZoomOut();
		}

	private void cv_ZoomChanged(object sender, EventArgs e)
		{
		Enabled = cv.ZoomOutEnabled();
		}
	}
}
