namespace FlipMessenger
{
    using System;
    using Apache.NMS;
    using Logging;

    /// <summary>
    /// Single shared connection of the messenger to the messenger (MDS) broker; obtain it through
    /// GetInstance and call init once with the broker URL. Messages are published as text
    /// messages on a topic, so every trader subscribed to it gets a copy.
    /// </summary>
    public class MessageTransporter
    {
        private IConnectionFactory MDSconnectionFactory;
        private IConnection MDSconnection;
        private ISession MDSsession;
        public bool Connected = false;

        static MessageTransporter Instance;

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
        /// Opens the connection and session; returns 0 on success and -1 on any failure,
        /// leaving Connected false.
        /// </summary>
        public int init(string Network)
        {
            try
            {
                MDSconnectionFactory = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri(Network));
                MDSconnection = MDSconnectionFactory.CreateConnection();
                MDSsession = MDSconnection.CreateSession();
                MDSconnection.Start();
                Connected = true;
                return 0;
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "Messenger server connection failed " + Network + " " + ex.Message);
                Connected = false;
                return -1;
            }
        }

        /// <summary>
        /// True when the connection to the messenger server is open.
        /// </summary>
        public bool GetMDSAmqConncetion()
        {
            return Connected;
        }

        /// <summary>
        /// Publishes the text on the topic; nothing is sent while not connected.
        /// </summary>
        public void MDsActiveMqRequestReplay(string topic, string text)
        {
            if (!Connected)
                return;
            try
            {
                IMessageProducer producer = MDSsession.CreateProducer(MDSsession.GetTopic(topic));
                ITextMessage message = MDSsession.CreateTextMessage();
                message.Text = text;
                producer.Send(message);
                producer.Close();
            }
            catch (Exception ex)
            {
                CommonModule.pLogger.WriteLine(LogType.Error, "Message to " + topic + " not sent " + ex.Message);
            }
        }

        public void close()
        {
            if (!Connected)
                return;
            MDSsession.Close();
            MDSconnection.Close();
            Connected = false;
        }
    }
}
