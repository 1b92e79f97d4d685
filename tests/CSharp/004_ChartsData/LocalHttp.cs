/*
 * Picks a free loopback port by binding a TcpListener to port 0, reading its port and closing it,
 * then serves that prefix with an HttpListener. A background thread answers each request with the
 * function's bytes until the listener stops, and it aborts any response whose function or write
 * throws.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Tests
{
  // Test helper: an HTTP source on 127.0.0.1 answering each request with the bytes a function gives.
  public static class LocalHttp
  {
    public static HttpListener Start( Func<HttpListenerRequest,byte[]> respond, out string root )
    {
      TcpListener t = new TcpListener( IPAddress.Loopback, 0 );
      t.Start();
      int port = ((IPEndPoint)t.LocalEndpoint).Port;
      t.Stop();
      root = "http://127.0.0.1:" + port + "/";
      HttpListener l = new HttpListener();
      l.Prefixes.Add( root );
      l.Start();
      new Thread( () =>
      {
        while ( l.IsListening )
        {
          HttpListenerContext c;
          try { c = l.GetContext(); } catch { return; }
          try
          {
            byte[] b = respond( c.Request );
            c.Response.OutputStream.Write( b, 0, b.Length );
            c.Response.Close();
          }
          catch { c.Response.Abort(); }
        }
      } ) { IsBackground = true }.Start();
      return l;
    }
  }
}
