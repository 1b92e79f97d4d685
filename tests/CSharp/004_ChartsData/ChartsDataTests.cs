/*
 * Checks WebReader's line readers against a local HTTP server: /gz serves a gzipped copy of three
 * lines and any other path serves them plain. Each reader fills the array and returns the line
 * count, or 0 when the lines overflow the array or the server is gone.
 */
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Text;
using Xunit;

namespace Tests
{
  public class ChartsDataTests
  {
    [Fact]
    public void WebReaderReadsLinesPlainAndGzippedAndReportsNothingOnOverflow()
    {
      byte[] text = Encoding.ASCII.GetBytes( "a|1\nb|2\nc|3\n" );
      MemoryStream gz = new MemoryStream();
      using ( GZipStream z = new GZipStream( gz, CompressionMode.Compress ) )
        z.Write( text, 0, text.Length );
      byte[] zipped = gz.ToArray();
      string root;
      // The function runs once per request, so both readers can fetch from the same server.
      HttpListener l = LocalHttp.Start( q => q.Url.AbsolutePath == "/gz" ? zipped : text, out root );
      try
      {
        string[] a = new string[3];
        Assert.Equal( 3, ChartsData.WebReader.ReadStrings( root + "plain", a ) );
        Assert.Equal( new[] { "a|1", "b|2", "c|3" }, a );

        string[] g = new string[4];
        Assert.Equal( 3, ChartsData.WebReader.ReadStringsGZ( root + "gz", g ) );
        Assert.Equal( "c|3", g[2] );

        // more lines than the array holds: no partial read is reported
        Assert.Equal( 0, ChartsData.WebReader.ReadStrings( root + "plain", new string[2] ) );
      }
      finally { l.Stop(); }
      // server gone
      Assert.Equal( 0, ChartsData.WebReader.ReadStrings( root + "plain", new string[3] ) );
    }
  }
}
