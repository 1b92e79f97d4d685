/*
 * Contract a table view uses to get column and row counts, draw headers and cells into rectangles,
 * and report clicks and selections.
 */
using System;
using System.Drawing;

namespace TickCharts {
	public interface TableModel {
		int getColumnCount();
		String ColumnName(int col);
		int ColumnWidth(int col);
		int getRowCount();
		void RenderHeader(int col, Graphics g, Rectangle r);
		void RenderCell(int row, int col, Graphics g, Rectangle r);
		void ColumnClicked(int col);
		void CellClicked(int row, int col);
		void RowSelected(int row);
		void ColumnSelected(int col);
	}
}
