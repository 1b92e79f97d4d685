/*
 * Builds a chart's right-click menu: an Intra Day and a History submenu of period names, then a
 * separator, then the overlay and indicator submenus. Each period item keeps its period number as
 * text in its Tag, and a click parses that number back and passes it to the chart control's
 * ChangePeriod.
 */
using Charts;
using ChartControls.PlotControls;
using System;
using System.Windows.Forms;

namespace ChartControls
{
    public class ChartMenu : ContextMenuStrip
    {
        private IChartControl cc;
        public ChartMenu(IChartControl cc)
        {
            this.cc = cc;
            addPeriods();
            this.Items.Add(new ToolStripSeparator());
            this.Items.Add(new OverlayMenu(cc));
            this.Items.Add(new IndicatorMenu(cc));
        }
        void addPeriods()
        {
            var intra = new ToolStripMenuItem();
            intra.Text = "Intra Day";
            intra.DropDown = addIntraPeriods();
            this.Items.Add(intra);

            var history = new ToolStripMenuItem();
            history.Text = "History";
            history.DropDown = addHistoryPeriods();
            this.Items.Add(history);
        }
        /// <summary>
        /// Menu text comes from the Intraday name list, and the period number comes from
        /// ChartPeriods.Period with the same index and true.
        /// </summary>
        ToolStripDropDown addIntraPeriods()
        {
            var cms = new ContextMenuStrip();
            for (int i = 0; i < ChartPeriods.Intraday.Length; i++)
            {
                var menuItem = new ToolStripMenuItem();
                menuItem.Text = ChartPeriods.Intraday[i];
                // Stored as a string because mi_Click reads it back with int.Parse, so the value
                // must stay a plain decimal integer.
                menuItem.Tag = "" + ChartPeriods.Period(i, true);
                menuItem.Click += new EventHandler(mi_Click);
                cms.Items.Add(menuItem);
            }
            return cms;
        }
        ToolStripDropDown addHistoryPeriods()
        {
            var cms = new ContextMenuStrip();
            for (int i = 0; i < ChartPeriods.History.Length; i++)
            {
                var menuItem = new ToolStripMenuItem();
                menuItem.Text = ChartPeriods.History[i];
                // Same as the intraday list, but the names come from History and false is passed
                // to ChartPeriods.Period.
                menuItem.Tag = "" + ChartPeriods.Period(i, false);
                menuItem.Click += new EventHandler(mi_Click);
                cms.Items.Add(menuItem);
            }
            return cms;
        }

        void mi_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem menuItem = sender as ToolStripMenuItem;
            // Events from anything other than a menu item are ignored, not parsed.
            if (menuItem == null)
                return;
            int period = int.Parse(menuItem.Tag.ToString());
            cc.ChangePeriod(period);
        }
    }
}
