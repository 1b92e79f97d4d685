// Written for the build: the search window, which HandleSearch.Load opens and which the first
// commit does not hold. It fetches through HandleSearch.FetchDataFromSource, lets the user type
// a filter into row 0 of the list (the filter row FetchDataFromSource inserts), refetches with
// that filter as UserFilterFromGrid, and hands the picked row to GetSelectedRow and Close.
using System;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

[assembly: InternalsVisibleTo("Tests.CSharp")]

namespace SEARCH
{
    public class frmSearch : Form
    {
        /// <summary>
        /// Passed by ref to FetchDataFromSource and GetSelectedRow, so those calls can replace it,
        /// and later reads see their result.
        /// </summary>
        private SearchInfo _SearchInfo;
        /// <summary>
        /// Handed back unchanged to SearchHandler.Close when the window closes.
        /// </summary>
        private readonly object _Sender;
        private readonly Settings _Settings = new Settings();
        /// <summary>
        /// Set only by a successful GetSelectedRow; frmSearch_FormClosed reads it to tell a pick
        /// from a plain close.
        /// </summary>
        private bool bSelected;

        /// <summary>
        /// The HandleSearch whose AfterSearch is raised when the window closes.
        /// </summary>
        internal HandleSearch SearchHandler = new HandleSearch();

        internal DataGridView dgvSearch;
        private Panel pnlButtons;
        private Button btnSelect;
        private Button btnExcel;
        private Button btnClose;

        /// <summary>
        /// Only stores the arguments; fetching waits for OnLoad, so SearchHandler can still be
        /// replaced before the form is shown.
        /// </summary>
        public frmSearch(SearchInfo _SearchInfo, object Sender)
        {
            this._SearchInfo = _SearchInfo;
            _Sender = Sender;
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            dgvSearch = new DataGridView();
            pnlButtons = new Panel();
            btnSelect = new Button();
            btnExcel = new Button();
            btnClose = new Button();

            dgvSearch.Dock = DockStyle.Fill;
            dgvSearch.AllowUserToAddRows = false;
            dgvSearch.AllowUserToDeleteRows = false;
            dgvSearch.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvSearch.MultiSelect = false;
            dgvSearch.RowHeadersVisible = false;
            dgvSearch.CellBeginEdit += dgvSearch_CellBeginEdit;
            dgvSearch.CellEndEdit += dgvSearch_CellEndEdit;
            dgvSearch.CellDoubleClick += dgvSearch_CellDoubleClick;
            dgvSearch.KeyDown += dgvSearch_KeyDown;
            dgvSearch.DataError += (s, e) => e.Cancel = true;

            btnSelect.Text = "&Select";
            btnSelect.SetBounds(8, 6, 80, 24);
            btnSelect.Click += (s, e) => SelectRow(dgvSearch.CurrentRow);
            btnExcel.Text = "&Excel";
            btnExcel.SetBounds(96, 6, 80, 24);
            btnExcel.Click += (s, e) => gDBClass.MakeExcel(dgvSearch, _SearchInfo.SearchMessageCaption + "");
            btnClose.Text = "&Close";
            btnClose.SetBounds(184, 6, 80, 24);
            btnClose.Click += (s, e) => Close();
            pnlButtons.Dock = DockStyle.Bottom;
            pnlButtons.Height = 36;
            pnlButtons.Controls.AddRange(new Control[] { btnSelect, btnExcel, btnClose });

            ClientSize = new Size(600, 400);
            StartPosition = FormStartPosition.CenterParent;
            KeyPreview = true;
            CancelButton = btnClose;
            Controls.Add(dgvSearch);
            Controls.Add(pnlButtons);
            FormClosed += frmSearch_FormClosed;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            Text = _SearchInfo.SearchMessageCaption;
            // SearchHandler.Culture wins over the thread's culture when set. Right-to-left layout
            // needs both SetRightToLeft and a right-to-left culture, so SetRightToLeft with an
            // English culture stays left-to-right.
            CultureInfo culture = SearchHandler.Culture ?? CultureInfo.CurrentCulture;
            if (SearchInfo.SetRightToLeft && culture.TextInfo.IsRightToLeft)
            {
                RightToLeft = RightToLeft.Yes;
                RightToLeftLayout = true;
            }
            if (Settings.FormIcon != null) Icon = Settings.FormIcon;
            if (Settings.FormBackgroundImage != null) BackgroundImage = Settings.FormBackgroundImage;
            // An empty colour means unset, so the designer defaults stay; the form and the button
            // panel share one colour.
            if (!Settings.FormControlBackColor.IsEmpty) BackColor = pnlButtons.BackColor = Settings.FormControlBackColor;
            if (!Settings.GridBackColor.IsEmpty) dgvSearch.BackgroundColor = dgvSearch.DefaultCellStyle.BackColor = Settings.GridBackColor;
            if (!Settings.GridAlternateBackColor.IsEmpty) dgvSearch.AlternatingRowsDefaultCellStyle.BackColor = Settings.GridAlternateBackColor;
            if (!Settings.GridAlternateSelectionBackColor.IsEmpty) dgvSearch.AlternatingRowsDefaultCellStyle.SelectionBackColor = Settings.GridAlternateSelectionBackColor;
            dgvSearch.DefaultCellStyle.ForeColor = _Settings.NORM_FORE_COLOUR;
            // Selection colours fall back to the instance settings' SELECTED_ colours when the
            // static ones are empty.
            dgvSearch.DefaultCellStyle.SelectionBackColor = Settings.GridSelectionBackColor.IsEmpty ? _Settings.SELECTED_BACK_COLOUR : Settings.GridSelectionBackColor;
            dgvSearch.DefaultCellStyle.SelectionForeColor = Settings.GridSelectionForeColor.IsEmpty ? _Settings.SELECTED_FORE_COLOUR : Settings.GridSelectionForeColor;
            // A new search shows an empty filter row, so no filter of an earlier search on this SearchInfo applies.
            if (_SearchInfo.InitialSearch) _SearchInfo.UserFilterFromGrid = "";
            // OnLoad runs before the first show, so the grid is filled before the user sees it.
            FetchAndBind();
        }

        /// <summary>
        /// Fetches with the current filter and binds table 0 through a DataView, which MakeExcel
        /// reads back.
        /// </summary>
        internal void FetchAndBind()
        {
            // A null dtFilterData after the fetch leaves the earlier binding and formatting on
            // screen.
            SearchHandler.FetchDataFromSource(ref _SearchInfo);
            if (_SearchInfo.dtFilterData == null) return;
            // A new DataView is bound after every fetch, so FormatGrid re-applies headers, date
            // formats and hidden columns each time.
            dgvSearch.DataSource = new DataView(_SearchInfo.dtFilterData);
            FormatGrid();
        }

        private void FormatGrid()
        {
            // A non-empty custom format overrides the culture's short date pattern, e.g.
            // dd/MM/yyyy instead of en-US M/d/yyyy.
            string dateFormat = SearchInfo.CustomDateFormateType != "" ? SearchInfo.CustomDateFormateType
                : (SearchHandler.Culture ?? CultureInfo.CurrentCulture).DateTimeFormat.ShortDatePattern;
            int visible = 0;
            foreach (DataGridViewColumn col in dgvSearch.Columns)
            {
                // Sorting would move the filter row away from index 0, which editing, filtering
                // and selection all rely on.
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
                // Drops everything up to the first dot: c.Name becomes Name; with no dot IndexOf
                // gives -1, so the whole name stays.
                col.HeaderText = col.DataPropertyName.Substring(col.DataPropertyName.IndexOf('.') + 1);
                if (col.ValueType == typeof(DateTime)) col.DefaultCellStyle.Format = dateFormat;
                // The second table names the columns to hide, one a row.
                if (SearchInfo.EnableHiddenCols && _SearchInfo.SearchData.Tables.Count > 1)
                    foreach (DataRow hidden in _SearchInfo.SearchData.Tables[1].Rows)
                        if (string.Equals(Convert.ToString(hidden[0]), col.DataPropertyName, StringComparison.OrdinalIgnoreCase))
                            col.Visible = false;
                if (col.Visible) visible++;
            }
            // With exactly one visible column, ColumnCaption replaces its header; with two or
            // more, the data names stay.
            if (visible == 1 && !string.IsNullOrEmpty(_SearchInfo.ColumnCaption))
                foreach (DataGridViewColumn col in dgvSearch.Columns)
                    if (col.Visible) col.HeaderText = _SearchInfo.ColumnCaption;
            // Row 0 is the filter row; freezing keeps it on screen while scrolling, and the colour
            // marks it apart.
            if (dgvSearch.Rows.Count > 0)
            {
                dgvSearch.Rows[0].DefaultCellStyle.BackColor = _Settings.SEARCH_BACK_COLOUR;
                dgvSearch.Rows[0].Frozen = true;
            }
        }

        /// <summary>
        /// The filter row's values as conditions joined by AND, added to WhereCondition: text
        /// columns match from the start (LIKE 'ab%'), numbers and dates exactly, dates in
        /// SearchInfo.DBDateFormat.
        /// </summary>
        internal void ApplyFilter()
        {
            // Commits a cell still in edit, e.g. when Enter is pressed mid-typing, so the bound
            // row holds what was typed.
            dgvSearch.EndEdit();
            // Values are read from the bound table, not the grid cells, and row 0 must be the
            // filter row.
            DataRow filter = _SearchInfo.dtFilterData.Rows[0];
            string conditions = "";
            foreach (DataColumn dc in _SearchInfo.dtFilterData.Columns)
            {
                object value = filter[dc];
                // Null and blank cells add no condition, so an all-empty filter row yields an
                // empty filter and a fetch on WhereCondition alone.
                if (value == DBNull.Value || Convert.ToString(value).Trim() == "") continue;
                string condition;
                // Single quotes in text are doubled, so O'Neil becomes LIKE 'O''Neil%'.
                if (value is DateTime)
                    condition = dc.ColumnName + " = '" + ((DateTime)value).ToString(SearchInfo.DBDateFormat, CultureInfo.InvariantCulture) + "'";
                else if (value is string)
                    condition = dc.ColumnName + " LIKE '" + ((string)value).Trim().Replace("'", "''") + "%'";
                else
                    condition = dc.ColumnName + " = " + Convert.ToString(value, CultureInfo.InvariantCulture);
                // Name ab and Qty 5 give Name LIKE 'ab%' AND Qty = 5.
                conditions += (conditions == "" ? "" : " AND ") + condition;
            }
            // The leading AND is added only when WhereCondition is set, so the filter continues
            // that condition; otherwise it stands alone.
            if (conditions != "" && !string.IsNullOrEmpty(_SearchInfo.WhereCondition)) conditions = " AND " + conditions;
            _SearchInfo.UserFilterFromGrid = conditions;
            FetchAndBind();
        }

        internal void SelectRow(DataGridViewRow row)
        {
            // Index 0 is the filter row, so neither it nor a missing current row can be picked.
            if (row == null || row.Index < 1) return;
            // GetSelectedRow decides; the window stays open when it returns false.
            bSelected = SearchHandler.GetSelectedRow(ref _SearchInfo, row);
            if (bSelected) Close();
        }

        private void dgvSearch_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Only the filter row takes input.
            e.Cancel = e.RowIndex != 0;
        }

        private void dgvSearch_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // BeginInvoke runs ApplyFilter after this event returns, so the grid is not rebound
            // while still ending the edit.
            if (e.RowIndex == 0) BeginInvoke(new MethodInvoker(ApplyFilter));
        }

        private void dgvSearch_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // Double-clicks on the filter row (0) or on headers (-1) are ignored.
            if (e.RowIndex > 0) SelectRow(dgvSearch.Rows[e.RowIndex]);
        }

        private void dgvSearch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Enter) return;
            // Handled stops the grid's own Enter move to the next row.
            e.Handled = true;
            // Enter on the filter row refetches with the typed filter; on any data row it picks
            // that row.
            if (dgvSearch.CurrentRow != null && dgvSearch.CurrentRow.Index == 0) ApplyFilter();
            else SelectRow(dgvSearch.CurrentRow);
        }

        private void frmSearch_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Status false marks a close without a pick, e.g. through the Close button, Escape or
            // the close box.
            if (!bSelected) _SearchInfo.Status = false;
            // Called on every close, picked or not, with the sender given to the constructor.
            SearchHandler.Close(_SearchInfo, _Sender);
        }
    }
}
