/*
 * Checks that the logger writes queued lines to its file with a level label. ERROR and Exception
 * both come out as FATAL, Information as INFO, and Warning as WARN.
 */
using System;
using System.IO;
using System.Threading;
using Logging;
using Xunit;

namespace Tests
{
  public class LoggerTests
  {
    [Fact]
    public void QueuedLinesReachTheFileWithTheirLevel()
    {
      string file = Path.Combine( Path.GetTempPath(), "log_" + Guid.NewGuid().ToString( "N" ) + ".log" );
      Logger log = new Logger( file );
      // the names other parts use: ERROR (021), Information (019, 021), Exception (016), FILE (019)
      log.WriteLine( LogType.ERROR, "settings not written" );
      log.WriteLine( LogType.Information, "symbols loaded" );
      log.WriteLine( LogType.Exception, "stack" );
      log.WriteLine( LogType.Warning, "slow" );
      string text = "";
      // The write happens after WriteLine returns, so the test polls every 50 ms for up to 5
      // seconds until the last line appears.
      for ( int i = 0; i < 100 && !text.Contains( "slow" ); i++ )
      {
        Thread.Sleep( 50 );
        text = File.ReadAllText( file );
      }
      string[] lines = text.Trim().Split( '\n' );
      Assert.Equal( 4, lines.Length );
      Assert.EndsWith( "FATAL:settings not written", lines[0].TrimEnd() );
      Assert.EndsWith( "INFO : symbols loaded", lines[1].TrimEnd() );
      Assert.EndsWith( "FATAL:stack", lines[2].TrimEnd() );
      Assert.EndsWith( "WARN : slow", lines[3].TrimEnd() );
    }
  }
}
