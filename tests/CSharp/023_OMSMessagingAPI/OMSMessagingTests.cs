using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Threading;
using Apache.NMS;
using Apache.NMS.ActiveMQ;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Services;
using OMSMessagingAPI.Util;
using Xunit;

namespace Tests
{
  // Needs the broker of stubs/activemq (STOMP on 127.0.0.1:61613, OMSConfig.xml's ProviderURL).
  public class OMSMessagingTests
  {
    const string Broker = "tcp://127.0.0.1:61613";

    // The back end's side of one login, as the test plays it: reads the request from its queue
    // and answers on the reply-to topic with the same correlation ID.
    static Thread AnswerLogin( string loginId, string loginTopic, List<object> seen )
    {
      IConnection conn = new ConnectionFactory( new Uri( Broker ) ).CreateConnection();
      conn.Start();
      ISession session = conn.CreateSession();
      // exclusive: while it listens, the broker hands it every login, not the OMS stand-in's share
      IMessageConsumer requests = session.CreateConsumer( session.GetQueue( "OMS.AS.REQ?consumer.exclusive=true" ) );
      Thread t = new Thread( () =>
      {
        try
        {
          IBytesMessage req = (IBytesMessage)requests.Receive( TimeSpan.FromSeconds( 20 ) );
          byte[] body = new byte[req.BodyLength];
          req.ReadBytes( body );
          AuthenticationRequestDTO dto = (AuthenticationRequestDTO)MessageTransformerHelper.decode( body );
          seen.Add( req );
          seen.Add( dto );
          AuthenticationResponseDTO rsp = new AuthenticationResponseDTO();
          rsp.getDTOHeader().setLoginID( dto.getDTOHeader().getLoginID() );
          rsp.getDTOHeader().setSessionKey( "SK-" + dto.getDTOHeader().getLoginID() );
          rsp.getDTOHeader().setErrorCode( 0 );
          rsp.setSubscribeTopics( loginTopic + "#" + loginId );
          rsp.setUserName( "Test User" );
          IBytesMessage reply = session.CreateBytesMessage( MessageTransformerHelper.encode( rsp ) );
          reply.NMSCorrelationID = req.NMSCorrelationID;
          session.CreateProducer( req.NMSReplyTo ).Send( reply );
        }
        finally
        {
          conn.Close();
        }
      } );
      t.Start();
      return t;
    }

    static OMSServices Login( string loginId, string loginTopic, List<object> seen, out AuthenticationResponseDTO rsp )
    {
      Thread server = AnswerLogin( loginId, loginTopic, seen );
      OMSAPI api = new OMSAPI();
      api.init( OMSConfig.getInstance() );
      api.start();
      OMSServices services = api.getOMSServices();
      AuthenticationRequestDTO req = new AuthenticationRequestDTO();
      req.getDTOHeader().setLoginID( loginId );
      req.setLoginPassword( "secret" );
      req.setChannel( 4 );
      rsp = (AuthenticationResponseDTO)services.login( req );
      server.Join( 20000 );
      return services;
    }

    [Fact]
    public void LoginGoesThroughTheBrokerAndDecodesTheReply()
    {
      List<object> seen = new List<object>();
      AuthenticationResponseDTO rsp;
      Login( "U1", "LOGIN.U1", seen, out rsp );

      IBytesMessage req = (IBytesMessage)seen[0];
      Assert.Equal( "OMS.REPLY.U1", ( (ITopic)req.NMSReplyTo ).TopicName );
      Assert.StartsWith( "OMS.AS.REQ", req.NMSCorrelationID );
      // the password leaves hashed (PassWordEncription in OMSConfig.xml)
      AuthenticationRequestDTO sent = (AuthenticationRequestDTO)seen[1];
      Assert.Equal( "U1", sent.getDTOHeader().getLoginID() );
      Assert.NotEqual( "secret", sent.getLoginPassword() );
      Assert.Equal( 4, sent.getChannel() );

      Assert.Equal( "SK-U1", rsp.getDTOHeader().getSessionKey() );
      Assert.Equal( "Test User", rsp.getUserName() );
      Assert.Equal( "SK-U1", CommonUtil.SetGetOmsSesssionKey );
    }

    class Listener : OMSMessageListener
    {
      public readonly List<OMSDTO> Received = new List<OMSDTO>();
      public readonly AutoResetEvent Got = new AutoResetEvent( false );
      public void OnMessageReceived( OMSDTO m ) { lock ( Received ) Received.Add( m ); Got.Set(); }
      public void OnCRMessageReceived( Hashtable crMap ) { }
      public void OnRmsMessageReceived( OMSDTO m ) { }
      public void BPUpdation( IMessage m ) { }
      public void OnStatusReceived( bool s ) { }
      public void OnUpdatedActiveConnection( int id ) { }
      public void RMSUPDATION( IMessage m ) { }
      public void MarginViolationUPDATION( IMessage m ) { }
      public void RMSStatusUpdation( IMessage m ) { }
    }

    [Fact]
    public void PushesReachTheRegisteredListener()
    {
      AuthenticationResponseDTO rsp;
      OMSServices services = Login( "U2", "LOGIN.U2", new List<object>(), out rsp );
      Listener listener = new Listener();
      services.registerListener( listener );
      Assert.Equal( 1, services.subscribeToService() );

      IConnection conn = new ConnectionFactory( new Uri( Broker ) ).CreateConnection();
      try
      {
        ISession session = conn.CreateSession();
        // an admin text on the common topic: a map message, decoded into the general message DTO
        IMapMessage map = session.CreateMapMessage();
        map.Properties.SetString( "D", "1" );
        map.Properties.SetString( "MESSAGETYPE", "USERMSG" );
        map.Properties.SetString( "MISC1", "market closes early\0\0" );
        session.CreateProducer( session.GetTopic( "FLIP.COMMON.MSG" ) ).Send( map );
        Assert.True( listener.Got.WaitOne( 10000 ) );
        Hashtable admin = ( (OMSGeneralMessageDTO)listener.Received[0] ).getAdminMessage();
        Assert.Equal( "USERMSG", admin["MESSAGETYPE"] );
        Assert.Equal( "market closes early", admin["MISC1"] );

        // an order update on the login topic: bytes in the serializer's form
        AuthenticationResponseDTO update = new AuthenticationResponseDTO();
        update.getDTOHeader().setLoginID( "U2" );
        update.setUserName( "pushed" );
        session.CreateProducer( session.GetTopic( "LOGIN.U2" ) ).Send( session.CreateBytesMessage( MessageTransformerHelper.encode( update ) ) );
        Assert.True( listener.Got.WaitOne( 10000 ) );
        Assert.Equal( "pushed", ( (AuthenticationResponseDTO)listener.Received[1] ).getUserName() );
      }
      finally
      {
        conn.Close();
      }
    }

    [Fact]
    public void SerializerKeepsNestedMapsAndRepeatingGroups()
    {
      MultiLegOrderRequestDTO order = new MultiLegOrderRequestDTO();
      order.getDTOHeader().setLoginID( "U3" );
      order.setCurrencyCode( "INR" );
      order.setOrderType( 2 );
      for ( int i = 1; i <= 2; i++ )
      {
        MLOrderLeg leg = new MLOrderLeg();
        leg.setSecurityCode( "SEC" + i );
        leg.setQty( 10 * i );
        leg.setPrice( 101.25 );
        leg.setExpirationDate( new DateTime( 2024, 3, 28, 15, 30, 0 ) );
        order.setOrderLeg( leg );
      }

      MultiLegOrderRequestDTO back = (MultiLegOrderRequestDTO)MessageTransformerHelper.decode( MessageTransformerHelper.encode( order ) );

      Assert.Equal( "U3", back.getDTOHeader().getLoginID() );
      Assert.Equal( "INR", back.getCurrencyCode() );
      Assert.Equal( 2, back.getOrderType() );
      Assert.Equal( 2, back.getOrderLegs().Count );
      MLOrderLeg second = (MLOrderLeg)back.getOrderLegs()[1];
      Assert.Equal( "SEC2", second.getSecurityCode() );
      Assert.Equal( 20.0, second.getQty() );
      Assert.Equal( 101.25, second.getPrice() );
      Assert.Equal( new DateTime( 2024, 3, 28, 15, 30, 0 ), second.getExpirationDate() );
    }

    [Fact]
    public void CompressedReportBodyDecodesToItsDataSet()
    {
      string xml = "<NewDataSet><Table><Order>7</Order><ErrorCode>0</ErrorCode></Table></NewDataSet>";
      MemoryStream z = new MemoryStream();
      z.WriteByte( 0x78 ); z.WriteByte( 0x9C ); // zlib header, as the back end sends it
      using ( DeflateStream d = new DeflateStream( z, CompressionMode.Compress, true ) )
      {
        byte[] b = Encoding.UTF8.GetBytes( xml );
        d.Write( b, 0, b.Length );
      }
      ReportResponse rpt = new ReportResponse();
      rpt.setErrorCode( 0 );
      rpt.setRptResponseMsgType( 1 );
      rpt.setCompressed( true );
      rpt.setReturnBytes( new byte[][] { z.ToArray() } );

      ReportResponse back = (ReportResponse)MessageTransformerHelper.decode( MessageTransformerHelper.encode( rpt ) );

      Assert.True( back.getCompressed() );
      Assert.Equal( "7", back.getDataset().Tables[0].Rows[0]["Order"] );
    }
  }
}
