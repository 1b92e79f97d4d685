/*
 * Holds one symbol's daily and intraday price history, loads it through DataReader and rolls the
 * chosen source up into the bar arrays (Time, Open, High, Low, Close, Volume) that the chart
 * reads. Update submits a request, and ReadAll does the daily load once and then interleaves
 * intraday reads with a one-day-at-a-time history backfill, resubmitting itself while history days
 * remain. Aggregate buckets samples by Period and applies corporate-action factors taken from the
 * symbol. Post, AddDaily, Compact and Aggregate share lock(this), and FireUpdates hands the result
 * to the handler on the DataControl's thread.
 */
using System;
using System.Globalization;
using System.Threading;

namespace Charts {	
	public partial class ChartData {
		
		/// <summary>
		/// Signature that FireUpdates invokes with this instance and whether the update came from
		/// intraday data.
		/// </summary>
		public
		delegate 
		void DataReadyHandler(ChartData d, bool intra);
		
		private
		DataReadyHandler handler;
		
		private
		DataControl handle;

		private
		ChartSymbol sym;
		
		public 
		void SetHandle(DataControl dc) {
			lock(this)
				handle = dc;
		}
		
		public 
		DataControl GetHandle() {
			lock(this)
				return handle;
		}
		
		public 
		DataReadyHandler Handler {
			get { return handler; }
			set {
				lock(this)
					handler = value;
			}
		}
		
		public 
		ChartSymbol Symbol {
			get { return sym; }
			// Assigning a symbol reloads the corporate actions: the symbol's token is mapped and
			// its action list fetched only when CAAllowed says so; otherwise the list is emptied,
			// so null clears all adjustments.
			set {
				sym = value;
				if(sym != null && sym.CAAllowed()) {
					int token = CA.Map.MappedToken(sym.CAToken());
					ca = CA.CAActions.List(token);
				}
				else 
					ca = new CA.CorpAction[0];
			}
		}
		
		
		public
		bool DateIsValid(int t) {
			// Validity is checked against whichever source the Intraday flag currently selects.
			return Intraday ? intra.DateIsValid(t) : daily.DateIsValid(t);
		}
		
		public 
		CA.CorpAction[] CorporateActions {
			get { return ca; }
		}
		
		public
		bool Intraday {
			get {
				return intraday;
			}
			set {
				intraday = value;
			}
		}
		
		public 
		int Period {
			get {
				return period;
			}
			set {
				period = value;
			}
		}
		
		public 
		int[] Points {
			get {
				return points;
			}
			set {
				points = value;
			}
		}
		
		public
		int[] Time {
			get {
				return time;
			}
		}
		
		public
		float[] Open {
			get {
				return open;
			}
		}
		
		public
		float[] High {
			get {
				return high;
			}
		}
		
		public 
		float[] Low {
			get {
				return low;
			}
		}
		
		public 
		float[] Close {
			get { 
				return close;
			}
		}
		
		public 
		float[] Volume {
			get {
				return volume;
			}
		}
		
		
		public 
		float BasePrice {
			get {
				return basePrice;
			}
			set {
				basePrice = value;
			}
		}
		
		public void Aggregate() {
			lock(this)
				SafeAggregate();
		}
		
		/// <summary>
		/// Takes no lock itself; Aggregate wraps it in the same lock that Post and AddDaily take,
		/// so the source cannot grow during a pass.
		/// </summary>
		public void SafeAggregate() {
			IPriceData ip = null;
			if(intraday)
				ip = intra;
			else
				ip = daily;
			
			int[] aggr = getTime(ip);
			int nip = aggr.Length;
			
			// An empty source replaces every output array with a zero-length one.
			if(nip <= 0) {
				mk(0);
				return;
			}
			
			int[] t = new int[nip];
			// The bucketers fill t with the sample count of each bucket and return the index of
			// the last bucket, hence the increment to get the bucket count.
			int nt = intraday ? aggregateMinutes(aggr, t, period) : aggregateDays(aggr, t, period);
			nt++;
			
			if(nt < 0)
				nt = 0;
						
			// time, open, high, low, close, volume;
			mk(nt);
			
			int[] timescale = new int[100];
			float[] f = new float[100];
			// z is the number of adjustment dates; timescale ascends and f[k] multiplies prices
			// dated before timescale[k].
			int z = adjustments(timescale, f);
			
			int from = 0;
			// from and zpos only move forward across all buckets, so both the samples and the
			// adjustment dates must be in ascending time order.
			int zpos = 0;
			for (int j = 0; j < nt; j++) {
				int tme = ip.Time(from);
				float factor = 1;
				// Adjustment dates at or before this sample are skipped; the first later date
				// gives the factor, a sample after every date keeps factor 1, and a sample exactly
				// on an action date takes the next date's factor.
				while(zpos < z){
					if(tme < timescale[zpos]){
						factor = f[zpos];
						break;
					}
					zpos++;
				}
				
				// avoid setting time[i] here
				open[j] = ip.Open(from) * factor;
				high[j] = ip.High(from) * factor;
				low[j] = ip.Low(from) * factor;
				volume[j] = 0;
				for (int i = 0; i < t[j]; i++, from++) {

					tme = ip.Time(from);
					factor = 1;
					while(zpos < z){
						if(tme < timescale[zpos]){
							factor = f[zpos];
							break;
						}
						zpos++;
					}
					
					// Time and close are overwritten on each pass, so the bar ends with the last
					// sample's values.
					time[j] = tme;
					close[j] = ip.Close(from) * factor;
					
					float h = ip.High(from) * factor;
					float l = ip.Low(from) * factor;
					if(high[j] < h)
						high[j] = h;
					
					if(low[j] > l)
						low[j] = l;
					
					// Volume is divided by the same factor that prices are multiplied by; for
					// example, factor 0.5 turns 100 into 200.
					volume[j] += ip.Volume(from) / factor;
				}
			}
		}
		
		/// <summary>
		/// Builds the ascending adjustment table from ca, which must be in date order. Only "B"
		/// (factor N/(N+D)) and "S" (factor N/D) count. An action dated after the last entry opens
		/// a new entry at 1, and one on the same date merges into it. Every entry is then
		/// multiplied by way, so each holds the product of its own action and all later ones. For
		/// example, B with N=1,D=1 (0.5) followed by S with N=1,D=2 (0.5) gives f=[0.25,0.5].
		/// </summary>
		int adjustments(int[] t, float[] f){
			int ns = ca.Length;
			float way = 1;
			int zp = 0;
			int time = 0;
			
			for (int i = 0; i < ns; i++) {
				CA.CorpAction a = ca[i];
				switch(a.action){
				case "B" :
					time = ChartTime.Time(a.date);
					way = 1.0F;
					way *= a.N;
					way /= a.N + a.D;
					break;
				case "S" :
					time = ChartTime.Time(a.date);
					way = 1.0F;
					way *= a.N;
					way /= a.D;
					break;
				default:
					continue;
				}
				if(zp == 0 || t[zp-1] < time){
					t[zp] = time;
					f[zp] = 1;
					zp++;
				}
				for (int j = zp-1; 0 <= j; j--)
					f[j] *= way;
			}
			return zp;
		}
		
		int[] getTime(IPriceData ip) {
			int n = ip.Count();
			int[] t = new int[n];
			for (int i = 0; i < n; i++)
				t[i] = ip.Time(i);
			return t;
		}
		
		/// <summary>
		/// Replaces all six output arrays, so references taken from the properties before
		/// aggregation keep the old bars.
		/// </summary>
		void mk(int n) {
			time = new int[n];
			open = new float[n];
			high = new float[n];
			low = new float[n];
			close = new float[n];
			volume = new float[n];
		}
		
		/// <summary>
		/// Groups consecutive samples with the same time/period quotient; period must be nonzero.
		/// With period 300, times 600, 700 and 900 give quotients 2, 2 and 3, so a=[2,1] and 1 is
		/// returned.
		/// </summary>
		int aggregateMinutes(int[] t, int[] a, int period) {
			int na = -1;
			int last = 0;
			for (int n = t.Length, i = 0; i < n; i++) {
				int thisPoint = t[i] / period;
				
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;
		}
		
		int aggregateDays(int[] t, int[] a, int period) {
			// Any period other than these five values gives one bar per sample.
			switch(period) {
			case 86400:	   return aggrDaily(t, a);
			case 604800:   return aggrWeekly(t, a);
			case 2592000:  return aggrMonthly(t, a);
			case 7776000:  return aggrQuarterly(t, a);
			case 31536000: return aggrYearly(t, a);
			}
			return aggrAll(t, a);
		}
		
		int aggrDaily(int[] t, int[] a) {
			int n = t.Length;
			int na = -1;
			int last = 0;
			for (int i = 0; i < n; i++) {
				int thisPoint = t[i] / 86400;
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;
		}
		
		int aggrWeekly(int[] t, int[] a) {
			int n = t.Length;
			int na = -1;
			int last = 0;
			for (int i = 0; i < n; i++) {
				// Adding one to the day count before dividing by seven shifts the boundary: day 5
				// falls in week 0 and day 6 in week 1.
				int thisPoint = (t[i] / 86400 + 1) / 7;
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;
		}
		
		int aggrMonthly(int[] t, int[] a) {
			int n = t.Length;
			int na = -1;
			int last = 0;
			for (int i = 0; i < n; i++) {
				// YYYYMMDD/100 keeps year and month, so samples group by calendar month.
				int thisPoint = ChartTime.YYYYMMDD(t[i]) / 100;
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;			
		}
		
		int aggrQuarterly(int[] t, int[] a) {
			int n = t.Length;
			int na = -1;
			int last = 0;
			for (int i = 0; i < n; i++) {
				int d = ChartTime.YYYYMMDD(t[i]);
				int year = d / 10000;
				// Months 1-3 map to 0, months 4-6 to 1, and so on; for example, month 8 gives
				// (8-1)/3 = 2 and the key year*100+2.
				int quarter = (d % 10000) / 100 - 1; quarter /= 3;
				d = (year * 100) + quarter;
				
				int thisPoint = d;
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;			
		}
		
		int aggrYearly(int[] t, int[] a) {
			int n = t.Length;
			int na = -1;
			int last = 0;
			for (int i = 0; i < n; i++) {
				int thisPoint = ChartTime.YYYYMMDD(t[i]) / 10000;
				if(last == thisPoint)a[na]++; else { na++;
					a[na] = 1;
					last = thisPoint;
				}
			}
			return na;			
		}
		
		/// <summary>
		/// Each sample becomes its own bucket of one.
		/// </summary>
		int aggrAll(int[] t, int[] a) {
			int n = t.Length;
			for (int i = 0; i < n; i++)
				a[i] = 1;
			return n-1;
		}
		
		public 
		void FireUpdates(bool intra) {
			// Daily data is compacted under the lock before notification. The handler runs on the
			// control's thread through Invoke, and a throwing call is retried after 200 ms, up to
			// three attempts in all. A null or disposed control ends the loop without calling
			// anything.
			if(!intra)
				lock(this)
					daily.Compact();
			DataControl c = GetHandle();
			for (int i = 0; i < 3; i++) {
				try {
					if(c != null && !c.IsDisposed)
						c.Invoke(handler, new object[]{this, intra});
				} catch {
					System.Threading.Thread.Sleep(200);
					continue; // retry
				}
				break;
			}
		}

		/// <summary>
		/// Set to 1 while an intraday read is pending and cleared by ReadAll after that read.
		/// </summary>
		int use = 0;
		
		public 
		void Update() {
			if(sym == null)
				return;
			// Exchange returns the old value; 1 means a request is already queued, so this call is
			// dropped.
			if(Interlocked.Exchange(ref use, 1) == 1)
				return;
			DataReader.Submit(this);
		}
		
		public
		int Seq {
			get { return iseq; }
			set { iseq = value; }
		}
		
		bool dailyDone = false;
		int iseq = 0;
		
		public 
		void ReadAll() {
			// The daily file, the daily download and the list of past traded dates are loaded on
			// the first call only.
			if(!dailyDone){
				int n = ReadDailyFile();
				DataReader.ReadDaily(this, n);
				dailyDone = true;
				days = daily.GetPastTradedDates(5);
				ndread = 0;
			}
			// A pending Update takes priority: intraday data is read, the flag is cleared and the
			// backfill is resubmitted if days remain. Otherwise each call reads one history day
			// and resubmits until days is exhausted.
			if(use == 1) {
				DataReader.ReadIntraday(this);
				Interlocked.Exchange(ref use, 0);
				if(ndread < days.Length)
					DataReader.Submit(this);
			} else if(ndread < days.Length) {
				intraDayHistory(days[ndread++]);
				DataReader.Submit(this);
			}
		}
		int[] days = new int[0];
		int ndread = 0;

		/// <summary>
		/// Reads intraday history for one date, passing the symbol's venue to ApplyTimes and its
		/// token to Read.
		/// </summary>
		void intraDayHistory(int date){
			IntradayHistory ih = new IntradayHistory(this);
			ih.ApplyTimes(sym.GetVenue(), date);
			ih.Read(date, sym.GetToken());
		}
		
		public
		string GetIntradayHistoryURI() {
			return sym.GetIntradayHistoryURI();
		}
		
		public 
		string GetIntradayFileName() {
			return sym.GetIntradayFileName();
		}
		
		/// <summary>
		/// Returns the line count, which ReadAll passes to DataReader.ReadDaily.
		/// </summary>
		int ReadDailyFile() {
			string file = sym.GetEODFileName();
			string[] s = ChartDirectories.LoadEODData(file);
			int n = s.Length;
			PostEODData(s, n);
			return n;
		}

		static 
		string[] sep = new string[]{","};
		
		public 
		void Append2DailyFile(string d) {
			string file = sym.GetEODFileName();
			ChartDirectories.SaveEODData(file, d);
		}

		public 
		string GetEODURL(int pos) {
			return sym.GetEODURL(pos);
		}
		
		void AddDaily(string dt, string expiry, float open, float high, float low, float close, int vol, int oi) {
			lock(this)
				daily.Add(dt, expiry, open, high, low, close, vol, oi);
		}
		
		public
		string GetIntradayURL(int seq) {
			return sym.GetIntradayURL(seq);
		}
		
		/// <summary>
		/// Prices arrive as integers scaled by 10000, so 123450 becomes 12.345.
		/// </summary>
		public void Post(int time, int open, int high, int low, int close, int vol){
			// convert to floats.
			float fopen = open / 10000.0F;
			float fhigh = high / 10000.0F;
			float flow = low / 10000.0F;
			float fclose = close / 10000.0F;
			lock(this)
				intra.Add(time, fopen, fhigh, flow, fclose, vol);
		}

		/// <summary>
		/// Raw sources; Aggregate reads one of them, chosen by intraday.
		/// </summary>
		Intraday intra = new Intraday();
		Daily daily = new Daily();
		int[] timescale = new int[0];
		
		int[] time = new int[0];
		int[] points = new int[0];
		float[] open = new float[0];
		float[] high = new float[0];
		float[] low = new float[0];
		float[] close = new float[0];
		float[] volume = new float[0];
		
		CA.CorpAction[] ca = new CA.CorpAction[0];
		
		bool intraday;
		int period;
		float basePrice;
		
		/// <summary>
		/// Parses the first pos lines as comma-separated records. The first field is a marker
		/// character followed by the date; marker 'F' adds an expiry field after the date and an
		/// open-interest field after volume. Records whose close is 0 are dropped, and a zero open,
		/// high or low is replaced by close.
		/// </summary>
		public 
		void PostEODData(string[] b, int pos) {
			for (int i = 0; i < pos; i++) {
				string[] a = b[i].Split(sep, StringSplitOptions.None);
				int index = 0;
				bool hasAdditionals = a[index][0] == 'F';
				string expiry = "20201212";
				int oi = 0;
				string dt = a[index++].Substring(1);
				if(hasAdditionals)
					expiry = a[index++];
				float open = parse(a[index++]);
				float high = parse(a[index++]);
				float low = parse(a[index++]);
				float close = parse(a[index++]);
				int vol = iparse(a[index++]);
				if(close == 0) {
					continue;
				}
				if(open == 0)
					open = close;
				if(high == 0)
					high = close;
				if(low == 0)
					low = close;
				if(hasAdditionals)
					oi = iparse(a[index++]);
				
				AddDaily(dt, expiry, open, high, low, close, vol, oi);
			}
		}
		
		static
		int iparse(string p) {
			// Empty fields parse as 0, and for close that means the record is skipped.
			if(string.IsNullOrEmpty(p))
				return 0;
			return int.Parse(p);
		}
		
		static
		float parse(string p) {
			if(string.IsNullOrEmpty(p))
				return 0;
			// Invariant culture keeps '.' as the decimal point whatever the system locale is.
			return float.Parse(p, CultureInfo.InvariantCulture);
		}
	}
}
