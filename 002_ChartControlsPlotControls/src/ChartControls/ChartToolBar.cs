/*
 * Tool strip holding the Compare, period and chart-type drop-downs, each built for the same chart
 * control and added in that order.
 */
using System.Windows.Forms;

using ChartControls.PlotControls;

namespace ChartControls
{
	public class ChartToolBar : ToolStrip
	{
		ChartForm form;
		ChartControl control;

		public ChartToolBar(ChartForm form, ChartControl control)
		{
			this.form = form;
			this.control = control;
			Items.Add((ToolStripItem)new ChartMenu(form, control).Compare);
			Items.Add((ToolStripItem)new TimePeriodMenu(control, false).PeriodMenu);
			Items.Add((ToolStripItem)new IntradayMenu(control, false).ChartTypeMenu);
		}

		public void EnableIndicator(bool enable)
		{
			// Index 1 is the period menu, added second in the constructor; reordering the
			// Items.Add calls changes what this toggles.
			ToolStripMenuItem menu = (ToolStripMenuItem)Items[1];
			menu.Enabled = enable;
		}
	}
}
