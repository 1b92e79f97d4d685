/*
 * One-click tool that places a symbol note, starting with symbol index 8. Both the toolbar button
 * and the menu item carry a grid drop-down listing every symbol. Picking a symbol updates the
 * image, the cursor and SymbolChangeListener.Symbol, then makes this tool active.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Charts
{
	public class SymbolTool:ChartTool
	{
		private int symbol=8;

		public SymbolTool(ChartTools tools) : base(tools)
		{
			image=Symbols.GetImage(symbol);
			cursor=Symbols.GetCursor(symbol);
			name="Symbol";
			times=new int[1];
			values=new float[1];
		}
		
		/// <summary>
		/// No preview is drawn while the tool is active.
		/// </summary>
		public override void DrawToolItem(ChartPlots plots,Graphics g)
		{
		}

		/// <summary>
		/// Adds a note without checking the point count.
		/// </summary>
		protected override void AddNote(Chart chart, ChartPlots plots)
		{
			SymbolNote ti=new SymbolNote(chart,plots);
			ti.SetValues(XValue(times[0]),values[0], symbol);
			plots.AddNote(ti);
		}

		public override ToolStripItem GetTool()
		{
			SymbolButton tsi=new SymbolButton();
			// The image and cursor are refreshed from the current symbol each time a control is
			// built.
			image=Symbols.GetImage(symbol);
			cursor=Symbols.GetCursor(symbol);
			tsi.Image=image;
			tsi.DropDown=mkDropDown();
			tsi.ToolTipText="Symbol";
			tsi.Click+=new EventHandler(toolClicked);
			return tsi;
		}

		public override ToolStripMenuItem GetMenuItem()
		{
			SymbolMenuItem tsi=new SymbolMenuItem();
			image=Symbols.GetImage(symbol);
			cursor=Symbols.GetCursor(symbol);
			tsi.Image=image;
			tsi.DropDown=mkDropDown();
			tsi.Text="Symbol";
			tsi.Click+=new EventHandler(toolClicked);
			return tsi;
		}
		
		private void toolClicked(object sender,EventArgs e)
		{
			cursor=Symbols.GetCursor(symbol);
			tools.ChangeTool(this);
		}

		private ToolStripDropDown mkDropDown()
		{
			ToolStripDropDown dd=new ToolStripDropDown();
			dd.LayoutStyle=ToolStripLayoutStyle.Table;
			TableLayoutSettings tl=dd.LayoutSettings as TableLayoutSettings;
			tl.ColumnCount=8;
			int count=Symbols.Count;
			tl.RowCount=(count+7)/2;
			for (int i=0;i<count;i++)
			{
				ToolStripItem tsi=new ToolStripButton();
				tsi.Image=Symbols.GetImage(i);
				tsi.Padding=Padding.Empty;
				tsi.Margin=Padding.Empty;
				int r=i/8;
				// Eight symbols per row: i=10 lands at row 1, column 2.
				int c=i%8;
				tl.SetCellPosition(tsi,new TableLayoutPanelCellPosition(c,r));
				dd.Items.Add(tsi);
				// The index is stored as text and parsed back in symbolClicked.
				tsi.Tag=""+i;
				tsi.Click+=new EventHandler(symbolClicked);
			}
			return dd;
		}
		
		private void symbolClicked(object sender,EventArgs e)
		{
			ToolStripItem tsi=sender as ToolStripItem;
			int n=int.Parse(tsi.Tag.ToString());
			// Publishes the chosen index before switching tools, so the cursor and image match the
			// pick.
			SymbolChangeListener.Symbol=n;
			symbol=n;
			Image image=Symbols.GetImage(n);
			this.image=image;
			cursor=Symbols.GetCursor(symbol);
			tools.ChangeTool(this);
		}

	}
}
