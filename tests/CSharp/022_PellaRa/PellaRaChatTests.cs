/*
 * Drives a two-user chat over the broker and the chat server. User B is a bare transporter that
 * registers both users, makes them friends, listens on the status topic and announces its login.
 * User A is the buddy list window started as a host would start it. The test then checks each
 * direction in turn: B shows online in A's list, B sees A's login, a message from B opens a tab in
 * A's chat window, A's reply reaches B, and B's logout turns B offline in A's list.
 */
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Apache.NMS;
using PellaRa;
using Xunit;
using ChatList = PellaRa.PellaRa;

namespace Tests
{
  // Needs the broker (stubs/activemq) and the chat server stand-in (stubs/chat-server/start.sh).
  public class PellaRaChatTests
  {
    /// <summary>
    /// Polls for up to 15 s, pumping the message loop with DoEvents so that work queued for the UI
    /// thread can update the chat window; it returns the last result of done, so a timeout gives
    /// false and the calling Assert fails.
    /// </summary>
    static bool WaitFor( Func<bool> done )
    {
      DateTime end = DateTime.Now.AddSeconds( 15 );
      while ( !done() && DateTime.Now < end )
      {
        Application.DoEvents();
        Thread.Sleep( 20 );
      }
      return done();
    }

    // User A runs the buddy list as the host starts it; user B is a second client's transporter.
    [Fact]
    public void TwoUsersSeePresenceAndExchangeMessages()
    {
      string dir = AppDomain.CurrentDomain.BaseDirectory;
      XmlDocument settings = new XmlDocument();
      settings.Load( System.IO.Path.Combine( dir, "Config", "ChatSettings.xml" ) );
      string network = settings.SelectSingleNode( "/ChatSettings/Network" ).InnerText;
      // The tick suffix gives new user codes on every run, so users and friendships left on the
      // server by earlier runs do not match.
      string a = "ua" + DateTime.Now.Ticks, b = "ub" + DateTime.Now.Ticks;

      // The true argument lets Activator call a non-public constructor, giving B a transporter
      // instance of its own.
      MessageTransporter tb = (MessageTransporter)Activator.CreateInstance( typeof( MessageTransporter ), true );
      Assert.Equal( 0, tb.init( network ) );
      tb.AddUser( a, a, "LANDENIX.SERVERREQ" );
      tb.AddUser( b, b, "LANDENIX.SERVERREQ" );
      // The friendship is accepted before A starts, so A's initial data already lists B.
      tb.AcceptFriend( b, a, "LANDENIX.SERVERREQ" );
      var seenByB = new System.Collections.Concurrent.ConcurrentQueue<IMessage>();
      // A concurrent queue is used because the handler can run on another thread while the test
      // thread reads it with ToArray.
      tb.OnMessageRecived += m => seenByB.Enqueue( m );
      tb.subscribe( "LANDENIX.STATUS", b );
      tb.SendStatus( b, "LANDENIX.STATUS", LoginStatus.Login );
      // B's friend entry ends in ":Y" only after B's login status has been recorded, so A's list
      // will open with B online.
      Assert.True( WaitFor( () => tb.GetInitialDataFromServer( a, "LANDENIX.SERVERREQ" ).FriendsList == b + ":Y" ) );

      ChatList chat = new ChatList();
      chat.OnMessageRecived += t => { };
      try
      {
        chat.SetInitialData( "Surveillance", a, network, System.IO.Path.GetTempPath(), dir );
        Assert.True( chat.b_Register );
        // B is online in A's list (image 0); B sees A's login on the status topic.
        Assert.Equal( 0, chat.lstChatList.Items[0].ImageIndex );
        Assert.Equal( b, chat.lstChatList.Items[0].Text );
        // A topic message with MsgType 1 and A's user code is A's login announcement.
        Assert.True( WaitFor( () => Array.Exists( seenByB.ToArray(), m => m.NMSDestination.IsTopic
          && m.Properties.GetInt( "MsgType" ) == 1 && m.Properties.GetString( "Usercode" ) == a ) ) );

        tb.SendMessage( b, "hello A", a );
        Assert.True( WaitFor( () => chat.m_chatWindow.tabChat.TabPages[b] != null
          && chat.m_chatWindow.tabChat.TabPages[b].Controls["txtHistory"].Text.Contains( "hello A" ) ) );
        Assert.True( chat.timer1.Enabled );

        TabPage page = chat.m_chatWindow.tabChat.TabPages[b];
        page.Controls["txtMessage"].Text = "hi B";
        ( (Button)page.Controls["btnSend"] ).PerformClick();
        // A's reply reaches B as a queue message with ReqType 5 that carries the text and A as
        // sender.
        Assert.True( WaitFor( () => Array.Exists( seenByB.ToArray(), m => m.NMSDestination.IsQueue
          && m.Properties.GetInt( "ReqType" ) == 5 && m.Properties.GetString( "Message" ) == "hi B"
          && m.Properties.GetString( "Usercode" ) == a ) ) );

        tb.SendStatus( b, "LANDENIX.STATUS", LoginStatus.Logout );
        // Image 1 marks B offline once B's logout arrives.
        Assert.True( WaitFor( () => chat.lstChatList.Items[0].ImageIndex == 1 ) );
      }
      finally
      {
        // Both sides are closed in finally, so a failed assert still releases their connections.
        chat.CloseChat( 1 );
        tb.close();
      }
    }
  }
}
