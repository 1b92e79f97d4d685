/*
 * A combo box with one blank item per dash style; SetPen applies the dash style for an item's
 * index to a pen.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class LineStyleComboBox: LineComboBox
	{
	public LineStyleComboBox() : base()
		{
		// The items carry no text, so only their count and order matter.
		for (int n = LineDashStyles.DashStylesCount,i = 0; i < n; i++) Items.Add("");
		SelectedIndex = 0;
		}

	protected override void SetPen(Pen pen, int index)
		{
		LineDashStyles.SetDashStyle(pen,index);
		}
	}
}
