/*
 * A toolbar button that zooms the chart view in. It enables or disables itself each time the view
 * raises ZoomChanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class ZoomInButton: ToolStripButton
	{
	private ChartView cv;

	public ZoomInButton(ChartView cv)
		{
		Image = (Image) Images.Get("zi.png");
		ToolTipText = "Zoom In";
		this.cv = cv;
		// The enabled state changes only when ZoomChanged fires. Until then the button keeps its
		// default state.
		cv.ZoomChanged += new EventHandler(cv_ZoomChanged);
		Click += new EventHandler(ZoomInButton_Click);
		}

	private void ZoomInButton_Click(object sender, EventArgs e)
		{
		cv.ZoomIn();
		}

	private void cv_ZoomChanged(object sender, EventArgs e)
		{
		Enabled = cv.ZoomInEnabled();
		}
	}
}
