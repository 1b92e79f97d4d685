/*
 * Toolbar drop-down button that shows the chart's selected line-study tool and swaps its image
 * whenever the tools raise ToolChanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class ToolsButton: ToolStripDropDownButton
	{
		ChartTools tools;
		
		public ToolsButton(Chart chart) 
		{
			tools = chart.Tools;
			tools.ToolChanged += new EventHandler(tools_ToolChanged);
			ToolTipText = "Select Line Study";
			Image = tools.SelectedTool.GetImage();
			DropDown = tools.mkDropDown();
		}
		
		void tools_ToolChanged(object sender, EventArgs e)
		{
			Image = tools.SelectedTool.GetImage();
		}
	}
}
