/*
 * Tests the local trading cache on throwaway database files. Each test gets its own temporary
 * folder with two empty files, builds the cache on them and applies schema version 1, and Dispose
 * deletes the folder. The tests cover loading and replacing a venue's symbol list, moving an order
 * through its states into the book and positions, a schema update that fails, and the all-users
 * position query.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using mivoBex.Cache;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Report.Request;
using Xunit;

namespace Tests.MivoBex
{
    /// <summary>The local trading cache (017) on two new SQLite files through stubs/OleDb.</summary>
    public class MivoBexCacheTests : IDisposable
    {
        /// <summary>
        /// The name is unique per test instance, so tests never share database files.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "mivobex_" + Guid.NewGuid().ToString("N"));
        private readonly mivoBexCache cache;

        public MivoBexCacheTests()
        {
            Directory.CreateDirectory(dir);
            File.WriteAllBytes(Path.Combine(dir, "cache.mdb"), new byte[0]);
            File.WriteAllBytes(Path.Combine(dir, "messages.mdb"), new byte[0]);
            cache = new mivoBexCache(Path.Combine(dir, "cache.mdb"), Path.Combine(dir, "messages.mdb"), "admin", "", dir, new OrderStatus());
            // Every test needs this schema update at version 1 to succeed before it starts.
            Assert.True(cache.UpdateLocalDBSchema(Schema(), 1));
        }

        public void Dispose()
        {
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        /// <summary>
        /// Walks up from the output folder until the schema file is found. At the root,
        /// GetDirectoryName returns null, which ends the loop and falls back to a fixed path.
        /// </summary>
        private static string Schema()
        {
            // the schema ships with the code: 017_mivoBex/db/schema.txt above the output folder
            string up = AppDomain.CurrentDomain.BaseDirectory;
            while (up != null && !File.Exists(Path.Combine(up, "017_mivoBex", "db", "schema.txt"))) up = Path.GetDirectoryName(up.TrimEnd('/', '\\'));
            return Path.Combine(up ?? "/work/main", "017_mivoBex", "db", "schema.txt");
        }

        /// <summary>
        /// The header lists the columns behind '#', then '|' and the version, then '|' and the
        /// trade-to-trade series separated by '~'.
        /// </summary>
        private void WriteSymbolList(string venue, string version, params string[] rows)
        {
            File.WriteAllLines(Path.Combine(dir, "symbol_list_" + venue + ".csv"),
                new[] { "#VENUECODE,VENUESCRIPCODE,SECURITYCODE,SERIES,SECURITYNAME,ACTIVE,STATUS,CEILINGPRICE,FACEVALUE,SECTORCODE,SUBSECTORCODE,FIRSTSUPPORT,SECONDSUPPORT,FIRSTRESISTANCE,SECONDRESISTANCE,ANNOUNCEMENT,RESEARCHDESCBUYORSELL,REASEARCHDESCNEWSPATH,52WEEKHIGH,52WEEKLOW,EXTSCRIPCODE3,FLOORPRICE,ClosingRate,Units,TickSize,PIVOTPoint,ISIN,VERSION|" + version + "|BE~BZ" }
                .Concat(rows));
        }

        [Fact]
        public void SymbolListLoadsFromTheVenueFileAndIsReplacedByAnUpdatedList()
        {
            cache.SetVenues(new[] { "NSE" });
            // With no list file yet, the venue starts at version "0".
            Assert.Equal("0", cache.symbollist["NSE"].MajorFileVersion);
            // The TCS name is quoted because it contains a comma, and the quoting keeps it as one
            // field.
            WriteSymbolList("NSE", "3.7",
                "NSE,2885,RELIANCE,EQ,Reliance Industries,Y,A,3000,10,ENERGY,OIL,,,,,,,,3100,2200,,2500,2850.5,1,0.05,,INE002A01018,",
                "NSE,11536,TCS,EQ,\"Tata Consultancy, Services\",Y,A,4200,1,IT,SW,,,,,,,,4300,3100,,3500,3900,1,0.05,,INE467B01029,");
            // ReadToDatabase makes ReadSymbolList store the parsed rows, which sets DBUpdated.
            cache.symbollist["NSE"].ReadToDatabase = true;
            cache.ReadSymbolList();
            Assert.True(cache.symbollist["NSE"].DBUpdated);

            DataTable symbols = cache.LoadSecurityFromDataBase("NSE", false);
            Assert.Equal(2, symbols.Rows.Count);
            DataRow tcs = symbols.Select("SECURITYCODE='TCS'").Single();
            Assert.Equal("Tata Consultancy, Services", tcs["SECURITYNAME"]);
            Assert.Equal("4300", tcs["52WEEKHIGH"]);
            Assert.Equal(new[] { "BE", "BZ" }, cache.symbollist["NSE"].TradetoTrade);

            // an updated list from the host replaces the venue's securities and its version
            DataTable fresh = symbols.Clone();
            DataRow infy = fresh.NewRow();
            foreach (DataColumn c in fresh.Columns) infy[c] = "";
            infy["VENUECODE"] = "NSE"; infy["SECURITYCODE"] = "INFY"; infy["VENUESCRIPCODE"] = "1594"; infy["52WEEKHIGH"] = "1900";
            fresh.Rows.Add(infy);
            cache.symbollist["NSE"].symbols = fresh;
            cache.symbollist["NSE"].MajorFileVersion = "4";
            // DBUpdated is reset so that UpdateDatabaseSymbolList writes the new table and
            // version.
            cache.symbollist["NSE"].DBUpdated = false;
            cache.UpdateDatabaseSymbolList();
            Assert.True(cache.symbollist["NSE"].DBUpdated);

            DataTable reloaded = cache.LoadSecurityFromDataBase("NSE", false);
            Assert.Equal("INFY", reloaded.Rows.Cast<DataRow>().Single()["SECURITYCODE"]);
            Assert.Equal("1900", reloaded.Rows[0]["52WEEKHIGH"]);
            // a last traded price becomes the scrip's closing rate
            Assert.True(cache.closingRate.update(new scripLTPrice { venue = "NSE", venueScripCode = "1594", lastTradedprice = 1875.5 }));
            for (int i = 0; i < 600 && cache.LoadSecurityFromDataBase("NSE", false).Rows[0]["ClosingRate"].ToString() != "1875.5"; i++) System.Threading.Thread.Sleep(50);
            Assert.Equal("1875.5", cache.LoadSecurityFromDataBase("NSE", false).Rows[0]["ClosingRate"]);
            // Clearing the list and setting the venue again reads version "4" back, which shows
            // that the version was stored with the securities.
            cache.symbollist.Clear();
            cache.SetVenues(new[] { "NSE" });
            Assert.Equal("4", cache.symbollist["NSE"].MajorFileVersion);
        }

        /// <summary>
        /// Builds a reply for the same order each time (transaction 7001, 100 at 250.5). Only the
        /// status and the executed quantity and rate differ between calls.
        /// </summary>
        private static OrderStatusDTO Reply(int status, double execQty, double avg)
        {
            OrderStatusDTO r = new OrderStatusDTO();
            r.setTransID(7001); r.setLegNO(0); r.setOrderID("EX-1"); r.setOrderType(1);
            r.setBuySell(1); r.setQty(100); r.setPrice(250.5); r.setOrderStatus(status);
            r.setExecQty(execQty); r.setExecAvgRate(avg); r.setLastExecQty(execQty); r.setLastExecPrice(avg);
            r.setOrderingUserCode("C001"); r.setEnteringUserCode("D01"); r.setProductType(2); r.setSegment(1);
            r.setVenueCode("NSE"); r.setSecurityCode("RELIANCE"); r.setVenueScripCode("2885"); r.setSeries("EQ");
            r.setPriceCondition(1); r.setChannel(4); r.setLotSize(1); r.setOmsID("1");
            return r;
        }

        [Fact]
        public void OrderRepliesMoveAnOrderThroughItsStatesIntoTheOrderBookAndPositions()
        {
            cache.orderStatus.EnteringUserCode = "D01";
            // Status 3 confirms the order, and status 5 with reply type 13 records a 40-share fill
            // at 250 along with the OMS's bought quantity and value. The late status 3 does not
            // move the order back, so it stays at 5 with 100 − 40 = 60 pending.
            Assert.True(cache.orderStatus.updateToLocalDatabase(Reply(3, 0, 0)));      // confirmed
            OrderStatusDTO fill = Reply(5, 40, 250);                                    // part executed
            fill.setReplyType(13); fill.setBoughtQty(40); fill.setToBuyVal(10000);      // with the OMS's position
            Assert.True(cache.orderStatus.updateToLocalDatabase(fill));
            Assert.True(cache.orderStatus.updateToLocalDatabase(Reply(3, 0, 0)));      // late confirm: kept at 5

            OrderBookRequest req = new OrderBookRequest();
            req.setOrderingUserCode("C001"); req.setVenueCode(""); req.setSecurityCode("");
            DataTable book = cache.GetOrderBook(req).getDataset().Tables[0];
            DataRow order = book.Rows.Cast<DataRow>().Single();
            Assert.Equal(5, Convert.ToInt32(order["Status"]));
            Assert.Equal(40, Convert.ToInt32(order["ExecQty"]));
            Assert.Equal(60, Convert.ToInt32(order["PendingQty"]));

            DataRow position = cache.GetNetPosition().Rows.Cast<DataRow>().Single();
            Assert.Equal("RELIANCE", position["SECURITYCODE"]);
            Assert.Equal(40, Convert.ToInt32(position["BOUGHTQTY"]));
            // Both 10000 (40 × 250) and the bought quantity come from the values set on the fill
            // reply.
            Assert.Equal(10000, Convert.ToDouble(position["BUYVALNEW"]), 3);

            // converting 15 of them to product 1 updates this position and adds the other one
            global::SubscribSymbols.gclass.MdiTrading.loginID = global::SubscribSymbols.gclass.MdiTrading.loginID ?? "D01";
            ProductTypeConversionResponseDTO conv = new ProductTypeConversionResponseDTO();
            conv.setOrderingUserCode("C001"); conv.setVenueCode("NSE"); conv.setVenueScripCode("2885"); conv.setSecurityCode("RELIANCE");
            conv.setSeries("EQ"); conv.setInstrumentType(""); conv.setCallPut(""); conv.setStyle(""); conv.setFromProductType(2); conv.setToProductType(1);
            conv.setFrmBuyQty(40); conv.setFrmBuyVal(10000); conv.setFrmConvertedSellQty(15); conv.setToReceivedBuyQty(15);
            // The conversion is applied once with each flag. Together they leave product 2 with 40
            // bought and 15 converted out, and a new product 1 position with 15 received.
            cache.orderStatus.InsertProductConversion(conv, true);
            cache.orderStatus.InsertProductConversion(conv, false);
            DataTable positions = cache.GetNetPosition();
            Assert.Equal(40, Convert.ToInt32(positions.Select("PRODUCTTYPE=2").Single()["BOUGHTQTY"]));
            Assert.Equal(15, Convert.ToInt32(positions.Select("PRODUCTTYPE=2").Single()["CONVERTEDSELLQTY"]));
            Assert.Equal(15, Convert.ToInt32(positions.Select("PRODUCTTYPE=1").Single()["RECEIVEDBUYQTY"]));
        }

        /// <summary>
        /// A second cache file points at the message file that is already set up, so its table
        /// group fails. The update returns false, and the schema version stays at 0.
        /// </summary>
        [Fact]
        public void SchemaVersionStaysWhenTheMessageDatabasePartFails()
        {
            // a new cache file beside the message file, which already holds its tables: group 2 fails
            string again = Path.Combine(dir, "again");
            Directory.CreateDirectory(again);
            File.WriteAllBytes(Path.Combine(again, "cache.mdb"), new byte[0]);
            mivoBexCache fresh = new mivoBexCache(Path.Combine(again, "cache.mdb"), Path.Combine(dir, "messages.mdb"), "admin", "", again, new OrderStatus());
            Assert.False(fresh.UpdateLocalDBSchema(Schema(), 1));
            Assert.Equal(0, fresh.GetSchemaVersion());
        }

        [Fact]
        public void AllUsersIntradayPositionListsEachUserWithTrades()
        {
            cache.orderStatus.EnteringUserCode = "D01";
            Assert.True(cache.orderStatus.updateToLocalDatabase(Reply(3, 0, 0)));
            Assert.True(cache.orderStatus.updateToLocalDatabase(Reply(5, 40, 250)));

            // Empty filters and 0 ask for every user. The single order by C001 yields one row and
            // error code 0.
            var all = cache.GetAllIntraDayPosition("", "", 0);
            Assert.Equal(0, all.getDTOHeader().getErrorCode());
            DataRow user = all.getDataset().Tables[0].Rows.Cast<DataRow>().Single();
            Assert.Equal("C001", user["ORDERINGUSERCODE"]);
        }
    }
}
