/*
 * Fetches a URL's response, fresh each time, into an array the caller supplies. The data comes
 * back as text lines, as lines from a gzip stream, or as raw bytes, and each method returns how
 * many entries it filled. Any failure returns 0, but the array may already hold some of the data.
 * The delegates declared here have no parameters and are the event types Worker raises.
 */
using System.Net;
using System.IO;
using System.Net.Cache;
using System.IO.Compression;

namespace ChartsData
{
    public delegate void WorkHandler();
    public delegate void CompletionHandler();
    public delegate void ProgressHandler();

    public class WebReader
    {
        /// <summary>
        /// Stores one line per array slot. If the response has more lines than the array has slots,
        /// an IndexOutOfRangeException is caught and the method returns 0.
        /// </summary>
        public static int ReadStrings(string url, string[] a)
        {
            WebRequest request;
            WebResponse response = null;
            StreamReader sread = null;
            int count = 0;

            try
            {
                request = WebRequest.Create(url);
                // NoCacheNoStore makes each call go to the server instead of being answered from
                // the local cache.
                request.CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore);
                response = request.GetResponse();
                sread = new StreamReader(response.GetResponseStream());
                string s = null;
                while ((s = sread.ReadLine()) != null)
                {
                    a[count++] = s;
                }
            }
            catch
            {
                // Callers can only tell an error from an empty response by the 0 count.
                count = 0;
            }
            finally
            {
                // Closing the reader first also closes the response stream it wraps; the response
                // is then closed in case the reader was never created.
                if (sread != null)
                    sread.Close();
                if (response != null)
                    response.Close();
            }
            return count;
        }

        public static int ReadStringsGZ(string url, string[] a)
        {
            WebRequest request;
            WebResponse response = null;
            StreamReader sread = null;
            GZipStream stream = null;
            int count = 0;

            try
            {
                request = WebRequest.Create(url);
                request.CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore);
                response = request.GetResponse();

                // The body is decompressed as it is read, so the count is of decompressed lines.
                stream = new GZipStream(response.GetResponseStream(), CompressionMode.Decompress);
                sread = new StreamReader(stream);

                string s = null;
                while ((s = sread.ReadLine()) != null)
                {
                    a[count++] = s;
                }
            }
            catch
            {
                count = 0;
            }
            finally
            {
                if (sread != null)
                    sread.Close();
                // The reader, the gzip stream and the response are closed inner to outer, each
                // only if it was created.
                if (stream != null)
                    stream.Close();
                if (response != null)
                    response.Close();
            }
            return count;
        }

        public static int Read(string url, byte[] a)
        {
            WebRequest request;
            WebResponse response = null;
            Stream stream = null;
            int count = 0;
            try
            {
                request = WebRequest.Create(url);
                request.CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore);
                response = request.GetResponse();

                stream = response.GetResponseStream();
                int n;
                // Once count reaches a.Length, Read is asked for zero bytes and returns 0, so a
                // full buffer ends the loop. The data is cut off with no error: for a 1000-byte
                // array and a 1500-byte body, the method returns 1000.
                while ((n = stream.Read(a, count, a.Length - count)) > 0)
                {
                    count += n;
                }
            }
            catch
            {
                count = 0;
            }
            finally
            {
                if (stream != null)
                    stream.Close();
                if (response != null)
                    response.Close();
            }
            return count;
        }
    }
}
