/*
 * Runs the messaging API against a live broker and order server, with each test connecting through
 * OMSAPI and logging in before it sends anything. Connect stores the services it builds in a
 * field, and Dispose closes that connection's transporter after each test. Login and BookRow build
 * the request DTOs the tests share. The Listener captures the most recent message pushed by the
 * server and signals a waiting test, which lets the tests check asynchronous pushes as well as the
 * synchronous replies to login, password change, reset, logout, order placement, cancellation,
 * order book reads and a message published by the test itself.
 */
using System;
using System.Collections;
using System.Data;
using System.Threading;
using Apache.NMS;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.response;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Services;
using Xunit;

namespace Tests
{
  // Needs the broker and the order-management stand-in (stubs/oms-server/start.sh, users in
  // stubs/oms-server/users.txt); each test logs in through 023's own OMSAPI, as the programs do.
  public class OmsServerTests : IDisposable
  {
    /// <summary>
    /// Holds the services from the last Connect so Dispose can reach their transporter; stays null
    /// in a test that never connects.
    /// </summary>
    OMSServices services;

    /// <summary>
    /// Calls init with the shared OMSConfig singleton, then start, then takes the services from the
    /// started API, storing them as well as returning them.
    /// </summary>
    OMSServices Connect()
    {
      OMSAPI api = new OMSAPI();
      api.init( OMSConfig.getInstance() );
      api.start();
      return services = api.getOMSServices();
    }

    // the broker connection goes, so that no reader thread outlives the test run
    public void Dispose()
    {
      // The services are cast to OMSServiceProvider because only the provider exposes
      // getTransporter.
      if ( services != null ) ( (OMSServiceProvider)services ).getTransporter().close();
    }

    /// <summary>
    /// Builds an authentication request for the given login and returns the server's answer cast to
    /// the authentication response; every test passes channel 4.
    /// </summary>
    static AuthenticationResponseDTO Login( OMSServices services, string login, string password )
    {
      AuthenticationRequestDTO req = new AuthenticationRequestDTO();
      req.getDTOHeader().setLoginID( login );
      req.setLoginPassword( password );
      req.setChannel( 4 );
      Assert.NotEqual( password, req.getLoginPassword() );   // it leaves hashed (PassWordEncription in OMSConfig.xml)
      return (AuthenticationResponseDTO)services.login( req );
    }

    [Fact]
    public void LoginChecksThePasswordAndChangeAndResetReplaceIt()
    {
      Connect();
      // A wrong password yields error code 106 and no session key.
      AuthenticationResponseDTO bad = Login( services, "dealer1", "wrong" );
      Assert.Equal( 106, bad.getDTOHeader().getErrorCode() );
      Assert.Null( bad.getDTOHeader().getSessionKey() );

      AuthenticationResponseDTO ok = Login( services, "dealer1", "dealer1pw" );
      Assert.Equal( 0, ok.getDTOHeader().getErrorCode() );
      Assert.NotNull( ok.getDTOHeader().getSessionKey() );
      // The subscribe topics begin with a per-user prefix built from the login ID.
      Assert.StartsWith( "OMS.UPD.dealer1#", ok.getSubscribeTopics() );
      Assert.Equal( "DEALER", ok.getRoleName() );

      // The change request carries the session key of the successful login as well as the old and
      // new passwords.
      ChangePasswordRequestDTO change = new ChangePasswordRequestDTO();
      change.getDTOHeader().setLoginID( "dealer1" );
      change.getDTOHeader().setSessionKey( ok.getDTOHeader().getSessionKey() );
      change.setOldPassword( "dealer1pw" );
      change.setNewPassword( "n3w" );
      change.setChannel( 4 );
      Assert.Equal( "SUCCESS", ( (ChangePasswordResponseDTO)services.changePassword( change ) ).getChangePasswordStatus() );
      // After the change, the old password fails with 106 and the new one succeeds.
      Assert.Equal( 106, Login( services, "dealer1", "dealer1pw" ).getDTOHeader().getErrorCode() );
      Assert.Equal( 0, Login( services, "dealer1", "n3w" ).getDTOHeader().getErrorCode() );

      ResetPasswordRequestDTO reset = new ResetPasswordRequestDTO();
      reset.getDTOHeader().setLoginID( "dealer1" );
      reset.setUserID( "dealer1" );
      reset.setChannel( 4 );
      reset.setSecretQustionAnswer( "someone@example.com" );
      // A wrong secret answer is refused with 106, the same code as a wrong password.
      Assert.Equal( 106, services.resetPassword( reset ).getDTOHeader().getErrorCode() );
      reset.setSecretQustionAnswer( "dealer1@example.com" );
      Assert.Equal( "SUCCESS", ( (ResetPasswordResponseDTO)services.resetPassword( reset ) ).getResetPasswordReqStatus() );
      // After the reset, dealer1pw works again, so the user ends the test with the password it
      // started with.
      AuthenticationResponseDTO again = Login( services, "dealer1", "dealer1pw" );
      Assert.Equal( 0, again.getDTOHeader().getErrorCode() );

      LogoutRequestDTO logout = new LogoutRequestDTO();
      logout.getDTOHeader().setLoginID( "dealer1" );
      // Logout uses the key of the latest login, not the first one.
      logout.getDTOHeader().setSessionKey( again.getDTOHeader().getSessionKey() );
      Assert.Equal( 0, services.logout( logout ).getDTOHeader().getErrorCode() );
    }

    // OrderStatus sends and looks for no reply (nothing answers it here)
    [Fact]
    public void OrderStatusReturnsWithoutAReply()
    {
      Connect();
      Login( services, "trader1", "trader1pw" );
      OrderStatusRequest status = new OrderStatusRequest();
      status.setTransID( 1 );
      services.OrderStatus( status, OMSConfig.getInstance() );
    }

    /// <summary>
    /// Only OnMessageReceived records anything: it overwrites Last and sets an AutoResetEvent, so
    /// each WaitOne consumes one signal and the reader sees whatever message came last.
    /// </summary>
    class Listener : OMSMessageListener
    {
      public OMSDTO Last;
      public readonly AutoResetEvent Got = new AutoResetEvent( false );
      public void OnMessageReceived( OMSDTO m ) { Last = m; Got.Set(); }
      public void OnCRMessageReceived( Hashtable crMap ) { }
      public void OnRmsMessageReceived( OMSDTO m ) { }
      public void BPUpdation( IMessage m ) { }
      public void OnStatusReceived( bool s ) { }
      public void OnUpdatedActiveConnection( int id ) { }
      public void RMSUPDATION( IMessage m ) { }
      public void MarginViolationUPDATION( IMessage m ) { }
      public void RMSStatusUpdation( IMessage m ) { }
    }

    /// <summary>
    /// Fetches trader1's order book and returns the row whose TransID matches; for TransID 42 the
    /// filter reads TransID = '42', and indexing [0] throws if no row matches.
    /// </summary>
    static DataRow BookRow( OMSServices services, string sessionKey, long transID )
    {
      OrderBookRequest book = OMSDTOFactory.getInstance().getOrderBookRequest();
      book.getDTOHeader().setLoginID( "trader1" );
      book.getDTOHeader().setSessionKey( sessionKey );
      book.setEnteringUserCode( "trader1" );
      ReportResponse rsp = (ReportResponse)services.getOrderBook( book );
      Assert.Equal( 0, rsp.getErrorCode() );
      // The response must be flagged compressed before its dataset is read.
      Assert.True( rsp.getCompressed() );
      return rsp.getDataset().Tables["Result"].Select( "TransID = '" + transID + "'" )[0];
    }

    [Fact]
    public void OrdersAreNumberedPushedAndShownInTheOrderBook()
    {
      Connect();
      AuthenticationResponseDTO login = Login( services, "trader1", "trader1pw" );
      string key = login.getDTOHeader().getSessionKey();
      // The session key starts with the login ID and a dash.
      Assert.Equal( "trader1-", key.Substring( 0, 8 ) );
      Listener listener = new Listener();
      // The listener is registered and the subscription made before the order goes in, so the
      // status push that follows placement has somewhere to land.
      services.registerListener( listener );
      services.subscribeToService();

      NewOrderDTO order = OMSDTOFactory.getInstance().getNewOrderDTO();
      order.getDTOHeader().setLoginID( "trader1" );
      order.getDTOHeader().setSessionKey( key );
      order.setOrderingUserCode( "CL01" );
      order.setEnteringUserCode( "trader1" );
      order.setVenueCode( "NSE" );
      order.setVenueScripCode( "2885" );
      order.setSecurityCode( "RELIANCE" );
      order.setBuySell( 1 );
      order.setProductType( 1 );
      order.setChannel( 4 );
      order.setPriceCondition( 2 );
      order.setSegment( 1 );
      order.setQty( 10 );
      order.setPrice( 2450.5 );
      NewOrderResponseDTO placed = (NewOrderResponseDTO)services.placeOrder( order );
      Assert.Equal( 0, placed.getDTOHeader().getErrorCode() );
      Assert.True( placed.getTransID() > 0 );

      // Waits up to 10 seconds for the push.
      Assert.True( listener.Got.WaitOne( 10000 ) );
      OrderStatusDTO pushed = (OrderStatusDTO)listener.Last;
      Assert.Equal( placed.getTransID(), pushed.getTransID() );
      Assert.Equal( 3, pushed.getOrderStatus() ); // confirmed

      DataRow row = BookRow( services, key, placed.getTransID() );
      Assert.Equal( "RELIANCE", row["SecurityCode"] );
      // The order book holds its values as strings, so quantity 10 and status 3 are compared as
      // "10" and "3".
      Assert.Equal( "10", row["Qty"] );
      Assert.Equal( "3", row["OrderStatus"] );

      CancelOrderDTO cancel = OMSDTOFactory.getInstance().getCancelOrderDTO();
      cancel.getDTOHeader().setLoginID( "trader1" );
      cancel.getDTOHeader().setSessionKey( key );
      cancel.setEnteringUserCode( "trader1" );
      cancel.setOrderingUserCode( "CL01" );
      cancel.setTransID( placed.getTransID() );
      Assert.Equal( 0, services.cancelOrder( cancel ).getDTOHeader().getErrorCode() );
      // After the cancel, the same row shows status "7".
      Assert.Equal( "7", BookRow( services, key, placed.getTransID() )["OrderStatus"] );
      // a cancelled order is no longer open
      Assert.Equal( 105, services.cancelOrder( cancel ).getDTOHeader().getErrorCode() );
    }

    [Fact]
    public void AdminMessageOnTheCommonTopicReachesTheListener()
    {
      Connect();
      Login( services, "trader1", "trader1pw" );
      Listener listener = new Listener();
      services.registerListener( listener );
      // subscribeToService reports 1 here.
      Assert.Equal( 1, services.subscribeToService() );
      // A second, separate NMS connection to the same broker URL publishes the message.
      IConnection conn = new Apache.NMS.ActiveMQ.ConnectionFactory( new Uri( OMSConfig.getInstance().getProviderURL() ) ).CreateConnection();
      try
      {
        // a map message, decoded into the general message DTO
        ISession session = conn.CreateSession();
        IMapMessage map = session.CreateMapMessage();
        // The values are set as message properties, not as map body entries.
        map.Properties.SetString( "D", "1" );
        map.Properties.SetString( "MESSAGETYPE", "USERMSG" );
        // The trailing NUL characters are sent on purpose; the assertion on MISC1 below expects
        // them stripped from the decoded text.
        map.Properties.SetString( "MISC1", "market closes early\0\0" );
        session.CreateProducer( session.GetTopic( "FLIP.COMMON.MSG" ) ).Send( map );
        Assert.True( listener.Got.WaitOne( 10000 ) );
        Hashtable admin = ( (OMSGeneralMessageDTO)listener.Last ).getAdminMessage();
        Assert.Equal( "USERMSG", admin["MESSAGETYPE"] );
        Assert.Equal( "market closes early", admin["MISC1"] );
      }
      finally
      {
        // The publishing connection is closed even when an assertion fails.
        conn.Close();
      }
    }
  }
}
