// Stand-in for the chat server of 022_PellaRa (the real one is not part of this project). It keeps
// users, friend lists and presence in memory and talks through the ActiveMQ broker, as the client
// (MessageTransporter) expects: requests on the queue LANDENIX.SERVERREQ with ReqType
// 1 check user (reply Available), 2 register (Usercode, UserName), 3 initial data (reply FriendList
// "user:Y|user:N" with Y for online, UserName, LastLoginTime, LastLogoutTime), 4 accept friend
// (Usercode accepts AcptUser), 7 remove friend (Usercode drops RemoveUser); replies go to the
// request's NMSReplyTo as map messages with the values as properties. Presence comes from the topic
// LANDENIX.STATUS (MsgType 1 login, 2 logout, Usercode, Time). Chat messages and friend requests
// travel between the clients' own queues and do not pass here.
using System;
using System.Collections.Generic;
using System.Threading;
using Apache.NMS;

namespace ChatServer
{
    class ChatUser
    {
        public string UserName = "";
        public bool Online;
        public string LastLoginTime = "";
        public string LastLogoutTime = "";
        public readonly List<string> Friends = new List<string>();
    }

    class Program
    {
        static readonly Dictionary<string, ChatUser> users = new Dictionary<string, ChatUser>();
        static ISession session;

        static void Main(string[] args)
        {
            string broker = args.Length > 0 ? args[0] : "tcp://127.0.0.1:61613";
            IConnection connection = null;
            for (int i = 0; connection == null; i++)
            {
                try
                {
                    connection = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri(broker)).CreateConnection();
                }
                catch (Exception e)
                {
                    if (i == 60) { Console.Error.WriteLine("broker not reachable: " + e.Message); Environment.Exit(1); }
                    Thread.Sleep(1000);
                }
            }
            session = connection.CreateSession();
            session.CreateConsumer(session.GetQueue("LANDENIX.SERVERREQ")).Listener += OnRequest;
            session.CreateConsumer(session.GetTopic("LANDENIX.STATUS")).Listener += OnStatus;
            connection.Start();
            Console.WriteLine("chat server ready on " + broker);
            Thread.Sleep(Timeout.Infinite);
        }

        static ChatUser Find(string code)
        {
            ChatUser user;
            return code != null && users.TryGetValue(code, out user) ? user : null;
        }

        static void OnStatus(IMessage message)
        {
            lock (users)
            {
                ChatUser user = Find(message.Properties.GetString("Usercode"));
                if (user == null || !message.Properties.Contains("MsgType"))
                    return;
                string time = message.Properties.GetString("Time") ?? DateTime.Now.ToLongTimeString();
                if (message.Properties.GetInt("MsgType") == 1) { user.Online = true; user.LastLoginTime = time; }
                else if (message.Properties.GetInt("MsgType") == 2) { user.Online = false; user.LastLogoutTime = time; }
            }
        }

        static void OnRequest(IMessage message)
        {
            if (!message.Properties.Contains("ReqType"))
                return;
            int reqType = message.Properties.GetInt("ReqType");
            string code = (message.Properties.GetString("Usercode") ?? "").Trim();
            Console.WriteLine("request " + reqType + " from " + code);
            IMapMessage reply = null;
            lock (users)
            {
                ChatUser user = Find(code);
                switch (reqType)
                {
                    case 1:
                        reply = session.CreateMapMessage();
                        reply.Properties.SetBool("Available", user != null);
                        break;
                    case 2:
                        if (user == null && code.Length > 0)
                            users[code] = new ChatUser { UserName = message.Properties.GetString("UserName") ?? code };
                        break;
                    case 3:
                        reply = session.CreateMapMessage();
                        List<string> friends = new List<string>();
                        if (user != null)
                            foreach (string friend in user.Friends)
                                friends.Add(friend + ":" + (Find(friend) != null && Find(friend).Online ? "Y" : "N"));
                        reply.Properties.SetString("FriendList", string.Join("|", friends.ToArray()));
                        reply.Properties.SetString("UserName", user != null ? user.UserName : "");
                        reply.Properties.SetString("LastLoginTime", user != null ? user.LastLoginTime : "");
                        reply.Properties.SetString("LastLogoutTime", user != null ? user.LastLogoutTime : "");
                        break;
                    case 4:
                        ChatUser other = Find((message.Properties.GetString("AcptUser") ?? "").Trim());
                        if (user != null && other != null)
                        {
                            string otherCode = message.Properties.GetString("AcptUser").Trim();
                            if (!user.Friends.Contains(otherCode)) user.Friends.Add(otherCode);
                            if (!other.Friends.Contains(code)) other.Friends.Add(code);
                        }
                        break;
                    case 7:
                        string removed = (message.Properties.GetString("RemoveUser") ?? "").Trim();
                        if (user != null) user.Friends.Remove(removed);
                        if (Find(removed) != null) Find(removed).Friends.Remove(code);
                        break;
                }
            }
            if (reply != null && message.NMSReplyTo != null)
                session.CreateProducer(message.NMSReplyTo).Send(reply);
        }
    }
}
