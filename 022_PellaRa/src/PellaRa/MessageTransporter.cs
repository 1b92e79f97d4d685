/*
 * Sends user-management and chat requests as map messages over an ActiveMQ connection through NMS,
 * and hands incoming subscription messages to an event. One shared instance from GetInstance must
 * be set up with init before any other call; each request method checks Connected and returns
 * silently, a sentinel or null when it is false. Requests go to a named queue with their data in
 * message properties, a ReqType code and a temporary topic as reply-to. CheckUser and
 * GetInitialDataFromServer then block on that topic's consumer for the answer. subscribe routes
 * queue and topic messages through onMessage and MessageRecived to OnMessageRecived, and close
 * tears everything down and clears the singleton.
 */
namespace PellaRa
{
    using System;
    using System.Text;
    using Apache.NMS;
    using Logging;

    using Apache.NMS.ActiveMQ;
    using Apache.NMS.Util;

    public class MessageTransporter
    {
        /// <summary>
        /// Handler signature for messages delivered to either subscription consumer.
        /// </summary>
        public delegate void MessageRecivedDelegate(IMessage message);

        /// <summary>
        /// MessageRecived invokes this without a null check, so a handler must be attached before
        /// subscribe starts delivery.
        /// </summary>
        public event MessageRecivedDelegate OnMessageRecived;


        /// <summary>
        /// Temporary topic made in init and set as NMSReplyTo on every request, so server answers
        /// come back to this connection only.
        /// </summary>
        private IDestination replyDestination;
        private ISession session;
        /// <summary>
        /// Consumer on replyDestination that CheckUser and GetInitialDataFromServer read
        /// synchronous replies from.
        /// </summary>
        private IMessageConsumer consumer;
        private IConnection connection;
        private IConnectionFactory connectionFactory;
               
        // Subscription channel consumers
        private IMessageConsumer StatusConsumer;
        /// <summary>
        /// Along with StatusConsumer, created in subscribe with onMessage as listener and closed in
        /// close.
        /// </summary>
        private IMessageConsumer MessageConsumer;

        /// <summary>
        /// Stored only through getDestinationName and setDestinationName.
        /// </summary>
        private string destinationName;
        private IDestination destination;
        private string ConnectionUrl = "";
    
        
        public PellaRa gchat;
         /// <summary>
         /// Created lazily by GetInstance and set back to null by close, so the next GetInstance
         /// yields a fresh, unconnected object.
         /// </summary>
         static  MessageTransporter Instance;
         /// <summary>
         /// Becomes true only after init has started the connection.
         /// </summary>
         public bool Connected = false;
        
      
        /// <summary>
        /// Private so objects come only from GetInstance; no broker objects exist until init runs.
        /// </summary>
        private MessageTransporter()
        {

        }


        public static MessageTransporter GetInstance
        {
            get
            {
                if (Instance == null)
                {
                    Instance = new MessageTransporter();

                }
                return Instance;
            }
        }


      /// <summary>
      /// Returns 0 on success and -1 on any exception (bad URI, unreachable broker), leaving
      /// Connected false; objects created before the failure stay assigned.
      /// </summary>
      public int init(string Network)
        {
            try
            {
                connectionFactory = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri(Network));
                connection = connectionFactory.CreateConnection();
                session = connection.CreateSession();

                replyDestination = session.CreateTemporaryTopic();
                consumer = session.CreateConsumer(this.replyDestination);
                // Delivery to consumers begins only once the connection is started.
                connection.Start();
                Connected = true;
                return 0;
            }
            catch (NMSException)
            {
                return -1;
            }
            catch (Exception)
            {
                return -1;
            }

        }


        /// <summary>
        /// Not connected gives NoConnection; no reply within 20 s gives Exception; a map reply
        /// gives Available or NotAvailable from its "Available" property; any other reply type
        /// gives NoConnection.
        /// </summary>
        public ReplayType CheckUser(string UserCode,string Topic)
        {
            if (!Connected)
                return ReplayType.NoConnection;
            
            // The Topic argument names a queue here, not a topic.
            IDestination sendDestination = session.GetQueue(Topic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            // Surrounding whitespace is removed from the user code; a null UserCode throws
            // NullReferenceException.
            Message.Properties.SetString("Usercode", UserCode.Trim());
            Message.Properties.SetInt("ReqType",(int)RequestType.Checkuser);
            Message.NMSReplyTo= this.replyDestination;
            producer.Send(Message);
            // Takes whatever message next arrives on the reply topic, waiting at most 20000 ms;
            // null means the wait ran out.
            IMessage msg = consumer.Receive(TimeSpan.FromMilliseconds(20000));

            if (msg == null)
                return ReplayType.Exception;
            else if (msg is IMapMessage )
                if (msg.Properties.GetBool("Available") == true)
                    return ReplayType.Available;
                else
                    return ReplayType.NotAvailable;

            return ReplayType.NoConnection;

        }

        /// <summary>
        /// Sends a RegisterUser request and returns at once; reply-to is set but no reply is read
        /// here.
        /// </summary>
        public void AddUser(string newUser,string UserName, string topic)
        {
            if (!Connected)
                return;
            
            IDestination sendDestination = session.GetQueue(topic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            Message.Properties.SetString("Usercode", newUser);
            Message.Properties.SetString("UserName", UserName);
            Message.Properties.SetInt("ReqType", (int)RequestType.RegisterUser);
            Message.NMSReplyTo = this.replyDestination;
            producer.Send(Message);
            
    
        }

        /// <summary>
        /// The accepting user goes in Usercode and the accepted one in AcptUser; no reply is
        /// awaited.
        /// </summary>
        public void AcceptFriend( string userId,string sendUser, string topic)
        {
             if (!Connected)
                return;
             IDestination sendDestination = session.GetQueue(topic);
             IMessageProducer producer = session.CreateProducer(sendDestination);
             IMapMessage Message = session.CreateMapMessage();
             Message.Properties.SetString("Usercode", userId);
             Message.Properties.SetString("AcptUser", sendUser);
             Message.Properties.SetInt("ReqType", (int)RequestType.AcceptFriend);
             Message.NMSReplyTo = this.replyDestination;
             producer.Send(Message);

        }

        /// <summary>
        /// The removed user travels in the RemoveUser property; no reply is awaited.
        /// </summary>
        public void RemoveFriend(string userId,string removedUser, string topic)
        {
            if (!Connected)
                return;

            IDestination sendDestination = session.GetQueue(topic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            Message.Properties.SetString("Usercode", userId);
            Message.Properties.SetString("RemoveUser", removedUser);
            Message.Properties.SetInt("ReqType", (int)RequestType.RemoveFriend);
            Message.NMSReplyTo = this.replyDestination;
            producer.Send(Message);
        }

        /// <summary>
        /// Returns null when not connected and throws "No data found" after 20 s without a reply;
        /// otherwise copies the reply's FriendList, UserName, LastLoginTime and LastLogoutTime
        /// properties.
        /// </summary>
        public UserBase GetInitialDataFromServer(string userCode, string Topic)
        {
           
            if (!Connected)
                return null;
            
            IDestination sendDestination = session.GetQueue(Topic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            Message.Properties.SetString("Usercode", userCode);
            Message.Properties.SetInt("ReqType", (int)RequestType.InitialRequest);
            Message.NMSReplyTo = this.replyDestination;           
            producer.Send(Message);
            // Created before the wait, so a reply that is not a map message still returns an
            // object with unset fields.
            UserBase user = new UserBase();
            IMessage msg = consumer.Receive(TimeSpan.FromMilliseconds(20000));
            if (msg == null)
                throw new Exception("No data found");
            else if (msg is IMapMessage)
            {
                user.FriendsList = msg.Properties.GetString("FriendList");
                user.UserName = msg.Properties.GetString("UserName");
                user.LastLoginTime = msg.Properties.GetString("LastLoginTime");
                user.LastLogoutTime = msg.Properties.GetString("LastLogoutTime");

            }
            return user;
        }

        /// <summary>
        /// Of the queue senders, only this one closes its producer after sending.
        /// </summary>
        public void SendMessage(string userCode,string message,string sendTopic)
        {
            if (!Connected)
                return;

            IDestination sendDestination = session.GetQueue(sendTopic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            Message.Properties.SetString("Usercode", userCode);
            Message.Properties.SetString("Message", message);
            // Local time in the current culture's long format, e.g. "2:05:09 PM" under en-US.
            Message.Properties.SetString("Time", DateTime.Now.ToLongTimeString());
            Message.Properties.SetInt("ReqType", (int)RequestType.ChatMessage);
            Message.NMSReplyTo = this.replyDestination;           
            producer.Send(Message);
            producer.Close();
        }

        /// <summary>
        /// Carries only the requesting user's code with ReqType 6.
        /// </summary>
        public void AddFriend(string userId, string topic)
        {
            if (!Connected)
                return;

            IDestination sendDestination = session.GetQueue(topic);
            IMessageProducer producer = session.CreateProducer(sendDestination);
            IMapMessage Message = session.CreateMapMessage();
            Message.Properties.SetString("Usercode", userId);
            Message.Properties.SetInt("ReqType", (int)RequestType.AddFriend);
            Message.NMSReplyTo = this.replyDestination;
           
            producer.Send(Message);
        }
        /// <summary>
        /// Publishes to a topic, so every subscriber receives it; it carries MsgType (1 login, 2
        /// logout) instead of ReqType and has no reply-to. Any failure is rethrown as a new
        /// NMSException carrying only the original message text.
        /// </summary>
        public void SendStatus(string user, string topic, LoginStatus status)
        {
            if (!Connected)
                return;

            try
            {
                IDestination destination = session.GetTopic(topic);

                IMessageProducer prod = session.CreateProducer(destination);

                IMapMessage msg = session.CreateMapMessage();

                msg.Properties.SetString("Usercode", user.Trim());
                msg.Properties.SetString("Time", DateTime.Now.ToLongTimeString().Trim());
                msg.Properties.SetInt("MsgType", (int)status);

                prod.Send(msg);
            }
            catch (NMSException e)
            {            
                throw (new NMSException(e.Message));
            }
            catch (Exception e)
            {              
                throw (new NMSException(e.Message));
            }

            
        }

        /// <summary>
        /// Does nothing when not connected. Instance is cleared only if every close succeeds; an
        /// NMSException is written to the console and the singleton stays, and Connected is not
        /// reset.
        /// </summary>
        public void close()
        {
            if (!Connected)
                return;

            try
            {
                session.Close();
                if (StatusConsumer != null)
                    StatusConsumer.Close();

                if (MessageConsumer != null)
                    MessageConsumer.Close();
              
                connection.Close();
                Instance = null;
            }
            catch (NMSException e)
            {
                Console.Write(e.Message);
            }
            
        }

        /// <summary>
        /// Registered as the MessageListener of both subscription consumers.
        /// </summary>
        public void onMessage(IMessage message)
        {
                    MessageRecived(message);       
        }

        /// <summary>
        /// Needs init first; a null session throws NullReferenceException, which the NMSException
        /// handler does not catch. StatusConsumer reads the msgTopic queue and MessageConsumer
        /// reads the statusTopic topic, and both feed the one event. Returns 1 on success.
        /// </summary>
        public int subscribe(string statusTopic, string msgTopic)
        {
            try
            {
                IDestination Msgdestination = session.GetQueue(msgTopic);

                StatusConsumer = session.CreateConsumer(Msgdestination);
                StatusConsumer.Listener += new MessageListener(onMessage);

                IDestination StatusDestination = session.GetTopic(statusTopic);

                MessageConsumer = session.CreateConsumer(StatusDestination);
                MessageConsumer.Listener += new MessageListener(onMessage);               
                connection.Start();

                return 1;
            }
            catch (NMSException e)
            {
                throw (new NMSException("Subscribtion Error", e));
               }
        }

        public string getDestinationName()
        {
            return destinationName;
        }

        public void setDestinationName(string destinationName)
        {
            this.destinationName = destinationName;
        }

      
        /// <summary>
        /// Method MessageRecived
        /// </summary>
        /// <param name="message">a IMessage value</param>
        protected virtual void MessageRecived(IMessage message)
        {
            // With no handler attached this throws NullReferenceException inside the listener
            // callback.
            OnMessageRecived(message);
        }

    }

}

/// <summary>
/// Sent as the integer MsgType by SendStatus.
/// </summary>
public enum LoginStatus
{
    Login = 1, Logout = 2
}


/// <summary>
/// Results of CheckUser; Exception stands for a timed-out reply.
/// </summary>
public enum ReplayType
{
    Exception = 1, NoConnection = 2, NotAvailable = 3, Available = 4
}

/// <summary>
/// Sent as the integer ReqType, so changing a value changes what the receiver sees.
/// </summary>
public enum RequestType
{
    Checkuser=1,RegisterUser=2,InitialRequest=3, AcceptFriend=4, ChatMessage=5, AddFriend=6, RemoveFriend=7

}
