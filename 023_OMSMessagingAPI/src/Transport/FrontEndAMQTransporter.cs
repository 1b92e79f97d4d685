/*
 * Carries request/reply and push-subscription traffic between this client and an ActiveMQ broker
 * through Apache.NMS. init builds a failover URI and connection factory, and connect must follow,
 * because the request, subscribe and pool code all create their sessions from the connection it
 * starts. The three requestReply overloads take a session holder from the static SessionQueue
 * pool, building one when the pool is empty. Each registers a fresh monitor object in
 * subscriberRegistry under a correlation ID, sends, and waits on that monitor until onMessage
 * swaps it for the reply and pulses it, or until the timeout passes. subscribe attaches five topic
 * consumers that feed OnMessageReceived, which picks an OMSMessageListener from
 * subscriberTopicRegistry by topic name and message properties. After a request the holder goes
 * back to the pool while fewer than three are queued; otherwise it is closed, or, after a failure
 * in the OMSDTO overload, parked in distActiveConnection.
 */
using System;
using System.Collections;
using System.Text;
using System.Threading;
using System.Collections.Generic;

using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Transport;
using OMSMessagingAPI.Util;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.RMS.Request;

using Apache.NMS;
using Apache.NMS.ActiveMQ;
using Apache.NMS.ActiveMQ.Commands;

using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.LiveUpdation;
using Apache.NMS.Util;
using OMSMessagingAPI.Messages.AS.Request;
namespace OMSMessagingAPI.Transport
{
    public class FrontEndAMQTransporter : Transporter
    {
        /// <summary>
        /// Closed by close() when it is non-null; none of the methods here assign it.
        /// </summary>
        private IMessageConsumer subscriberConsumer = null;
        /// <summary>
        /// Reused by subscribe to hold each of the five topics in turn while its consumer is
        /// created.
        /// </summary>
        private IDestination destination = null;
        /// <summary>
        /// Built by init from the failover URI; connect reads it, so init has to run before
        /// connect.
        /// </summary>
        private IConnectionFactory connectionFactory = null;
        /// <summary>
        /// The single broker connection; sessions for pooled holders, subscriptions and one-way
        /// requests are all created from it.
        /// </summary>
        private IConnection connection = null;
        /// <summary>
        /// The value init passes to setDestinationType; destinationType is otherwise only returned
        /// by its getter.
        /// </summary>
        public static int TOPIC_DESTINATION = 1;
        /// <summary>
        /// Overwritten by OnMessageReceived and by the failure path of the OMSDTO requestReply to
        /// build registry lookup keys, so it holds whatever key was built most recently.
        /// </summary>
        public OMSTopic omsTopic;
        /// <summary>
        /// Maps an OMSTopic key to an ArrayList of OMSMessageListener. Lookups build a new OMSTopic
        /// each time, so finding an entry depends on OMSTopic's Equals and GetHashCode.
        /// </summary>
        private Hashtable subscriberTopicRegistry = null;
        /// <summary>
        /// Holders parked after a failed OMSDTO request, keyed by the running count;
        /// DeleteActiveMQSesstion closes an entry and removes it.
        /// </summary>
        private Dictionary<int, Activeconnections> distActiveConnection = new Dictionary<int, Activeconnections>();

        public string topic;
        private string connectionFactoryName;
        private string topicConnectionFactoryName;
        private string destinationName;
        private string topicName;
        private string queueConnectionFactoryName;
        private int destinationType;
        private string queueName;
        private bool sessionType;

        /// <summary>
        /// Static pool of idle ActiveMqManager holders shared by every instance. Access is guarded
        /// by Monitor.Enter/Exit on the queue itself, and returning code keeps it at no more than
        /// three entries.
        /// </summary>
        private static Queue SessionQueue = new Queue();
        /// <summary>
        /// Set from the config in init; OnMessageReceived decodes a bytes body only when this is
        /// true.
        /// </summary>
        private bool encode;
        /// <summary>
        /// Consumers created by subscribe, one per topic, each delivering into OnMessageReceived;
        /// holding them in fields keeps them referenced for the life of the transporter.
        /// </summary>
        private IMessageConsumer listener;
        private IMessageConsumer authListener;
        private IMessageConsumer riskListener;
        private IMessageConsumer rmsListener;
        private IMessageConsumer rmsstatusListener;
        private IMessageConsumer generalListener;

        /// <summary>
        /// Correlation ID to rendezvous object. While a requester waits the value is its monitor;
        /// onMessage replaces it with the reply IMessage. All reads and writes take
        /// lock(subscriberRegistry).
        /// </summary>
        private Dictionary<String, Object> subscriberRegistry = new Dictionary<String, Object>();

        /// <summary>
        /// The ID most recently sent by any requestReply overload.
        /// </summary>
        private String correlationID="";
        private String correlationID1 = "";
        /// <summary>
        /// Static reply-subject filter. The OMSDTO requestReply sets it to "OMS.REPLY." plus the
        /// login ID when it creates the reply topic, e.g. login "U1" gives "OMS.REPLY.U1";
        /// AmqConsumer_Listener forwards only messages whose topic name contains it.
        /// </summary>
        public static string ListenSubjet = "";

        /// <summary>
        /// Handlers receive the list passed to setConnectionStatus.
        /// </summary>
        public delegate void MessageRecivedDelegate(List<int> lstConnection);
        public event MessageRecivedDelegate OnConnectionRecived;

        /// <summary>
        /// Incremented once for each parked holder and used as its key in distActiveConnection, so
        /// keys run 1, 2, 3 and so on.
        /// </summary>
        private int count;
        /// <summary>
        /// The reply topic every pooled holder consumes from. It is created on the first pool fill
        /// and stays until an authentication reply without a session key sets it back to null.
        /// </summary>
        private IDestination SenidingQueue = null;
        /// <summary>
        /// Wraps the holder parked most recently, along with the time it was parked.
        /// </summary>
        private Activeconnections objActiveconnections = null;
        /// <summary>
        /// Request timeout from the config, in milliseconds; connect divides it by 1000.
        /// </summary>
        private long longTimeout;
        /// <summary>
        /// Set false by the interrupted event and true by the resumed event. A bool starts false,
        /// so getConnectionStatus returns false until a resume has been seen.
        /// </summary>
        private Boolean ConStatus;

        /**
         * Constructor

         */
        public FrontEndAMQTransporter()
        {
            // The other collections are field initializers; only the topic registry is created
            // here.
            this.subscriberTopicRegistry = new Hashtable();
        }

        public void setConnectionStatus(List<int> dictConnection)
        {
            // The null check keeps the call from throwing when no handler is attached, in which
            // case the call does nothing.
            if (OnConnectionRecived != null)
                OnConnectionRecived(dictConnection);
        }

        /**
         * init initiate A Connection to ActiveMQ.
         * Implements the Transporter.init() method
         */
        public void init(OMSConfig omsConfig)
        {
            try
            {
                // Stored for connect, which turns it into the connection's request timeout.
                longTimeout = omsConfig.getTimeOut();
                // Empties the static pool, so holders whose sessions came from an earlier
                // connection are not handed out again.
                FrontEndAMQTransporter.SessionQueue.Clear();
                this.setDestinationType(FrontEndAMQTransporter.TOPIC_DESTINATION);
                if (omsConfig.getProviderURL().StartsWith("ssl"))
                {
                    this.setConnectionFactoryName("failover:(" + omsConfig.getProviderURL() + "?Transport.serverName=flipultimate)?timeout=3000");
                }
                else
                {
                    this.setConnectionFactoryName("failover:(" + omsConfig.getProviderURL() + ")?timeout=3000");
                }
                // Only the factory is created here; no broker contact happens until connect calls
                // CreateConnection.
                this.connectionFactory = new ConnectionFactory(new Uri(getConnectionFactoryName()));
                this.encode = omsConfig.isEncoding();
            }
            catch (NMSException nmsException)
            {
                Logger.WriteLog("Error  :NMSException in init():" + nmsException.Message + ", Stack Trace:" + nmsException.StackTrace);
                // The NMS error is wrapped in a new NMSException with a fixed message, so callers
                // see a single error text for init failures.
                throw new NMSException("Connection Creation Error", nmsException);
            }
        }

        /**
         * connect Create a Connection and Start it 
         */
        public void connect()
        {
            try
            {
                // A config timeout of zero means 30 seconds. Otherwise milliseconds become whole
                // seconds by integer division, so 4500 gives 4 s and 999 gives 0 s. A value beyond
                // int range fails TryParse, which leaves 0 and gives a zero timeout.
                int totalSeconds=0;
                connection = this.connectionFactory.CreateConnection();
                TimeSpan requestTimeout;
                if (longTimeout == 0)
                {
                    requestTimeout = TimeSpan.FromSeconds(30);
                }
                else
                {
                    string timeoutStr = longTimeout.ToString();
                    int.TryParse(timeoutStr, out totalSeconds);
                    totalSeconds = totalSeconds / 1000;
                    requestTimeout = TimeSpan.FromSeconds(totalSeconds);
                }
                connection.RequestTimeout = requestTimeout;
                // Both handlers are attached before Start, so an interruption during the first
                // moments of the connection is still recorded in ConStatus.
                connection.ConnectionResumedListener += new ConnectionResumedListener(connection_ConnectionResumedListener);
                connection.ConnectionInterruptedListener += new ConnectionInterruptedListener(connection_ConnectionInterruptedListener);
                // Message delivery to consumer listeners begins only once the connection is
                // started.
                connection.Start();
            }
            catch (NMSException nmsException)
            {
                Logger.WriteLog("Error  :Connection Creation Error. NMSException in connect():" + nmsException.Message + ", Stack Trace:" + nmsException.StackTrace);
                throw new NMSException("Connection Creation Error", nmsException);
            }
        }

        void connection_ConnectionInterruptedListener()
        {
            try
            {
                Logger.WriteLog("ActiveMQ connection Interrupted");
                // Only the flag changes; pooled holders stay in SessionQueue until the resume
                // handler clears them.
                ConStatus = false;
            }
            catch (Exception e)
            {
                Logger.WriteLog("Error  :Connection Creation Error. Exception in connect():" + e.Message + ", Stack Trace:" + e.StackTrace);
            }
        }

        public Boolean getConnectionStatus()
        {
            return ConStatus;
        }

        void connection_ConnectionResumedListener()
        {
            try
            {
                Logger.WriteLog("ActiveMQ connection Resumed");
                // On resume the pool is emptied under its lock, so the next request builds a fresh
                // holder; the dropped holders are not closed here. A failure still releases the
                // lock in the catch.
                if (SessionQueue != null && SessionQueue.Count > 0)
                {
                    try
                    {
                        Monitor.Enter(SessionQueue);
                        FrontEndAMQTransporter.SessionQueue.Clear();
                        Monitor.Exit(SessionQueue);
                    }
                    catch (Exception e)
                    {
                        Logger.WriteLog("Error  :in connection_ConnectionResumedListener() in logout:" + e.Message + ", Stack Trace:" + e.StackTrace);
                        Monitor.Exit(SessionQueue);
                    }
                }

                try
                {
                    // The connection counts as up after a resume even when clearing the pool
                    // failed; the outer catch also sets the flag to true.
                    ConStatus = true;
                    Logger.WriteLog("ActiveMQ connection sucessfully made");
                }
                catch (Exception l)
                {
                    Logger.WriteLog("Error  :in connection_ConnectionResumedListener() in logout:" + l.Message + ", Stack Trace:" + l.StackTrace);
                }
            }
            catch (Exception e)
            {
                Logger.WriteLog("Error  :in connection_ConnectionResumedListener() in logout:" + e.Message + ", Stack Trace:" + e.StackTrace);
                ConStatus = true;
            }
        }

        //** To Clear Threads In Logout API
        public void closetheread()
        {
            try
            {
                object dicValue;
                // Under the registry lock, each entry is pulsed inside its own try, so a failure
                // is logged and the loop moves on. The registry is then emptied, so a waiting
                // request no longer finds its entry when it looks up its reply.
                lock (subscriberRegistry)
                {
                foreach (KeyValuePair<string, object> dictentry in subscriberRegistry)
                {
                    dicValue = dictentry;

                    try
                    {
                        Monitor.Pulse(dicValue);
                    }
                    catch (Exception e)
                    {
                        Logger.WriteLog("Error  :in closetheread1() in logout:" + e.Message + ", Stack Trace:" + e.StackTrace);
                    }
                }
                subscriberRegistry.Clear();
                }
            }
            catch (Exception e)
            {
                Logger.WriteLog("Error  :in closetheread() in logout:" + e.Message + ", Stack Trace:" + e.StackTrace);
            }
        }

        public void onMessage(IMessage msg)
        {
            try
            {
                // A null ID is only logged. The dictionary lookup below then throws on the null
                // key and the outer catch absorbs it, so the message is dropped.
                if (msg.NMSCorrelationID == null)
                {
                    Logger.WriteLog("Correlation id is null in onMessage()in FrontEndAMQTransporter");
                }

                Object monitor;
                lock (subscriberRegistry)
                {
                    // A reply whose ID is no longer registered, for example one that arrives after
                    // its requester timed out and removed the entry, throws KeyNotFoundException
                    // here and is dropped silently.
                    monitor = subscriberRegistry[msg.NMSCorrelationID];
                }

                // Each requester takes its monitor before registering it and releases it only
                // inside Monitor.Wait. A reply that arrives before the wait therefore blocks here
                // instead of pulsing too early. The entry is swapped for the message before Pulse,
                // so the woken thread reads the reply.
                lock (monitor)
                {
                    try
                    {
                        Monitor.Enter(monitor);
                        lock (subscriberRegistry)
                        {
                            subscriberRegistry[msg.NMSCorrelationID] = msg;
                        }
                        // This records the ID of the most recent reply.
                        correlationID1 = msg.NMSCorrelationID;
                        Monitor.Pulse(monitor);
                        Monitor.Exit(monitor);
                    }
                    catch
                    {
                        // If the swap fails, the waiter is still pulsed so it does not sit out the
                        // whole timeout; it then finds its monitor instead of a reply. Any error
                        // from this rescue is ignored.
                        try
                        {
                            Monitor.Pulse(monitor);
                            Monitor.Exit(monitor);
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        public OMSDTO requestReply(OMSTopic omsTopic, OMSDTO omsDTO, long timeoutInMillis)
        {
            // Each call stamps a new unique ID onto the DTO; it becomes the tail of the
            // correlation ID built below.
            omsDTO.setLmUniqueID(CommonUtil.GetOrderId());
            IDestination responseQueue = null;
            IMessageProducer producer = null;
            Boolean isException = false;
            ActiveMqManager activeMqManager = null;
            ISession session = null; 

            //***Try & Catch For Session Pooling
            try
            {
                // The pool is locked while a holder is taken. When it is empty, a new holder with
                // its own session and reply consumer is built and enqueued, then immediately
                // dequeued, so the caller gets that new holder.
                Monitor.Enter(SessionQueue);

                if (SessionQueue.Count == 0)
                {
                    activeMqManager = new ActiveMqManager();
                    activeMqManager.SetGetAmqSession = connection.CreateSession();

                    // The reply topic is created once and shared by every later holder;
                    // ListenSubjet is set to the same name so the consumer filter matches it.
                    if (SenidingQueue == null)
                    {
                        SenidingQueue = activeMqManager.SetGetAmqSession.GetTopic("OMS.REPLY." + omsDTO.getDTOHeader().getLoginID());
                        ListenSubjet = "OMS.REPLY." + omsDTO.getDTOHeader().getLoginID();
                       }

                    // Each holder gets its own consumer on the shared reply topic, and all of them
                    // route into onMessage through AmqConsumer_Listener.
                    activeMqManager.AmqConsumer = activeMqManager.SetGetAmqSession.CreateConsumer(SenidingQueue);
                    activeMqManager.AmqConsumer.Listener += new MessageListener(AmqConsumer_Listener);
                    SessionQueue.Enqueue(activeMqManager);
                }

                activeMqManager = (ActiveMqManager)(SessionQueue.Dequeue());
                Monitor.Exit(SessionQueue);
            }
            catch (ThreadInterruptedException tex)
            {
                Logger.WriteLog("Error  :ThreadInterruptedException in requestReply() in FrontEndAMQTransporter:" + tex.Message + ", Stack Trace:" + tex.StackTrace);
            }
            catch (Exception e)
            {
                isException = true;
                Logger.WriteLog("Error  :Exception in requestReply() in FrontEndAMQTransporter:" + e.Message + ", Stack Trace:" + e.StackTrace);
                try
                {
                    Monitor.Exit(SessionQueue);
                }
                catch
                {
                }
                throw e;
            }

            string tempListeningSubjet;
            byte[] byteMessage;
            IDestination destination;
            Object monitor;
            String correlationID;
            IBytesMessage message;
            int timeout;
            IMessage response;
            IBytesMessage bytesMessage;
            byte[] responseByteMessage;
            OMSDTO responseDTO;

            try
            {
                // The topic name serves both as the queue the request goes to and as the prefix of
                // the correlation ID.
                tempListeningSubjet = omsTopic.getTopicName();
                // The DTO is encoded before any session work, so an encoding failure leaves no
                // producer or registry entry behind.
                byteMessage = OMSMessagingAPI.Util.MessageTransformerHelper.encode(omsDTO);
                session = activeMqManager.SetGetAmqSession;
                // Requests go to a queue, while replies come back on the shared reply topic, which
                // is set as NMSReplyTo below.
                destination = session.GetQueue(tempListeningSubjet.ToString());
                responseQueue = SenidingQueue;

                IMessageConsumer consumer = activeMqManager.AmqConsumer;
                producer = session.CreateProducer(destination);

                // A new object for each call, so one requester's pulse can wake only that
                // requester.
                monitor = new Object();
                try
                {
                    Monitor.Enter(monitor);
                    // Topic name plus unique ID, e.g. topic "OMS.REQ" with ID "123" gives
                    // "OMS.REQ123"; onMessage matches the reply's NMSCorrelationID against this
                    // key.
                    correlationID = omsTopic.getTopicName() + omsDTO.getLmUniqueID();
                    this.correlationID = correlationID;
                    message = session.CreateBytesMessage(byteMessage);
                    message.NMSReplyTo = responseQueue;
                    message.NMSCorrelationID = correlationID;
                    // Non-persistent delivery means the broker does not store the request to disk.
                    producer.DeliveryMode = MsgDeliveryMode.NonPersistent;
                    lock (subscriberRegistry)
                    {
                        // The entry is added before Send so a fast reply finds it. Dictionary.Add
                        // throws on a duplicate ID, and the outer catch turns that into a failed
                        // call.
                        subscriberRegistry.Add(correlationID, monitor);
                    }
                    producer.Send(message);
                    timeout = 0;
                    // The long timeout is narrowed to an int. A value beyond int range fails the
                    // parse and leaves 0, and Wait with 0 returns without waiting for a pulse; -1
                    // equals Timeout.Infinite and waits until pulsed.
                    int.TryParse(timeoutInMillis.ToString(), out timeout);
                    try
                    {
                        // Wait releases the monitor, which lets onMessage take it, store the reply
                        // and pulse. An interrupt is swallowed, and the code goes on to check for
                        // a reply.
                        Monitor.Wait(monitor, timeout);
                    }
                    catch (ThreadInterruptedException)
                    {
                    }
                    // This lookup uses the ID sent with this request. If no reply has arrived,
                    // the entry is still the monitor and response is null.
                    lock (subscriberRegistry)
                    {
                        Object entry;
                        subscriberRegistry.TryGetValue(correlationID, out entry);
                        response = entry as IMessage;
                        subscriberRegistry.Remove(correlationID);
                    }
                    // No reply within the timeout. The thrown FrontEndException reaches the outer
                    // handlers, each of which sets isException, so this holder is parked rather
                    // than pooled.
                    if (response == null)
                    {
                        Logger.WriteLog("Error  :No reply from server in requestReply() FrontEndAMQTransporter");
                        try
                        {
                            Monitor.Exit(monitor);
                        }
                        catch
                        {
                        }
                        throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.UNKNOWN_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "No Message Received");
                    }
                    // A reply that is not a bytes message throws InvalidCastException here, which
                    // the inner catch turns into a FrontEndException.
                    bytesMessage = (IBytesMessage)response;
                    // The buffer is sized from BodyLength and filled in one read before decoding.
                    responseByteMessage = new byte[(int)bytesMessage.BodyLength];

                    bytesMessage.ReadBytes(responseByteMessage);
                    responseDTO = OMSMessagingAPI.Util.MessageTransformerHelper.decode(responseByteMessage);

                    // A session key in any reply replaces the one stored in CommonUtil for later
                    // calls.
                    if (responseDTO.getDTOHeader().getSessionKey() != null)
                    {
                        CommonUtil.SetGetOmsSesssionKey = responseDTO.getDTOHeader().getSessionKey();
                    }

                    // An authentication reply without a key still returns its DTO. With
                    // isException set, the finally parks this holder, and clearing SenidingQueue
                    // makes the next empty-pool request create a new reply topic.
                    if (responseDTO.getDTOHeader().getSessionKey() == null && responseDTO is AuthenticationResponseDTO)
                    {
                        isException = true;
                        SenidingQueue = null;
                    }

                    // The monitor is released before returning so the object can be collected;
                    // nothing else waits on it once its entry is removed.
                    Monitor.Exit(monitor);
                    return responseDTO;
                }
                catch (InvalidCastException jmsex)
                {
                    try
                    {
                        // Releasing is attempted in case the cast failed while the monitor was
                        // held, and a release error is ignored before wrapping the cast error.
                        Monitor.Exit(monitor);
                    }
                    catch
                    {
                    }

                    isException = true;
                    Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter:" + jmsex.Message + ", Stack Trace:" + jmsex.StackTrace);
                    throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), jmsex.Message);
                }
            }
            catch (NMSException nmsex)
            {
                // All outer handlers mark the call failed so the finally parks the holder. NMS
                // errors are wrapped as FrontEndException, and the other exceptions are rethrown
                // as caught.
                isException = true;
                Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter:" + nmsex.Message + ", Stack Trace:" + nmsex.StackTrace);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), nmsex.Message);
            }
            catch (OMSSerializerException omsSerializerException)
            {
                isException = true;
                Logger.WriteLog("Error  :OMSSerializerException in requestReply() FrontEndAMQTransporter:" + omsSerializerException.Message + ", Stack Trace:" + omsSerializerException.StackTrace);
                throw omsSerializerException;
            }
            catch (ThreadInterruptedException thinterex)
            {
                isException = true;
                Logger.WriteLog("Error  :ThreadInterruptedException in requestReply() FrontEndAMQTransporter:" + thinterex.Message + ", Stack Trace:" + thinterex.StackTrace);
                throw thinterex;
            }
            catch (Exception ex)
            {
                isException = true;
                Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter:" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                throw ex;
            }
            finally
            {

                try
                {
                    Monitor.Enter(SessionQueue);
                    // Return rule: with no failure and fewer than three queued, the holder is
                    // reused, so a count of 2 becomes 3. With no failure and three already queued,
                    // it is closed. After a failure it is parked for timed cleanup.
                    if (SessionQueue.Count < 3 && !isException)
                    {
                        SessionQueue.Enqueue(activeMqManager);
                    }
                    else if (!isException)
                    {
                        activeMqManager.Close();
                        activeMqManager = null;
                    }
                    else
                    {
                        // The parked holder is stamped with the current time and stored under the
                        // next count value, e.g. the third failure is stored under key 3.
                        objActiveconnections = new Activeconnections();
                        objActiveconnections.setConnection(activeMqManager);
                        objActiveconnections.setcreatedTime(DateTime.Now);
                        this.count++;
                        try
                        {
                            // distActiveConnection is locked separately from the pool, and
                            // DeleteActiveMQSesstion takes the same lock.
                            Monitor.Enter(distActiveConnection);
                            this.distActiveConnection.Add(this.count, objActiveconnections);
                            Monitor.Exit(distActiveConnection);
                            // The key names the OMS.SURV.RES topic with the General tag; the first
                            // listener registered there receives the new count value.
                            omsTopic = new OMSTopic("OMS.SURV.RES");
                            omsTopic.setLoginID("General");

                            if (this.subscriberTopicRegistry != null)
                            {
                                ArrayList lstOMSListner = (ArrayList)this.subscriberTopicRegistry[omsTopic];

                                if (lstOMSListner != null && lstOMSListner.Count > 0)
                                {
                                    OMSMessageListener omsMessageListener = (OMSMessageListener)lstOMSListner[0];

                                    omsMessageListener.OnUpdatedActiveConnection(this.count);
                                }
                            }
                        }
                        catch (Exception e)
                        {
                            // On error the lock on distActiveConnection is released if held, and a
                            // failure of that release is ignored.
                            Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter on updating dictonary distActiveConnection:" + e.Message + ", Stack Trace:" + e.StackTrace);
                            try
                            {
                                Monitor.Exit(distActiveConnection);
                            }
                            catch
                            {
                            }
                        }
                    }

                    // The pool lock is released before the producer is closed, so closing the
                    // producer does not hold up other requesters.
                    Monitor.Exit(SessionQueue);
                    producer.Close();
                }
                catch (NMSException e)
                {
                    Console.Write(e.Message);
                    Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter:" + e.Message + ", Stack Trace:" + e.StackTrace);
                    try
                    {
                        Monitor.Exit(SessionQueue);
                        activeMqManager = null;
                        producer.Close();
                    }
                    catch (Exception ex)
                    {
                        Logger.WriteLog("Error  :Exception in unlocking SessionQueue in requestReply() FrontEndAMQTransporter:" + ex.Message + ", Stack Trace:" + e.StackTrace);
                    }
                    throw e;
                }
            }
        }

        private void AmqConsumer_Listener(IMessage message)
        {
            // Contains matches a substring, so a ListenSubjet of "OMS.REPLY.U1" also passes
            // "OMS.REPLY.U10". The destination is cast to ITopic, which the reply topics created
            // by this class satisfy.
            if (((ITopic)(message.NMSDestination)).TopicName.Contains(ListenSubjet))
            {
                onMessage(message);
            }
        }

        public void DeleteActiveMQSesstion(int ID)
        {
            // The whole check-close-remove sequence runs under the dictionary lock. An unknown ID
            // does nothing, and the entry is removed even when closing its holder throws.
            Monitor.Enter(distActiveConnection);
            if (this.distActiveConnection.ContainsKey(ID))
            {
                try
                {
                    Activeconnections activeConnection = this.distActiveConnection[ID];
                    ActiveMqManager activeMqManager = (ActiveMqManager)activeConnection.getConnection();
                    Logger.WriteLog("Removing time out activeMQ sessions");
                    if (activeMqManager != null)
                    {
                        activeMqManager.Close();
                        activeMqManager = null;
                    }
                    this.distActiveConnection.Remove(ID);
                }
                catch (Exception e)
                {
                    Logger.WriteLog("Error  :Exception in Closing ActiveMQ connection :" + e.Message + ", Stack Trace:" + e.StackTrace);
                    this.distActiveConnection.Remove(ID);
                }
            }
            Monitor.Exit(distActiveConnection);
        }

        /// <summary>
        /// Activemq Request Replay
        /// </summary>
        /// <param name="objRequestProperties"></param>
        /// <param name="timeoutInMillis"></param>
        /// <returns></returns>
        public MessageMap requestReply(MessageMap objRequestProperties, long timeoutInMillis)
        {
            // The map-message form of request/reply: same pool and monitor handshake as the OMSDTO
            // overload, but it can target a queue, a topic or an explicit reply destination, and
            // it waits only when EnableReply is set.
            IMessageProducer producer = null;
            Boolean isException = false;
            IDestination responseQueue = null;
            ActiveMqManager activeMqManager = null;
            ISession session = null;

            try
            {
                // Same take-or-build pool step as the OMSDTO overload. Here the reply topic, if
                // not yet created, is named from ListenSubjet with the "OMS.REPLY." prefix.
                Monitor.Enter(SessionQueue);

                if (SessionQueue.Count == 0)
                {
                    activeMqManager = new ActiveMqManager();
                    activeMqManager.SetGetAmqSession = connection.CreateSession();
                    if (SenidingQueue == null)
                    {
                        SenidingQueue = activeMqManager.SetGetAmqSession.GetTopic("OMS.REPLY." + ListenSubjet);
                    }

                    activeMqManager.AmqConsumer = activeMqManager.SetGetAmqSession.CreateConsumer(SenidingQueue);
                    activeMqManager.AmqConsumer.Listener += new MessageListener(AmqConsumer_Listener);
                    SessionQueue.Enqueue(activeMqManager);
                }

                activeMqManager = (ActiveMqManager)(SessionQueue.Dequeue());
                Monitor.Exit(SessionQueue);
            }
            catch (Exception e)
            {
                isException = true;
                Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + e.Message + ", Stack Trace:" + e.StackTrace);
                try
                {
                    Monitor.Exit(SessionQueue);
                }
                catch
                {
                }
                throw e;
            }

            OMSMessagingAPI.Util.AMQMessageOMSDTOMapper messageMapper = OMSMessagingAPI.Util.AMQMessageOMSDTOMapper.getInstance();
            session = activeMqManager.SetGetAmqSession;
            IMapMessage objActiveMQMapMessage = session.CreateMapMessage();
            // The singleton mapper copies the request properties into the map message passed by
            // reference.
            messageMapper.SetActiveMqAdminMessage(objRequestProperties, ref objActiveMQMapMessage);
            IMessage response = null;
            // Every path below overwrites this with SenidingQueue before it becomes NMSReplyTo.
            responseQueue = activeMqManager.AmqTemporaryQueue;
            try
            {
                Object monitor = new Object();
                // For example, SetOmsTopc "ADM.REQ" with order ID "77" gives "ADM.REQ77", which is
                // the key waited on below.
                String correlationID = objRequestProperties.SetOmsTopc + OMSMessagingAPI.Util.CommonUtil.GetOrderId();
                try
                {
                    Monitor.Enter(monitor);
                    this.correlationID = correlationID;
                    String omsTopics = objRequestProperties.SetOmsTopc;//Request Destination

                    IDestination destination;
                    // SetGetQueueTopic picks a queue destination; otherwise the same name is used
                    // as a topic.
                    if (objRequestProperties.SetGetQueueTopic)
                    {
                        destination = activeMqManager.SetGetAmqSession.GetQueue(omsTopics);
                        responseQueue = SenidingQueue;

                        objActiveMQMapMessage.NMSCorrelationID = this.correlationID;
                    }
                    else
                    {
                        destination = activeMqManager.SetGetAmqSession.GetTopic(omsTopics);
                        objActiveMQMapMessage.NMSCorrelationID = this.correlationID;
                    }

                    // An explicit reply destination overrides the target and sets the outgoing
                    // correlation ID to SetGetmisc1, while the registry entry still uses the
                    // locally built ID.
                    if (objRequestProperties.SetGetReplyDestnation != null)
                    {
                        destination = (IDestination)objRequestProperties.SetGetReplyDestnation;
                        objActiveMQMapMessage.NMSCorrelationID = objRequestProperties.SetGetmisc1;
                    }

                    responseQueue = SenidingQueue;

                    producer = session.CreateProducer(destination);
                    // Registered before Send, with the monitor already held, as in the OMSDTO
                    // overload.
                    lock (subscriberRegistry)
                    {
                        subscriberRegistry.Add(correlationID, monitor);
                    }
                    objActiveMQMapMessage.NMSReplyTo = responseQueue;
                    producer.DeliveryMode = MsgDeliveryMode.NonPersistent;
                    producer.Send(objActiveMQMapMessage);

                    // Without EnableReply the method returns null at once, after removing its
                    // registry entry and releasing the monitor.
                    if (objRequestProperties.EnableReply)
                    {
                        // Same int narrowing as the OMSDTO overload: values beyond int range give
                        // 0 and -1 waits without limit.
                        int timeout = 0;
                        int.TryParse(timeoutInMillis.ToString(), out timeout);
                        try
                        {
                            Monitor.Wait(monitor, timeout);
                        }
                        catch (ThreadInterruptedException)
                        { }
                        Object entry;
                        lock (subscriberRegistry)
                        {
                            // If no reply came, the entry is still the monitor object, so the cast
                            // below throws InvalidCastException, which the inner catch reports as
                            // a FrontEndException.
                            entry = subscriberRegistry[correlationID];
                            subscriberRegistry.Remove(correlationID);
                        }
                        response = (IMessage)entry;
                        // The reply map message is converted back into a MessageMap by the same
                        // mapper.
                        MessageMap obmessageMap = messageMapper.SetActiveMqAdminResponce((IMapMessage)response);
                        try
                        {
                            Monitor.Exit(monitor);
                        }
                        catch
                        { }
                        return obmessageMap;
                    }
                    lock (subscriberRegistry)
                    {
                        subscriberRegistry.Remove(correlationID);
                    }
                    Monitor.Exit(monitor);
                    return null;
                }
                catch (InvalidCastException jmsex)
                {
                    try
                    {
                        Monitor.Exit(monitor);
                    }
                    catch
                    { }
                    isException = true;
                    Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter:" + jmsex.Message + ", Stack Trace:" + jmsex.StackTrace);
                    throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), jmsex.Message);
                }
            }
            catch (NMSException nmsex)
            {
                // Each handler sets isException so the finally closes the holder. NMS errors are
                // wrapped, and the other exceptions are rethrown.
                isException = true;
                Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + nmsex.Message + ", Stack Trace:" + nmsex.StackTrace);
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), nmsex.Message);
            }
            catch (OMSSerializerException omsSerializerException)
            {
                isException = true;
                Logger.WriteLog("Error  :OMSSerializerException in requestReply() for Surveillance Updations:" + omsSerializerException.Message + ", Stack Trace:" + omsSerializerException.StackTrace);
                throw omsSerializerException;
            }
            catch (ThreadInterruptedException thinterex)
            {
                isException = true;
                Logger.WriteLog("Error  :ThreadInterruptedException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + thinterex.Message + ", Stack Trace:" + thinterex.StackTrace);
                throw thinterex;
            }
            catch (Exception ex)
            {
                isException = true;
                Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                throw ex;
            }
            finally
            {

                try
                {
                    Monitor.Enter(SessionQueue);
                    // Unlike the OMSDTO overload there is no parking: the holder is pooled when
                    // the call succeeded and fewer than three are queued, and closed otherwise.
                    // Cleanup NMS errors are logged and not rethrown.
                    if (SessionQueue.Count < 3 && !isException)
                    {
                        SessionQueue.Enqueue(activeMqManager);
                    }
                    else
                    {
                        activeMqManager.Close();
                        activeMqManager = null;
                    }

                    Monitor.Exit(SessionQueue);
                    producer.Close();
                }
                catch (NMSException e)
                {
                    Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + e.Message + ", Stack Trace:" + e.StackTrace);
                    Console.Write(e.Message);
                }
            }
        }

        public int subscribe(OMSTopic omsTopic, OMSTopic authTopic, OMSMessageListener omsMessageListener)
        {
            // One session serves all five consumers and stays open, since closing it would stop
            // their delivery.
            ISession session = connection.CreateSession();
            try
            {
                // The query must hold LoginID, UserCode, Rms, RmsStatus and General; a missing key
                // makes ToString throw, and the catches turn that into a FrontEndException.
                Hashtable hashOMSTopic = omsTopic.getQuery();
                String loginTopicName = hashOMSTopic["LoginID"].ToString();
                // The tags set here (loginid, risk, Rms, RmsStatus, General) are the same tags
                // OnMessageReceived puts on the keys it rebuilds for lookup.
                omsTopic.setTopicName(loginTopicName);
                omsTopic.setLoginID("loginid");
                String riskTopicName = hashOMSTopic["UserCode"].ToString();
                OMSTopic riskTopic = new OMSTopic(riskTopicName);
                riskTopic.setTopicName(riskTopicName);
                riskTopic.setLoginID("risk");
                String rmsTopicName = hashOMSTopic["Rms"].ToString();
                OMSTopic rmsTopic = new OMSTopic(rmsTopicName);
                rmsTopic.setTopicName(rmsTopicName);
                rmsTopic.setLoginID("Rms");
                String rmsStaustopicName = hashOMSTopic["RmsStatus"].ToString();
                OMSTopic rmsStatusTopic = new OMSTopic(rmsStaustopicName);
                rmsStatusTopic.setTopicName(rmsStaustopicName);
                rmsStatusTopic.setLoginID("RmsStatus");

                String generalTopicName = hashOMSTopic["General"].ToString();
                OMSTopic generalTopic = new OMSTopic(generalTopicName);
                generalTopic.setTopicName(generalTopicName);
                generalTopic.setLoginID("General");

                try
                {
                    // The login topic's consumer delivers to OnMessageReceived, like the four
                    // below.
                    destination = session.GetTopic(omsTopic.getTopicName());
                    listener = session.CreateConsumer(destination);

                    listener.Listener += new MessageListener(OnMessageReceived);

                    // Adds the listener to the topic's list in subscriberTopicRegistry, starting a
                    // new list when the check fails. Hashtable.Add throws on a key already
                    // present, which ends the subscription with a FrontEndException.
                    if (subscriberTopicRegistry.ContainsKey(omsTopic.getTopicName()))
                    {
                        ((ArrayList)this.subscriberTopicRegistry[omsTopic]).Add(omsMessageListener);
                    }
                    else
                    {
                        ArrayList omsMessageLst = new ArrayList();
                        omsMessageLst.Add(omsMessageListener);
                        this.subscriberTopicRegistry.Add(omsTopic, omsMessageLst);
                    }                    

                    // Risk topic from UserCode, registered with the same pattern.
                    destination = session.GetTopic(riskTopic.getTopicName());
                    riskListener = session.CreateConsumer(destination);
                    riskListener.Listener += new MessageListener(OnMessageReceived);

                    if (subscriberTopicRegistry.ContainsKey(riskTopic.getTopicName()))
                    {
                        ((ArrayList)this.subscriberTopicRegistry[riskTopic]).Add(omsMessageListener);
                    }
                    else
                    {
                        ArrayList omsMessageLst = new ArrayList();
                        omsMessageLst.Add(omsMessageListener);
                        this.subscriberTopicRegistry.Add(riskTopic, omsMessageLst);
                    }                    

                    // Rms topic, registered with the same pattern.
                    destination = session.GetTopic(rmsTopic.getTopicName());
                    rmsListener = session.CreateConsumer(destination);
                    rmsListener.Listener += new MessageListener(OnMessageReceived);

                    if (subscriberTopicRegistry.ContainsKey(rmsTopic.getTopicName()))
                    {
                        ((ArrayList)this.subscriberTopicRegistry[rmsTopic]).Add(omsMessageListener);
                    }
                    else
                    {
                        ArrayList omsMessageLst = new ArrayList();
                        omsMessageLst.Add(omsMessageListener);
                        this.subscriberTopicRegistry.Add(rmsTopic, omsMessageLst);
                    }                    


                    // RmsStatus topic, registered with the same pattern.
                    destination = session.GetTopic(rmsStatusTopic.getTopicName());
                    rmsstatusListener = session.CreateConsumer(destination);
                    rmsstatusListener.Listener += new MessageListener(OnMessageReceived);

                    if (subscriberTopicRegistry.ContainsKey(rmsStatusTopic.getTopicName()))
                    {
                        ((ArrayList)this.subscriberTopicRegistry[rmsStatusTopic]).Add(omsMessageListener);
                    }
                    else
                    {
                        ArrayList omsMessageLst = new ArrayList();
                        omsMessageLst.Add(omsMessageListener);
                        this.subscriberTopicRegistry.Add(rmsStatusTopic, omsMessageLst);
                    }
                  

                    // General topic, registered with the same pattern. OnMessageReceived's
                    // General-tagged lookups expect listeners registered under topic names such as
                    // OMS.SURV.RES, FLIP.COMMON.MSG, FLIP.WARN.> and RMS.CLIENTMARGIN.PUB.
                    destination = session.GetTopic(generalTopic.getTopicName());
                    generalListener = session.CreateConsumer(destination);
                    generalListener.Listener += new MessageListener(OnMessageReceived);

                    if (subscriberTopicRegistry.ContainsKey(generalTopic.getTopicName()))
                    {
                        ((ArrayList)this.subscriberTopicRegistry[generalTopic]).Add(omsMessageListener);
                    }
                    else
                    {
                        ArrayList omsMessageLst = new ArrayList();
                        omsMessageLst.Add(omsMessageListener);
                        this.subscriberTopicRegistry.Add(generalTopic, omsMessageLst);
                    }

                    // Success returns 1; every failure path throws instead of returning a code.
                    return 1;
                }
                catch (Exception jmsException)
                {
                    Logger.WriteLog("Error  :Exception in subscribe():" + jmsException.Message + ", Stack Trace:" + jmsException.StackTrace);
                    throw new FrontEndException("Subscription Method Error" + jmsException.Message);
                }
            }

            catch (Exception gex)
            {
                Logger.WriteLog("Error  :Exception in subscribe():" + gex.Message + ", Stack Trace:" + gex.StackTrace);
                throw new FrontEndException("Subscription Method Error" + gex.Message);
            }
        }

        public IDestination getReplyDestination(ISession session)
        {
            IDestination replyDestination = null;
            if (replyDestination == null)
            {
                try
                {
                    // A temporary topic from the given session; on an NMS error the error is
                    // logged and null is returned.
                    replyDestination = session.CreateTemporaryTopic();
                }
                catch (NMSException ex)
                {
                    Logger.WriteLog("Error  :NMSException in getReplyDestination():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                    Console.Write(ex.Message);
                }
            }
            return replyDestination;
        }

        //Implements the Transporter.publish() method
        public void publish(String topicName, OMSDTO omsDTO)
        {
        }

        //Implements the Transporter.unSubscribe() method
        public int unSubscribe(OMSTopic omsTopic, OMSMessageListener omsMessageListener)
        {
            try
            {
                    // An unregistered topic skips everything and returns 0.
                    if (this.subscriberTopicRegistry.ContainsKey(omsTopic))
                    {
                        ArrayList omsListnerSubscribers = (ArrayList)this.subscriberTopicRegistry[omsTopic];
                        int index = -1;
                        foreach (OMSMessageListener cached_item in omsListnerSubscribers)
                        {
                            index++;
                            if (cached_item == omsMessageListener)
                            {
                                break;
                            }
                        }
                        omsListnerSubscribers.Remove(index);
                        // From here the call tears everything down: all topic registrations, every
                        // holder queued in the static pool, and the connection.
                        this.subscriberTopicRegistry.Clear();
                        Monitor.Enter(SessionQueue);
                        if (FrontEndAMQTransporter.SessionQueue.Count > 0)
                        {
                            // Holders are closed but left in the queue; init and the resume
                            // handler are the places that clear it.
                            foreach ( ActiveMqManager SessionQueue1 in FrontEndAMQTransporter.SessionQueue)
                            {
                                try
                                {
                                    SessionQueue1.Close();
                                }
                                catch (Exception e)
                                {
                                    Logger.WriteLog("Error  :in unSubscribe() in logout:" + e.Message + ", Stack Trace:" + e.StackTrace);
                                    Monitor.Exit(SessionQueue);
                                }

                            }
                        }
                        Monitor.Exit(SessionQueue);
                        if (connection != null)
                            connection.Close();
                        // Returns 1 after teardown; any exception is logged and turns into a
                        // return of 0.
                        return 1;
                }
            }
            catch (Exception ex) { Logger.WriteLog("Exception in OMSUnsuscribe in OMS logout:" + ex.Message); }
              
          return 0;
        }

        public void OnMessageReceived(IMessage message)
        {
            try
            {
                // GetType equality matches plain ActiveMQMessage only, not its subclasses such as
                // map messages. These go to the first listener under the FLIP.WARN.> key with the
                // General tag.
                if (message.GetType() == typeof(ActiveMQMessage) && (((ITopic)(message.NMSDestination)).TopicName.Contains("FLIP.WARN.")))
                {
                    omsTopic = new OMSTopic("FLIP.WARN.>");
                    omsTopic.setLoginID("General");
                    ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                    // As in every branch below, only the first listener in the list is called. A
                    // key that is not registered gives a null list, and the index throws into the
                    // catch at the bottom.
                    OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                    omsMessageListener.RMSStatusUpdation(message);

                    return;
                }

               
                // Map messages are routed by topic name first and then by properties; a map
                // message that matches no branch falls through to the bytes handling below.
                if (message.GetType() == typeof(ActiveMQMapMessage))
                {
                    AMQMessageOMSDTOMapper messagedecoder = AMQMessageOMSDTOMapper.getInstance();
                    ActiveMQMapMessage objActiveMQMapMessage;
                    objActiveMQMapMessage = (ActiveMQMapMessage)message;

                    if (((ITopic)(message.NMSDestination)).TopicName.Contains("OMS.SURV.RES"))
                    {
                        Hashtable htblUMDto = new Hashtable();
                        // USERADMINMESSAGE is decoded into a DTO and sent to the listener keyed by
                        // the message's own topic name with the General tag.
                        if (((ActiveMQMapMessage)message).Properties.GetString("MESSAGETYPE") == "USERADMINMESSAGE")
                        {
                            OMSDTO omsDTO = messagedecoder.GetGeneralMessage((ActiveMQMapMessage)message);
                            omsTopic = new OMSTopic(((ITopic)(message.NMSDestination)).TopicName);

                            omsTopic.setLoginID("General");

                            ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                            OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);

                            omsMessageListener.OnRmsMessageReceived(omsDTO);

                            return;

                        }
                        else if (((ActiveMQMapMessage)message).Properties.GetString("MESSAGETYPE") == "CREDITREQUEST")
                        {
                           // NUL characters become spaces and are trimmed, so a value like "x\0\0"
                           // compares as "x". The result picks between the getCRResponse and
                           // getHNIResponse decoders.
                           if (((ActiveMQMapMessage)message).Properties.GetString("D").Replace('\0',' ').TrimEnd().Equals("21"))
                            htblUMDto = messagedecoder.getCRResponse((ActiveMQMapMessage)message);
                           else
                                htblUMDto = messagedecoder.getHNIResponse((ActiveMQMapMessage)message);

                            // Key from the EnteringUserCode field with the risk tag, e.g. code
                            // "U1" gives "OMS.SURV.RESU1".
                            omsTopic = new OMSTopic("OMS.SURV.RES" + htblUMDto["EnteringUserCode"].ToString());
                            omsTopic.setLoginID("risk");

                            ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                            OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                            omsMessageListener.OnCRMessageReceived(htblUMDto);
                            return;

                        }

                        else if (((ActiveMQMapMessage)message).Properties.GetString("MessageType") == "BPUPD")
                        {

                            // This branch reads a property named MessageType, not MESSAGETYPE as
                            // the two checks above do. The raw message goes to BPUpdation.
                            omsTopic = new OMSTopic(((ITopic)(message.NMSDestination)).TopicName);

                            omsTopic.setLoginID("General");

                            ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                            OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                            omsMessageListener.BPUpdation(message);

                            return;
                        }
                    }
                    //*** Client Margin Violation
                   
                    if (((ITopic)(message.NMSDestination)).TopicName.Contains("RMS.CLIENTMARGIN.PUB"))
                    {

                        // Client-margin messages go raw to the first listener under the fixed
                        // RMS.CLIENTMARGIN.PUB key.
                        omsTopic = new OMSTopic("RMS.CLIENTMARGIN.PUB");

                        omsTopic.setLoginID("General");

                        ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                        OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                        omsMessageListener.MarginViolationUPDATION(message);

                        return;

                    }
                    
                    //*** RMS Warning
                    if (((ITopic)(message.NMSDestination)).TopicName.Contains("FLIP.WARN."))
                    {
                        // Map messages on a FLIP.WARN. topic reach the same listener as the
                        // plain-message case at the top.
                        omsTopic = new OMSTopic("FLIP.WARN.>");
                        omsTopic.setLoginID("General");
                        ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                        OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                        omsMessageListener.RMSStatusUpdation(message);

                        return;
                    }

                    else if (((ITopic)(message.NMSDestination)).TopicName.Contains("OMS.WARN.RMS"))
                    {

                        // Map messages on OMS.WARN.RMS are decoded into a DTO and sent to the
                        // listener keyed by the exact topic name with the General tag.
                        OMSDTO omsDTO = messagedecoder.GetGeneralMessage((ActiveMQMapMessage)message);
                        omsTopic = new OMSTopic(((ITopic)(message.NMSDestination)).TopicName);

                        omsTopic.setLoginID("General");
                        ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                        OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                        omsMessageListener.OnRmsMessageReceived(omsDTO);

                        return;

                    }

                    // Property D is normalized as above and compared with a fixed code. A map
                    // message without D makes GetString return null, the Replace call throws, and
                    // the message ends in the catch at the bottom.
                    if (((ActiveMQMapMessage)message).Properties.GetString("D").Replace('\0', ' ').TrimEnd().Equals("1"))
                    {

                        if (((ActiveMQMapMessage)message).Properties.GetString("MESSAGETYPE") != null)
                        {

                            // Margin-violation and square-off messages go raw to RMSUPDATION;
                            // other messages with this code are decoded and sent to
                            // OnMessageReceived on the same FLIP.COMMON.MSG listener.
                            if (((ActiveMQMapMessage)message).Properties.GetString("MESSAGETYPE") == "MARGINVOILATION" || ((ActiveMQMapMessage)message).Properties.GetString("MESSAGETYPE") == "SQUAREOFF")
                            {

                                omsTopic = new OMSTopic("FLIP.COMMON.MSG");

                                omsTopic.setLoginID("General");

                                ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                                OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                                omsMessageListener.RMSUPDATION(message);
                                
                                return;
                            }
                        }
                        OMSDTO omsDTO = messagedecoder.GetGeneralMessage((ActiveMQMapMessage)message);

                        omsTopic = new OMSTopic("FLIP.COMMON.MSG");

                        omsTopic.setLoginID("General");

                        ArrayList lstOMSListner1 = (ArrayList)subscriberTopicRegistry[omsTopic];
                        OMSMessageListener omsMessageListener1 = (OMSMessageListener)(lstOMSListner1[0]);
                        omsMessageListener1.OnMessageReceived(omsDTO);

                        return;

                    }
                }

                // Anything not handled above is treated as a bytes message; a map message that
                // fell through all the branches fails this cast.
                IBytesMessage bytesMessage = (IBytesMessage)message;

                OMSFEDictionary fedict = OMSFEDictionary.getInstance();
                byte[] responseByteMessage = new byte[(int)bytesMessage.BodyLength];

                bytesMessage.ReadBytes(responseByteMessage);

                OMSSerializer omsSerializer = new OMSSerializer();

                OMSMessageMapper messageMapper = new OMSMessageMapper();

                // With encoding off, the array stays all nulls and is mapped as it is.
                Object[] mapMessege = new Object[OMSFEDictionary.FE_DICTIONARY_LENGTH];

                if (this.encode)
                {
                    mapMessege = omsSerializer.decodeToMap(responseByteMessage);
                }

                OMSDTO omsDTO1 = messageMapper.mapToDTO(mapMessege);

                String messageSubject = ((ITopic)(bytesMessage.NMSDestination)).TopicName;

                // Bytes messages on OMS.WARN.RMS use the Rms tag; all other bytes messages use the
                // loginid tag.
                if (messageSubject.Contains("OMS.WARN.RMS"))
                {

                    omsTopic = new OMSTopic(messageSubject);

                    omsTopic.setLoginID("Rms");

                    ArrayList lstOMSListner = (ArrayList)subscriberTopicRegistry[omsTopic];
                    OMSMessageListener omsMessageListener = (OMSMessageListener)(lstOMSListner[0]);
                    omsMessageListener.OnRmsMessageReceived(omsDTO1);

                    return;

                }

                omsTopic = new OMSTopic(messageSubject);

                omsTopic.setLoginID("loginid");


                // A bytes message on a topic with no loginid registration is dropped without
                // error.
                if (subscriberTopicRegistry.ContainsKey(omsTopic))
                {
                    ArrayList omsMessageLst = (ArrayList)subscriberTopicRegistry[omsTopic];

                    OMSMessageListener omsMessageListener = (OMSMessageListener)(omsMessageLst[0]);
                    omsMessageListener.OnMessageReceived(omsDTO1);
                }


            }
            catch (Exception e)
            {
                // The error is logged and rethrown as a FrontEndException from inside the
                // consumer's delivery callback.
                Logger.WriteLog("Error  :Exception in OnMessageReceived():" + e.Message + ", Stack Trace:" + e.StackTrace);
                throw new FrontEndException("OnMessageReceived Error" + e.Message);
            }
        }

        //Implements the Transporter.close() method
        public void close()
        {
            // Topic registrations are cleared before the broker calls, so they are gone even if
            // closing fails. The static session pool is not touched here.
            subscriberTopicRegistry.Clear();
            try
            {
                if (this.subscriberConsumer != null)
                {
                    this.subscriberConsumer.Listener += null;
                    this.subscriberConsumer.Close();
                }
                // Closing the connection also ends the sessions and consumers created on it,
                // including the subscription consumers.
                connection.Close();
            }
            catch (NMSException ex)
            {
                Logger.WriteLog("Error  :Exception in close():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                Console.Write(ex.Message);
            }

        }

        public void Dispose()
        {
            try
            {
                // Only the topic registry is cleared; the connection and any pooled holders stay
                // open.
                subscriberTopicRegistry.Clear();
            }
            catch (NMSException ex)
            {
                Logger.WriteLog("Error  :NMSException in Dispose():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                Console.Write(ex.Message);
            }
        }


        /// <summary>
        /// Plain accessors. init uses setDestinationType, setConnectionFactoryName and
        /// getConnectionFactoryName.
        /// </summary>
        public int getDestinationType()
        {
            return destinationType;
        }

        public void setDestinationType(int destinationType)
        {
            this.destinationType = destinationType;
        }

        public String getTopicConnectionFactory()
        {
            return topicConnectionFactoryName;
        }

        public void setTopicConnectionFactory(String topicConnectionFactoryName)
        {
            this.topicConnectionFactoryName = topicConnectionFactoryName;
        }

        public String getTopicName()
        {
            return topicName;
        }

        public void setTopicName(String topicName)
        {
            this.topicName = topicName;
        }

        public String getQueueConnectionFactoryName()
        {
            return queueConnectionFactoryName;
        }

        public void setQueueConnectionFactoryName(String queueConnectionFactoryName)
        {
            this.queueConnectionFactoryName = queueConnectionFactoryName;
        }

        public String getQueueName()
        {
            return queueName;
        }

        public void setQueueName(String queueName)
        {
            this.queueName = queueName;
        }

        public String getConnectionFactoryName()
        {
            return connectionFactoryName;
        }

        public void setConnectionFactoryName(String connectionFactoryName)
        {
            this.connectionFactoryName = connectionFactoryName;
        }

        public String getDestinationName()
        {
            return destinationName;
        }

        public void setDestinationName(String destinationName)
        {
            this.destinationName = destinationName;
        }

        public Boolean isSessionType()
        {
            return sessionType;
        }

        public void setSessionType(Boolean sessionType)
        {
            this.sessionType = sessionType;
        }

        public void request(OMSTopic omsTopic, OMSDTO omsDTO)
        {
            // One-way send with no reply handling: a session is created for this call and closed
            // in the finally, whether the send works or not.
            ISession session = connection.CreateSession();
            try
            {
                string topics = omsTopic.getTopicName();
                // The topic's name is used as a queue name, as in the OMSDTO requestReply.
                IDestination destination = session.GetQueue(topics);
                //Add new Mapper methods here for new requests created
                AMQMessageOMSDTOMapper requestMapper = AMQMessageOMSDTOMapper.getInstance();
                IMapMessage mapMessage = session.CreateMapMessage();
                // A fresh unique ID is stamped before the DTO is mapped into the message.
                omsDTO.setLmUniqueID(CommonUtil.GetOrderId());
                requestMapper.getMessage(omsDTO, mapMessage);
    
                IMessageProducer producer = session.CreateProducer(destination);
                producer.Send(mapMessage);
            }
            catch (Exception ex)
            {
                Logger.WriteLog("Error  :Exception in request():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                throw new FrontEndException("request Error" + ex.Message);
            }
            finally
            {
                session.Close();
            }
        }

        public void request(String topicName, Object objMsg)
        {
        }

        //////connection testing (before login)
        public void TestConnection(OMSConfig config)
        {
            try
            {
                int i = 0;
                int j = 0;
                string urlValue = config.getProviderURL();
                string[] urlSplitArray = urlValue.Split(new char[] { ',' });

                foreach (string url in urlSplitArray)
                {
                    try
                    {
                        j++;
                        urlValue = urlSplitArray[i];
                        // ssl URLs get the same server-name option that init adds.
                        if (urlValue.StartsWith("ssl"))
                        {
                            urlValue = urlValue + "?Transport.serverName=flipultimate";
                        }
                        IConnectionFactory connectionFactory = new ConnectionFactory(new Uri(urlValue));
                        IConnection conn = connectionFactory.CreateConnection();
                        try
                        {
                            // The test connection is closed at once; a failure to close is only
                            // logged and still counts as success.
                            conn.Close();
                        }
                        catch (Exception ex) 
                        {
                            Logger.WriteLog("Error  :Exception in TestConnection():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                        }
                        conn = null;
                        return;
                    }
                    catch (Exception ex) 
                    {
                        Logger.WriteLog("Error  :Exception in TestConnection():" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                        try
                        {
                            if (j < urlSplitArray.Length)
                            {
                                i++;
                                continue;
                            }
                        }
                        catch (Exception exp) { Logger.WriteLog("Error  :Exception in TestConnection():" + exp + ", Stack Trace:" + ex.StackTrace); }
                        throw ex;
                    }
                }
            }
            catch (Exception ex) { Logger.WriteLog("Error  :Exception in TestConnection():" + ex.Message + ", Stack Trace:" + ex.StackTrace); throw ex; }
        }

        //**For IsApi Validation
        public MSGDTO requestReply(string topicName, MSGDTO omsDTO, long timeoutInSeconds, bool isApi)
        {
            // Text-message form of request/reply for MSGDTO. It sends to a topic and waits for a
            // reply only when isApi is true.
            IMessageProducer producer = null;
            Boolean isException = false;
            IDestination responseQueue = null;
            ActiveMqManager activeMqManager = null;
            ISession session = null;

          
                // Monitor.Exit is in a finally, so a failure while building the session still
                // releases SessionQueue.
                Monitor.Enter(SessionQueue);
                try
                {

                // Same take-or-build pool step as the MessageMap overload.
                if (SessionQueue.Count == 0)
                {
                    activeMqManager = new ActiveMqManager();
                    activeMqManager.SetGetAmqSession = connection.CreateSession();
                    if (SenidingQueue == null)
                    {
                        SenidingQueue = activeMqManager.SetGetAmqSession.GetTopic("OMS.REPLY." + ListenSubjet);
                    }

                    activeMqManager.AmqConsumer = activeMqManager.SetGetAmqSession.CreateConsumer(SenidingQueue);
                    activeMqManager.AmqConsumer.Listener += new MessageListener(AmqConsumer_Listener);
                    SessionQueue.Enqueue(activeMqManager);
                }

                activeMqManager = (ActiveMqManager)(SessionQueue.Dequeue());
                }
                finally
                {
                    Monitor.Exit(SessionQueue);
                }

                session = activeMqManager.SetGetAmqSession;
                // The cast expects the session to create ActiveMQ's own text message type, which
                // the mapper then fills.
                ActiveMQTextMessage objActiveMQTextMessage = (ActiveMQTextMessage)session.CreateTextMessage();

                DTOToMessageMapper requestMapper = DTOToMessageMapper.getInstance();
                requestMapper.getMessage(omsDTO, objActiveMQTextMessage);
                IMessage response = null;
                // Overwritten with SenidingQueue below before it is used as the reply address.
                responseQueue = activeMqManager.AmqTemporaryQueue;
                try
                {
                    Object monitor = new Object();
                    // For example, topicName "API.REQ" with order ID "5" gives "API.REQ5", which
                    // is used both on the message and as the registry key.
                    String correlationID = topicName + CommonUtil.GetOrderId();
                    try
                    {

                        String omsTopics = topicName;
                        IDestination destination = activeMqManager.SetGetAmqSession.GetTopic(omsTopics);

                        objActiveMQTextMessage.NMSCorrelationID = correlationID;
                        responseQueue = SenidingQueue;
                        producer = session.CreateProducer(destination);

                        // The monitor is taken before registration and before Send, so an early
                        // reply waits in onMessage until Monitor.Wait releases it.
                        Monitor.Enter(monitor);


                        this.correlationID = correlationID;
                        lock (subscriberRegistry)
                        {
                            subscriberRegistry.Add(this.correlationID, monitor);
                        }
                        objActiveMQTextMessage.NMSReplyTo = responseQueue;

                        producer.DeliveryMode = MsgDeliveryMode.NonPersistent;
                        producer.Send(objActiveMQTextMessage);

                        // When isApi is false no reply is wanted: there is no wait, and null is
                        // returned once the registry entry is removed.
                        if (isApi)
                        {
                            // Monitor.Wait reads the int as milliseconds, so a value of 30 waits
                            // 30 ms; values beyond int range give 0.
                            int timeout = 0;
                            int.TryParse(timeoutInSeconds.ToString(), out timeout);
                            try
                            {
                                Monitor.Wait(monitor, timeout);
                            }
                            catch (ThreadInterruptedException)
                            { }
                        }

                        lock (subscriberRegistry)
                        {
                            // The as cast gives null when the entry is still the monitor, that is,
                            // when no reply arrived.
                            response = subscriberRegistry[correlationID] as IMessage;
                            subscriberRegistry.Remove(correlationID);
                        }
                        AMQMessageOMSDTOMapper requestMapper1 = AMQMessageOMSDTOMapper.getInstance();
                    
                    Monitor.Exit(monitor);
                    // With isApi false, the registry entry has already been removed and null is
                    // returned without mapping.
                    return isApi ? requestMapper1.getMSGDTO(response) : null;
                    }
                    catch (InvalidCastException jmsex)
                    {
                        try
                        {
                            Monitor.Exit(monitor);
                        }
                        catch
                        { }
                        isException = true;
                        Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter:" + jmsex.Message + ", Stack Trace:" + jmsex.StackTrace);
                        throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), jmsex.Message);
                    }
                }
                catch (NMSException nmsex)
                {
                    // Each handler sets isException so the finally closes the holder. NMS errors
                    // are wrapped, and the other exceptions are rethrown.
                    isException = true;
                    Logger.WriteLog("Error  :NMSException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + nmsex.Message + ", Stack Trace:" + nmsex.StackTrace);
                    throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.FRONT_END_JMS_EXCEPTION), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), nmsex.Message);
                }
                catch (OMSSerializerException omsSerializerException)
                {
                    isException = true;
                    Logger.WriteLog("Error  :OMSSerializerException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + omsSerializerException.Message + ", Stack Trace:" + omsSerializerException.StackTrace);
                    throw omsSerializerException;
                }
                catch (ThreadInterruptedException thinterex)
                {
                    isException = true;
                    Logger.WriteLog("Error  :ThreadInterruptedException in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + thinterex.Message + ", Stack Trace:" + thinterex.StackTrace);
                    throw thinterex;
                }
                catch (Exception ex)
                {
                    isException = true;
                    Logger.WriteLog("Error  :Exception in requestReply() FrontEndAMQTransporter for Surveillance Updations:" + ex.Message + ", Stack Trace:" + ex.StackTrace);
                    throw ex;
                }
                finally
                {
                    try
                    {
                        Monitor.Enter(SessionQueue);
                        // The holder is pooled only when the call succeeded and fewer than three
                        // are queued; otherwise it is closed. Cleanup NMS errors are logged and
                        // not rethrown.
                        if (SessionQueue.Count < 3 && !isException)
                        {
                            SessionQueue.Enqueue(activeMqManager);
                        }
                        else
                        {
                            activeMqManager.Close();
                            activeMqManager = null;
                        }

                        Monitor.Exit(SessionQueue);
                        producer.Close();
                    }
                    catch (NMSException e)
                    {
                        Logger.WriteLog("Error  :NMSException in requestReply() in FrontEndAMQTransporter for Surveillance Updations:" + e.Message + ", Stack Trace:" + e.StackTrace);
                        Console.Write(e.Message);
                    }
                }
        }
    }
}
