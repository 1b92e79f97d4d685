/*
 * The default pointer tool: hovering highlights the note under the mouse, found first among the
 * panel's notes and then the chart's, pressing and moving drags that note, and a press released
 * without moving opens an Edit/Remove menu for it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{	
	public class SelectTool:ChartTool
	{
		static Bitmap edit = Images.Get("Edit.png");
		static Bitmap remove = Images.Get("Remove.png");
		static Cursor hand = Cursors.Hand;
		static Cursor adjust = Images.GetCursor("adjust.cur");
		bool pressed = false;
		bool dragged = false;
		ContextMenuStrip menu = new ContextMenuStrip();
		Note active = null;
		/// <summary>
		/// Set when a menu item is chosen so menu_Closed keeps the active note for the item's
		/// handler; Edit and Remove clear it again.
		/// </summary>
		bool pending = false;
		public SelectTool(ChartTools tools):base(tools)
		{	cursor = Cursors.Arrow;
			mkTool("ImgCursor.png","Select");
			mkMenu();
		}		
		void mkMenu()
		{	ToolStripMenuItem edit = new ToolStripMenuItem();
			edit.Text = "Edit";
			edit.Image = (Image)SelectTool.edit;
			edit.Click += new EventHandler(editNote);
			menu.Items.Add(edit);
			menu.Items.Add(new ToolStripSeparator());
			ToolStripMenuItem rem = new ToolStripMenuItem();
			rem.Text = "Remove";
			rem.Image = (Image)remove;
			rem.Click += new EventHandler(removeNote);
			menu.Items.Add(rem);
			menu.ItemClicked += new ToolStripItemClickedEventHandler(menu_ItemClicked);
			menu.Closed += new ToolStripDropDownClosedEventHandler(menu_Closed);
		}

		void menu_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
		{	pending = true;
		}

		void menu_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{	if(!pending && active != null)
			{	active.ShowSelection(false);
				active = null;
			}
		}
		void removeNote(object sender, EventArgs e)
		{	pending = false;
			// A note owned by a panel is removed from that panel, otherwise from the chart itself.
			if(active != null)
			{	ChartPlots cp = active.Plots;
				if(cp != null)
					cp.RemoveNote(active);
				else
					tools.Chart.RemoveNote(active);
				active = null;
			}
		}
		void editNote(object sender, EventArgs e)
		{	pending = false;
			if(active == null) return;
			Editor editor = new Editor(tools.Chart.FindForm());
			active.Edit(editor);
			if(active != null)
				active.ShowSelection(false);
			active = null;
		}
		public override Cursor GetToolCursor()
		{	if(active != null)
			{	if(active.IsAdjust())
					return hand;
			}
			// Hand over a note that reports an adjust spot, the adjust cursor while dragging,
			// otherwise the arrow.
			return dragged ? adjust : cursor;
		}
		
		
		public override void MousePressed(ChartPlots plots, int x, int y)
		{	if(active != null)
				pressed = true;			
		}
		
		public override void MouseReleased(ChartPlots plots, int x, int y)
		{	if(pressed)
			{	pressed = false;
				if(dragged)
				{	active.ShowSelection(false);
				} else {
					menu.Show(Cursor.Position);
				}
			}
		}
		
		public override void MouseMoved(ChartPlots plots, int x, int y)
		{	Note hit;
			if(pressed)
			{	if(plots.DisplayRectangle.Contains(x,y))
				{	dragged = true;
					active.Drag(x,y);
					active.Refresh();
				}
			} else {
				dragged = false;
				hit = plots.NoteHit(x,y);
				if(hit == null)
					hit = tools.Chart.NoteHit(x,y);
				if(hit == null)
				{	if(active != null)
					{	active.ShowSelection(false);
						active = null;
					}
					return;
				} else {
					
					// Moving over the already active note changes nothing.
					if(active != null)
					{	if(active != hit)
						{	//touch on next one
							active.ShowSelection(false);
							hit.ShowSelection(true);
							active = hit;
							return;
						}
					} else {
						//touch on first note
						hit.ShowSelection(true);
						active = hit;					
						return;
					}
				}
			}
		}
	}
}
