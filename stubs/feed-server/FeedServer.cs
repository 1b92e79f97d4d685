// Stand-in for the market-data server (MDS) that 007_FEAPI's client API talks to; the real server is
// not part of this project. It binds 127.0.0.1 only and speaks the client's framing through 007's own
// codec and field dictionary (CodecImp, DataDictionary): a 4-byte big-endian length, then the encoded
// message. It answers LOGIN with ERROR_CD and SESSION_KEY, then takes stream (REQ_TYPE 2, repeated
// SUBJECT, GEN_MESSAGE_1 = subject to drop), close (REQ_TYPE 3), request/reply (REQ_TYPE 1, MSG_TYPE
// "I"), the client ping (SUBJECT CLIENT.PING.MDS, answered by a heartbeat) and LOGOUT. It replays an
// input file of updates (symbol TAB field TAB value; consecutive lines of one symbol make one message)
// to the sessions subscribed to each symbol, with _SEND_SUBJECT and field 76 set to the symbol, sends
// MDS.HEARTBEAT to every session, and also sends each update as a datagram to the UDP port (the
// client's LocalEndPort). The HTTP port takes the same messages as POST bodies: the LOGIN response
// stays open and carries the pushed frames. A request/reply for the subject FEED.DROP closes that
// session's connection at once (to exercise the client's reconnect).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using FEAPI;
using FEAPI.Common;

namespace FeedServer
{
    class ClientSession
    {
        public string Key;
        public bool Ready;
        public readonly HashSet<string> Subjects = new HashSet<string>();
        private readonly Socket socket;

        public ClientSession(Socket socket)
        {
            this.socket = socket;
        }

        public void Send(byte[] frame)
        {
            try
            {
                lock (this)
                {
                    socket.Send(frame);
                }
            }
            catch (Exception)
            {
                Program.Remove(this);
            }
        }

        public void Close()
        {
            Program.Remove(this);
            try { socket.Close(); } catch (Exception) { }
        }
    }

    class Update
    {
        public string Symbol;
        public readonly List<KeyValuePair<int, object>> Values = new List<KeyValuePair<int, object>>();
    }

    static class Program
    {
        static DataDictionary dictionary;
        static readonly List<Update> updates = new List<Update>();
        static readonly Dictionary<string, MDSMsg> images = new Dictionary<string, MDSMsg>();
        static readonly List<ClientSession> sessions = new List<ClientSession>();
        static int udpPort = 6001;
        static int interval = 200;
        static int heartbeat = 1000;

        static int Main(string[] args)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            string def = Path.Combine(dir, "Config/FIELDS.DEF");
            string updateFile = Path.Combine(dir, "../stubs/feed-server/updates.txt");
            int port = 6000, httpPort = 8003;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--http-port": httpPort = int.Parse(args[i + 1]); break;
                    case "--udp-port": udpPort = int.Parse(args[i + 1]); break;
                    case "--def": def = args[i + 1]; break;
                    case "--updates": updateFile = args[i + 1]; break;
                    case "--interval": interval = int.Parse(args[i + 1]); break;
                    case "--heartbeat": heartbeat = int.Parse(args[i + 1]); break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
                }
            }
            DataDictionary.setDefFile(def);
            dictionary = DataDictionary.getInstance();
            LoadUpdates(updateFile);
            foreach (Update u in updates)
            {
                ApplyToImage(BuildUpdate(u));
            }

            TcpListener tcp = new TcpListener(IPAddress.Loopback, port);
            tcp.Start();
            TcpListener http = new TcpListener(IPAddress.Loopback, httpPort);
            http.Start();
            Start(() => Accept(tcp, ServeTcp));
            Start(() => Accept(http, ServeHttp));
            Start(Pusher);
            Start(Heartbeats);
            Console.WriteLine("feed server on 127.0.0.1: tcp " + port + ", http " + httpPort + ", udp to " + udpPort + "; " + updates.Count + " updates from " + updateFile);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        static void Start(ThreadStart work)
        {
            new Thread(work) { IsBackground = true }.Start();
        }

        /// <summary>One thread per connection; a connection that cannot be served is closed.</summary>
        static void Accept(TcpListener listener, Action<Socket> serve)
        {
            while (true)
            {
                Socket s = listener.AcceptSocket();
                try
                {
                    Start(() => serve(s));
                }
                catch (Exception ex)
                {
                    Console.WriteLine("connection dropped: " + ex.Message);
                    s.Close();
                }
            }
        }

        /// <summary>
        /// Lines "symbol TAB field TAB value"; field is an ID or a dictionary name, the value is read
        /// by the field's type (BINARY as hex). A blank line or another symbol starts a new message.
        /// </summary>
        static void LoadUpdates(string file)
        {
            Update current = null;
            foreach (string line in File.ReadAllLines(file))
            {
                if (line.Trim().Length == 0)
                {
                    current = null;
                    continue;
                }
                if (line.StartsWith("#"))
                {
                    continue;
                }
                string[] parts = line.Split('\t');
                int id;
                if (!int.TryParse(parts[1], out id))
                {
                    id = dictionary.getFieldID(parts[1]);
                }
                FieldDefenition def = dictionary.getFieldDef(id);
                if (def == null)
                {
                    throw new InvalidDataException("Unknown field " + parts[1] + " in " + line);
                }
                if (current == null || current.Symbol != parts[0])
                {
                    current = new Update { Symbol = parts[0] };
                    updates.Add(current);
                }
                current.Values.Add(new KeyValuePair<int, object>(id, ParseValue(def.getFieldType(), parts[2])));
            }
        }

        static object ParseValue(DictionaryFieldTypeValue type, string text)
        {
            switch (type)
            {
                case DictionaryFieldTypeValue.NUMERIC:
                case DictionaryFieldTypeValue.SIGNEDNUMERIC:
                    return double.Parse(text, CultureInfo.InvariantCulture);
                case DictionaryFieldTypeValue.INTEGER:
                case DictionaryFieldTypeValue.SIGNEDINTEGER:
                    return int.Parse(text, CultureInfo.InvariantCulture);
                case DictionaryFieldTypeValue.LONGINTEGER:
                    return long.Parse(text, CultureInfo.InvariantCulture);
                case DictionaryFieldTypeValue.BINARY:
                    byte[] bytes = new byte[text.Length / 2];
                    for (int i = 0; i < bytes.Length; i++)
                    {
                        bytes[i] = Convert.ToByte(text.Substring(i * 2, 2), 16);
                    }
                    return bytes;
                default:
                    return text;
            }
        }

        static MDSMsg BuildUpdate(Update u)
        {
            MDSMsg msg = new MDSMsg();
            msg.addField(MDSFields.SEND_SUBJECT, u.Symbol);
            msg.addField(76, u.Symbol);
            foreach (KeyValuePair<int, object> v in u.Values)
            {
                msg.addField(v.Key, v.Value);
            }
            return msg;
        }

        static void ApplyToImage(MDSMsg msg)
        {
            string symbol = (string)msg.getField(76).GetFirstElement();
            lock (images)
            {
                MDSMsg image;
                if (!images.TryGetValue(symbol, out image))
                {
                    images[symbol] = image = new MDSMsg();
                }
                image.UpdateMessage(msg);
            }
        }

        /// <summary>The latest values of a subject, or null when the file never names it.</summary>
        static byte[] ImageFrame(string subject)
        {
            lock (images)
            {
                MDSMsg image;
                if (!images.TryGetValue(subject, out image))
                {
                    return null;
                }
                MDSMsg msg = new MDSMsg();
                msg.UpdateMessage(image);
                return new CodecImp().encodeData(msg);
            }
        }

        static byte[] Message(params object[] nameValues)
        {
            MDSMsg msg = new MDSMsg();
            for (int i = 0; i < nameValues.Length; i += 2)
            {
                msg.addField((string)nameValues[i], nameValues[i + 1]);
            }
            return new CodecImp().encodeData(msg);
        }

        static List<string> Strings(MDSMsg msg, string name)
        {
            List<string> list = new List<string>();
            Field field = msg.getField(name);
            if (field != null)
            {
                foreach (object o in field)
                {
                    list.Add(o.ToString());
                }
            }
            return list;
        }

        static MDSMsg ReadFrame(Stream stream)
        {
            byte[] length = ReadExact(stream, 4);
            if (length == null)
            {
                return null;
            }
            int size = IPAddress.NetworkToHostOrder(BitConverter.ToInt32(length, 0));
            byte[] body = ReadExact(stream, size);
            return body == null ? null : new CodecImp().decodeData(body);
        }

        static byte[] ReadExact(Stream stream, int size)
        {
            byte[] buffer = new byte[size];
            int read = 0;
            while (read < size)
            {
                int n = stream.Read(buffer, read, size - read);
                if (n <= 0)
                {
                    return null;
                }
                read += n;
            }
            return buffer;
        }

        /// <summary>
        /// Checks a LOGIN request and returns the answer frame; the session gets its key when the
        /// login succeeds.
        /// </summary>
        static byte[] Login(MDSMsg msg, ClientSession session)
        {
            List<string> type = Strings(msg, MDSFields.MSG_TYPE);
            if (type.Count == 0 || type[0] != "LOGIN")
            {
                return Message(MDSFields.ERROR_CD, 2, MDSFields.ERROR_TEXT, "LOGIN expected");
            }
            List<string> user = Strings(msg, MDSFields.USERNAME);
            if (user.Count == 0 || user[0].Trim().Length == 0)
            {
                return Message(MDSFields.ERROR_CD, 1, MDSFields.ERROR_TEXT, "USERNAME missing");
            }
            session.Key = Guid.NewGuid().ToString("N");
            lock (sessions)
            {
                sessions.Add(session);
            }
            Console.WriteLine("login " + user[0] + " session " + session.Key);
            return Message(MDSFields.ERROR_CD, 0, MDSFields.SESSION_KEY, session.Key);
        }

        static void Process(ClientSession session, MDSMsg msg)
        {
            session.Ready = true;
            Field reqField = msg.getField(MDSFields.REQ_TYPE);
            int reqType = reqField == null ? 0 : Convert.ToInt32(reqField.GetFirstElement());
            List<string> subjects = Strings(msg, MDSFields.SUBJECT);
            switch (reqType)
            {
                case 1:
                    if (Strings(msg, MDSFields.MSG_TYPE).Contains("LOGOUT"))
                    {
                        session.Close();
                    }
                    else if (subjects.Contains("CLIENT.PING.MDS"))
                    {
                        session.Send(Message(MDSFields.SEND_SUBJECT, "MDS.HEARTBEAT"));
                    }
                    else if (subjects.Contains("FEED.DROP"))
                    {
                        session.Close();
                    }
                    else
                    {
                        foreach (string subject in subjects)
                        {
                            session.Send(ImageFrame(subject) ?? Message(MDSFields.SEND_SUBJECT, subject, "SYMBOL", subject,
                                MDSFields.ERROR_CD, 1, MDSFields.ERROR_TEXT, "Unknown subject"));
                        }
                    }
                    break;
                case 2:
                    foreach (string subject in Strings(msg, MDSFields.GEN_MESSAGE_1))
                    {
                        lock (session.Subjects) session.Subjects.Remove(subject);
                    }
                    foreach (string subject in subjects)
                    {
                        lock (session.Subjects) session.Subjects.Add(subject);
                        byte[] image = ImageFrame(subject);
                        if (image != null)
                        {
                            session.Send(image);
                        }
                    }
                    break;
                case 3:
                    foreach (string subject in subjects)
                    {
                        lock (session.Subjects) session.Subjects.Remove(subject);
                    }
                    break;
            }
        }

        static void ServeTcp(Socket socket)
        {
            ClientSession session = new ClientSession(socket);
            try
            {
                using (NetworkStream stream = new NetworkStream(socket, true))
                {
                    MDSMsg login = ReadFrame(stream);
                    if (login == null)
                    {
                        return;
                    }
                    session.Send(Login(login, session));
                    if (session.Key == null)
                    {
                        return;
                    }
                    MDSMsg msg;
                    while ((msg = ReadFrame(stream)) != null)
                    {
                        Process(session, msg);
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("tcp session ended: " + ex.Message);
            }
            finally
            {
                session.Close();
            }
        }

        /// <summary>
        /// One POST per connection. A LOGIN keeps its response open (no length, Connection: close)
        /// and the session's frames follow on it; any other request is matched to its session by
        /// SESSION_KEY and answered with an empty 200.
        /// </summary>
        static void ServeHttp(Socket socket)
        {
            bool keepOpen = false;
            try
            {
                NetworkStream stream = new NetworkStream(socket, false);
                StringBuilder head = new StringBuilder();
                while (!head.ToString().EndsWith("\r\n\r\n"))
                {
                    int b = stream.ReadByte();
                    if (b < 0)
                    {
                        return;
                    }
                    head.Append((char)b);
                }
                int length = 0;
                foreach (string line in head.ToString().Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase))
                    {
                        length = int.Parse(line.Substring(15).Trim());
                    }
                    if (line.StartsWith("Expect:", StringComparison.OrdinalIgnoreCase) && line.Contains("100-continue"))
                    {
                        socket.Send(Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n"));
                    }
                }
                byte[] body = ReadExact(stream, length);
                MDSMsg msg = body == null || body.Length < 4 ? null : new CodecImp().decodeData(Sub(body, 4));
                if (msg == null)
                {
                    socket.Send(Encoding.ASCII.GetBytes("HTTP/1.1 400 Bad Request\r\nContent-Length: 0\r\nConnection: close\r\n\r\n"));
                    return;
                }
                if (Strings(msg, MDSFields.MSG_TYPE).Contains("LOGIN"))
                {
                    ClientSession session = new ClientSession(socket);
                    socket.Send(Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Type: application/octet-stream\r\nConnection: close\r\n\r\n"));
                    session.Send(Login(msg, session));
                    keepOpen = session.Key != null;
                    return;
                }
                string key = Strings(msg, MDSFields.SESSION_KEY).Count > 0 ? Strings(msg, MDSFields.SESSION_KEY)[0] : "";
                ClientSession owner;
                lock (sessions)
                {
                    owner = sessions.Find(s => s.Key == key);
                }
                if (owner == null)
                {
                    socket.Send(Encoding.ASCII.GetBytes("HTTP/1.1 403 Forbidden\r\nContent-Length: 0\r\nConnection: close\r\n\r\n"));
                    return;
                }
                Process(owner, msg);
                socket.Send(Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Length: 0\r\nConnection: close\r\n\r\n"));
            }
            catch (Exception ex)
            {
                Console.WriteLine("http request failed: " + ex.Message);
            }
            finally
            {
                if (!keepOpen)
                {
                    socket.Close();
                }
            }
        }

        static byte[] Sub(byte[] data, int offset)
        {
            byte[] rest = new byte[data.Length - offset];
            Buffer.BlockCopy(data, offset, rest, 0, rest.Length);
            return rest;
        }

        internal static void Remove(ClientSession session)
        {
            lock (sessions)
            {
                sessions.Remove(session);
            }
        }

        static List<ClientSession> ReadySessions()
        {
            lock (sessions)
            {
                return sessions.FindAll(s => s.Ready);
            }
        }

        /// <summary>
        /// Replays the updates in a loop, one message every interval: into the subject's image, to
        /// the TCP/HTTP sessions subscribed to it, and as a datagram to the UDP port.
        /// </summary>
        static void Pusher()
        {
            UdpClient udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            IPEndPoint udpTarget = new IPEndPoint(IPAddress.Loopback, udpPort);
            while (updates.Count > 0)
            {
                foreach (Update u in updates)
                {
                    MDSMsg msg = BuildUpdate(u);
                    ApplyToImage(msg);
                    byte[] frame = new CodecImp().encodeData(msg);
                    foreach (ClientSession s in ReadySessions())
                    {
                        bool subscribed;
                        lock (s.Subjects) subscribed = s.Subjects.Contains(u.Symbol);
                        if (subscribed)
                        {
                            s.Send(frame);
                        }
                    }
                    try { udp.Send(frame, frame.Length, udpTarget); } catch (SocketException) { }
                    Thread.Sleep(interval);
                }
            }
        }

        static void Heartbeats()
        {
            byte[] frame = Message(MDSFields.SEND_SUBJECT, "MDS.HEARTBEAT");
            while (true)
            {
                Thread.Sleep(heartbeat);
                foreach (ClientSession s in ReadySessions())
                {
                    s.Send(frame);
                }
            }
        }
    }
}
