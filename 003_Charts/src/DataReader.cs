/*
 * Background loader for chart data: Submit queues a ChartData under a lock, and a thread started
 * by the static constructor polls the queue every 100 ms and calls ReadAll on each item. ReadDaily
 * gathers text lines page by page into one static buffer, and ReadIntraday parses binary records
 * from another. Every call reuses these buffers, and each read ends by posting the data and firing
 * updates.
 */
using System.Threading;
using CA;
using System.Text;
using System.Collections.Generic;

namespace Charts
{
    public class DataReader
    {
        private static Queue<ChartData> q;
	    private static string[] b=new string[30000];
	    private static byte[] db=new byte[65536];
	
	    public static void Submit(ChartData d)
	    {
		    lock(q)
		    {
			    q.Enqueue(d);
		    }
	    }

	    static DataReader() 
        {
		    q=new Queue<ChartData>();
		    ThreadStart ts=new ThreadStart(run);
		    Thread th=new Thread(ts);
		    th.IsBackground=true;
		    th.Start();
	    }

	    /// <summary>
	    /// The item is taken under the lock but read outside it, so Submit is not held up while a
	    /// read runs.
	    /// </summary>
	    private static void run()
	    {
		    int n=0;
		    ChartData d=null;
		    while(true)
		    {
			    lock(q)
			    {
				    n=q.Count;
				    if(n>0) d=q.Dequeue();
			    }
			    if(n==0)
				    Thread.Sleep(100);
			    else d.ReadAll();
		    }
	    }

	
	    public static void ReadDaily(ChartData d,int p)
	    {
		    int n=0;
            while (true)
            {
                string url = d.GetEODURL(p + n);
                if (url == null) break;
                int k = WebReader.ReadStrings(url, b, n);
                if (k <= 0) break;
                int m = n;
                for (int i = 0; i < k; i++)
                {
                    // A line starting with '#' ends this page's lines; the next page is written
                    // from the same index n.
                    if (b[n][0] == '#') break;
                    n++;
                }
                if (n == m) break;
            }
            if (n > 0)
            {
                StringBuilder sb = new StringBuilder();
                for (int j = 0; j < n; j++)
                {
                    sb.AppendLine(b[j]);
                }
                if (sb.Length > 0) d.Append2DailyFile(sb.ToString());
            }
            d.PostEODData(b, n);
		    d.FireUpdates(false);
	    }

	    public static void ReadIntraday(ChartData d)
	    {
            int seq=d.Seq;
		    string url=d.GetIntradayURL(seq);

		    int n=WebReader.ReadB(url,db);
		    if(n>0)
		    {
			    int p=0;
			    while(p<n&&db[p]=='G')
			    {
				    p++;
				    // Each record is 'G' followed by six four-byte values, so 24 bytes must remain
				    // after the marker: with n = 25 and p = 1 the record is read.
				    if(p+24>n) break;
				    {
					    int t=decode4(db,p);
					    p+=4;
					    int o=decode4(db,p);
					    p+=4;
					    int h=decode4(db,p);
					    p+=4;
					    int l=decode4(db,p);
					    p+=4;
					    int c=decode4(db,p);
					    p+=4;
					    int v=decode4(db,p);
					    p+=4;
					    d.Post(t,o,h,l,c,v);
				    }
			    }
			    // After the records, '#G' and four bytes give the sequence number used for the
			    // next intraday URL.
			    if(p+1<n&&db[p]=='#'&&db[p+1]=='G')
			    {
			    	p+=2;
			    	if(p+4<=n) d.Seq=decode4(db,p);
			    }
		    }
		    d.FireUpdates(true);
	    }
	    /// <summary>
	    /// Reads four bytes big-endian: 0x00 0x00 0x01 0x02 gives 258.
	    /// </summary>
	    private static int decode4(byte[] db,int p)
	    {
		    int n=db[p++];
		    n<<=8;
		    n+=db[p++];
		    n<<=8;
		    n+=db[p++];
		    n<<=8;
		    n+=db[p++];
		    return n;
	    }
    }
}
