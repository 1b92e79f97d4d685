/*
 * Downloads tick data for one symbol on a background worker, decodes binary trade and sequence
 * records, and keeps up to N trades in parallel arrays for the table, the chart series and CSV
 * export. SetSymbol resets the data and starts the loop, which fetches the current sequence
 * number, decodes the reply, reports progress through DataReady and repeats. If the symbol changes
 * during a fetch, the loop drops what it counted and restarts at sequence 0 for the new symbol.
 * Stop only clears the flag; the loop then sleeps in one-second steps.
 */
using System;
using System.Threading;
using System.IO;

using ChartsData;
using TickCharts;


namespace TickCharts {
public class TicksData {
	
	const int N = 54000;
	
	
	private ChartSymbol sym = null;
	
	/// <summary>
	/// volatile so the worker thread sees the changes made by SetSymbol and Stop.
	/// </summary>
	private volatile bool working = false;
	
	private ChartSymbol wsym = null; // working
	private int nseq = 0; // sequence number
	

	private Worker worker = new Worker(); // background thread
	
	
	private byte[] b = new byte[65536];
	
	private uint[] time = new uint[N];
	private float[] price = new float[N];
	private int[] vol = new int[N];
	
	private int count = 0;
	
	
	public event DataHandler DataReady;
	
	
	string strPrice;
	string strtime;
	string strvolume;


	StreamWriter swriter;

	private int p, max;
	
	
	public TicksData() {
		worker.DoWork += worker_DoWork;
		worker.ShowProgress += worker_ShowProgress;
		
		// start background thread
		worker.Work();
	}
	
	
	public void SetSymbol(ChartSymbol sym) {
		this.sym = sym;
		count = 0;
		
		// update chart
		worker.ReportProgress();
		
		// no complex/critical section here
		// worker thread can only access if working==false
		if (!working) {
			// If work is already running, this branch is skipped; the worker notices the new
			// symbol itself by comparing strings and switches over.
			this.wsym = sym;
			this.nseq = 0;
			working = true;
		}
	}
	
	
	public void Stop() {
		working = false;
	}
	
	
	
	private void worker_ShowProgress() {
		if (DataReady==null) {
			return;
		} else {
			DataReady();
		}
	}
	
	
	private void worker_DoWork() {
		while (true) {
			
			if (!working) {
				Thread.Sleep(1000);
			}
			else {
				string url = wsym.TicksURL(nseq);
				
				max = WebReader.Read(url, b);
				
				string ss = wsym.ToString();
				// Symbols are compared by their ToString text, both before decoding and again
				// after it.
				bool similar = ss.Equals(sym.ToString());
				if (similar) {
					p = 0;
					decodeAll();
					if (working && ss.Equals(sym.ToString())) {
						worker.ReportProgress();
						// After a reply shorter than 48 bytes, the loop waits up to 30 x 90 ms
						// (about 2.7 s) before fetching again; Stop or a symbol change cuts the
						// wait short.
						if (max < 48) {
							// consider: speed/load on web site
							for (int i=0; i<30; i++) {
								if (!working) { break; }
								if (!ss.Equals(sym.ToString())) { break; }
								Thread.Sleep(90);
							}
						}
						continue;
					}
				}
				// Reached when the symbol changed or work stopped during a fetch; any trades
				// decoded for the old symbol are dropped.
				count = 0;
				wsym = sym;
				nseq = 0;
			}
			
		} // while true
	}
	
	
	private void decodeAll() {
		while (p < max) {
			
			char c = (char) b[p++];
			
			if (c=='T') {
				// A trade record is 'T', one discarded byte, then three 4-byte fields for time,
				// price and volume. A truncated record ends decoding.
				if (p+1+12 <= max) {
					updateTrade();
				} else {
					skip();
				}
			}
			else if (c=='#') {
				// '#T' followed by 4 bytes sets the next sequence number to request.
				c = (p < max) ? (char) b[p++] : '\0';
				if (c=='T') {
					if (p+4 <= max) {
						updateSeq();
					} else {
						skip();
					}
				} else {
					skip();
				}
			}
			else {
				// Any other byte ends decoding of this buffer, because skip jumps to the end.
				skip();
			}
		}
		
		worker.ReportProgress();
	}
	
	
	private void updateTrade() {
		p++; // discard second character
		int t = decode4();
		int pr = decode4();
		int vo = decode4();
		putTrade((uint)t, pr, vo);
	}
	
	private void updateSeq() {
		nseq = decode4();
	}
	
	private void skip() {
		p = max;
	}
	
	private int decode4() {
		// Big-endian: the bytes 0, 0, 1, 44 give 300.
		int ret = b[p++];
		ret <<= 8; ret += b[p++];
		ret <<= 8; ret += b[p++];
		ret <<= 8; ret += b[p++];
		return ret;
	}
	
	
	
	
	private void putTrade(uint ttime, int tprice, int tvol) {
		// Once the arrays are full, new trades are dropped.
		if (count >= N) { return; } // arrays full
		// get insertion point starting from end
		// since most new entries are at end
		int p = count-1;
		// Entries stay sorted by ascending vol, with larger ones shifted up one slot; for example,
		// with vol {10, 20, 30} a new 25 goes in at index 2.
		while ((p >= 0) && (vol[p] > tvol)) {
			time[p+1] = time[p];
			price[p+1] = price[p];
			vol[p+1] = vol[p];
			p--;
		}
		p++; // insert
		// Time is stored as seconds of the day, and the price is divided by 10000.
		time[p] = ttime % 86400;
		price[p] = ((float) tprice) / 10000;
		vol[p] = tvol;
		count++;
	}
	
	
	public int Count {
		get { return count; }
	}
	
	
	public uint Time(int row) {
		return time[row];
	}
	
	public float Price(int row) {
		return price[row];
	}
	
	public int Volume(int row) {
		// find delta
		if (row==0) {
			return vol[row];
		} else {
			// vol is cumulative, so the per-trade volume is the difference from the previous row:
			// 100 followed by 150 gives 50.
			return vol[row] - vol[row-1];
		}
	}
	
	
	public Series mkSeries(string caption) {
		return new Series(caption, mkTS(), mkValues(), mkVolume() );
	}
	
	
	private uint[] mkTS() {
		int sz = count;
		uint[] p = new uint[sz];
		for (int i=0; i<sz; i++) {
			p[i] = time[i];
		}
		return p;
	}
	
	
	private float[] mkValues() {
		int sz = count;
		float[] p = new float[sz];
		for (int i=0; i<sz; i++) {
			p[i] = price[i];
		}
		return p;
	}
	
	
	private float[] mkVolume() {
		int sz = count;
		float[] p = new float[sz];
		for (int i=0; i<sz; i++) {
			// Same delta as Volume, with row 0 taken as is.
			p[i] = (i>0) ? vol[i]-vol[i-1] : vol[i];
		}
		return p;
	}
	
	
	public void WriteToText(string filename)
	{
		// The whole CSV, header included, is built in memory and then written in one call; prices
		// are formatted at scale 100.
		string tocsv = "Time,Price,Volume" + System.Environment.NewLine;
		swriter = new System.IO.StreamWriter(filename);
		int i;

		for (i = 0; i <= (count-1); i++)
		{
			strtime = Format.FormatTime(this.Time(i));
			strPrice = Format.FormatNumber(this.Price(i),100);
			strvolume = Format.FormatInt(this.Volume(i));

			tocsv += strtime + "," + strPrice + "," + strvolume + System.Environment.NewLine;

		}
		swriter.WriteLine(tocsv);
		swriter.Close();

	}
	
}

public delegate void DataHandler();

} // TickCharts
