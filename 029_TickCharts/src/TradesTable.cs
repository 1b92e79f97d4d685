/*
 * Trade list grid that acts as its own TableModel, showing time, price and volume from a
 * TicksData, newest first, with alternating row shading. Rows appear only through UpdateAll, which
 * sets RowCount from the data's count; getRowCount returns 0, so the grid starts empty. SetData
 * must be called before any rows exist, because rendering reads the data without checking it.
 */
using System.Drawing;
using System.Windows.Forms;

using TickCharts;
using ChartsData;


namespace TickCharts {
public class TradesTable : Table, TableModel {
	
	const int TIME = 0;
	const int PRICE = 1;
	const int VOLUME = 2;
	
	
	
	private TicksData data;
	
	static private Font hfont = new Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Pixel);
	static private Font font = new Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel);
	
	private Color evenRowColor = Color.White;
	private Color oddRowColor = Color.FromArgb(240, 240, 240);
	
	TableColumn[] cols = new TableColumn[] {
		new TableColumn("Time", TIME, 7, font),
		new TableColumn("Price", PRICE, 8, font),
		new TableColumn("Volume", VOLUME, 8, font)
	};
	
	
	int scale = 100;
	
	public TradesTable() {
		Font = font;
		ColumnHeadersHeight = 24;
		// Setting Model to this runs ModelChanged, which builds the three columns from cols; the
		// field initializer has already filled cols by then.
		Model = this;
		SelectionMode = DataGridViewSelectionMode.FullRowSelect;
		// Overrides the column reordering that setup allows.
		AllowUserToOrderColumns = false;
	}
	
	
	public void SetData(TicksData data) {
		this.data = data;
	}
	
	
	public int PriceScale {
		get { return scale; }
		set { scale = value; }
	}
	
	
	public int TableWidth() {
		int ncols = cols.Length;
		int w = 0;
		for (int c=0; c<ncols; c++) {
			w += cols[c].Width + 1;
		}
		// Each column adds one pixel for its grid line, then two pixels and the vertical scroll
		// bar width are added for the frame.
		w += 2 + SystemInformation.VerticalScrollBarWidth;
		return w;
	}
	
	
	public void UpdateAll() {
		int sz = data.Count;
		RowCount = sz;

		Invalidate();
	}
	
	
	
	// interface TableModel
	public int getColumnCount() {
		return cols.Length;
	}
	
	public string ColumnName(int col) {
		return cols[col].Caption;
	}
	
	public int ColumnWidth(int col) {
		return cols[col].Width;
	}
	
	public int getRowCount() {
		return 0;
	}
	
	
	public void RenderHeader(int col, Graphics g, Rectangle r) {
		string s = cols[col].Caption;
		SizeF size = g.MeasureString(s, font);
		int th = (int) size.Height;
		int tw = (int) size.Width;
		// The caption is centred, with 4 pixels taken off the height; negative offsets clamp to 0.
		int y = (r.Height-4-th)/2;
		if (y<0) y = 0;
		int x = (r.Width-tw)/2;
		if (x<0) x = 0;
		g.DrawString(s, hfont, Brushes.Black, r.X+x, r.Y+y);
	}
	
	
	public void RenderCell(int row, int col, Graphics g, Rectangle r) {
		Color rc = ((row % 2)==0) ? evenRowColor : oddRowColor;
		Brush b = new SolidBrush(rc);
		g.FillRectangle(b, r);
		b.Dispose();
		int id = cols[col].ID;
		string s = display(row, id);
		
		SizeF size = g.MeasureString(s, font);
		int th = (int) size.Height;
		int tw = (int) size.Width;
		int y = (r.Height-4-th)/2;
		if (y<0) y = 0;
		// Values are right-aligned, two pixels in from the edge.
		int x = r.Width-2-tw;
		if (x<0) x = 0;
		
		b = Brushes.Black;
		g.DrawString(s, font, b, r.X+x, r.Y+y);
	}
	
	
	private string display(int row, int id) {
		// in reverse order
		int irow = data.Count - row - 1;
		if (irow < 0) return "";
		
		switch (id) {
		case TIME:
			return Format.FormatTime(data.Time(irow));
		case PRICE:
			// PriceScale sets the price formatting here.
			return Format.FormatNumber(data.Price(irow), scale);
		case VOLUME:
			return Format.FormatInt(data.Volume(irow));
		}
		return "";
	}
	
	
	
	
	public void ColumnClicked(int col) {
	}
	
	
	public void CellClicked(int row, int col) {
	}
	
	public void RowSelected(int row) {
	}
	
	public void ColumnSelected(int col) {
	}
	
}

} // TickCharts
