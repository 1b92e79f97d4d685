/*
 * Combines the chart with a bottom scroll-bar strip and a zero-height panel of data controls,
 * holding the main series and one control per compared symbol. A change of symbol, periods, margin
 * or data runs ComputeTimeScale, which builds one time scale over all series, recomputes every
 * series' points and the visible window, and then the chart redraws its range. Zooming and
 * scrolling only move chart.Start and chart.End over that scale, and enableZoomControls keeps the
 * scroll bar in step. Charts and templates are saved as, and loaded from, XML documents rooted at
 * a chart element.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Charts
{
	/// <summary>
	/// This is a combined control consisting of the chart itself and a horizontal
	/// scroll bar.  It can be used as any regular control.  It provides methods to 
	/// perform things commonly desired on some buttons, such as zooming in, which 
	/// is required by methods that enable/disable those buttons.
	/// </summary>
	public class ChartView:Control
	{
		Chart chart=new Chart();
		Panel dataControls=new Panel();
		HScrollBar scroll=new HScrollBar();
		DataControl data;
		EventHandler scrollEvent;
		LogScaleControl logControl;

		public ChartView()
		{
			logControl=new LogScaleControl(chart);
			layoutAll();
		}
		private void layoutAll()
		{
			// The fill control is added first so that the later bottom-docked panels are laid out
			// before it and it takes only the space they leave.
			chart.Dock=DockStyle.Fill;
			Controls.Add(chart);
			Controls.Add(layoutScrollbar());
			Controls.Add(layoutDataControls());
			chart.Compare+=new EventHandler(AddCompare);
			chart.XMarginChanged+=new EventHandler(chart_XMarginChanged);
		}
		private void AddCompare(object sender, EventArgs e)
		{
			AddCompare();
		}
		/// <summary>
		/// Asks for a symbol and a line color; cancelling or choosing no symbol leaves the chart
		/// unchanged. The new series uses the current intraday flag and period, and its points are
		/// computed against the present time scale. It gets its own DataControl, so its later data
		/// arrivals rebuild the merged scale through DataChanged.
		/// </summary>
		private void AddCompare()
		{
			ChartSymbol cx=chart.Data.Symbol;
			if(cx == null)
				return;
			EditableColor cp=new EditableColor("Color",Color.Black);
			EditSymbol ceq=new EditSymbol(cx);
			EditItem eitem2=cp.EditItem;
			EditItem[] items={ceq,eitem2};
			Editor editor=new Editor(this.FindForm());
			if(!editor.Edit("Compare",items))
				return;
			ChartSymbol sym=ceq.Symbol;
			if(sym==null)
				return;
			ComparePlot cpi=new ComparePlot();
			eitem2.ApplyChanges();
			cpi.SetColor(cp.ColorValue);
			ChartData cdx=new ChartData();
			cdx.Symbol=sym;
			cdx.Intraday=this.Intraday;
			cdx.Period=this.Periods;
			Points points=new Points(chart.TimeScale,this.Intraday,this.Periods);
			cdx.Points=points.Compute(cdx.Time);
			cpi.SetData(cdx);
			DataControl dcx=new DataControl();
			dataControls.Controls.Add(dcx);
			dcx.Data+=new EventHandler(dc_Data);
			dcx.SetData(cdx);
			cpi.SetDataControl(dcx);
			chart.AddCompare(cpi);
			
		}
		private void dc_Data(object sender,EventArgs e)
		{
			DataChanged();
		}
		private Control layoutScrollbar()
		{
			Panel p=new Panel();
			// A right-docked Filler as wide as the y-axis, plus the left padding, keeps the scroll
			// bar under the plot area only.
			p.Padding=new Padding(ChartConfig.Pad,0,0,0);
			p.Dock=DockStyle.Bottom;
			p.Height=SystemInformation.HorizontalScrollBarHeight;
			Filler f=new Filler(chart);
			f.Dock=DockStyle.Right;
			f.Width=ChartConfig.YAxisWidth;
			scroll.Dock=DockStyle.Fill;
			p.Controls.Add(scroll);
			p.Controls.Add(f);
			// A disabled bar is also what tells computeRanges to reset the window rather than
			// shift it.
			scroll.Enabled=false;
			scrollEvent=new EventHandler(scrollValueChanged);
			scroll.ValueChanged+=scrollEvent;
			return p;
		}
		private Control layoutDataControls()
		{
			dataControls.Dock=DockStyle.Bottom;
			dataControls.Height=0;
			data=new DataControl();
			dataControls.Controls.Add(data);
			// Only the main series' control reports here; compare controls report to dc_Data.
			data.Data+=new EventHandler(chartDataReady);
			return dataControls;
		}
		public bool Intraday
		{
			get { return chart.Intraday; }
		}
		public int Periods
		{
			get { return chart.Period; }
		}
		public event EventHandler	PeriodsChanged;
		public void ChangePeriods(bool intraday,int periods)
		{
			bool intr=this.Intraday;
			int period=Periods;
			// Does nothing when neither the intraday flag nor the period changes, so no event is
			// raised.
			if(intr == intraday && period == periods)
				return;
			chart.Intraday=intraday;
			chart.Period=periods;
			if(this.PeriodsChanged != null)
				PeriodsChanged(this,EventArgs.Empty);
			// Disabling the scroll bar before ComputeTimeScale makes computeRanges choose a fresh
			// default window instead of shifting the old one.
			scroll.Enabled=false;
			setPeriods(intraday,periods);
			ComputeTimeScale();
			chart.ComputeAll();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		public void SetSymbol(ChartSymbol sym)
		{
			ChartData cd=new ChartData();
			cd.Symbol=sym;
			cd.Intraday=this.Intraday;
			cd.Period=this.Periods;
			chart.Data=cd;
			scroll.Enabled=false;
			data.SetData(cd);
			ComputeTimeScale();
			chart.ComputeAll();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		private void chartDataReady(object sender,EventArgs e)
		{
			ChartData cd=(ChartData)sender;
			// Data arriving for anything other than the chart's current data is ignored.
			if(cd == chart.Data) {
				ComputeTimeScale();
				chart.ComputeAll();
				chart.XTicks.SetChanged();
				chart.DrawRange();
			}
		}
		private void chart_XMarginChanged(object sender,EventArgs e)
		{
			scroll.Enabled=false;
			ComputeTimeScale();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		/// <summary>
		/// The scroll bar state is kept, so while it is enabled the window slides right by however
		/// many slots the scale grew.
		/// </summary>
		public void DataChanged()
		{
			ComputeTimeScale();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		public event EventHandler	ZoomChanged;
		public ToolStripButton ZoomInButton
		{
			get { return new ZoomInButton(this); }
		}
		public ToolStripMenuItem ZoomInMenuItem
		{
			get { return new ZoomInMenuItem(this); }
		}
		public ToolStripButton ZoomOutButton
		{
			get { return new ZoomOutButton(this); }
		}
		public ToolStripMenuItem ZoomOutMenuItem
		{
			get { return new ZoomOutMenuItem(this); }
		}
		public ToolStripButton ZoomResetButton
		{
			get { return new ZoomResetButton(this); }
		}
		public ToolStripMenuItem ZoomResetMenuItem
		{
			get { return new ZoomResetMenuItem(this); }
		}
		public void ZoomReset()
		{
			int n=chart.TimeScale.Length;
			chart.Start=0;
			chart.End=n;
			enableZoomControls();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		/// <summary>
		/// Widens the window to five thirds of its width, keeping End and clamping Start at 0.
		/// Start 70 and End 100 give width 50 and Start 50. It returns without redrawing when the
		/// width cannot grow, as with width 1 (5/3 rounds down to 1) or a window already at 0.
		/// </summary>
		public void ZoomOut()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			int three5=range*5/3;
			start=end-three5;
			if(start < 0)
				start=0;
			three5=end-start;
			if(three5 == range)
				return;
			chart.Start=end-three5;
			enableZoomControls();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		/// <summary>
		/// Narrows the window to three fifths of its width, keeping End and never going below 3
		/// slots: width 100 becomes 60, width 4 becomes 3, and width 3 stops here.
		/// </summary>
		public void ZoomIn()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			int five3=range*3/5;
			if(five3 < 3)
				five3=3;
			if(five3 == range)
				return;
			chart.Start=end-five3;
			enableZoomControls();
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		/// <summary>
		/// Moves the window to the scroll position and keeps its width.
		/// </summary>
		private void scrollValueChanged(object sender,EventArgs e)
		{
			int range=chart.End-chart.Start;
			int start=scroll.Value;
			chart.Start=start;
			chart.End=start+range;
			chart.XTicks.SetChanged();
			chart.DrawRange();
		}
		private void setPeriods(bool intraday,int periods)
		{
			foreach (DataControl aq in dataControls.Controls)
				aq.SetPeriods(intraday,periods);
		}
		/// <summary>
		/// Order matters: the main data is aggregated before its times seed the scale, and the
		/// compare series' times are merged in next. Only then is the scale built with the x margin
		/// and calibrated, every series' points computed against it, and the window recomputed.
		/// </summary>
		private void ComputeTimeScale()
		{
			TimeScale ts=new TimeScale();
			chart.Data.Aggregate();
			ts.SetScale(chart.Data.Time,Intraday,Periods);
			foreach (DataControl d in dataControls.Controls) {
				if(d == data)
					continue;
				d.AddTime(ts);
			}
			int[] scale=ts.mk(chart.XMargin);
			chart.TimeScale=scale;
			chart.XScales=TimeCalibration.Calibrate(scale,Periods);
			ComputePoints();
			computeRanges(scale);
		}
		private void ComputePoints()
		{
			int[] times=chart.TimeScale;
			Points points=new Points(times,this.Intraday,Periods);
			foreach (DataControl d in dataControls.Controls)
				d.ComputePoints(points);
		}
		public bool ZoomInEnabled()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			// More than 3 slots are required, matching ZoomIn's 3-slot minimum.
			return  n > 0 && range > 3;
		}
		/// <summary>
		/// Zoom out and reset are offered only while part of the time scale is hidden.
		/// </summary>
		public bool ZoomOutEnabled()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			return  n > 0 && range < n;
		}
		public bool ZoomResetEnabled()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			return  n > 0 && range < n;
		}
		private void enableZoomControls()
		{
			int start=chart.Start;
			int end=chart.End;
			int n=chart.TimeScale.Length;
			int range=end-start;
			if(ZoomChanged != null)
				ZoomChanged(this,EventArgs.Empty);
			// The handler is detached during setup so that setting Value does not fire
			// scrollValueChanged and move the chart.
			scroll.ValueChanged-=scrollEvent;
			scroll.Enabled=n > 0;
			if(n > 0) {
				scroll.Minimum=0;
				scroll.Maximum=n-1;
				scroll.SmallChange=3;
				// With LargeChange equal to the window width and Maximum n-1, the user can scroll
				// only up to n minus the width: n 200 and width 60 allow Start up to 140, so the
				// window never passes n.
				scroll.LargeChange=range;
				scroll.Value=start;
			}
			scroll.ValueChanged+=scrollEvent;
		}
		private void computeRanges(int[] t)
		{
			int n=t.Length;
			// An empty scale zeroes the window and leaves the scroll bar disabled.
			if(n < 1) {
				chart.Start=0;
				chart.End=0;
				chart.EndTime=0;
				enableZoomControls();
				return;
			}
			int start=computeStart(t);
			// A disabled scroll bar marks a reset, so the window runs from computeStart to the end
			// of the scale.
			if(!scroll.Enabled) {
				chart.Start=start;
				chart.End=n;
				chart.EndTime=n;
			}
			else {
				// Otherwise the user's window is kept and slid by the slots added since the last
				// pass: EndTime 200 and n 203 move Start and End by 3.
				int d=n-chart.EndTime;
				chart.Start+=d;
				chart.End+=d;
				chart.EndTime=n;
			}
			enableZoomControls();
		}
		/// <summary>
		/// Daily charts start 60 slots before the end, or at 0. Intraday charts start at the first
		/// slot of the last day, with day = time / 86400. Trailing slots of day 0 are stepped over,
		/// then the scan walks back while the day matches. Day 19000 in slots 0-9, day 19001 in
		/// slots 10-15 and zero times in slots 16-17 give 10.
		/// </summary>
		private int computeStart(int[] t)
		{
			int i=t.Length-1;
			if(!Intraday) {
				// 60 days para lo menos para poder hacer macd
				i=t.Length-60;
				if(i < 0)
					i=0;
				return i;
			}
			if(i==0) 
				return i;
			int d=t[i] / 86400;
			if(d == 0 && i > 0) {
				// busca principio de dia
				--i;
				for(d=t[i] / 86400; d == 0 && i>0; d=t[i] / 86400) {
					--i;
				}
			}
			else
				--i;
			for(; i>=0; --i) {					// busca ultimo dia
				int di=t[i] / 86400;
				if(di != d)
					break;
				d=di;
			}
			++i;	// comienza aqui, el dia siguiente
			return i;
		}

		/// <summary>
		/// Each access builds a new button wired to the chart's settings dialog.
		/// </summary>
		public ToolStripButton SettingsButton
		{
			get {
				ToolStripButton mi=new ToolStripButton();
				mi.Image=Images.Get("Settings.png");
				mi.Click+=new EventHandler(DoSettings);
				mi.ToolTipText="Chart Visual Settings";
				return mi;
			}
		}
		public ToolStripMenuItem SettingsMenuItem
		{
			get {
				ToolStripMenuItem mi=new ToolStripMenuItem();
				mi.Text="Settings";
				mi.Image=Images.Get("Settings.png");
				mi.Click+=new EventHandler(DoSettings);
				mi.ToolTipText="Chart Visual Settings";
				return mi;
			}
		}
		private void DoSettings(object sender,EventArgs e)
		{
			chart.DoSettings();
		}
		public ToolStripItem LogScaleButton
		{
			get { return logControl.mkButton(); }
		}
		public ToolStripMenuItem LogScaleMenuItem
		{
			get { return logControl.mkMenuItem(); }
		}
		public ToolStripButton CrossHairButton
		{
			get { return new CrossHairButton(chart); }
		}
		public ToolStripMenuItem CrossHairMenuItem
		{
			get { return new CrossHairMenuItem(chart); }
		}
		public ToolStripDropDownButton ChangePeriodsButton
		{
			get { return ChartPeriodsControl.Button(this); }
		}
		public ToolStripMenuItem ChangePeriodsMenuItem
		{
			get { return ChartPeriodsControl.MenuItem(this); }
		}
		public ToolStripButton IndicatorsButton
		{
			get { return new IndicatorsButton(chart); }
		}
		public ToolStripMenuItem IndicatorsMenuItem
		{
			get { return new IndicatorsMenuItem(chart); }
		}
		public ToolStripMenuItem OverlayMenuItem
		{
			get {
				ToolStripMenuItem menu=new ToolStripMenuItem();
				menu.Text="Add Overlay";
				menu.Image=Images.Get("overlay.png");
				menu.DropDown=chart.Overlays.DropDown;
				return menu;
			}
		}
		public ToolStripMenuItem CompareMenuItem
		{
			get {
				ToolStripMenuItem menu=new ToolStripMenuItem();
				menu.Text="Add Compare";
				menu.Click+=new EventHandler(AddCompare);
				return menu;
			}
		}
		public ToolStripItem ToolsButton
		{
			get { return new ToolsButton(chart); }
		}
		public ToolStripMenuItem ToolsMenuItem
		{
			get { return new ToolsMenuItem(chart); }
		}
		public void SetContextMenu(ContextMenuStrip menu)
		{
			chart.SetContextMenu(menu);
		}
		public ToolStripDropDownButton SaveButton
		{
			get {
				ToolStripDropDownButton menu=new ToolStripDropDownButton();
				menu.ToolTipText="Save Chart Information";
				menu.Image=Images.Get("Save.png");
				return menu;
			}
		}
		public ToolStripMenuItem SaveMenuItem
		{
			get {
				ToolStripMenuItem menu=new ToolStripMenuItem();
				menu.Text="Save Chart";
				menu.ToolTipText="Save Chart Information";
				menu.Image=Images.Get("Save.png");
				return menu;
			}
		}
		public void SaveTemplate()
		{
			FileNameDialog fd=new FileNameDialog("Save Template");
			fd.SetList(ChartDirectories.GetTemplateFileNames());
			fd.ShowDialog(FindForm());
			string s=fd.GetName();
			// An empty name saves nothing, and an existing name is overwritten only after the user
			// answers Yes.
			if(s.Length > 0) {
				if(ChartDirectories.TemplateFileCheck(s)) {
					string msg=s+" already exists. Do you want to overwrite?";
					DialogResult res=MessageBox.Show(this.FindForm(),msg,"Save Template",
						MessageBoxButtons.YesNo);
					if(res == DialogResult.No)
						return;
				}
				XmlDocument doc=saveAll(true);
				ChartDirectories.SaveTemplate(s,doc);
			}
		}
		public void SaveChart()
		{
			FileNameDialog fd=new FileNameDialog("Save Chart");
			// Saved charts are filed under a name taken from the current symbol, so LoadChart
			// finds them only while that symbol is current.
			string nm=chart.Data.Symbol.GetNameForSavedFile();
			fd.SetList(ChartDirectories.GetSavedFileNames(nm));
			fd.ShowDialog(FindForm());
			string s=fd.GetName();
			if(s.Length > 0) {
				if(ChartDirectories.ChartFileCheck(nm,s)) {
					string msg=s+" already exists. Do you want to overwrite?";
					DialogResult res=MessageBox.Show(this.FindForm(),msg,"Save Chart",
						MessageBoxButtons.YesNo);
					if(res == DialogResult.No)
						return;
				}
				XmlDocument doc=saveAll(false);
				ChartDirectories.SaveChart(nm,s,doc);
			}
		}
		/// <summary>
		/// Creates a single chart root element and lets the chart write itself under it; the flag
		/// is passed to chart.SaveAll unchanged.
		/// </summary>
		private XmlDocument saveAll(bool onlyTemplate)
		{
			XmlDocument doc=new XmlDocument();
			XmlElement root=doc.CreateElement("chart");
			doc.AppendChild(root);
			chart.SaveAll(doc,root,onlyTemplate);
			return doc;
		}
		public void LoadTemplate(string name)
		{
			XmlDocument doc=ChartDirectories.LoadTemplate(name);
			if(doc == null)
				return;
			// The /chart query matches only a root element named chart, the shape saveAll writes;
			// any exception while loading is caught and ignored.
			try {
				XmlNode n=doc.DocumentElement.SelectSingleNode("/chart");
				if(n != null)
					chart.LoadAll(n);
			}
			catch {
			}
		}
		public void LoadChart(string name)
		{
			string nm=chart.Data.Symbol.GetNameForSavedFile();
			XmlDocument doc=ChartDirectories.LoadChart(nm,name);
			if(doc == null)
				return;
			try {
				XmlNode n=doc.DocumentElement.SelectSingleNode("/chart");
				if(n != null)
					chart.LoadAll(n);
			}
			catch {
			}
		}
	}
}
