/*
 * Loads four sets of reference data into static in-memory tables: corporate actions, a token
 * remapping, an intraday-to-chart token map and per-venue session times. CAActions.Init stores the
 * source URLs, creates the cache directory and, if the directory exists, runs CALoader, EQBELoader
 * and TimesLoader in that order. Each loader follows the same path. It reads its cache file from
 * the directory and parses every line into its table. It then requests its URL with the cached
 * line count substituted in, parses the returned lines the same way and appends them to the cache
 * file. CALoader's two files pass through the encrypting reader and writer; the other two are
 * plain text.
 */
using System.IO;

namespace CA 
{
  using System;
  using System.Text;
  using System.Net;
  using System.Collections;
  using System.Collections.Generic;


  /// <summary>
  /// Session start and end times per venue and date, held in static lists that TimesLoader fills.
  /// </summary>
  public class Times
  {
    /// <summary>
    /// Indexed directly by venue, so venues must lie in 0 to 63. Each list is keyed by date and
    /// sorted ascending.
    /// </summary>
    static SortedList<int,Times>[] list = new SortedList<int,Times>[64];

    int start;
    int end;

    /// <summary>
    /// A later record for the same venue and date replaces the earlier one, so fetched lines
    /// override cached ones.
    /// </summary>
    public static void Add( int venue, int date, int start, int end )
    {
      if ( list[venue] == null )
        list[venue] = new SortedList<int,Times>();
      Times t = new Times();
      t.start=start;
      t.end=end;
      list[venue][date] = t;
    }

    public static bool VenueIsValid( int venue )
    {
      return list[venue] != null;
    }

    /// <summary>
    /// Requires VenueIsValid(venue), otherwise list[venue] is null and this throws. An unknown date
    /// falls back to Values[0], the entry with the smallest date key. A record whose date is "-" is
    /// stored under 0, so with no negative dates it acts as the venue default.
    /// </summary>
    public static int StartTime( int venue, int date )
    {
      if ( list[venue].ContainsKey(date) )
        return list[venue][date].start;
      else
        return list[venue].Values[0].start;
    }

    /// <summary>
    /// Same precondition and fallback as StartTime.
    /// </summary>
    public static int EndTime( int venue, int date )
    {
      if ( list[venue].ContainsKey(date) )
        return list[venue][date].end;
      else
        return list[venue].Values[0].end;
    } 
  }

  public class TimesLoader
  {
    static string [] sep = new string[1]{"|"};

    static string furl = CAActions.CHARTMARKETTIMEURL;

    public static void Load()
    {
      loadTimes(); 
    }

    static void loadTimes()
    {

      // load persistant cache
      string fname = CAActions.CADir + "/Times.txt";
      string [] reslns = loadFile( fname );
      for ( int i = 0; i < reslns.Length; i++ )
        loadTimes( reslns[i] );
    
      // append with new ones
      string [] mlines = new string[50000];
      // The number of cached lines, including lines the parser skips, is substituted into the URL
      // format.
      string murl = String.Format( furl, reslns.Length );
      int mn = WebReader.ReadStrings( murl, mlines, 0 );
     
      // ReadStrings returns 0 on any failure, so a failed request leaves the cache file unchanged
      // and only cached data is loaded.
      if ( mn > 0 )
      {
        for ( int i = 0; i < mn; i++ )
        {
          loadTimes( mlines[i] );
        }
        append2File( mlines, mn, fname );
      }
    }

    /// <summary>
    /// Expects venue|date|start|end. A blank or "-" date becomes 0. A non-numeric field makes
    /// int.Parse throw, and that exception propagates out of Load.
    /// </summary>
    static void loadTimes( string rec )
    {
      if ( rec.Length < 1 || rec[0] == '#' )
        return;
      string [] parts = rec.Split( sep, StringSplitOptions.None );     
      if ( parts.Length < 4 )
        return;
      int venue = int.Parse( parts[0] );
      int start = int.Parse( parts[2] );
      int end = int.Parse( parts[3] );
      int date = 0;
      string ds = parts[1].Trim();
      if ( ds.Length > 0 && !ds.Equals("-") )
        date = int.Parse( ds );

      Times.Add( venue, date, start, end );  
    }


    static string [] loadFile( string fname )
    {      
      if ( !System.IO.File.Exists( fname ) )
        return new string[0];

      try 
      {
        return System.IO.File.ReadAllLines( fname );
      }
      catch
      {
        // something wrong with the persitant data file?
        return new string[0];
      }
    }

    /// <summary>
    /// Copies lines until the first one starting with '#'. For fetched lines A, B, #x, C, all three
    /// data lines were loaded into memory, but only A and B reach the file.
    /// </summary>
    static void append2File( string[] a, int n, string fname )
    {
      StringBuilder sb = new StringBuilder();
      for ( int i = 0; i < n; i++ )
      {
        // ignore error records
        if ( a[i].Length > 0 && a[i][0] == '#' )
          break;
        sb.AppendLine( a[i] );
      }

      if ( sb.Length > 0 )
        System.IO.File.AppendAllText( fname, sb.ToString() );
    }
  }

  /// <summary>
  /// Same cache-then-fetch cycle as TimesLoader, feeding the EQBE token table from EQBE.txt.
  /// </summary>
  public class EQBELoader
  {
    static string [] sep = new string[1]{"|"};

    static string furl = CAActions.INTRADAYEQBECHARTURL;

    public static void Load()
    {
      loadEQBE(); 
    }

    static void loadEQBE()
    {
      // load persistant cache
      string fname = CAActions.CADir + "/EQBE.txt";
      string [] caresln = loadFile( fname );
      for ( int i = 0; i < caresln.Length; i++ )
        loadEQBE( caresln[i] );
    
      // append with new ones
      string [] camlines = new string[50000];
      string camurl = String.Format( furl, caresln.Length );
      int camn = WebReader.ReadStrings( camurl, camlines, 0 );
     
      if ( camn > 0 )
      {
        for ( int i = 0; i < camn; i++ )
        {
          loadEQBE( camlines[i] );
        }
        append2File( camlines, camn, fname );
      }

    }

    /// <summary>
    /// A record "5|9" calls EQBE.Map(9, 5), so EQBE.MappedToken(9) then returns 5.
    /// </summary>
    static void loadEQBE( string rec )
    {
      if ( rec.Length < 1 || rec[0] == '#' )
        return;
      string [] parts = rec.Split( sep, StringSplitOptions.None );     
      if ( parts.Length < 2 )
        return;
      int be = int.Parse( parts[0] );
      int eq = int.Parse( parts[1] );
      EQBE.Map( eq, be );   
    }


    static string [] loadFile( string fname )
    {      
      if ( !System.IO.File.Exists( fname ) )
        return new string[0];

      try 
      {
        return System.IO.File.ReadAllLines( fname );
      }
      catch
      {
        // something wrong with the persitant data file?
        return new string[0];
      }
    }

    static void append2File( string[] a, int n, string fname )
    {
      StringBuilder sb = new StringBuilder();
      for ( int i = 0; i < n; i++ )
      {
        // ignore error records
        if ( a[i].Length > 0 && a[i][0] == '#' )
          break;
        sb.AppendLine( a[i] );
      }

      if ( sb.Length > 0 )
        System.IO.File.AppendAllText( fname, sb.ToString() );
    }
  }
    

  /// <summary>
  /// One corporate action for a token on a date. CALoader fills N from the fifth field and D from
  /// the fourth.
  /// </summary>
  public class CorpAction
  {
    public int token;
    public int date;
    public string action;
    public int N;
    public int D;
  }

  public class CALoader
  {
    static string [] sep = new string[1]{"|"};

    static string caurl = CAActions.CACHARTURL;
    static string mapurl = CAActions.CAMAPCHARTURL;

    public static void Load()
    {
      string dir = CAActions.CADir;
      // CADir is null when Init could not create the directory; nothing is loaded then.
      if ( dir == null )
        return;

      loadActions();    

      loadMap(); 
    }

    /// <summary>
    /// Actions load before the token map, each through its own cache-then-fetch cycle.
    /// </summary>
    static void loadActions()
    {
      // load persistant cache
      string fname = CAActions.CADir + "/CA.DAT";
      string [] caresln = loadFile( fname );
      for ( int i = 0; i < caresln.Length; i++ )
        loadActions( caresln[i] );
    
      // append with new ones
      string [] camlines = new string[50000];
      string camurl = String.Format( caurl, caresln.Length );
      int camn = WebReader.ReadStrings( camurl, camlines, 0 );
     
      if ( camn > 0 )
      {
        for ( int i = 0; i < camn; i++ )
        {
          loadActions( camlines[i] );
        }
        append2File( camlines, camn, fname );
      }

    }

    static void loadMap()
    {
      // load persistant cache
      string fname = CAActions.CADir + "/MAP.DAT";
      string [] mapresln = loadFile( fname );
      for ( int i = 0; i < mapresln.Length; i++ )
        loadMap( mapresln[i] );
    
      // append with new ones
      string [] mapmlines = new string[50000];
      // The local mapurl hides the static field of the same name, hence the qualified
      // CALoader.mapurl.
      string mapurl = String.Format( 
        CALoader.mapurl, mapresln.Length );
      int mapmn = WebReader.ReadStrings( mapurl, mapmlines, 0 );

      if ( mapmn > 0 )
      {
        for ( int i = 0; i < mapmn; i++ )
          loadMap( mapmlines[i] );
        append2File( mapmlines, mapmn, fname );
      }

    }

    /// <summary>
    /// At least six fields must be present, though only the first five are read.
    /// </summary>
    static void loadActions( string carec )
    {
      if ( carec.Length < 1 || carec[0] == '#' )
        return;
      string [] parts = carec.Split( sep, StringSplitOptions.None );
      if ( parts.Length < 6 )
        return;
      int token = int.Parse( parts[0] );
      int date = int.Parse( parts[1] );
      string action = parts[2]; 
      int ratio = int.Parse( parts[3] );
      int denominator = int.Parse( parts[4] );
      CorpAction ca = new CorpAction();
      ca.token=token;
      ca.date=date;
      ca.action=action;
      ca.N=denominator;
      ca.D=ratio;
      CAActions.Add( ca );
    }

    /// <summary>
    /// Map.Add keeps the first mapping seen for a token, so cached records win over fetched ones.
    /// </summary>
    static void loadMap( string maprec )
    {
      if ( maprec.Length < 1 || maprec[0] == '#' )
        return;
      string [] parts = maprec.Split( sep, StringSplitOptions.None );
      if ( parts.Length < 2 )
        return;
      int token = int.Parse( parts[0] );
      int mtoken = int.Parse( parts[1] );
      Map.Add( token, mtoken );
    }


    static string [] loadFile( string fname )
    {      
      if ( !System.IO.File.Exists( fname ) )
        return new string[0];

      try 
      {
        CryptoStreamReader reader = new CryptoStreamReader(fname);
        string [] lines = reader.ReadAllLines();
        reader.Close();
        return lines;
      }
      catch
      {
        return new string[0];
      }
    }

    /// <summary>
    /// The encrypted file ends in a padded final block, so new text cannot simply be appended. The
    /// existing content is decrypted, the new lines are added, and the whole file is rewritten.
    /// </summary>
    static void append2File( string[] a, int n, string fname )
    {      
      StringBuilder sb = new StringBuilder();
      if ( System.IO.File.Exists( fname ) )
      {
        CryptoStreamReader reader = new CryptoStreamReader(fname);
        sb.Append( reader.ReadToEnd() );
        reader.Close();
      }

      for ( int i = 0; i < n; i ++ )
      {        
        if ( a[i].Length > 0 && a[i][0] == '#' )
          break;
        sb.Append( a[i] + "\r\n" ); // CryptoStreamReader.ReadAllLines splits on "\r\n"
      }

      if ( sb.Length > 0 )
      {      
        CryptoStreamWriter writer = new CryptoStreamWriter(fname);
        writer.Write( sb.ToString() );
        writer.Close(); 
      }
    }
  }

 

  /// <summary>
  /// Holds the loaded corporate actions and the URLs and directory that the loaders read.
  /// </summary>
  public class CAActions
  {
    /// <summary>
    /// Keyed by token, then by action name concatenated with date.
    /// </summary>
    static Dictionary<int,SortedList<string,CorpAction>> actions = 
      new Dictionary<int,SortedList<string,CorpAction>>();

    static string cadir = null;

    public static string CACHARTURL = null;

    public static string CAMAPCHARTURL = null;

    public static string INTRADAYEQBECHARTURL = null;

    public static string CHARTMARKETTIMEURL = null;

    /// <summary>
    /// Builds dir/FlipCharts/CA one level at a time; cadir is set only if that directory then
    /// exists.
    /// </summary>
    public static void Init( string dir, string MdiCACHARTURL,
       string MdiCAMAPCHARTURL, string MdiINTRADAYEQBECHARTURL,
       string MdiCHARTMARKETTIMEURL )
    {
      string flipchartsdir = dir + "/FlipCharts";

      CACHARTURL = MdiCACHARTURL;
      CAMAPCHARTURL = MdiCAMAPCHARTURL;
      INTRADAYEQBECHARTURL = MdiINTRADAYEQBECHARTURL;
      CHARTMARKETTIMEURL = MdiCHARTMARKETTIMEURL;

      checkDir( flipchartsdir );
      flipchartsdir += "/CA";
      checkDir( flipchartsdir );

      if ( System.IO.Directory.Exists( flipchartsdir ) )
        cadir = flipchartsdir;

      if ( cadir != null )
      {
        CALoader.Load();
        EQBELoader.Load();
        TimesLoader.Load();
      }
    }

    public static string CADir
    {
      get { return cadir; }
    }

    static void checkDir( string name )
    {
      if ( System.IO.Directory.Exists( name ) )
        return;
      System.IO.Directory.CreateDirectory( name );
    }

    public static void Add( CorpAction ca )
    {
      int token = ca.token;
      if ( !actions.ContainsKey( token ) )
        actions.Add( token, new SortedList<string,CorpAction>() );
      SortedList<string,CorpAction> actionlist = actions[token];
      // Action "A" on date 20100115 gives key "A20100115". A second record with the same key is
      // ignored. Lists therefore sort by action, then by date text.
      string actiondate = "" + ca.action + ca.date;
      if ( !actionlist.ContainsKey( actiondate ) )
        actionlist.Add( "" + ca.action + ca.date, ca );
    }

    /// <summary>
    /// Returns a new array in key order; an unknown token yields an empty array rather than null.
    /// </summary>
    public static CorpAction[] List( int token )
    {
      if ( actions.ContainsKey( token ) )
      {
        IList<CorpAction> actionlist = actions[token].Values;
        int n = actionlist.Count;
        CorpAction [] ca = new CorpAction[n];
        for ( int i = 0; i < n; i++ )
          ca[i] = actionlist[i];
        return ca;
      }
      return new CorpAction[0];
    }

  }


  public class WebReader
  {
    static string err = "";

    /// <summary>
    /// Stores response lines into a starting at pos and returns how many it stored. Responses with
    /// a gzip content encoding are decompressed first. Any exception, including running past the
    /// end of a, makes the result 0, even though lines read so far remain in the array.
    /// </summary>
    public static int ReadStrings( string url, string [] a, int pos )
    {   
      WebRequest r;
      HttpWebResponse response = null;
      StreamReader reader = null;
      err = "";
      string l = "";
      int count = 0;
      try 
      {  
        r = WebRequest.Create(url);
        response = (HttpWebResponse)r.GetResponse();
        Stream stream = response.GetResponseStream();   
        String ContentEncoding=response.ContentEncoding.ToLower();
        if (ContentEncoding.Contains("gzip"))
          stream = new System.IO.Compression.GZipStream(stream,
               System.IO.Compression.CompressionMode.Decompress);        
        reader = new StreamReader( stream );

        while ( (l = reader.ReadLine()) != null )
          a[pos+count++] = l;

      }
      catch ( System.Exception e )
      {
        err = e.Message;
        count = 0;
      }
      finally
      {
        if ( reader != null )
          reader.Close();
        if ( response != null )
          response.Close();
      }

      return count;

    }


    /// <summary>
    /// Returns the whole body as text, or "" on failure; no gzip handling here.
    /// </summary>
    public static string Read( string url )
    {
      WebRequest r;
      HttpWebResponse response = null;
      StreamReader reader = null;
      err = "";
      string data = "";
      try 
      {      
        r = WebRequest.Create(url);
        response = (HttpWebResponse)r.GetResponse();
        reader = new StreamReader( response.GetResponseStream() );
        data = reader.ReadToEnd();   
      }
      catch ( System.Exception e )
      {
        err = e.Message;
      }
      finally
      {
        if ( reader != null )
          reader.Close();
        if ( response != null )
          response.Close();
      }

      return data;
    }

    /// <summary>
    /// Fills d until the stream ends or d is full. When d is full, Read is asked for 0 bytes,
    /// returns 0 and ends the loop, so any further data is left unread. Returns the byte count, or
    /// -1 on failure.
    /// </summary>
    public static int ReadB( string url, byte [] d )
    {
      WebRequest r;
      HttpWebResponse response = null;
      Stream stream = null;
      err = "";
      int pos = 0;
      try 
      {      
        r = WebRequest.Create(url);
        response = (HttpWebResponse)r.GetResponse();
        stream = response.GetResponseStream();
        while ( true )
        {
          int n = stream.Read( d, pos, d.Length-pos);
          if ( n <= 0 )
            break;
          pos += n;
        }
      }
      catch ( System.Exception e )
      {
        err = e.Message;
        pos = -1;
      }
      finally
      {
        if ( stream != null )
          stream.Close();
        if ( response != null )
          response.Close();
      }

      return pos;
    }
  }

  /// <summary>
  /// Token remapping filled by CALoader; tokens without an entry map to themselves.
  /// </summary>
  public class Map
  {
    static Dictionary<int,int> ht = new Dictionary<int,int>();

    public static void Add( int token, int mtoken )
    {
      if ( !ht.ContainsKey( token ) )
        ht.Add( token, mtoken );
    }

    public static int MappedToken( int token )
    {
      if ( ht.ContainsKey( token ) )
        return ht[token];
      return token;
    }
  }
}
