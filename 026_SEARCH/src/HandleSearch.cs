/*
 * Runs a modal search. Load builds a frmSearch, gives it this handler and shows it with
 * ShowDialog. FetchDataFromSource fills SearchInfo.SearchData in one of three ways: from a
 * caller's DataSet, from a cached History table on a first search, or by running a copy of
 * SearchCommand with extra parameters. It then puts a filter row at index 0 of dtFilterData.
 * GetSelectedRow turns a grid row into SelectedRow and records it in History, and Close raises
 * AfterSearch. sSearchKey is set by FetchDataFromSource and read by GetSelectedRow, so a fetch has
 * to come before a selection.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Resources;
using Message;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Globalization;
using DBTransactionFrameWork;

namespace SEARCH
{
	public class HandleSearch
    {
        /// <summary>
        /// Raised only by Close, with the SearchInfo and sender passed to it.
        /// </summary>
        public event AfterSearchEventHandler AfterSearch;

        public delegate void AfterSearchEventHandler(SearchInfo _SearchInfo, object Sender);

        /// <summary>
        /// Copied from the static History.KeepHistory once, in the constructor, so later changes
        /// there do not reach an existing handler.
        /// </summary>
        private bool bKeepHistory;
        /// <summary>
        /// Key of the History cache table for the current search: the first command parameter's
        /// value, or the name of the first table of UserSearchData.
        /// </summary>
        private string sSearchKey;
        private History _History;
        public bool KeepHistory
        {
            get
            {
                return bKeepHistory;
            }

            set
            {
                bKeepHistory = value;
            }
        }

        /// <summary>
        /// Static, so setting Culture through any instance changes it for every HandleSearch.
        /// </summary>
        private static CultureInfo _Culture;

        public CultureInfo Culture
        {
            get
            {
                return _Culture;
            }

            set
            {
                _Culture = value;
            }
        }

        public HandleSearch()
        {
            bKeepHistory = History.KeepHistory;
            // The History constructor creates the shared cache DataSet if none exists yet;
            // AddToHistory reads that DataSet without a null check.
            _History = new History();
        }

        public void Load(SearchInfo _SearchInfo, object Sender)
        {
            frmSearch frmSearchObj = new frmSearch(_SearchInfo, Sender);
            // Set before ShowDialog, which blocks until the dialog closes.
            frmSearchObj.SearchHandler = this;
            frmSearchObj.ShowDialog();
        }
          
        public bool FetchDataFromGrid(ref SearchInfo _SearchInfo)
        {

            bool functionReturnValue = false;
            try
            {
            }
            catch (Exception oExce)
            {
            }
            finally
            {
            }
            return functionReturnValue;
        }

        public bool GetSelectedRow(ref SearchInfo _SearchInfo, DataGridViewRow _SelectedRow)
        {
            bool functionReturnValue = false;
            try
            {
                //Get the Selected Row

                DataRow _DataRow;
                //Create an empty DataTable
                DataTable dt = new DataTable();
                foreach (DataColumn dc in _SearchInfo.dtFilterData.Columns)
                {
                    // Drops any prefix up to the first dot and upper-cases the rest. In
                    // "cust.Name" the dot is at position 5, so Mid from 6 gives "NAME"; a name
                    // without a dot gives InStr 0 and stays whole, upper-cased.
                    string stemp = ((Strings.Mid(Strings.UCase(dc.ColumnName), Strings.InStr(Strings.UCase(dc.ColumnName), ".", CompareMethod.Binary) + 1)));
                    DataColumn newColumn;
                    newColumn = new DataColumn();
                    // When two source columns strip to the same name, such as "A.ID" and "B.ID",
                    // the second keeps its full original name so the table gets no duplicate
                    // column.
                    if (dt.Columns.Contains(stemp))
                    {
                        newColumn.ColumnName = dc.ColumnName;
                    }
                    else
                    {
                        newColumn.ColumnName = stemp;
                    }
                    dt.Columns.Add(newColumn);
                }
                //Create a empty DataRow
                _DataRow = dt.NewRow();
                //Copy the String value of DataGridView into _DataRow
                for (int i = 0; i <= _SearchInfo.dtFilterData.Columns.Count - 1; i++)
                {
                    // Cells are matched to columns by index, so the grid's cell order must follow
                    // dtFilterData's columns; an out-of-range index ends in the catch block, which
                    // sets Status false.
                    _DataRow[i] = _SelectedRow.Cells[i].Value;
                }
                //Assign the Last selected DataRow to _SelectedRow variable so that the user can access the value
                _SearchInfo.SelectedRow = _DataRow;
                _SearchInfo.Status = true;

                // Enter / Update the record into History
                if (_SearchInfo.EnableHistory)
                    _History.AddToHistory(_DataRow, sSearchKey);
                functionReturnValue = true;
            }

            catch (Exception oExce)
            {
                Message.Message.MsgError(oExce.Message, "GetSelectedRow");
                _SearchInfo.Status = false;
                functionReturnValue = false;
            }
            finally
            {

            }
            return functionReturnValue;
        }

        public bool FetchDataFromSource(ref SearchInfo _SearchInfo)
        {
            bool functionReturnValue = false;
            try
            {
                //Store The Previous Search Value In DataRow
                DataRow dr = null;
                // On a later search, row 0 of the current result is the filter row inserted by the
                // previous call, kept so its values can be put back into the new filter row.
                if (_SearchInfo.InitialSearch == false)
                {
                    if (!(_SearchInfo.SearchData == null))
                    {
                        dr = _SearchInfo.SearchData.Tables[0].Rows[0];
                    }
                }
                if (_SearchInfo.UserSearchData == null)
                {
                   
                    // The parameters below go onto this copy, not onto SearchCommand.
                    DBTransactionFrameWork.DBCommand oSearchCommand = (DBTransactionFrameWork.DBCommand)_SearchInfo.SearchCommand.Clone();

                    sSearchKey = Conversions.ToString(oSearchCommand.Param[0].Value);

                    //If there are no records found in the History,get the data from Database
                    if (History.GetChachedData.Tables[sSearchKey] == null || !_SearchInfo.InitialSearch || !_SearchInfo.EnableHistory)
                    {
                        //Add one more param for indicating Initial Search
                        oSearchCommand.AddParam("InitialSearch", Interaction.IIf(_SearchInfo.InitialSearch, "Y", "N"), System.Data.DbType.String);
                        // The two filters are joined with no separator, so any connector has to be
                        // part of one of the strings.
                        oSearchCommand.AddParam("WhereClause", _SearchInfo.WhereCondition + _SearchInfo.UserFilterFromGrid, System.Data.DbType.String);
                        // UserCode and CompanyId are static and apply to every search; each is
                        // sent only when non-empty or non-zero.
                        if ((!string.IsNullOrEmpty(SearchInfo.UserCode)))
                            oSearchCommand.AddParam("UserCode", SearchInfo.UserCode, System.Data.DbType.String);
                        if ((SearchInfo.CompanyId != 0))
                            oSearchCommand.AddParam("CompanyId", SearchInfo.CompanyId, System.Data.DbType.Int64);

                        // Two result tables are asked for when hidden columns are on, one
                        // otherwise.
                        if (SearchInfo.EnableHiddenCols)
                            oSearchCommand.OutputTableCount = 2;
                        else
                            oSearchCommand.OutputTableCount = 1;
                        Console.WriteLine(oSearchCommand.OutputTableCount);

                        _SearchInfo.SearchData = _SearchInfo.IDB.GetDS(oSearchCommand);
                    }
                    else
                    {
                        //Clone the DataSet from History
                        DataSet ds = new DataSet();
                        // A copy, so inserting the filter row below leaves the cached table
                        // unchanged.
                        ds.Tables.Add(History.GetChachedData.Tables[sSearchKey].Copy());
                        if (!(_SearchInfo.SearchData == null))
                        {
                            // Starts at 1 because table 0 now comes from the cache; further tables
                            // of the previous result are carried over.
                            for (int i = 1; i <= _SearchInfo.SearchData.Tables.Count - 1; i++)
                            {
                                ds.Tables.Add(_SearchInfo.SearchData.Tables[i].Copy());
                            }
                        }
                        _SearchInfo.SearchData = ds;
                    }
                }
                else
                {
                    sSearchKey = _SearchInfo.UserSearchData.Tables[0].TableName;
                    // The caller's DataSet is used itself, so the filter row is inserted into its
                    // first table.
                    _SearchInfo.SearchData = _SearchInfo.UserSearchData;
                }

                _SearchInfo.dtFilterData = _SearchInfo.SearchData.Tables[0];

                DataRow _DataRow = null;
                //Create an empty DataRow
                _DataRow = _SearchInfo.dtFilterData.NewRow();

                //DataRow PREV VALUE Is There Then Fetch The dR INFO
                if (!(dr == null))
                {
                    for (int i = 0; i <= _DataRow.Table.Columns.Count - 1; i++)
                    {
                        // Previous values come back as trimmed strings, so " ABC " becomes "ABC";
                        // a DBNull entry leaves the new cell empty.
                        if (!(dr[i] == DBNull.Value))
                            _DataRow[i] = Strings.Trim(Conversions.ToString(dr[i]));
                    }
                }
                //Add The DATAROW In Search Table
                _SearchInfo.dtFilterData.Rows.InsertAt(_DataRow, 0);
                // Cleared so the next call keeps the filter row and goes to the database instead
                // of the cache.
                _SearchInfo.InitialSearch = false;
            }
            catch (Exception oExce)
            {
                Message.Message.MsgError(oExce.Message, "FetchDataFromSource");
                functionReturnValue = false;
            }
            finally
            {

            }

            return functionReturnValue;
        }

        public void Close(SearchInfo _SearchInfo, object Sender)
        {
            // Null when nothing has subscribed.
            if (AfterSearch != null)
            {
                AfterSearch(_SearchInfo, Sender);
            }
        }
    }
}
