/*
 * Control hosting one pane of a chart, made of a legend strip on top, the plot area and a y axis
 * on the right, sized from ChartConfig values. Most public methods forward to the plots object.
 * Those that change what is shown then refresh the legends from the plots and redraw the y axis
 * with the plots' plotter and comparing state, so the three children stay in step.
 */
using System;
using System.Xml;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	public class ChartPanel : Control
	{
		private Chart chart;
		private ChartLegends legends;
		private ChartPlots plots;
		private YAxis yaxis;
		/// <summary>
		/// Must be set before layoutAll runs, since it is read there; the one-argument constructor
		/// leaves it false.
		/// </summary>
		bool isMain=false;

		public ChartPanel(Chart chart,bool isMain)
		{
			this.isMain=isMain;
			layoutAll(chart);
		}

		public ChartPanel(Chart chart)
		{
			layoutAll(chart);
		}

		private void layoutAll(Chart chart)
		{
			this.chart=chart;
			SetStyle(ControlStyles.AllPaintingInWmPaint,true);
			SetStyle(ControlStyles.ResizeRedraw,true);
			SetStyle(ControlStyles.UserPaint,true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer,true);
			// The legend strip gets the inverse of isMain as its flag.
			legends=new ChartLegends(chart,this,!isMain);
			plots=new ChartPlots(chart);
			plots.IsMain=isMain;
			yaxis=new YAxis(chart);
			
			Controls.Add(legends);
			Controls.Add(plots);
			Controls.Add(yaxis);
			this.Cursor=System.Windows.Forms.Cursors.Default;
			this.Height=ChartConfig.PanelHeight;
		}

		public bool IsMain
		{
			get
			{
				return isMain;
			}
		}

		public ChartPlots ChartPlots
		{
			get
			{
				return plots;
			}
		}
		
		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			int pad=ChartConfig.Pad;
			int yw=ChartConfig.YAxisWidth;
			int lh=ChartConfig.LegendHeight;
			// Example: width 600, YAxisWidth 50 and Pad 5 give a plot width of 543; the extra 2
			// pixels leave room for the border drawn in OnPaint.
			int pw=this.Width-yw-pad-2;
			int ph=this.Height-pad-2-lh;
			legends.SetBounds(0,0,Width,lh);
			plots.SetBounds(pad+1,lh+1,pw,ph);
			yaxis.SetBounds(pad+pw+2,lh+1,yw,ph);
			// Resizing can happen before the window handle exists, so drawing waits until then.
			if (IsHandleCreated) this.DrawRange();
		}
		
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g=e.Graphics;
			g.FillRectangle(chart.BackgroundBrush,this.ClientRectangle);
			int pad=ChartConfig.Pad;
			int yw=ChartConfig.YAxisWidth;
			int lh=ChartConfig.LegendHeight;
			int pw=this.Width-yw-pad-2;
			int ph=this.Height-pad-2-lh;
			// The border is one pixel larger than the plot area, so it encloses the plots placed
			// at pad+1, lh+1.
			g.DrawRectangle(chart.BorderPen,pad,lh,1+pw,1+ph);
		}
		
		public void Redraw()
		{
			// Differs from DrawRange only in calling plots.Redraw instead of plots.DrawRange.
			legends.Legends=plots.GetLegends(this);
			plots.Redraw();
			yaxis.Redraw(plots.Plotter,plots.Comparing);
		}

		public void DrawRange()
		{
			legends.Legends=plots.GetLegends(this);
			plots.DrawRange();
			yaxis.Redraw(plots.Plotter,plots.Comparing);
		}
		
		public void AddPlot(Plot plot)
		{
			plots.AddPlot(plot);
			// Before the handle exists only the plot list changes; drawing happens on the first
			// resize or paint.
			if (IsHandleCreated)
			{
				DrawRange();
				Refresh();
			}
		}
		
		public void RemovePlot(Plot plot)
		{
			plots.RemovePlot(plot);
			if (IsHandleCreated)
			{
				DrawRange();
				Refresh();
			}
		}
		
		public void ComputeAll()
		{
			plots.ComputeAll();
		}
		
		public void SetLogScale(bool value)
		{
			plots.SetLogScale(value);
			DrawRange();
			Refresh();
		}

		public void DrawYLine(int x,bool show)
		{
			plots.DrawYLine(x,show);
		}

		public void ClearFlags()
		{
			plots.ClearFlags();
		}

		public void SetContextMenu(ContextMenuStrip menu)
		{
			plots.ContextMenuStrip=menu;
		}

		public void SaveAll(XmlDocument doc,XmlNode node,bool onlyTemplate)
		{
			plots.SaveAll(doc,node,onlyTemplate);
		}
	}
}
