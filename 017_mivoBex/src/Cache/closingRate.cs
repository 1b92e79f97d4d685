/*
 * Collects last-traded prices and writes each one to CLOSINGRATE in SECURITY on a background
 * worker thread. One overload of update queues a single price; the string overload hands a packed
 * message to the thread pool, where LTPriceStringProcessor parses it into many queued prices.
 * After queuing, both paths interrupt the worker to wake it, or start a new worker if the current
 * one is not alive. The worker sleeps indefinitely whenever the queue is empty or a write fails,
 * and depends on those interrupts to continue.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Diagnostics;

using System.Data.OleDb;

using mivoBex.FBLogging;
using mivoBex.DataBase;

namespace mivoBex.Cache
{
    public class closingRate
    {
        private Thread LTpriceQProcessorThread;
        /// <summary>
        /// Static, so every closingRate instance shares this queue while each has its own worker
        /// and database; the queue object itself is the lock used by lock and Monitor.
        /// </summary>
        static Queue<scripLTPrice> scripLTpriceQ = new Queue<scripLTPrice>();
        private OledbDatabse database;

        public closingRate(OledbDatabse LTpriceDatabase)
        {
            // This thread is never started here; the first call to either update path sees IsAlive
            // as false and replaces it with a started thread.
            LTpriceQProcessorThread = new Thread(new ThreadStart(LTpriceQProcessor));
            LTpriceQProcessorThread.IsBackground = true;
            database = LTpriceDatabase;
        }

        private void LTpriceQProcessor()
        {
            while (true)
            {
                try
                {
                    if (scripLTpriceQ.Count < 1)
                    {
                        // Interrupt ends this sleep with ThreadInterruptedException, which the
                        // empty catch below swallows, so the loop restarts and checks the queue
                        // again.
                        Thread.Sleep(Timeout.Infinite);
                    }

                    // Peeks under the lock. The item leaves the queue only after a
                    // successful write, so a failed write is retried once update queues the
                    // next price.
                    scripLTPrice ltPriceProber;
                    lock (scripLTpriceQ)
                    {
                        ltPriceProber = scripLTpriceQ.Peek();
                    }

                    if(updateClosingRateToDatabase(ltPriceProber))
                    {
                        Monitor.Enter(scripLTpriceQ);
                        scripLTpriceQ.Dequeue();
                        Monitor.Exit(scripLTpriceQ);
                    }   
                    else
                    {
                        Thread.Sleep(Timeout.Infinite);
                    }
                }
                catch (ThreadInterruptedException)
                {
                }
                catch (Exception ex)
                {
                    Logger.WriteErrorLog(ex);
                }
            }
        }
        /// <summary>
        /// Reads the Ltpricemessage arrived for execution
        /// </summary>
        /// <param name="scripLTPrice"></param>
        public bool update(scripLTPrice scripLTPrice)
        {
            // Returns false if enqueuing or waking the worker throws; otherwise true, before the
            // price has been written.
            try
            {
                Monitor.Enter(scripLTpriceQ);
                scripLTpriceQ.Enqueue(scripLTPrice);
                Monitor.Exit(scripLTpriceQ);

                // Wakes the sleeping worker. If the worker has never run or has died, a new one is
                // started as a background thread.
                if (LTpriceQProcessorThread.IsAlive)
                {
                    // An alive worker is either sleeping, so Interrupt wakes it, or busy, in which
                    // case the interrupt takes effect at its next sleep and makes it recheck the
                    // queue.
                    LTpriceQProcessorThread.Interrupt();
                }
                else
                {
                    LTpriceQProcessorThread = new Thread(new ThreadStart(LTpriceQProcessor));
                    LTpriceQProcessorThread.IsBackground = true;
                    LTpriceQProcessorThread.Start();
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                return false;
            }

            return true;
        }
        public bool update(string ltPrice)
        {
            try
            {
                // Parsing happens later on a pool thread, so true only means the work item was
                // queued, not that any price was read.
                System.Threading.ThreadPool.QueueUserWorkItem(new System.Threading.WaitCallback(LTPriceStringProcessor), ltPrice);

                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
                return false;
            }
        }

        public void LTPriceStringProcessor(object objltPrice)
        {
            try
            {
                // The lock is held for the whole parse, so the worker's Peek waits until every
                // price from this message has been queued.
                Monitor.Enter(scripLTpriceQ);

                string ltPrice = (string)objltPrice;

                // Splits on the two letters "CR", not on a carriage return; empty pieces are
                // dropped.
                string[] venueLTPrice = ltPrice.Split(new string[]{"CR"},StringSplitOptions.RemoveEmptyEntries);
                
                // Returns an array containing all exchanges
                
                // array is = 11111->NSE 
                foreach (string ltpricelist in venueLTPrice)
                {
                    // Pieces of three characters or fewer are skipped.
                    if (ltpricelist.Length > 3)
                    {

                        // Gives the length of the venue code, which runs from index 1 up to the
                        // next '\x01'; if that '\x01' is at index 6, expVenueCode is 5, the venue
                        // is characters 1 to 5, and the scrip list starts at index 7.
                        int expVenueCode = ltpricelist.IndexOf('\x01',1)-1;
                        // With no second '\x01', expVenueCode is -2 and Substring throws; the
                        // catch logs it, the remaining pieces are skipped, prices already queued
                        // stay, and the worker is not woken from this call.
                        string VenueCode = ltpricelist.Substring(1, expVenueCode);// venueid

                        string[] scripsList = ltpricelist.Substring(expVenueCode + 2, ltpricelist.Length - (expVenueCode + 2)).Split('|');

                        // struct of array is 47987786,537.7|47987781,565.05|47987790,40127.9|47987825,73.91
                        // scripcode, Ltprice
                        foreach (string scrip in scripsList)
                        {
                            string[] scripPrice = scrip.Split(',');
                            // Entries without exactly one comma are skipped.
                            if (scripPrice.Length == 2)
                            {
                                scripLTPrice scriplastprice = new scripLTPrice();
                                // The price is parsed with the current culture, and an entry whose
                                // price does not parse is skipped.
                                if (double.TryParse(scripPrice[1], out scriplastprice.lastTradedprice))
                                {
                                    scriplastprice.venue = VenueCode;
                                    scriplastprice.venueScripCode = scripPrice[0];

                                    scripLTpriceQ.Enqueue(scriplastprice);
                                }
                            }
                        }
                    }
                }

                // Wakes the worker once, after the whole message has been queued.
                if (LTpriceQProcessorThread.IsAlive)
                {
                    LTpriceQProcessorThread.Interrupt();
                }
                else
                {
                    LTpriceQProcessorThread = new Thread(new ThreadStart(LTpriceQProcessor));
                    LTpriceQProcessorThread.IsBackground = true;
                    LTpriceQProcessorThread.Start();
                }
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);
            }
            finally
            {
                // Releases the lock only if this thread holds it, which also covers exceptions
                // thrown partway through the parse.
                if (Monitor.IsEntered(scripLTpriceQ))
                {
                    Monitor.Exit(scripLTpriceQ);
                }
            }
        }

        /// <summary>
        /// Sets the Ltprice to the Database: exchange.security where scripcode is currently traded symbols
        /// </summary>
        /// <param name="LTPrice"></param>
        private bool updateClosingRateToDatabase(scripLTPrice LTPrice)
        {
            try
            {
                // Matches the row by venue code and the venue's own scrip code.
                OleDbCommand cmd = new OleDbCommand(@"UPDATE SECURITY SET CLOSINGRATE=@CLOSINGRATE WHERE VENUECODE=@VENUECODE AND VENUESCRIPCODE=@VENUESCRIPCODE");
                cmd.Parameters.AddWithValue("@CLOSINGRATE", LTPrice.lastTradedprice);
                cmd.Parameters.AddWithValue("@VENUECODE", LTPrice.venue);
                cmd.Parameters.AddWithValue("@VENUESCRIPCODE", LTPrice.venueScripCode);

                int chk = database.executeCommand(cmd);

                // Zero or several matched rows are only logged, with venue, scrip code and count;
                // the method still returns true, so the price leaves the queue.
                if (chk != 1)
                {
                    Logger.WriteLog(LTPrice.venue + " " + LTPrice.venueScripCode + " " + chk);
                }

                return true;
            }
            catch (Exception ex)
            {
                Logger.WriteErrorLog(ex);

                Trace.WriteLine(ex.ToString());
                // Only an exception returns false, which leaves the price at the head of the queue
                // and sends the worker to sleep.
                return false;
            }
        }
    }

    /// <summary>
    /// Public fields, so TryParse can write lastTradedprice directly as an out argument.
    /// </summary>
    public class scripLTPrice
    {
        public string venue;
        public string venueScripCode;
        public double lastTradedprice;
    }
}
