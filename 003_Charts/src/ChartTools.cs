/*
 * Holds the drawing tools for one chart and tracks which one is active. The select tool is built
 * first and sits at index 0, so it is both the default and the first entry in every menu and grid.
 * Mouse and paint calls coming from the plots are forwarded to the selected tool. ChangeTool
 * resets the new tool and raises ToolChanged.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using CA;

namespace Charts
{
	public class ChartTools
	{
		/// <summary>
		/// Backing delegate for ToolChanged; the custom add and remove accessors combine handlers
		/// into it.
		/// </summary>
		private EventHandler ae;
		
		private Chart chart;
		
		/// <summary>
		/// Kept apart from the array so ChangeToSelect can return to it directly.
		/// </summary>
		private IChartTool select;
		
		private IChartTool selectedTool;
		
		private IChartTool[] tools;
		
		public event EventHandler ToolChanged
		{
			add{ae+=value;}
			remove{ae-=value;}
		}
		
		public ChartTools(Chart chart)
		{
			this.chart=chart;
			select=new SelectTool(this);
			tools=mkTools();
			selectedTool=select;
		}
		
		public Chart Chart
		{
			get
			{
				return chart;
			}
		}
		
		private IChartTool[] mkTools()
		{
			// Array order sets the order of items in both the menu and the drop-down grid.
			IChartTool[] ctools=new IChartTool[]{	select
													,new EraseTool(this)
													,new HorizontalLineTool(this)
													,new VerticalLineTool(this)
													,new TrendLineTool(this)
													,new FibArcTool(this)
													,new FibFanTool(this)
													,new FibRetTool(this)
													,new FibZoneTool(this)
													,new AndrewPitchforkTool(this)
													,new TrendLineByAngleTool(this)
													,new GannLineTool(this)
													,new GannFanTool(this)
													,new GannGridTool(this)
													,new CycleLineTool(this)
													,new QuadrantLinesTool(this)
													,new TironeLevels3Tool(this)
													,new TironeLevels5Tool(this)
													,new SpeedResistanceLinesTool(this)
													,new RegressionLineTool(this)
													,new RaffRegressionTool(this)
													,new StandardDeviationChannelTool(this)
													,new StandardErrorChannelTool(this)
													,new EquidistantChannelTool(this)
													,new RectTool(this)
													,new EllipseTool(this)
													,new TriangleTool(this)
													,new TextTool(this)
													,new SymbolTool(this)
													};
													return ctools;
		}
		
		public ToolStripDropDownMenu mkDropDownMenu()
		{
			//tools
			int n=tools.Length;
			ToolStripMenuItem[] items=new ToolStripMenuItem[n];
			// Each tool builds its own menu item, so every call produces new items.
			for (int i=0;i<n;i++) items[i]=tools[i].GetMenuItem();
			
			//Menu
			ToolStripDropDownMenu menu=new ToolStripDropDownMenu();
			menu.Items.AddRange(items);
			return menu;
		}
		
		public ToolStripDropDown mkDropDown()
		{
			ToolStripDropDown dd=new ToolStripDropDown();
			dd.LayoutStyle=ToolStripLayoutStyle.Table;
			TableLayoutSettings tl=dd.LayoutSettings as TableLayoutSettings;
			tl.ColumnCount=2;
			// Rounds up to fit an odd count: the 29 tools here need 15 rows.
			tl.RowCount=(tools.Length+1)/2;
			int last=tools.Length-1;
			for (int i=0;i<tools.Length;i++)
			{
				ToolStripItem tsi=tools[i].GetTool();
				tsi.Padding=Padding.Empty;
				tsi.Margin=Padding.Empty;
				// Index i goes to row i/2 and column i%2, e.g. i=5 lands at row 2, column 1; the
				// last tool (i=28) spans both columns of row 14.
				int r=i/2;
				int c=i%2;
				tl.SetCellPosition(tsi,new TableLayoutPanelCellPosition(c,r));
				if (last==i)
				{
					tl.SetColumnSpan(tsi,2);
					tsi.Dock=DockStyle.Bottom;
				}
				dd.Items.Add(tsi);
			}
			return dd;
		}
		
		public void ChangeTool(IChartTool tool)
		{
			selectedTool=tool;
			// Reset runs on every change, even when the same tool is selected again.
			tool.Reset();
			if (ae!=null) ae(this,EventArgs.Empty);
		}
		
		public void ChangeToSelect()
		{
			ChangeTool(select);
		}
		
		public IChartTool SelectedTool
		{
			get
			{
				return selectedTool;
			}
		}
		
		public Cursor ToolCursor
		{
			get
			{
				// The cursor always follows whichever tool is currently active.
				return selectedTool.GetToolCursor();
			}
		}
		
		public void DrawToolItem(ChartPlots plots,Graphics g)
		{
			selectedTool.DrawToolItem(plots,g);
		}
		public void MousePressed(ChartPlots plots,int x,int y)
		{
			selectedTool.MousePressed(plots,x,y);
		}

		public void MouseReleased(ChartPlots plots,int x,int y)
		{
			selectedTool.MouseReleased(plots,x,y);
		}

		public void MouseMoved(ChartPlots plots,int x,int y)
		{
			selectedTool.MouseMoved(plots,x,y);
		}
	}
}
