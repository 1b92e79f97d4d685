/*
 * DataGridView wrapper that hands column layout, cell drawing, and click and selection events to a
 * TableModel. ModelChanged rebuilds the columns from the model's names and widths and takes its
 * row count, and the model does all the painting through custom cell painting. The model must be
 * set before the grid raises any event, because every handler calls it without a null check.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


namespace TickCharts {

public class Table : DataGridView {

	public Table() {
		setup();
	}
	
	
	public Table(TableModel model) {
		setup();
		this.model = model;
		ModelChanged();
	}
	
	
	private void setup() {
		BackgroundColor = Color.White;
		AllowUserToAddRows = false;
		AllowUserToDeleteRows = false;
		// Users can't edit cells, and ModelChanged makes columns unsortable, so row order is
		// whatever the model renders.
		EditMode = DataGridViewEditMode.EditProgrammatically;
		RowHeadersVisible = false;
		AllowUserToOrderColumns = true;
		AllowUserToResizeRows = false;
		ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
		ColumnDisplayIndexChanged += reordered;
		MultiSelect = false;
	}
	
	
	protected override void OnCellClick(DataGridViewCellEventArgs e) {
		base.OnCellClick(e);
		model.CellClicked(e.RowIndex, e.ColumnIndex);
	}
	
	protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e) {
		base.OnColumnHeaderMouseClick(e);
		if (e.Button == MouseButtons.Left) {
			model.ColumnClicked(e.ColumnIndex);
		}
	}
	
	protected override void OnSelectionChanged(EventArgs e) {
		base.OnSelectionChanged(e);
		
		// Each selection mode reports differently. Full-row mode gives the first selected row,
		// full-column mode the first selected column, and cell mode reports both the row and the
		// column of the first selected cell. An empty selection reports nothing.
		if (SelectionMode == DataGridViewSelectionMode.FullRowSelect) {
			if (SelectedRows.Count < 1) { return; }
			int row = SelectedRows[0].Index;
			model.RowSelected(row);
		}
		else if (SelectionMode == DataGridViewSelectionMode.FullColumnSelect) {
			if (SelectedColumns.Count < 1) { return; }
			int col = SelectedColumns[0].Index;
			model.ColumnSelected(col);
		}
		else if (SelectionMode == DataGridViewSelectionMode.CellSelect) {
			if (SelectedCells.Count < 1) { return; }
			int row = SelectedCells[0].RowIndex;
			int col = SelectedCells[0].ColumnIndex;
			model.RowSelected(row);
			model.ColumnSelected(col);
		}
	}
	
	private void reordered(object sender, DataGridViewColumnEventArgs e) {}
	
	
	protected override void OnCellPainting (DataGridViewCellPaintingEventArgs e) {
		base.OnCellPainting (e);
		// Setting Handled stops the grid's own painting, so the model's render calls draw
		// everything.
		e.Handled = true;
		Graphics g = e.Graphics;
		Rectangle r = e.CellBounds;
		int row = e.RowIndex;
		int col = e.ColumnIndex;
		// A RowIndex below zero is the column header, which keeps the default background under the
		// model's text.
		if (row < 0) {
			e.PaintBackground(e.ClipBounds, true);
			model.RenderHeader(col, g, r);
		}
		else {
			drawGridLines(g, r);
			// Shrinking the rectangle by one pixel keeps the model's drawing off the bottom and
			// right grid lines drawn just before.
			Rectangle r2 = new Rectangle(r.X, r.Y, r.Width-1, r.Height-1);
			model.RenderCell(row, col, g, r2);
		}
	}
	
	private void drawGridLines(Graphics g, Rectangle b) {
		Pen p = new Pen(GridColor);
		g.DrawLine(p, b.Left, b.Bottom-1, b.Right-1, b.Bottom-1);
		g.DrawLine(p, b.Right-1, b.Top, b.Right-1, b.Bottom-1);
	}
	
	
	public TableModel Model {
		get { return model; }
		set { model = value; ModelChanged(); }
	}
	
	
	public void ModelChanged() {
		// Clearing first makes a repeat call replace the columns instead of adding more.
		Columns.Clear();
		int ncols = model.getColumnCount();
		for (int i=0; i<ncols; i++) {
			DataGridViewTextBoxColumn c = new DataGridViewTextBoxColumn();
			c.Name = model.ColumnName(i);
			c.Width = model.ColumnWidth(i);
			c.SortMode = DataGridViewColumnSortMode.NotSortable;
			Columns.Add(c);
		}
		RowCount = model.getRowCount();
	}
	
	
	private TableModel model;
	
	
} // Table

} // TickCharts
