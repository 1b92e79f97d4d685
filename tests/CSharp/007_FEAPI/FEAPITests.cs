using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using FEAPI;
using FEAPI.Common;
using Xunit;

namespace Tests
{
  // Market-data API (007) through SessionManager -> Session.Connect -> subscribe against the feed
  // stand-in (stubs/feed-server, started by its start.sh: TCP 6000, HTTP 8003, UDP to 6001).
  // One collection: the API keeps its link state in statics shared by every session of the process.
  [Collection( "FEAPI" )]
  public class FEAPITests
  {
    class Client : IRecordUpdateClient
    {
      public readonly List<MDSMsg> Updates = new List<MDSMsg>();
      public readonly List<int> Threads = new List<int>();
      public string ListenSubject { get; set; }
      public string RemoveSubject { get; set; }
      public int ViewType { get; set; }
      public void OnUpdate( MDSMsg msg ) { lock ( Updates ) { Updates.Add( msg ); Threads.Add( Thread.CurrentThread.ManagedThreadId ); Monitor.PulseAll( Updates ); } }
      public void OnSystemMessage( MDSMsg msg ) { }

      // Waits for an update that carries field fid; true when one came in time.
      public MDSMsg WaitFor( int fid, int ms = 8000 )
      {
        DateTime end = DateTime.Now.AddMilliseconds( ms );
        lock ( Updates )
          while ( true )
          {
            MDSMsg m = Updates.Find( u => u.getField( fid ) != null );
            if ( m != null || DateTime.Now > end ) return m;
            Monitor.Wait( Updates, 200 );
          }
      }
      public void Clear() { lock ( Updates ) { Updates.Clear(); Threads.Clear(); } }
    }

    static bool WaitFor( Func<bool> done )
    {
      for ( DateTime end = DateTime.Now.AddSeconds( 15 ); !done(); Thread.Sleep( 20 ) )
        if ( DateTime.Now > end ) return false;
      return true;
    }

    // The feed loops over its updates with one RELIANCE update between two TCS ones and the other way round:
    // once c listens to on, three of its updates come (the image sent on the subscribe and two of the loop)
    // and no update of off follows the second of them (the image may come on the caller's thread while the
    // feed's thread still hands on an update of off it had begun; the loop's come on the feed's thread, in order).
    static void OnlyAfter( Client c, string on, string off )
    {
      Func<MDSMsg, string> subject = u => (string)u.getField( 76 ).GetFirstElement();
      Assert.True( WaitFor( () => { lock ( c.Updates ) return c.Updates.Count( u => subject( u ) == on ) >= 3; } ) );
      lock ( c.Updates )
      {
        int second = c.Updates.FindIndex( c.Updates.FindIndex( u => subject( u ) == on ) + 1, u => subject( u ) == on );
        Assert.DoesNotContain( c.Updates.Skip( second ), u => subject( u ) == off );
      }
    }

    static string Def { get { return Path.Combine( Path.GetDirectoryName( typeof( Config ).Assembly.Location ), "Config", "FIELDS.DEF" ); } }

    static Config NewConfig( ConnectionProtocol protocol, int port )
    {
      Config c = new Config();
      c.SessionName = "T" + Guid.NewGuid().ToString( "N" );
      c.UserCode = "tester";
      c.HostNameOrAddress = "127.0.0.1";
      c.Protocol = protocol;
      c.RemoteEndPort = port;
      c.DefinitionFile = Def;
      c.UseConnectionPacketQueue = true;
      c.DisableFERequestLog = true;
      c.InActivityPollInterval = 2;
      c.InActivityPingCount = 1;
      c.InActivityRetryInterval = 1;
      c.RetryInterval = 1;
      c.ConnectionTimeOut = 5;
      c.MessageTimeOut = 5;
      return c;
    }

    // Connects the session of cfg, hands it to use, and removes it again.
    static void InSession( Config cfg, Action<Session> use )
    {
      Session s = SessionManager.getInstance().CreateSession( cfg );
      try
      {
        Assert.Equal( 0, (int)s.Connect().getField( "ERROR_CD" ).GetFirstElement() );
        Assert.False( string.IsNullOrEmpty( s.getSessionId() ) );
        use( s );
      }
      finally { SessionManager.getInstance().RemoveSession( cfg.SessionName ); }
    }

    static MDSMsg Request( Session s, SubscriptionReqType type, Client c )
    {
      SubscriptionRequest r = new SubscriptionRequest( type );
      r.Add( c );
      return s.subscribe( r );
    }

    [Fact]
    public void SubscribeMoveAndUnsubscribeTheStreamAndRequestReplyAnswers()
    {
      InSession( NewConfig( ConnectionProtocol.TCP, 6000 ), s =>
      {
        Client c = new Client { ListenSubject = "1.0.1.RELIANCE" };
        Assert.Null( Request( s, SubscriptionReqType.SingleSubscribe, c ).getField( "ERROR_CD" ) );
        MDSMsg m = c.WaitFor( 10 );
        Assert.Equal( "1.0.1.RELIANCE", m.getField( 76 ).GetFirstElement() );
        Assert.IsType<double>( m.getField( 10 ).GetFirstElement() );
        // one request: listen to TCS, drop RELIANCE (sent in GEN_MESSAGE_1)
        c.ListenSubject = "1.0.1.TCS";
        c.RemoveSubject = "1.0.1.RELIANCE";
        Request( s, SubscriptionReqType.SubcribeUnsubscribe, c );
        OnlyAfter( c, "1.0.1.TCS", "1.0.1.RELIANCE" );
        c.RemoveSubject = "1.0.1.TCS";
        Request( s, SubscriptionReqType.SingleUnsubscribe, c );
        Assert.False( s.SubscriptionPoolState().ContainsKey( "1.0.1.TCS" ) );
        // listening to RELIANCE again, no TCS update comes between its updates
        c.Clear();
        c.ListenSubject = "1.0.1.RELIANCE";
        Request( s, SubscriptionReqType.SingleSubscribe, c );
        OnlyAfter( c, "1.0.1.RELIANCE", "1.0.1.TCS" );

        // request/reply: a snapshot of the subject, or an error for one the feed does not know
        Client r = new Client { ListenSubject = "2.0.0.NIFTY" };
        Request( s, SubscriptionReqType.RequestReply, r );
        Assert.Equal( 18350.20, (double)r.WaitFor( 10 ).getField( 10 ).GetFirstElement(), 2 );
        Client u2 = new Client { ListenSubject = "9.9.9.NONE" };
        Request( s, SubscriptionReqType.RequestReply, u2 );
        Assert.Equal( 1, (int)u2.WaitFor( 102 ).getField( "ERROR_CD" ).GetFirstElement() );
      } );
    }

    [Fact]
    public void ReconnectsAndResubscribesAfterServerDrop()
    {
      InSession( NewConfig( ConnectionProtocol.TCP, 6000 ), s =>
      {
        Client c = new Client { ListenSubject = "1.0.1.RELIANCE" };
        Request( s, SubscriptionReqType.SingleSubscribe, c );
        Assert.NotNull( c.WaitFor( 10 ) );
        string first = s.getSessionId();
        Request( s, SubscriptionReqType.RequestReply, new Client { ListenSubject = "FEED.DROP" } );
        DateTime end = DateTime.Now.AddSeconds( 40 );
        while ( s.getSessionId() == first && DateTime.Now < end ) Thread.Sleep( 200 );
        Assert.NotEqual( first, s.getSessionId() );
        c.Clear();
        Assert.NotNull( c.WaitFor( 10 ) );
      } );
    }

    [Fact]
    public void ConnectToClosedPortGivesConnectionError()
    {
      Config cfg = NewConfig( ConnectionProtocol.TCP, 1 );
      Session s = SessionManager.getInstance().CreateSession( cfg );
      Assert.Equal( ErrorCodes.CONNECTION_ERROR, (int)s.Connect().getField( "ERROR_CD" ).GetFirstElement() );
      Assert.Equal( "", s.getSessionId() );
    }

    [Fact]
    public void ConnectToUnresolvableHostGivesConnectionError()
    {
      Config cfg = NewConfig( ConnectionProtocol.TCP, 6000 );
      cfg.HostNameOrAddress = "no-such-host.invalid";
      Session s = SessionManager.getInstance().CreateSession( cfg );
      Assert.Equal( ErrorCodes.CONNECTION_ERROR, (int)s.Connect().getField( "ERROR_CD" ).GetFirstElement() );
    }

    [Fact]
    public void LoginReplyInTwoSegmentsIsReadWhole()
    {
      DataDictionary.setDefFile( Def );
      MDSMsg reply = new MDSMsg();
      reply.addField( "ERROR_CD", 0 );
      reply.addField( "SESSION_KEY", "SPLITKEY" );
      byte[] frame = new CodecImp().encodeData( reply );
      TcpListener server = new TcpListener( IPAddress.Loopback, 0 );
      server.Start();
      new Thread( () =>
      {
        try
        {
          using ( Socket peer = server.AcceptSocket() )
          {
            byte[] buf = new byte[4096];
            peer.Receive( buf );                                     // the LOGIN request
            peer.Send( frame, 0, 6, SocketFlags.None );              // the reply in two segments
            Thread.Sleep( 300 );
            peer.Send( frame, 6, frame.Length - 6, SocketFlags.None );
            while ( peer.Receive( buf ) > 0 ) { }
          }
        }
        catch ( SocketException ) { }
      } ) { IsBackground = true }.Start();
      try { InSession( NewConfig( ConnectionProtocol.TCP, ( (IPEndPoint)server.LocalEndpoint ).Port ), s => Assert.Equal( "SPLITKEY", s.getSessionId() ) ); }
      finally { server.Stop(); }
    }

    [Fact]
    public void HttpLoginStreamsUpdatesOnTheOpenResponse()
    {
      InSession( NewConfig( ConnectionProtocol.HTTP, 8003 ), s =>
      {
        Client c = new Client { ListenSubject = "1.0.1.TCS" };
        Request( s, SubscriptionReqType.SingleSubscribe, c );
        Assert.Equal( "1.0.1.TCS", c.WaitFor( 10 ).getField( 76 ).GetFirstElement() );
      } );
    }

    [Fact]
    public void UdpDatagramsFillTheNetworkCacheForNewSubscribers()
    {
      UdpClient probe = new UdpClient( new IPEndPoint( IPAddress.Loopback, 0 ) );
      int port = ( (IPEndPoint)probe.Client.LocalEndPoint ).Port;
      probe.Close();
      Config cfg = NewConfig( ConnectionProtocol.UDP, 6000 );
      cfg.HelperProtocol = ConnectionProtocol.TCP;
      cfg.LocalEndPort = port;
      InSession( cfg, s =>
      {
        // a datagram for a subject nobody subscribes to goes to the network cache...
        MDSMsg m = new MDSMsg();
        m.addField( "_SEND_SUBJECT", "7.7.7.UDP" );
        m.addField( 76, "7.7.7.UDP" );
        m.addField( 10, 12.5 );
        byte[] frame = new CodecImp().encodeData( m );
        using ( UdpClient u = new UdpClient() ) u.Send( frame, frame.Length, new IPEndPoint( IPAddress.Loopback, port ) );
        // ...and is handed to the first subscriber inside subscribe, on the caller's thread (until the reader
        // has cached it, a subscriber gets nothing there and drops the subject again)
        Client c = new Client { ListenSubject = "7.7.7.UDP", RemoveSubject = "7.7.7.UDP" };
        Assert.True( WaitFor( () =>
        {
          c.Clear();
          Request( s, SubscriptionReqType.SingleSubscribe, c );
          lock ( c.Updates ) if ( c.Threads.Count > 0 && c.Threads[0] == Thread.CurrentThread.ManagedThreadId ) return true;
          Request( s, SubscriptionReqType.SingleUnsubscribe, c );
          return false;
        } ) );
        lock ( c.Updates ) Assert.Equal( 12.5, c.Updates[0].getField( 10 ).GetFirstElement() );
      } );
    }

    [Fact]
    public void CodecWireFormatAndBranches()
    {
      DataDictionary.setDefFile( Def );
      // header (MSG_LENGTH=1, count), then id/value pairs; strings end with 0x80 on the last byte
      MDSMsg small = new MDSMsg();
      small.addField( 76, "AB" );
      Assert.Equal( new byte[] { 0, 0, 0, 5, 0x81, 0x81, 0xCC, 0x41, 0xC2 }, new CodecImp().encodeData( small ) );
      // the header count limits what is read: a second pair after it is ignored
      Assert.Equal( 1, new CodecImp().decodeData( new byte[] { 0x81, 0x81, 0xCC, 0x41, 0xC2, 0xCC, 0xDA } ).getField( 76 ).Cast<object>().Count() );
      Assert.Throws<Exception>( () => new CodecImp().decodeData( new byte[] { 0x81, 0x81, 0xE3, 0x81 } ) );

      MDSMsg m = new MDSMsg();
      m.addField( "NET_CHANGE", -3.257 );          // signed numeric, precision 2: rounded to -3.26
      m.addField( "OI_CHANGE", -70 );              // signed integer: sign in bit 6 of the first byte
      m.addField( "VOLUME", 5000000000L );
      m.addField( "GEN_BINARY_1", new byte[] { 0, 0x80, 0xFF } );
      m.addField( "BEST_BUY_PRICE", 10.5 );        // repeated field: one pair per value
      m.addField( "BEST_BUY_PRICE", 10.25 );
      byte[] frame = new CodecImp().encodeData( m );
      Assert.Equal( frame.Length - 4, IPAddress.NetworkToHostOrder( BitConverter.ToInt32( frame, 0 ) ) );
      byte[] body = new byte[frame.Length - 4];
      Buffer.BlockCopy( frame, 4, body, 0, body.Length );
      MDSMsg d = new CodecImp().decodeData( body );
      Assert.Equal( -3.26, (double)d.getField( "NET_CHANGE" ).GetFirstElement(), 6 );
      Assert.Equal( -70, d.getField( "OI_CHANGE" ).GetFirstElement() );
      Assert.Equal( 5000000000L, d.getField( "VOLUME" ).GetFirstElement() );
      Assert.Equal( new byte[] { 0, 0x80, 0xFF }, d.getField( "GEN_BINARY_1" ).GetFirstElement() );
      Assert.Equal( new object[] { 10.5, 10.25 }, d.getField( "BEST_BUY_PRICE" ).Cast<object>().ToArray() );
    }
  }
}
