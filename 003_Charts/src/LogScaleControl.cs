/*
 * Builds toolbar buttons and menu items whose drop-down holds two entries that switch the chart
 * between linear and log scale. Each entry keeps its check mark in step with the chart by
 * listening to ScaleChanged. Configure sets a host item's caption and image to match the current
 * scale.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class LogScaleControl
	{
		class LogMenuItem : ToolStripMenuItem
		{
			Chart chart;
			/// <summary>
			/// neg marks the Linear entry, which is checked while log scale is off and turns log
			/// scale off when clicked.
			/// </summary>
			bool neg;
			public LogMenuItem(Chart chart, string name, Image img, bool neg)
			{
				this.chart = chart;
				Text = name;
				Image = img;
				this.neg = neg;
				bool log = chart.LogScale;
				Checked = neg ? !log : log;
				Click += new EventHandler(LogMenuItem_Click);
				chart.ScaleChanged += new EventHandler(chart_ScaleChanged);
			}

			void LogMenuItem_Click(object sender, EventArgs e)
			{
				bool log = chart.LogScale;
				bool want = neg ? false : true;
				// The scale is assigned only when it differs from the requested one.
				if(log != want)chart.LogScale = want;
			}

			void chart_ScaleChanged(object sender, EventArgs e)
			{
				bool log = chart.LogScale;
				Checked = neg ? !log : log;
			}
		}
		
		/// <summary>
		/// Index 0 is linear and index 1 is log, matching the LogScale ? 1 : 0 lookup in Configure.
		/// </summary>
		static string[] captions = new string[]{ "Linear", "Log" };
		static Image [] images = new Image[]{ Images.Get("linear.png"), Images.Get("log.png") };
		Chart chart;
		
		public LogScaleControl(Chart cv)
		{
			chart = cv;
		}
		
		ToolStripDropDownMenu mkMenu()
		{
			ToolStripDropDownMenu dm = new ToolStripDropDownMenu();
			dm.Items.Add(new LogMenuItem(chart, captions[0], images[0], true));
			dm.Items.Add(new LogMenuItem(chart, captions[1], images[1], false));
			return dm;
		}
		
		public ToolStripDropDownButton mkButton()
		{
			LogScaleButton it = new LogScaleButton(chart, this);
			it.DropDown = mkMenu();
			it.ToolTipText = "Change Log/Linear Scale";
			return it;
		}
		
		public ToolStripMenuItem mkMenuItem()
		{
			LogScaleMenuItem it = new LogScaleMenuItem(chart, this);
			it.DropDown = mkMenu();
			it.ToolTipText = "Change Log/Linear Scale";
			return it;
		}
		
		public void Configure(ToolStripItem it)
		{
			int type = chart.LogScale ? 1 : 0;
			it.Text = captions[type];
			it.Image = images[type];
		}
	}
}
