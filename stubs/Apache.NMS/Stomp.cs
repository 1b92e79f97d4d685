// Stand-in for the Apache.NMS.ActiveMQ client: ConnectionFactory, connection, session,
// producer and consumer, talking STOMP 1.1 to the local ActiveMQ broker (stubs/activemq,
// port 61613). The URL forms the code builds all reach it: "tcp://h:p", "ssl://h:p" (plain
// STOMP, no TLS) and "failover:(uri,uri...)?timeout=ms" (tried in turn; reconnects and raises
// the interrupted/resumed events). A message travels as a STOMP bytes body in the format of
// MessageCodec below, so its class, typed properties, nested maps, byte[] values, reply-to and
// correlation ID survive the trip; frames from other STOMP clients read as text/bytes messages.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Apache.NMS.ActiveMQ.Commands;

namespace Apache.NMS.ActiveMQ
{
    public class ConnectionFactory : IConnectionFactory
    {
        private readonly List<Uri> brokers = new List<Uri>();
        private readonly bool failover;
        private readonly int timeout = -1;

        public ConnectionFactory(Uri brokerUri)
        {
            string text = brokerUri.OriginalString.Trim();
            if (text.StartsWith("failover:", StringComparison.OrdinalIgnoreCase))
            {
                failover = true;
                text = text.Substring("failover:".Length);
                string options = "";
                if (text.StartsWith("("))
                {
                    int close = text.LastIndexOf(')');
                    options = text.Substring(close + 1);
                    text = text.Substring(1, close - 1);
                }
                // Only the timeout option is read, and the listed URIs are tried in the order
                // given. Any other failover option (for example maxReconnectAttempts or randomize)
                // is ignored here, whereas the ActiveMQ failover transport honours them.
                foreach (string option in options.TrimStart('?').Split('&'))
                    if (option.StartsWith("timeout=", StringComparison.OrdinalIgnoreCase))
                        timeout = int.Parse(option.Substring("timeout=".Length), CultureInfo.InvariantCulture);
            }
            foreach (string one in text.Split(','))
                if (one.Trim().Length > 0)
                    brokers.Add(new Uri(one.Trim()));
        }

        public IConnection CreateConnection()
        {
            Connection connection = new Connection(brokers, failover, timeout);
            connection.Open();
            return connection;
        }
    }

    internal class StompFrame
    {
        public string Command;
        public Dictionary<string, string> Headers = new Dictionary<string, string>();
        public byte[] Body = new byte[0];

        public string Header(string name)
        {
            string value;
            return Headers.TryGetValue(name, out value) ? value : null;
        }

        private static string Escape(string s)
        {
            return s.Replace("\\", "\\\\").Replace("\n", "\\n").Replace(":", "\\c");
        }

        private static string Unescape(string s)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '\\' && i + 1 < s.Length)
                {
                    char c = s[++i];
                    sb.Append(c == 'n' ? '\n' : c == 'c' ? ':' : c == 'r' ? '\r' : c);
                }
                else sb.Append(s[i]);
            }
            return sb.ToString();
        }

        public void Write(Stream stream)
        {
            MemoryStream ms = new MemoryStream();
            StringBuilder head = new StringBuilder(Command).Append('\n');
            foreach (KeyValuePair<string, string> h in Headers)
                head.Append(Escape(h.Key)).Append(':').Append(Escape(h.Value)).Append('\n');
            if (Body.Length > 0)
                head.Append("content-length:").Append(Body.Length).Append('\n');
            head.Append('\n');
            byte[] headBytes = Encoding.UTF8.GetBytes(head.ToString());
            ms.Write(headBytes, 0, headBytes.Length);
            ms.Write(Body, 0, Body.Length);
            ms.WriteByte(0);
            stream.Write(ms.GetBuffer(), 0, (int)ms.Length);
            stream.Flush();
        }

        private static string ReadLine(Stream stream)
        {
            MemoryStream line = new MemoryStream();
            while (true)
            {
                int b = stream.ReadByte();
                if (b < 0) throw new IOException("Broker closed the connection");
                if (b == '\n') break;
                line.WriteByte((byte)b);
            }
            return Encoding.UTF8.GetString(line.ToArray()).TrimEnd('\r');
        }

        public static StompFrame Read(Stream stream)
        {
            StompFrame frame = new StompFrame();
            do { frame.Command = ReadLine(stream); } while (frame.Command.Length == 0);
            string line;
            while ((line = ReadLine(stream)).Length > 0)
            {
                int colon = line.IndexOf(':');
                string key = Unescape(line.Substring(0, colon));
                if (!frame.Headers.ContainsKey(key))
                    frame.Headers[key] = Unescape(line.Substring(colon + 1));
            }
            string length = frame.Header("content-length");
            if (length != null)
            {
                frame.Body = new byte[int.Parse(length, CultureInfo.InvariantCulture)];
                int read = 0;
                while (read < frame.Body.Length)
                {
                    int n = stream.Read(frame.Body, read, frame.Body.Length - read);
                    if (n <= 0) throw new IOException("Broker closed the connection");
                    read += n;
                }
                stream.ReadByte();
            }
            else
            {
                MemoryStream body = new MemoryStream();
                int b;
                while ((b = stream.ReadByte()) > 0) body.WriteByte((byte)b);
                if (b < 0) throw new IOException("Broker closed the connection");
                frame.Body = body.ToArray();
            }
            return frame;
        }
    }

    /// <summary>Body format of a message sent by this client (both ends are this stand-in).</summary>
    internal static class MessageCodec
    {
        private static readonly byte[] Magic = Encoding.ASCII.GetBytes("NMS1");

        public static byte[] Encode(ActiveMQMessage message)
        {
            MemoryStream ms = new MemoryStream();
            BinaryWriter w = new BinaryWriter(ms, Encoding.UTF8);
            w.Write(Magic);
            if (message is ActiveMQMapMessage) w.Write((byte)2);
            else if (message is ActiveMQBytesMessage) w.Write((byte)1);
            else if (message is ActiveMQTextMessage) w.Write((byte)3);
            else w.Write((byte)0);
            WriteString(w, message.NMSCorrelationID);
            ActiveMQDestination replyTo = message.NMSReplyTo as ActiveMQDestination;
            w.Write(replyTo == null ? (byte)0 : replyTo.Kind);
            if (replyTo != null) w.Write(replyTo.PhysicalName);
            WriteMap(w, message.Properties);
            if (message is ActiveMQMapMessage) WriteMap(w, ((ActiveMQMapMessage)message).Body);
            else if (message is ActiveMQBytesMessage)
            {
                byte[] content = ((ActiveMQBytesMessage)message).Content;
                w.Write(content.Length);
                w.Write(content);
            }
            else if (message is ActiveMQTextMessage) WriteString(w, ((ActiveMQTextMessage)message).Text);
            w.Flush();
            return ms.ToArray();
        }

        public static ActiveMQMessage Decode(StompFrame frame)
        {
            byte[] body = frame.Body;
            bool ours = body.Length >= Magic.Length;
            for (int i = 0; ours && i < Magic.Length; i++) ours = body[i] == Magic[i];
            if (!ours)
            {
                // A frame from another STOMP client: text unless it carries a length.
                ActiveMQMessage plain;
                if (frame.Header("content-length") != null)
                    plain = new ActiveMQBytesMessage { Content = body };
                else
                    plain = new ActiveMQTextMessage { Text = Encoding.UTF8.GetString(body) };
                plain.NMSCorrelationID = frame.Header("correlation-id");
                foreach (KeyValuePair<string, string> h in frame.Headers)
                    plain.Properties.SetString(h.Key, h.Value);
                return plain;
            }
            BinaryReader r = new BinaryReader(new MemoryStream(body, Magic.Length, body.Length - Magic.Length), Encoding.UTF8);
            byte kind = r.ReadByte();
            ActiveMQMessage message = kind == 2 ? new ActiveMQMapMessage()
                : kind == 1 ? new ActiveMQBytesMessage()
                : kind == 3 ? (ActiveMQMessage)new ActiveMQTextMessage()
                : new ActiveMQMessage();
            message.NMSCorrelationID = ReadString(r);
            byte replyKind = r.ReadByte();
            if (replyKind != 0) message.NMSReplyTo = ActiveMQDestination.Create(replyKind, r.ReadString());
            ReadMap(r, message.Properties);
            if (kind == 2) ReadMap(r, ((ActiveMQMapMessage)message).Body);
            else if (kind == 1) ((ActiveMQBytesMessage)message).Content = r.ReadBytes(r.ReadInt32());
            else if (kind == 3) ((ActiveMQTextMessage)message).Text = ReadString(r);
            return message;
        }

        private static void WriteString(BinaryWriter w, string s)
        {
            w.Write(s != null);
            if (s != null) w.Write(s);
        }

        private static string ReadString(BinaryReader r)
        {
            return r.ReadBoolean() ? r.ReadString() : null;
        }

        private static void WriteMap(BinaryWriter w, IPrimitiveMap map)
        {
            w.Write(map.Count);
            foreach (object key in map.Keys)
            {
                w.Write(key.ToString());
                WriteValue(w, map[key.ToString()]);
            }
        }

        private static void ReadMap(BinaryReader r, IPrimitiveMap map)
        {
            int count = r.ReadInt32();
            for (int i = 0; i < count; i++)
            {
                string key = r.ReadString();
                map[key] = ReadValue(r);
            }
        }

        private static void WriteValue(BinaryWriter w, object value)
        {
            if (value == null) w.Write((byte)0);
            else if (value is string) { w.Write((byte)1); w.Write((string)value); }
            else if (value is int) { w.Write((byte)2); w.Write((int)value); }
            else if (value is long) { w.Write((byte)3); w.Write((long)value); }
            else if (value is bool) { w.Write((byte)4); w.Write((bool)value); }
            else if (value is double) { w.Write((byte)5); w.Write((double)value); }
            else if (value is byte[]) { w.Write((byte)6); w.Write(((byte[])value).Length); w.Write((byte[])value); }
            else if (value is IDictionary)
            {
                IDictionary map = (IDictionary)value;
                w.Write((byte)7);
                w.Write(map.Count);
                foreach (DictionaryEntry e in map)
                {
                    w.Write(e.Key.ToString());
                    WriteValue(w, e.Value);
                }
            }
            else if (value is float) { w.Write((byte)8); w.Write((float)value); }
            else if (value is short) { w.Write((byte)9); w.Write((short)value); }
            else if (value is byte) { w.Write((byte)10); w.Write((byte)value); }
            else if (value is char) { w.Write((byte)11); w.Write((char)value); }
            else throw new NMSException("Cannot send a value of type " + value.GetType().FullName);
        }

        private static object ReadValue(BinaryReader r)
        {
            switch (r.ReadByte())
            {
                case 0: return null;
                case 1: return r.ReadString();
                case 2: return r.ReadInt32();
                case 3: return r.ReadInt64();
                case 4: return r.ReadBoolean();
                case 5: return r.ReadDouble();
                case 6: return r.ReadBytes(r.ReadInt32());
                case 7:
                    Hashtable map = new Hashtable();
                    int count = r.ReadInt32();
                    for (int i = 0; i < count; i++)
                    {
                        string key = r.ReadString();
                        map[key] = ReadValue(r);
                    }
                    return map;
                case 8: return r.ReadSingle();
                case 9: return r.ReadInt16();
                case 10: return r.ReadByte();
                case 11: return r.ReadChar();
                default: throw new NMSException("Unknown value in message body");
            }
        }
    }

    public class Connection : IConnection
    {
        private readonly List<Uri> brokers;
        private readonly bool failover;
        private readonly int connectTimeout;
        private readonly object writeLock = new object();
        private readonly Dictionary<string, MessageConsumer> subscriptions = new Dictionary<string, MessageConsumer>();
        private readonly Dictionary<string, ManualResetEvent> receipts = new Dictionary<string, ManualResetEvent>();
        private readonly List<Session> sessions = new List<Session>();
        private readonly ManualResetEvent started = new ManualResetEvent(false);
        private TcpClient client;
        private Stream stream;
        private Stream output;
        private Thread reader;
        private volatile bool closed;
        private int nextId;

        public event ConnectionInterruptedListener ConnectionInterruptedListener;
        public event ConnectionResumedListener ConnectionResumedListener;
        public TimeSpan RequestTimeout { get; set; }

        internal Connection(List<Uri> brokers, bool failover, int connectTimeout)
        {
            this.brokers = brokers;
            this.failover = failover;
            this.connectTimeout = connectTimeout;
            RequestTimeout = TimeSpan.FromSeconds(30);
        }

        internal WaitHandle Started { get { return started; } }

        internal string NextId(string prefix)
        {
            return prefix + Interlocked.Increment(ref nextId);
        }

        internal void Open()
        {
            // With no timeout (-1, which is also the case for every plain tcp or ssl URI), the
            // deadline is the current time. Each URI is then tried once before the call throws.
            // With timeout=5000, the list is retried every 200 ms for about five seconds. The
            // ActiveMQ failover transport instead keeps retrying by default.
            DateTime deadline = DateTime.Now.AddMilliseconds(connectTimeout < 0 ? 0 : connectTimeout);
            Exception last = null;
            do
            {
                foreach (Uri broker in brokers)
                {
                    try
                    {
                        Connect(broker);
                        reader = new Thread(ReadLoop) { IsBackground = true, Name = "NMS STOMP reader" };
                        reader.Start(stream);
                        return;
                    }
                    catch (Exception e)
                    {
                        last = e;
                    }
                }
                if (DateTime.Now < deadline) Thread.Sleep(200);
            } while (DateTime.Now < deadline);
            throw new NMSException("Could not connect to broker " + string.Join(",", brokers.ConvertAll(b => b.ToString()).ToArray()) + ": " + (last == null ? "no URI" : last.Message), last);
        }

        private void Connect(Uri broker)
        {
            TcpClient tcp = new TcpClient();
            tcp.NoDelay = true;
            tcp.Connect(broker.Host, broker.Port);
            // Reads go through a buffer of their own; a frame is written in one piece, straight
            // to the socket, so the reader thread and the writers share no buffer.
            Stream s = new BufferedStream(tcp.GetStream());
            StompFrame connect = new StompFrame { Command = "CONNECT" };
            connect.Headers["accept-version"] = "1.1";
            connect.Headers["host"] = broker.Host;
            // Heart-beats are switched off, so a broker that goes silent without closing the
            // socket is never noticed. The ActiveMQ client runs an inactivity monitor that would
            // drop and fail over such a connection.
            connect.Headers["heart-beat"] = "0,0";
            connect.Write(tcp.GetStream());
            StompFrame reply = StompFrame.Read(s);
            if (reply.Command != "CONNECTED")
            {
                tcp.Close();
                throw new NMSException("Broker refused the connection: " + reply.Header("message"));
            }
            client = tcp;
            stream = s;
            output = tcp.GetStream();
        }

        private void ReadLoop(object state)
        {
            Stream s = (Stream)state;
            while (!closed)
            {
                StompFrame frame;
                try
                {
                    frame = StompFrame.Read(s);
                }
                catch (ThreadAbortException)
                {
                    // The program (or its AppDomain) is going away: no reconnect.
                    closed = true;
                    try { client.Close(); } catch (Exception) { }
                    throw;
                }
                catch (Exception)
                {
                    if (!closed) Reconnect();
                    return;
                }
                if (frame.Command == "MESSAGE")
                {
                    MessageConsumer consumer;
                    lock (subscriptions)
                        subscriptions.TryGetValue(frame.Header("subscription") ?? "", out consumer);
                    if (consumer == null) continue;
                    ActiveMQMessage message;
                    try
                    {
                        message = MessageCodec.Decode(frame);
                    }
                    catch (Exception e)
                    {
                        Console.Error.WriteLine("NMS: undecodable message dropped: " + e.Message);
                        continue;
                    }
                    string destination = frame.Header("destination") ?? "";
                    // A message that arrives on a temporary topic or queue gets a plain
                    // ActiveMQTopic or ActiveMQQueue as its destination. A GetType() comparison
                    // with the temporary class therefore fails, unlike in the ActiveMQ client,
                    // which reports the temporary destination itself.
                    if (destination.StartsWith("/topic/")) message.NMSDestination = new ActiveMQTopic(destination.Substring(7));
                    else if (destination.StartsWith("/queue/")) message.NMSDestination = new ActiveMQQueue(destination.Substring(7));
                    consumer.Deliver(message);
                }
                else if (frame.Command == "RECEIPT")
                {
                    ManualResetEvent done;
                    lock (receipts)
                        if (receipts.TryGetValue(frame.Header("receipt-id") ?? "", out done)) done.Set();
                }
                else if (frame.Command == "ERROR")
                {
                    Console.Error.WriteLine("NMS: broker error: " + frame.Header("message") + " " + Encoding.UTF8.GetString(frame.Body));
                }
            }
        }

        // Failover: keep trying the brokers until one answers, then subscribe again.
        private void Reconnect()
        {
            if (!failover)
            {
                closed = true;
                return;
            }
            try { client.Close(); } catch (Exception) { }
            if (ConnectionInterruptedListener != null) ConnectionInterruptedListener();
            while (!closed)
            {
                foreach (Uri broker in brokers)
                {
                    try
                    {
                        Connect(broker);
                        List<MessageConsumer> consumers;
                        lock (subscriptions) consumers = new List<MessageConsumer>(subscriptions.Values);
                        reader = new Thread(ReadLoop) { IsBackground = true, Name = "NMS STOMP reader" };
                        reader.Start(stream);
                        foreach (MessageConsumer consumer in consumers) consumer.Subscribe(false);
                        if (ConnectionResumedListener != null) ConnectionResumedListener();
                        return;
                    }
                    catch (Exception)
                    {
                    }
                }
                Thread.Sleep(1000);
            }
        }

        internal void Send(StompFrame frame, bool waitReceipt)
        {
            ManualResetEvent done = null;
            string receipt = null;
            if (waitReceipt)
            {
                receipt = NextId("r-");
                done = new ManualResetEvent(false);
                frame.Headers["receipt"] = receipt;
                lock (receipts) receipts[receipt] = done;
            }
            try
            {
                lock (writeLock)
                {
                    if (closed || output == null) throw new NMSException("The connection is closed");
                    frame.Write(output);
                }
            }
            catch (IOException e)
            {
                throw new NMSException("Send failed: " + e.Message, e);
            }
            catch (ObjectDisposedException e)
            {
                throw new NMSException("Send failed: " + e.Message, e);
            }
            if (waitReceipt)
            {
                bool ok = done.WaitOne(RequestTimeout > TimeSpan.Zero ? RequestTimeout : TimeSpan.FromSeconds(30));
                lock (receipts) receipts.Remove(receipt);
                if (!ok) throw new NMSException("No receipt from the broker for " + frame.Command);
            }
        }

        internal void AddSubscription(string id, MessageConsumer consumer)
        {
            lock (subscriptions) subscriptions[id] = consumer;
        }

        internal void RemoveSubscription(string id)
        {
            lock (subscriptions) subscriptions.Remove(id);
        }

        public ISession CreateSession()
        {
            if (closed) throw new NMSException("The connection is closed");
            Session session = new Session(this);
            lock (sessions) sessions.Add(session);
            return session;
        }

        internal void SessionClosed(Session session)
        {
            lock (sessions) sessions.Remove(session);
        }

        public void Start() { started.Set(); }

        public void Close()
        {
            if (closed) return;
            List<Session> open;
            lock (sessions) open = new List<Session>(sessions);
            foreach (Session session in open) session.Close();
            try
            {
                Send(new StompFrame { Command = "DISCONNECT" }, false);
            }
            catch (NMSException)
            {
            }
            closed = true;
            started.Set();
            try { client.Close(); } catch (Exception) { }
        }

        public void Dispose() { Close(); }
    }

    public class Session : ISession
    {
        private readonly Connection connection;
        private readonly Queue<KeyValuePair<MessageConsumer, IMessage>> pending = new Queue<KeyValuePair<MessageConsumer, IMessage>>();
        private readonly List<MessageConsumer> consumers = new List<MessageConsumer>();
        private Thread dispatcher;
        private bool closed;

        internal Session(Connection connection)
        {
            this.connection = connection;
        }

        internal Connection Connection { get { return connection; } }

        public IQueue GetQueue(string name) { return new ActiveMQQueue(name); }
        public ITopic GetTopic(string name) { return new ActiveMQTopic(name); }

        public ITemporaryTopic CreateTemporaryTopic()
        {
            // This creates an ordinary broker topic with a unique name. Nothing removes it when
            // the connection closes, and any client that knows the name can consume from it. The
            // ActiveMQ client creates a real temporary destination that the broker deletes with
            // the connection that made it.
            return new ActiveMQTempTopic("TEMP.TOPIC." + Guid.NewGuid().ToString("N"));
        }

        public IMessageConsumer CreateConsumer(IDestination destination)
        {
            MessageConsumer consumer = new MessageConsumer(this, (ActiveMQDestination)destination);
            lock (consumers) consumers.Add(consumer);
            consumer.Subscribe(true);
            return consumer;
        }

        public IMessageProducer CreateProducer(IDestination destination)
        {
            return new MessageProducer(this, (ActiveMQDestination)destination);
        }

        public IMessage CreateMessage() { return new ActiveMQMessage(); }
        public IMapMessage CreateMapMessage() { return new ActiveMQMapMessage(); }
        public ITextMessage CreateTextMessage() { return new ActiveMQTextMessage(); }
        public IBytesMessage CreateBytesMessage(byte[] body) { return new ActiveMQBytesMessage { Content = body }; }

        // Listeners of one session are called one at a time on the session's own thread, after
        // the connection has been started.
        internal void Dispatch(MessageConsumer consumer, IMessage message)
        {
            lock (pending)
            {
                if (closed) return;
                pending.Enqueue(new KeyValuePair<MessageConsumer, IMessage>(consumer, message));
                if (dispatcher == null)
                {
                    dispatcher = new Thread(DispatchLoop) { IsBackground = true, Name = "NMS session dispatcher" };
                    dispatcher.Start();
                }
                Monitor.Pulse(pending);
            }
        }

        private void DispatchLoop()
        {
            connection.Started.WaitOne();
            while (true)
            {
                KeyValuePair<MessageConsumer, IMessage> next;
                lock (pending)
                {
                    while (pending.Count == 0 && !closed) Monitor.Wait(pending);
                    if (closed) return;
                    next = pending.Dequeue();
                }
                try
                {
                    next.Key.Invoke(next.Value);
                }
                catch (Exception e)
                {
                    Console.Error.WriteLine("NMS: message listener failed: " + e.Message);
                }
            }
        }

        internal void ConsumerClosed(MessageConsumer consumer)
        {
            lock (consumers) consumers.Remove(consumer);
        }

        public void Close()
        {
            List<MessageConsumer> open;
            lock (consumers) open = new List<MessageConsumer>(consumers);
            foreach (MessageConsumer consumer in open) consumer.Close();
            lock (pending)
            {
                closed = true;
                Monitor.PulseAll(pending);
            }
            connection.SessionClosed(this);
        }

        public void Dispose() { Close(); }
    }

    public class MessageProducer : IMessageProducer
    {
        private readonly Session session;
        private readonly ActiveMQDestination destination;

        internal MessageProducer(Session session, ActiveMQDestination destination)
        {
            this.session = session;
            this.destination = destination;
            DeliveryMode = MsgDeliveryMode.Persistent;
        }

        public MsgDeliveryMode DeliveryMode { get; set; }

        public void Send(IMessage message)
        {
            ActiveMQMessage m = (ActiveMQMessage)message;
            m.NMSDestination = destination;
            StompFrame frame = new StompFrame { Command = "SEND" };
            frame.Headers["destination"] = destination.StompName;
            frame.Headers["persistent"] = DeliveryMode == MsgDeliveryMode.Persistent ? "true" : "false";
            frame.Body = MessageCodec.Encode(m);
            // The send does not wait for any broker acknowledgement, even in Persistent mode, so a
            // message the broker rejects is not reported to the caller. The ActiveMQ client sends
            // persistent messages synchronously by default.
            session.Connection.Send(frame, false);
        }

        /// <summary>
        /// This is an empty body: the producer stays usable after Close, and nothing is sent to the
        /// broker. The ActiveMQ client's Close deregisters the producer and makes later sends fail.
        /// </summary>
        public void Close() { }
        public void Dispose() { Close(); }
    }

    public class MessageConsumer : IMessageConsumer
    {
        private readonly Session session;
        private readonly ActiveMQDestination destination;
        private readonly string id;
        private readonly Queue<IMessage> received = new Queue<IMessage>();
        private MessageListener listener;
        private bool closed;

        internal MessageConsumer(Session session, ActiveMQDestination destination)
        {
            this.session = session;
            this.destination = destination;
            id = session.Connection.NextId("sub-");
        }

        public event MessageListener Listener
        {
            add { lock (received) listener += value; DrainToListener(); }
            remove { lock (received) listener -= value; }
        }

        internal void Subscribe(bool register)
        {
            if (register) session.Connection.AddSubscription(id, this);
            StompFrame frame = new StompFrame { Command = "SUBSCRIBE" };
            frame.Headers["id"] = id;
            frame.Headers["destination"] = destination.StompName;
            // Consumer options in the name (NMS's "QUEUE?consumer.exclusive=true") become the
            // broker's STOMP headers (activemq.exclusive:true).
            string name = destination.StompName;
            if (name.IndexOf('?') >= 0)
            {
                frame.Headers["destination"] = name.Substring(0, name.IndexOf('?'));
                foreach (string option in name.Substring(name.IndexOf('?') + 1).Split('&'))
                    if (option.StartsWith("consumer.") && option.IndexOf('=') > 0)
                        frame.Headers["activemq." + option.Substring(9, option.IndexOf('=') - 9)] = option.Substring(option.IndexOf('=') + 1);
            }
            frame.Headers["ack"] = "auto";
            session.Connection.Send(frame, true);
        }

        internal void Deliver(IMessage message)
        {
            lock (received)
            {
                if (closed) return;
                if (listener == null)
                {
                    received.Enqueue(message);
                    Monitor.PulseAll(received);
                    return;
                }
            }
            session.Dispatch(this, message);
        }

        // Messages that came before a listener was added go to it in order.
        private void DrainToListener()
        {
            List<IMessage> waiting = new List<IMessage>();
            lock (received)
            {
                if (listener == null) return;
                while (received.Count > 0) waiting.Add(received.Dequeue());
            }
            foreach (IMessage message in waiting) session.Dispatch(this, message);
        }

        internal void Invoke(IMessage message)
        {
            MessageListener current;
            lock (received) current = closed ? null : listener;
            if (current != null) current(message);
        }

        public IMessage Receive(TimeSpan timeout)
        {
            DateTime deadline = DateTime.Now + timeout;
            lock (received)
            {
                while (received.Count == 0 && !closed)
                {
                    TimeSpan left = deadline - DateTime.Now;
                    if (left <= TimeSpan.Zero) return null;
                    Monitor.Wait(received, left);
                }
                return received.Count > 0 ? received.Dequeue() : null;
            }
        }

        public void Close()
        {
            lock (received)
            {
                if (closed) return;
                closed = true;
                Monitor.PulseAll(received);
            }
            session.Connection.RemoveSubscription(id);
            session.ConsumerClosed(this);
            try
            {
                StompFrame frame = new StompFrame { Command = "UNSUBSCRIBE" };
                frame.Headers["id"] = id;
                session.Connection.Send(frame, false);
            }
            catch (NMSException)
            {
            }
        }

        public void Dispose() { Close(); }
    }
}
