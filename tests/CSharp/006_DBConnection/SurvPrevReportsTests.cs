/*
 * Tests the report helpers against a live database order book procedure, and tests the conversion
 * from stored codes to display text on a hand-built table. Each conversion result is a DataSet
 * with the converted rows in table 0 and one totals row in table 1.
 */
using System.Collections.Generic;
using System.Data;
using DBConnection.BL;
using DBConnection.Class;
using Xunit;

namespace Tests.DBConnection
{
    /// <summary>
    /// 006's report helpers: the order book procedure on MariaDB (db/setup.sh, db/27_trading_reports.sql)
    /// and the code-to-text conversion the report grids show.
    /// </summary>
    public class SurvPrevReportsTests
    {
        [Fact]
        public void OrderBookComesFromMariaDBWithCodesTurnedToTextAndTotals()
        {
            // Maps the product name Delivery to code 1, so the grid can turn code 1 back into
            // Delivery.
            gBLClass.SetProducts(new Dictionary<string, int> { { "Delivery", 1 } });
            gModule.DBSettings = "127.0.0.1;flip;flip;FLIP_SURVEILLANCE;3306";
            // Constructing CommonClass opens the connection from the semicolon-separated
            // DBSettings, and ConnectionStatus confirms that it succeeded.
            new global::DBConnection.CommonClass();
            Assert.True(gModule.ConnectionStatus);

            RptParameter param = new RptParameter();
            param.p_userCode = "TU1";
            param.p_fromDate = "2026-12-01";
            param.p_toDate = "2026-12-31";
            DataSet ds = gModule.survRpt.FLIP_SPORDBOOK(param);

            DataTable book = ds.Tables[0];
            Assert.Equal(2, book.Rows.Count);
            Assert.Equal("B", book.Rows[0]["BuyorSell"]);
            Assert.Equal("S", book.Rows[1]["BuyorSell"]);
            Assert.Equal("EXE", book.Rows[0]["Status"]);
            Assert.Equal("New Order Confirm", book.Rows[0]["OrderType"]);
            Assert.Equal("Delivery", book.Rows[0]["ProductType"]);
            Assert.Equal("2450.50", book.Rows[0]["Price"]);
            // buy 10 x 2450.5, sell 5 x 3300
            DataRow totals = ds.Tables[1].Rows[0];
            // The buy value is 10 × 2450.5 = 24505 and the sell value is 5 × 3300 = 16500. Volume
            // is their sum, 41005.
            Assert.Equal(24505m, totals["buyVal"]);
            Assert.Equal(16500m, totals["sellVal"]);
            Assert.Equal(41005m, totals["volume"]);
        }

        [Fact]
        public void MutualFundRowsKeepTheirProductAndAddConfirmedPriceAsValue()
        {
            DataTable dt = new DataTable("SPORDBOOK");
            foreach (string c in new[] { "VenueCode", "ProductType", "BuyorSell", "Status", "Price", "ExecQty", "ExecAvgRate", "StrikePrice", "UNITS" })
                dt.Columns.Add(c);
            // Both rows use product code 7, which shows as MutualFund. Status code 3 shows as CONF
            // and status code 8 as REJ.
            dt.Rows.Add("NSEMF", "7", "1", "3", "5000", "0", "0", "0", "1");
            dt.Rows.Add("NSEMF", "7", "2", "8", "900", "3", "10", "0", "1");
            DataSet ds = new GridFillHelper().ConvertEnumToVal(dt);
            Assert.Equal("MutualFund", ds.Tables[0].Rows[0]["ProductType"]);
            Assert.Equal("CONF", ds.Tables[0].Rows[0]["Status"]);
            Assert.Equal("REJ", ds.Tables[0].Rows[1]["Status"]);
            // The confirmed buy adds its price of 5000 as its value. The rejected sell adds exec
            // quantity times average rate, 3 × 10 = 30.
            Assert.Equal(5000m, ds.Tables[1].Rows[0]["buyVal"]);
            Assert.Equal(30m, ds.Tables[1].Rows[0]["sellVal"]);
        }
    }
}
