/*
 * Static HTTP helpers that fetch a URL synchronously and return its lines, its whole text or its
 * raw bytes. Each catches every exception, stores the message in the shared static err, and
 * signals failure through the return value: 0, "" or -1. Readers and responses are closed in
 * finally blocks whichever way the call ends.
 */
using System;
using System.Net;
using System.IO;
using System.IO.Compression;

namespace FlipChart
{
    /// <summary>
    /// Read data from the web.
    /// </summary>
    public class WebReader
    {
        static string err = "";

        // Read lines into string array
        // Returns number of lines when success.
        // Returns 0 when fail
        public static int ReadStrings(string url, string[] a)
        {
            WebRequest req;
            HttpWebResponse res = null; ;
            StreamReader reader = null;
            err = "";
            string line = "";
            int n = 0;
            try
            {
                req = HttpWebRequest.Create(url);
                res = (HttpWebResponse)req.GetResponse();
                Stream q = res.GetResponseStream();
                // Only ReadStrings unwraps a gzip Content-Encoding; Read and ReadB hand back the
                // stream as received.
                string enc = res.ContentEncoding.ToLower();
                if (enc.Contains("gzip"))
                    q = new GZipStream(q, CompressionMode.Decompress);
                reader = new StreamReader(q);
                // Lines beyond a's length throw, which lands in the catch and discards every line
                // already read.
                while ((line = reader.ReadLine()) != null)
                    a[n++] = line;
            }
            catch (Exception ex)
            {
                err = ex.Message;
                n = 0;
            }
            finally
            {
                if (reader != null) reader.Close();
                if (res != null) res.Close();
            }
            return n;
        }

        /// <summary>
        /// Read the web serveral as a whole string.
        /// On error, "" is returned.
        /// </summary>
        /// <param name="url">URL String</param>
        /// <returns></returns>
        public static string Read(string url)
        {
            WebRequest req;
            HttpWebResponse res = null; ;
            StreamReader reader = null;
            err = "";
            string s = "";
            try
            {
                req = HttpWebRequest.Create(url);
                res = (HttpWebResponse)req.GetResponse();
                reader = new StreamReader(res.GetResponseStream());
                s = reader.ReadToEnd();
            }
            catch (Exception ex)
            {
                err = ex.Message;
            }
            finally
            {
                if (reader != null) reader.Close();
                if (res != null) res.Close();
            }
            return s;
        }

        /// <summary>
        /// Read the bytes of the web response into the buffer.
        /// Returns the number of bytes read, -1 on error.
        /// </summary>
        /// <param name="url">URL String</param>
        /// <returns></returns>
        public static int ReadB(string url, byte[] d)
        {
            WebRequest req;
            HttpWebResponse res = null;
            Stream reader = null;
            err = "";
            int n = 0, m;
            try
            {
                req = HttpWebRequest.Create(url);
                res = (HttpWebResponse)req.GetResponse();
                reader = res.GetResponseStream();
                while (true)
                {
                    // Reads until the stream ends or d is full. Once d is full, Read is asked for
                    // 0 bytes and returns 0, so a longer response is cut at d.Length.
                    m = reader.Read(d, n, d.Length - n);
                    if (m <= 0) break;
                    n += m;
                }
            }
            catch (Exception ex)
            {
                err = ex.Message;
                // -1 marks failure, distinct from a successful empty response, which returns 0.
                n = -1;
            }
            finally
            {
                if (reader != null) reader.Close();
                if (res != null) res.Close();
            }
            return n;
        }
    }
}
