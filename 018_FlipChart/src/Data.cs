/*
 * Loads price bars for one symbol on a BackgroundWorker and keeps them in parallel fixed-size
 * arrays sorted by time. Daily mode reads CSV lines once. Intraday mode reads one binary snapshot
 * and then polls, sending back the last sequence number, until cancelled. Every bar goes through
 * AddDaily, which inserts it in time order or overwrites a bar with the same timestamp. After each
 * progress step and on completion, the owning Symbol's DataReady is called unless Dispose was
 * called or cancellation is pending. The arrays are exposed directly while the worker thread keeps
 * writing them.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Threading;
using Charts;
namespace FlipChart
{
    // Simple data source
    public class Data
    {
        /// <summary>
        /// N caps both the number of bars and the byte buffer; once count reaches N, new timestamps
        /// are dropped.
        /// </summary>
        const int N = 65536; // Input data buffer size.

        string name; // Symbol to load (Intraday or daily)
        bool intraday;
        Symbol sym;
        string cont;
        BackgroundWorker loader = new BackgroundWorker();
        int prog = 0; // Count number of progree step.
        int LastVolumn = 0;
        // Dispose the whole thing.
        private volatile bool disposed = false;
        /// <summary>
        /// Passed to Thread.Sleep, so it is the pause in milliseconds between intraday polls.
        /// </summary>
        int Interval = 60;

        int count = 0;
        /// <summary>
        /// The first count entries stay in ascending order, which locate's binary search relies on.
        /// </summary>
        int[] datetime = new int[N];
        float[] open = new float[N];
        float[] high = new float[N];
        float[] low = new float[N];
        float[] close = new float[N];
        int[] volume = new int[N];

        /// <summary>
        /// Reused by every binary read; ReadB fills at most N bytes.
        /// </summary>
        byte[] db = new byte[N]; // Read Binary Data

        /// <summary>
        /// Last sequence number taken from a '#','G' trailer; it is sent back on the next poll.
        /// </summary>
        int seq=0;

        // Symbol(name) // Name is the company symbol
        public Data(string name, bool intraday, Symbol sym, int interval)
        {
            this.name = name;
            this.intraday = intraday;
            this.sym = sym;
            loader.WorkerSupportsCancellation = true;
            loader.WorkerReportsProgress = true;
            loader.DoWork += new DoWorkEventHandler(loader_DoWork);
            loader.ProgressChanged += new ProgressChangedEventHandler(loader_ProgressChanged);
            loader.RunWorkerCompleted += new RunWorkerCompletedEventHandler(loader_RunWorkerCompleted);
            Interval = interval;
        }

        // Start Async - load data for this symbol.
        public void Load()
        {
            // BackgroundWorker throws if this is called while it is still busy.
            loader.RunWorkerAsync();
        }

        // Stop loading.
        public void Dispose()
        {
            // Shares the lock with both completion handlers so they see a consistent disposed
            // flag.
            lock (this)
            {
                disposed = true;
                if (loader.IsBusy) loader.CancelAsync();
            }
        }

        private void loader_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            bool bDisposed = false;
            lock (this)
                bDisposed = this.disposed;
            if (e.Error != null)
                System.Diagnostics.Trace.WriteLine(e.Error);
            // When Load was called on a UI thread, these handlers run there, so DataReady reaches
            // the chart on its own thread.
            if ((!loader.CancellationPending) && (!bDisposed))
                sym.DataReady();
        }

        private void loader_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            bool bDisposed = false;
            lock (this)
                bDisposed = this.disposed;
            if ((!loader.CancellationPending) && (!bDisposed))
                sym.DataReady();
        }

        private void loader_DoWork(object sender, DoWorkEventArgs e)
        {
            // Intraday takes a full snapshot first and then loops; the loop ends only on
            // cancellation or an empty URL.
            if (intraday) { loadIntraDay(); loadIntraDay2(); }
            else loadDaily();
        }

        // Decodeing data
        private int decode2(int p)
        {
            // Big-endian 16-bit value: bytes 0x01, 0x02 give 258.
            int n = db[p++];
            n <<= 8;
            n += db[p++];
            return n;
        }

        // Decode data
        private int decode4(int p)
        {
            // Big-endian 32-bit value: bytes 00 00 01 00 give 256. A first byte of 0x80 or more
            // makes the result negative.
            int n = db[p++];
            n <<= 8;
            n += db[p++];
            n <<= 8;
            n += db[p++];
            n <<= 8;
            n += db[p++];
            return n;
        }

        // Binary data format
        // b[0] == 'G'
        // Date....Time...Open...High...Low...Close...Volume
        // (4)....(4)....(4)....(4)....(4)....(4).....(4)
        // b[re]=='#'
        // 'G'
        // Sequence number (4)
        private void decode(int n)
        {
            // Decode Price Data
            int p = 0;
            // Each record is a 'G' followed by six 4-byte fields. Decoding stops at the first byte
            // that isn't 'G', or at a truncated record.
            while(p < n && db[p] == 'G')
            {
                p++;
                // After skipping the 'G', 24 bytes must remain: with n = 25 and p = 1, 1 + 24 is
                // not above 25, so the record is decoded.
                if(p + 4 + 20 > n) break;
                {
                    int time = decode4(p); p += 4;
                    int open = decode4(p); p += 4;
                    int high = decode4(p); p += 4;
                    int low  = decode4(p); p += 4;
                    int close = decode4(p); p += 4;
                    int vol = decode4(p); p += 4;

                    post(time, open, high, low, close, vol);
                }
            }
            // Sequence number
            if(p < n && db[p]=='#' )
            {
                p++;
                // The trailer needs a 'G' and 4 more bytes before seq is replaced; otherwise the
                // old seq is kept.
                if(p + 1 + 4 <= n && db[p]=='G')
                {
                    p++;
                    seq = decode4(p);
                }
            }
        }

        // Post one minute day data.
        private void post(int time, int open, int high, int low, int close, int vol)
        {
            // Prices arrive as integers scaled by 10000: 1234500 becomes 123.45.
            float o = open/10000.0f;
            float h = high/10000.0f;
            float l = low/10000.0f;
            float c = close/10000.0f;

            AddDaily(time, o, h, l, c, vol);
        }

        private int mkDateTime(int t)
        {
            // Treats t as minutes after the start of today, so t = 570 adds 34200 to today's
            // ChartTime value.
            int n = t*60;
            DateTime now = DateTime.Now;
            int day = ChartTime.Time(now.Year, now.Month, now.Day) + n;
            return day;
        }

        // Load IntraDay data
        private void loadIntraDay()
        {
            string s = sym.getIntradayURL();
            // An empty URL also skips the progress report, so no DataReady fires from here.
            if (s == "") return;
            // ReadB returns -1 on error, so n > 0 skips both failures and empty responses.
            int n = WebReader.ReadB(s, db);
            if (n > 0) decode(n);
            loader.ReportProgress(++prog);
        }

        private void loadIntraDay2()
        {
            while(!loader.CancellationPending)
            {
                // Sleeps before each poll, so the first follow-up request comes one Interval after
                // the snapshot.
                Thread.Sleep(Interval);

                string s = sym.getIntradayURL2("" + seq);
                if (s == "") return;
                int n = WebReader.ReadB(s, db);
                if (n > 0) decode(n);

                loader.ReportProgress(++prog);
            }
        }

        // Load daily price.
        private void loadDaily()
        {
            // A response over 3000 lines makes ReadStrings fail and return 0, which leaves no
            // bars.
            string[] a = new string[3000];
            string s = sym.getEODURL();
            if (s == "") return;
            int n = WebReader.ReadStrings(s, a);

            // A line that fails to parse throws out of DoWork and ends the load.
            // RunWorkerCompleted then logs the error and still calls DataReady.
            for (int i = 0; i < n; i++) append(a[i]);
        }

        // Append one more bar of Daily data.
        private void append(string s)
        {
            // Empty lines, and lines with fewer than six comma fields, add nothing.
            if (s.Length < 1) return;
            string[] a = s.Split(',');

            // Convert the date field to Chart required
            // format (Integer for get the actually seconds to 1970/1/1.
            if (a.Length < 6) return;
            int dt = mkDate(a[0]);
            // Each price is raised by 0.00005 before storing, so 12.34 is stored as 12.34005.
            float o = float.Parse(a[1], CultureInfo.InvariantCulture) + 0.00005f;
            float h = float.Parse(a[2], CultureInfo.InvariantCulture) + 0.00005f;
            float l = float.Parse(a[3], CultureInfo.InvariantCulture) + 0.00005f;
            float c = float.Parse(a[4], CultureInfo.InvariantCulture) + 0.00005f;

            string v = a[5];
            // A fractional volume is cut at the point: "1234.0" becomes "1234".
            if (v.IndexOf('.') > 0)
            {
                v = v.Substring(0, v.IndexOf('.'));
            }
            int vol = int.Parse(v);

            AddDaily(dt, o, h, l, c, vol);
        }

        // Format datetime string
        private int mkDate(string s)
        {
            // Skips the first character: index 1–4 is the year, 5–6 the month and 7–8 the day, so
            // the string needs at least 9 characters.
            int year = int.Parse(s.Substring(1, 4));
            int month = int.Parse(s.Substring(5, 2));
            int day = int.Parse(s.Substring(7, 2));
            return ChartTime.Time(year, month, day);
        }   
        // return position of new data.
        private int locate(int[] a, int val)
        {
            // empty
            if (count == 0) return 0;
            // new one going to be appended.
            if (a[count - 1] < val) return count;
            // Try Binary search
            int i = 0, j = count - 1;
            // Binary search over the first count entries. An exact match returns -(k+1), so a
            // match at 0 (-1) differs from inserting at 0 (0). With [10,20,30]: 20 gives -2, 25
            // gives 2, and 40 gives 3 through the shortcut above.
            while (i <= j)
            {
                int k = (i + j) / 2;
                if (a[k] == val) return -(k + 1);
                if (a[k] < val) i = k + 1;
                else j = k - 1;
            }
            return i;
        }
        // Add one more day record of data.
        private void AddDaily(int dt, float o, float h, float l, float c, int vol)
        {
            int idx = locate(datetime, dt);

            // Existing DateTime...
            if (idx < 0)
            {
                // Reverses the -(k+1) encoding; the bar at that time is overwritten in place and
                // count is unchanged.
                idx = -idx - 1;  // Real index
                datetime[idx] = dt;
                open[idx] = o;
                high[idx] = h;
                low[idx] = l;
                close[idx] = c;
                volume[idx] = vol;
            }
            // New DateTime...
            else
            {
                // With the buffer full, new times are dropped but existing times can still be
                // updated.
                if (count >= N) return;
                // Shifts entries from the end down to idx one slot right to open idx; count < N
                // keeps i + 1 within the arrays.
                for (int i = count - 1; i >= idx; i--)
                {
                    datetime[i + 1] = datetime[i];
                    open[i + 1] = open[i];
                    high[i + 1] = high[i];
                    low[i + 1] = low[i];
                    close[i + 1] = close[i];
                    volume[i + 1] = volume[i];
                }
                datetime[idx] = dt;
                open[idx] = o;
                high[idx] = h;
                low[idx] = l;
                close[idx] = c;
                volume[idx] = vol;
                count++;
            }
        }

        public int Count
        {
            get { return count; }
        }

        /// <summary>
        /// These return the live arrays; only the first Count entries hold bars.
        /// </summary>
        public int[] Datetime
        {
            get { return datetime; }
        }

        public float[] Open
        {
            get { return open; }
        }

        public float[] High
        {
            get { return high; }
        }

        public float[] Low
        {
            get { return low; }
        }

        public float[] Close
        {
            get { return close; }
        }

        public int[] Volume
        {
            get { return volume; }
        }
    }}
