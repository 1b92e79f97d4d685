/*
 * Sets up a mivoBexCache in a work folder and feeds it sample data. It empties the two database
 * files, copies the NSE symbol list, loads the schema, reads the symbol list into the database and
 * prints it. It then passes three replies for one order to OrderStatus and polls the order book
 * and net positions built from them. The steps run in this order because each one uses what the
 * previous step stored.
 */
using System;
using System.Data;
using System.IO;
using System.Threading;
using mivoBex.Cache;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Report.Request;

namespace MivoBexExample
{
    /// <summary>
    /// The host's part for the local trading cache: two new database files, the schema, a symbol
    /// list, a few order replies through OrderStatus, then the order book and positions it builds.
    /// Usage: MivoBexExample [work folder]
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            string data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mivoBex");
            // The first argument, when given, replaces the temp-folder default.
            string work = args.Length > 0 ? args[0] : Path.Combine(Path.GetTempPath(), "mivoBex_example");
            Directory.CreateDirectory(work);
            string cacheDb = Path.Combine(work, "flipCache.mdb"), messageDb = Path.Combine(work, "flipMessages.mdb");
            // Writing zero bytes replaces any file left from an earlier run, so every run starts
            // from empty files.
            File.WriteAllBytes(cacheDb, new byte[0]);
            File.WriteAllBytes(messageDb, new byte[0]);
            File.Copy(Path.Combine(data, "symbol_list_NSE.csv"), Path.Combine(work, "symbol_list_NSE.csv"), true);

            mivoBexCache cache = new mivoBexCache(cacheDb, messageDb, "admin", "", work, new OrderStatus());
            // A failed schema load ends the run with exit code 1.
            if (!cache.UpdateLocalDBSchema(Path.Combine(data, "schema.txt"), 1)) { Console.WriteLine("schema failed"); return 1; }
            Console.WriteLine("schema version " + cache.GetSchemaVersion());

            cache.SetVenues(new[] { "NSE" });
            // This flag is set before ReadSymbolList so that the list is stored in the database
            // that LoadSecurityFromDataBase then reads.
            cache.symbollist["NSE"].ReadToDatabase = true;
            cache.ReadSymbolList();
            DataTable symbols = cache.LoadSecurityFromDataBase("NSE", false);
            Console.WriteLine("NSE symbols (list " + cache.symbollist["NSE"].MajorFileVersion + "." + cache.symbollist["NSE"].MinorFileVersion + "):");
            foreach (DataRow r in symbols.Rows) Console.WriteLine("  " + r["VENUESCRIPCODE"] + " " + r["SECURITYCODE"] + " " + r["SECURITYNAME"]);

            // This matches the entering user code that Reply puts on every sample reply.
            cache.orderStatus.EnteringUserCode = "D01";
            cache.orderStatus.Update(Reply(1, 3, 0, 0, 0));          // confirmed
            cache.orderStatus.Update(Reply(2, 5, 40, 2850, 13));     // part executed
            cache.orderStatus.Update(Reply(3, 4, 100, 2851.2, 13));  // executed

            OrderBookRequest book = new OrderBookRequest();
            book.setOrderingUserCode(""); book.setVenueCode(""); book.setSecurityCode("");
            DataTable orders = null;
            // The replies may not show up in the book at once, so it is read up to 50 times, 100
            // ms apart (about 5 seconds). The loop stops early when the first row reaches status
            // 4. Otherwise the last read is printed.
            for (int i = 0; i < 50; i++)
            {
                orders = cache.GetOrderBook(book).getDataset().Tables[0];
                if (orders.Rows.Count > 0 && Convert.ToInt32(orders.Rows[0]["STATUS"]) == 4) break;
                Thread.Sleep(100);
            }
            Console.WriteLine("Order book:");
            foreach (DataRow r in orders.Rows)
                Console.WriteLine("  " + r["TRANSID"] + " " + r["SECURITYCODE"] + " qty " + r["QUANTITY"] + " exec " + r["EXECQTY"] + " @ " + r["EXECAVGRATE"] + " status " + r["STATUS"]);
            Console.WriteLine("Positions:");
            foreach (DataRow r in cache.GetNetPosition().Rows)
                Console.WriteLine("  " + r["ORDERINGUSERCODE"] + " " + r["SECURITYCODE"] + " bought " + r["BOUGHTQTY"] + " value " + r["BUYVALNEW"]);
            Environment.Exit(0); // OrderStatus's worker threads are foreground threads
            return 0;
        }

        /// <summary>
        /// Every reply describes the same order (TransID 7001, leg 0, 100 at 2851), and only the
        /// serial number, status and fill change. ToBuyVal is execQty × avg, so the part fill gives
        /// 40 × 2850 = 114000 and the full fill gives 100 × 2851.2 = 285120.
        /// </summary>
        private static OrderStatusDTO Reply(long serial, int status, double execQty, double avg, int replyType)
        {
            OrderStatusDTO r = new OrderStatusDTO();
            r.setTransID(7001); r.setLegNO(0); r.setOrderID("EX-1"); r.setOrderType(1); r.setMsgSerialNo(serial);
            r.setBuySell(1); r.setQty(100); r.setPrice(2851); r.setOrderStatus(status);
            r.setExecQty(execQty); r.setExecAvgRate(avg); r.setLastExecQty(execQty); r.setLastExecPrice(avg);
            r.setOrderingUserCode("C001"); r.setEnteringUserCode("D01"); r.setProductType(2); r.setSegment(1);
            r.setVenueCode("NSE"); r.setSecurityCode("RELIANCE"); r.setVenueScripCode("2885"); r.setSeries("EQ");
            r.setPriceCondition(1); r.setChannel(4); r.setLotSize(1); r.setOmsID("1");
            r.setReplyType(replyType); r.setBoughtQty(execQty); r.setToBuyVal(execQty * avg);
            return r;
        }
    }
}
