/*
 * Exports the rows behind a DataGridView to Excel. It copies the grid's DataView table, drops its
 * first row and strips each column name up to the first dot. It then passes the result in a
 * DataSet to CTExcel.CreateExcel, starting at cell B2.
 */
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using Message;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using DBTransactionFrameWork;
using CTExcel;
namespace SEARCH
{
    public class gDBClass  
    {
        public static bool MakeExcel(DataGridView dtg,string strFlname="")
        {
            bool _result = default;
            DataSet ds;
            DataTable dtr;
            // The cast needs the grid's DataSource to be a DataView; any other source throws
            // InvalidCastException.
            DataView dv = (DataView)dtg.DataSource;
            ds = new DataSet();
            dtr = dv.Table.Copy();
            // Removed from the copy, so the grid's own table keeps the row.
            dtr.Rows.RemoveAt(0);
            int i = 0;
            for (i = 0; i <= dtr.Columns.Count - 1; i++)
            {
                // In "cust.Name" the dot is at position 5, so Remove(0, 5) leaves "Name"; with no
                // dot InStr returns 0 and nothing is removed.
                dtr.Columns[i].ColumnName = dtr.Columns[i].ColumnName.Remove(0,Strings.InStr(dtr.Columns[i].ColumnName, ".", CompareMethod.Binary));
            }
            ds.Tables.Add(dtr);
            var logc = new CTExcel.CTExcel();
            logc.ExcelAppName = strFlname;
            logc.ReportTitle = null;
            logc.SummaryColumnIndexes = null;
            logc.CompanyAddress = null;
            logc.CreateExcel(ref ds, "B2", true, "");
            _result = true;
            // Returns true once the export has run.
            return _result;
        }
    }
}
