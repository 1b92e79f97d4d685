using System.Data;
using System.Linq;
using System.Windows.Forms;
using DBTransactionFrameWork;
using SEARCH;
using Xunit;

namespace Tests.CSharp.SEARCH_026
{
    /// <summary>
    /// 026's search window on the MariaDB of db/setup.sh: the fetch through 009, the user's filter
    /// typed into the filter row, and the picked row handed back through AfterSearch.
    /// </summary>
    public class SearchTests
    {
        private static IDBOperation Connect()
        {
            IDBOperation db = new DBTransactionFrameWork.MYSQL();
            db.ConnectionString = "Data Source=127.0.0.1;Password=flip;User Id= flip;Database=FLIP_SURVEILLANCE;Port=3306;Allow Zero Datetime=true";
            db.Schema = "FLIP_SURVEILLANCE";
            db.Execute("CREATE TABLE IF NOT EXISTS T026Security (Code VARCHAR(20) PRIMARY KEY, Venue VARCHAR(10), LotSize INT)");
            db.Execute("INSERT IGNORE INTO T026Security VALUES ('ABB','NSE',10),('ABC','NSE',20),('ABD','BSE',30),('XYZ','NSE',40)");
            // A search procedure in the shape 026 calls it: the caller's parameter, InitialSearch
            // and WhereClause (WhereCondition followed by the grid filter).
            db.Execute("CREATE OR REPLACE PROCEDURE FLIP_SURVEILLANCE_T026Search(IN SearchType VARCHAR(20), IN InitialSearch CHAR(1), IN WhereClause TEXT) BEGIN " +
                       "PREPARE st FROM CONCAT('SELECT S.Code AS `S.Code`, S.LotSize AS `S.LotSize` FROM T026Security S', IF(WhereClause <> '', CONCAT(' WHERE ', WhereClause), ''), ' ORDER BY S.Code'); " +
                       "EXECUTE st; DEALLOCATE PREPARE st; END");
            return db;
        }

        [Fact]
        public void FilterRowNarrowsTheSearchAndThePickReachesAfterSearch()
        {
            var cmd = new DBCommand { SPName = "T026Search" };
            cmd.AddParam("SearchType", "SECURITY", DbType.String);
            var info = new SearchInfo { IDB = Connect(), SearchCommand = cmd, WhereCondition = "S.Venue='NSE'", EnableHistory = false };
            var handler = new HandleSearch();
            SearchInfo picked = null;
            handler.AfterSearch += (i, s) => picked = i;
            var form = new frmSearch(info, null) { SearchHandler = handler };
            form.Show();
            // Row 0 is the filter row; rows 1.. the result.
            Assert.Equal(new[] { "ABB", "ABC", "XYZ" }, form.dgvSearch.Rows.Cast<DataGridViewRow>().Skip(1).Select(r => (string)r.Cells[0].Value));

            form.dgvSearch.Rows[0].Cells[0].Value = "ab";
            form.ApplyFilter();
            Assert.Equal(new[] { "ABB", "ABC" }, form.dgvSearch.Rows.Cast<DataGridViewRow>().Skip(1).Select(r => (string)r.Cells[0].Value));
            Assert.Equal("ab", form.dgvSearch.Rows[0].Cells[0].Value);

            form.SelectRow(form.dgvSearch.Rows[2]);
            Assert.Same(info, picked);
            Assert.True(info.Status);
            Assert.Equal("ABC", info.SelectedRow["CODE"]);
            Assert.Equal("20", info.SelectedRow["LOTSIZE"]);
        }
    }
}
