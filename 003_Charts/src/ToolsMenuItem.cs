/*
 * Menu item labelled Line Studies whose drop-down is built once, at construction, from the chart's
 * tools.
 */
using System.Windows.Forms;

namespace Charts
{
	public class ToolsMenuItem:ToolStripMenuItem
	{
		private ChartTools tools;
		
		public ToolsMenuItem(Chart chart)
		{
			this.tools=chart.Tools;
			Text="Line Studies";
			
			DropDown=tools.mkDropDownMenu();
		}
	}
}
