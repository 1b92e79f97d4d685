using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using CA;
using Xunit;

namespace Tests
{
  public class CATests
  {
    // CAActions keeps its URLs and data in statics: the process initialises it once, for 001's and 003's tests.
    static string dir;
    public static readonly List<string> asked = new List<string>();
    public static string InitOnce()
    {
      if ( dir != null ) return dir;
      dir = Path.Combine( Path.GetTempPath(), "ca_" + Guid.NewGuid().ToString( "N" ) );
      string cadir = dir + "/FlipCharts/CA";
      Directory.CreateDirectory( cadir );
      // persistent caches as the program leaves them: CA.DAT and MAP.DAT encrypted, the others plain
      CryptoStreamWriter w = new CryptoStreamWriter( cadir + "/CA.DAT" );
      w.Write( "60101|20080105|B|1|2|x\r\n" );
      w.Close();
      w = new CryptoStreamWriter( cadir + "/MAP.DAT" );
      w.Write( "60101|60201\r\n" );
      w.Close();
      File.WriteAllText( cadir + "/EQBE.txt", "7001|60101\n" );
      File.WriteAllText( cadir + "/Times.txt", "61|-|33300|55800\n" );

      Dictionary<string,string> bodies = new Dictionary<string,string>();
      bodies["/ca"] = "60101|20090310|S|1|5|x\n60101|20080105|B|1|2|x\n#error\n60102|20090101|B|1|1|x\n101|20200608|S|2|1|0\n";
      bodies["/map"] = "60102|60202\n";
      bodies["/eqbe"] = "7002|60102\n";
      bodies["/times"] = "61|20090310|36000|54000\n1|-|0|86399\n";
      string root;
      HttpListener l = LocalHttp.Start( q =>
      {
        lock ( asked ) asked.Add( q.Url.PathAndQuery );
        return Encoding.ASCII.GetBytes( bodies[q.Url.AbsolutePath] );
      }, out root );
      try
      {
        CAActions.Init( dir, root + "ca?n={0}", root + "map?n={0}", root + "eqbe?n={0}", root + "times?n={0}" );
      }
      finally { l.Stop(); }

      return dir;
    }

    [Fact]
    public void InitReadsCachesAndExtendsThemFromServer()
    {
      string cadir = InitOnce() + "/FlipCharts/CA";
      // each URL asked from the number of cached lines on
      Assert.Contains( "/ca?n=1", asked );
      Assert.Contains( "/map?n=1", asked );
      Assert.Contains( "/eqbe?n=1", asked );
      Assert.Contains( "/times?n=1", asked );

      // cached and new actions merged, a repeat kept once; records past "#" still load
      CorpAction[] ca = CAActions.List( 60101 );
      Assert.Equal( 2, ca.Length );
      Assert.Equal( "B", ca[0].action );
      Assert.Equal( 20090310, ca[1].date );
      Assert.Single( CAActions.List( 60102 ) );
      Assert.Empty( CAActions.List( 999 ) );

      Assert.Equal( 60201, Map.MappedToken( 60101 ) );
      Assert.Equal( 60202, Map.MappedToken( 60102 ) );
      Assert.Equal( 5, Map.MappedToken( 5 ) );
      // EQBE records are "be|eq": the eq token maps to the be token
      Assert.Equal( 7001, EQBE.MappedToken( 60101 ) );
      Assert.Equal( 7002, EQBE.MappedToken( 60102 ) );

      // a day of its own, else the first entry (the default "-")
      Assert.Equal( 36000, Times.StartTime( 61, 20090310 ) );
      Assert.Equal( 55800, Times.EndTime( 61, 20090311 ) );
      Assert.False( Times.VenueIsValid( 62 ) );

      // caches extended up to the first error record
      CryptoStreamReader r = new CryptoStreamReader( cadir + "/CA.DAT" );
      string[] lines = r.ReadAllLines();
      r.Close();
      Assert.Equal( new string[] { "60101|20080105|B|1|2|x", "60101|20090310|S|1|5|x", "60101|20080105|B|1|2|x" }, lines );
      Assert.Equal( 3, File.ReadAllLines( cadir + "/Times.txt" ).Length );
    }

    [Fact]
    public void RepeatedVenueAndDateKeepsLoadingTimes()
    {
      // two default-date ("-") records of one venue, as a times file may list them
      Times.Add( 63, 0, 33300, 55800 );
      Times.Add( 63, 0, 36000, 54000 );
      Assert.Equal( 36000, Times.StartTime( 63, 20090310 ) );
    }
  }
}
