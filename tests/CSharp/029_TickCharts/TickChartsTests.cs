/*
 * Opens the tick chart window for a test symbol whose ticks come from a local HTTP listener, then
 * checks that three encoded trades reach the trades table, that the next poll asks from the
 * returned sequence number, and that the CSV export gives per-trade volumes in time order. Trade
 * builds the binary records, and Find locates the table inside the window.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using ChartsData;
using TickCharts;
using Xunit;

namespace Tests
{
  public class TickChartsTests
  {
    // Test double of the symbol the program hands in: its ticks come from the local source.
    class TestSymbol : ChartSymbol
    {
      public string Root;
      public override string ToString() { return "TEST"; }
      public string DisplayName() { return "Test symbol"; }
      public string TicksURL( int seq ) { return Root + "ticks?seq=" + seq; }
      public void ChangeSymbol( IChangeSymbol control ) { }
      public int GetPriceScale() { return 100; }
    }

    // 'T', a spare byte, then time, price (x10000) and cumulative volume as 4-byte big-endian fields
    static void Trade( List<byte> b, int time, int price, int vol )
    {
      b.Add( (byte)'T' ); b.Add( 0 );
      foreach ( int v in new[] { time, price, vol } )
        for ( int s = 24; s >= 0; s -= 8 ) b.Add( (byte)(v >> s) );
    }

    /// <summary>
    /// Searches depth-first and returns the first control of type T, or null if none is found.
    /// </summary>
    static T Find<T>( Control c ) where T : Control
    {
      foreach ( Control k in c.Controls )
      {
        T f = k as T ?? Find<T>( k );
        if ( f != null ) return f;
      }
      return null;
    }

    [Fact]
    public void ShowLoadsTicksIntoTradesTableAndExportsCsv()
    {
      // 10000 whole days plus 9 h 15 min gives 864033300, which shows as 09:15:00.
      int day = 10000 * 86400 + 9 * 3600 + 15 * 60;
      List<byte> ticks = new List<byte>();
      Trade( ticks, day, 1234500, 100 );
      Trade( ticks, day + 10, 1235000, 400 );
      Trade( ticks, day + 5, 1230000, 250 );   // arrives late, goes in by its volume
      // The trailing '#' record ends with the big-endian value 3, which the test later expects as
      // the next poll's seq.
      ticks.AddRange( new byte[] { (byte)'#', (byte)'T', 0, 0, 0, 3 } );
      List<string> asked = new List<string>();
      string root;
      // Records every query and sends the ticks only for seq=0; any later poll gets an empty body.
      HttpListener l = LocalHttp.Start( q =>
      {
        lock ( asked ) asked.Add( q.Url.Query );
        return q.Url.Query == "?seq=0" ? ticks.ToArray() : new byte[0];
      }, out root );
      string csv = Path.GetTempFileName();
      try
      {
        // Show is static and returns nothing, so the window is taken from the open forms.
        TicksChartFrame.Show( new TestSymbol { Root = root } );
        TicksChartFrame frame = null;
        foreach ( Form f in Application.OpenForms )
          frame = frame ?? f as TicksChartFrame;
        Assert.NotNull( frame );
        TradesTable table = Find<TradesTable>( frame );
        // Pumps messages for up to 300 × 50 ms = 15 s, until three rows exist and at least two
        // polls have arrived.
        for ( int i = 0; i < 300 && ( table.RowCount < 3 || asked.Count < 2 ); i++ )
        {
          Application.DoEvents();
          Thread.Sleep( 50 );
        }
        Assert.Equal( 3, table.RowCount );
        // the next poll asks from the sequence number the source sent
        lock ( asked ) Assert.Contains( "?seq=3", asked );

        frame.SaveData( csv );
        string nl = Environment.NewLine;
        // Prices 1234500, 1230000 and 1235000 divided by 10000 give 123.45, 123.00 and 123.50; the
        // cumulative volumes 100, 250 and 400 become per-trade volumes of 100, 150 and 150 in time
        // order, and a blank line ends the file.
        Assert.Equal( "Time,Price,Volume" + nl + "09:15:00,123.45,100" + nl + "09:15:05,123.00,150" + nl
          + "09:15:10,123.50,150" + nl + nl, File.ReadAllText( csv ) );
        frame.Close();
        Assert.False( frame.Visible );
      }
      finally { l.Stop(); File.Delete( csv ); }
    }
  }
}
