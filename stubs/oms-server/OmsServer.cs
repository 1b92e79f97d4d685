// Stand-in for the order-management back-end (OMS) that 023_OMSMessagingAPI's client talks to; the real
// server is not part of this project and there is no exchange behind this one. It connects to the local
// broker through the Apache.NMS stand-in, takes the client's requests from their queues (the names of
// OMSConfig.xml, or the client's defaults) and answers on the request's reply-to topic with its
// correlation ID, reading and writing 023's own DTOs and serializer. It keeps what it is sent: users
// from a file (login password role [e-mail]), sessions, orders (numbered here, their status pushed as bytes on
// the user's login topic), general-report rows, admin messages; reports are built from those. A one-touch
// order (OneTouchOrder 1) waits for a receiving dealer: the OMS messages report offers it, and the
// dealer's accept or reject on OMS.OTO.ORD.REQ (a map message, 023's one-touch mapper) settles it.
// The one-touch orders of onetouch.txt beside the users file (placed by traders' front ends outside
// this project) wait for a dealer from the start. The positions of positions.txt beside it (clients'
// trades done outside, holdings and their buying power limits) answer the positions report (method 29, its
// BPDet, Cash, Intraday and InHand tables), the buying power drill-down (30) and product conversions, which
// move quantity from one product to another (kept and listed by method 27, cancellable). Each change
// of a client's buying power of a product (an order's block, a conversion) is pushed to every
// session as a BPUPD map message on OMS.SURV.RES.<login>, the topic 023's subscribeToService takes.
// Run from bin/ (023's mapper loads OMSMessagingAPI.dll and OMSConfig.xml from the program folder):
//   mono OmsServer.exe users.txt [extra request queue ...]
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using Apache.NMS;
using Apache.NMS.ActiveMQ;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Messages.Order.response;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Messages.Report.Response;
using OMSMessagingAPI.Util;

namespace OmsServer
{
    public class Program
    {
        // Error codes sent back (027's config/ErrorCodes.txt gives their texts).
        public const int INVALID_QTY = 101, INVALID_PRICE = 102, ORDER_NOT_FOUND = 105,
            INVALID_LOGIN = 106, NO_SESSION = 107, UNKNOWN_REQUEST = 901;

        // Columns of the order reports, each read from the OrderStatusDTO getter of that name.
        static readonly string[] OrderColumns = { "TransID", "OrderID", "VenueCode", "SecurityCode", "BuySell", "Qty",
            "Price", "ExecQty", "RemainingQty", "OrderStatus", "OrderType", "ProductType", "OrderingUserCode", "EnteringUserCode" };

        class User { public string Login, Password, Role, Email, Key, ChangeKey; }

        class Order { public string Owner; public OrderStatusDTO Status; }

        // A client's day in one product of one security: traded (outside), converted out, received.
        class Position
        {
            public string Client, Venue, Scrip; public int Product;
            public double[] Qty = new double[6], Val = new double[6];   // bought, sold, converted buy/sell, received buy/sell
            public double Net { get { return Qty[0] - Qty[2] + Qty[4] - (Qty[1] - Qty[3] + Qty[5]); } }
            public double Avg(int side) { double q = Qty[side] - Qty[side + 2] + Qty[side + 4]; return q == 0 ? 0 : (Val[side] - Val[side + 2] + Val[side + 4]) / q; }
        }

        // A conversion: the request's fields and its number, status and side.
        class Conversion { public ProductTypeConversionRequestDTO Request; public long ID; public int Status, Side; public double Value; }

        readonly OMSFEDictionary dict = OMSFEDictionary.getInstance();
        readonly string usersFile;
        Dictionary<string, User> users;
        readonly Dictionary<string, string> sessions = new Dictionary<string, string>();
        readonly List<Order> orders = new List<Order>();
        // Every status pushed, as sent: the order details report decodes them again.
        readonly List<KeyValuePair<long, byte[]>> history = new List<KeyValuePair<long, byte[]>>();
        // Rows of the general report procedures (NAME#KEY=value|...), by the name's first part.
        readonly List<KeyValuePair<string, Dictionary<string, string>>> generalRows = new List<KeyValuePair<string, Dictionary<string, string>>>();
        readonly List<Dictionary<string, object>> adminMessages = new List<Dictionary<string, object>>();
        // One-touch orders not yet accepted or rejected, each numbered with a message serial number.
        readonly List<Order> oneTouch = new List<Order>();
        readonly List<Position> positions = new List<Position>();
        // Buying power limits: client, product, source, amount (booked in the file's order).
        readonly List<string[]> limits = new List<string[]>();
        // Holdings (stock in hand): client, exchange, symbol, HOLDING, quantity, average rate.
        readonly List<string[]> holdings = new List<string[]>();
        readonly List<Conversion> conversions = new List<Conversion>();
        // The buying power last pushed (BPUPD), by client and product.
        readonly Dictionary<string, double> pushedBP = new Dictionary<string, double>();
        long lastMsgSerialNo;
        long lastTransID = DateTime.Now.Ticks / 10000000 % 100000 * 1000;
        ISession session;

        public static int Main(string[] args)
        {
            OMSConfig config = OMSConfig.getInstance();
            Program server = new Program(args.Length > 0 ? args[0] : "users.txt");
            IConnection connection = new ConnectionFactory(new Uri("failover:(" + config.getProviderURL() + ")")).CreateConnection();
            connection.Start();
            server.session = connection.CreateSession();
            server.LoadPositions(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(server.usersFile)), "positions.txt"));
            server.LoadOneTouch(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(server.usersFile)), "onetouch.txt"));
            List<string> queues = new List<string> {
                config.getAsReqTopic() ?? "OMS.AS.REQ", config.getNewOrdTopic() ?? "OMS.ORD.NEW",
                config.getModOrdTopic() ?? "OMS.ORD.MOD", config.getCancelOrdTopic() ?? "OMS.ORD.CNCL",
                config.getOnLineOrderTopic() ?? "GP.ORDERS", config.getNewOfflineOrdTopic() ?? "OMS.ORD.OFFLINE",
                config.getReportReqTopic() ?? "OMS.RPT.REQ", config.getOnLineQueryTopic() ?? "GP.QUERIES",
                config.getOnGeneralQueryTopic() ?? "GP.GENERAL.QUERIES", config.getRmsRptReqTopic() ?? "RMS.RPT.REQ",
                config.getProductConversionTopic() ?? "OMS.PRODCONV.REQ", config.getProductConversionCancelTopic() ?? "OMS.PRODCONV.REQ",
                "OMS" };   // 027's general reports to the OMS number itself (OMSNO, "OMS" in 028's session)
            for (int i = 1; i < args.Length; i++) queues.Add(args[i]);
            foreach (string queue in new HashSet<string>(queues))
                server.session.CreateConsumer(server.session.GetQueue(queue)).Listener += server.OnRequest;
            // Admin messages of 028 (map messages): the cache and risk settings queues, and the topics of
            // the same names (gCommModule.ActiveMqRequestReply sends there).
            foreach (string queue in new[] { "OMS.CONFIG", "RMS.UPD.REQ" })
            {
                server.session.CreateConsumer(server.session.GetQueue(queue)).Listener += server.OnAdmin;
                server.session.CreateConsumer(server.session.GetTopic(queue)).Listener += server.OnAdmin;
            }
            server.session.CreateConsumer(server.session.GetQueue("OMS.OTO.ORD.REQ")).Listener += server.OnOneTouchReply;
            Console.WriteLine(DateTime.Now + " OMS stand-in ready: " + string.Join(" ", queues.ToArray()) + " OMS.CONFIG RMS.UPD.REQ OMS.OTO.ORD.REQ");
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        Program(string usersFile)
        {
            this.usersFile = usersFile;
            LoadUsers();
        }

        // Pending one-touch orders, one a line: trader exchange symbol series BUY|SELL qty price
        // product price-condition segment (023's value names), entered as the trader's new orders.
        void LoadOneTouch(string file)
        {
            if (!File.Exists(file)) return;
            foreach (string line in File.ReadAllLines(file))
            {
                string[] parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length < 10 || parts[0].StartsWith("#")) continue;
                NewOrderDTO request = new NewOrderDTO();
                request.getDTOHeader().setLoginID(parts[0]);
                request.setOrderingUserCode(parts[0]);
                request.setEnteringUserCode(parts[0]);
                request.setVenueCode(parts[1]);
                request.setVenueScripCode(parts[2]);
                request.setSecurityCode(parts[2]);
                request.setSeries(parts[3]);
                request.setBuySell((int)Enum.Parse(typeof(BuySellValues), parts[4]));
                request.setQty(double.Parse(parts[5], System.Globalization.CultureInfo.InvariantCulture));
                request.setPrice(double.Parse(parts[6], System.Globalization.CultureInfo.InvariantCulture));
                request.setProductType((int)Enum.Parse(typeof(ProductTypeValue), parts[7]));
                request.setPriceCondition((int)Enum.Parse(typeof(PriceConditionValue), parts[8]));
                request.setSegment((int)Enum.Parse(typeof(SegmentValue), parts[9]));
                request.setChannel((int)ChannelValue.FLIP_THICK_TRD);
                request.setOneTouchOrder(1);
                Push(Enter(request, parts[0]));
            }
        }

        // Positions, one a line: client exchange symbol product BUY|SELL qty price (a trade of the day),
        // client LIMIT product source amount (buying power of the product from that source), or
        // client exchange symbol HOLDING qty avgrate (stock in hand).
        void LoadPositions(string file)
        {
            if (!File.Exists(file)) return;
            System.Globalization.CultureInfo inv = System.Globalization.CultureInfo.InvariantCulture;
            foreach (string line in File.ReadAllLines(file))
            {
                string[] parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length < 5 || parts[0].StartsWith("#")) continue;
                if (parts[1] == "LIMIT") { limits.Add(parts); continue; }
                if (parts[3] == "HOLDING") { holdings.Add(parts); continue; }
                Position position = FindPosition(parts[0], parts[1], parts[2], (int)Enum.Parse(typeof(ProductTypeValue), parts[3]), true);
                int side = parts[4] == "SELL" ? 1 : 0;
                double qty = double.Parse(parts[5], inv);
                position.Qty[side] += qty;
                position.Val[side] += qty * double.Parse(parts[6], inv);
            }
        }

        Position FindPosition(string client, string venue, string scrip, int product, bool add)
        {
            Position position = positions.Find(p => string.Equals(p.Client, client, StringComparison.OrdinalIgnoreCase) && p.Venue == venue && p.Scrip == scrip && p.Product == product);
            if (position == null && add) positions.Add(position = new Position { Client = client, Venue = venue, Scrip = scrip, Product = product });
            return position;
        }

        // The password keys are the values a request carries once decoded here, so a login or change
        // request is checked by comparing strings.
        void LoadUsers()
        {
            Dictionary<string, User> loaded = new Dictionary<string, User>();
            foreach (string line in File.ReadAllLines(usersFile))
            {
                string[] parts = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length < 2 || parts[0].StartsWith("#")) continue;
                User user = new User { Login = parts[0], Password = parts[1], Role = parts.Length > 2 ? parts[2] : "", Email = parts.Length > 3 ? parts[3] : null };
                user.Key = LoginKey(user.Password);
                user.ChangeKey = ChangeKey(user.Password);
                loaded[user.Login] = user;
            }
            users = loaded;
        }

        static string LoginKey(string password)
        {
            AuthenticationRequestDTO probe = new AuthenticationRequestDTO();
            probe.setLoginPassword(password);
            return ((AuthenticationRequestDTO)MessageTransformerHelper.decode(MessageTransformerHelper.encode(probe))).getLoginPassword();
        }

        static string ChangeKey(string password)
        {
            ChangePasswordRequestDTO probe = new ChangePasswordRequestDTO();
            probe.setOldPassword(password);
            return ((ChangePasswordRequestDTO)MessageTransformerHelper.decode(MessageTransformerHelper.encode(probe))).getOldPassword();
        }

        static string LoginTopic(string login)
        {
            return "OMS.UPD." + login;
        }

        void OnRequest(IMessage message)
        {
            try
            {
                IBytesMessage request = message as IBytesMessage;
                if (request == null || request.NMSReplyTo == null) return;
                byte[] body = new byte[request.BodyLength];
                request.ReadBytes(body);
                object[] map = new OMSSerializer().decodeToMap(body);
                object[] header = (object[])map[dict.getFieldID("DTOHeader")];
                int type = Convert.ToInt32(header[dict.getFieldID("MessageType")]);
                string sessionKey = (string)header[dict.getFieldID("SessionKey")];
                Console.WriteLine(DateTime.Now + " " + ((IQueue)request.NMSDestination).QueueName + " type " + type + " from " + header[dict.getFieldID("LoginID")]);
                OMSDTO reply;
                switch (type)
                {
                    case 2: reply = Login((AuthenticationRequestDTO)MessageTransformerHelper.decode(body)); break;
                    case 4: reply = Logout((LogoutRequestDTO)MessageTransformerHelper.decode(body)); break;
                    case 6: reply = ChangePassword((ChangePasswordRequestDTO)MessageTransformerHelper.decode(body)); break;
                    case 8: reply = ResetPassword((ResetPasswordRequestDTO)MessageTransformerHelper.decode(body)); break;
                    case 10: reply = NewOrder((NewOrderDTO)MessageTransformerHelper.decode(body), sessionKey); break;
                    case 11: reply = ModifyOrder((ModifyOrderDTO)MessageTransformerHelper.decode(body), sessionKey); break;
                    case 12: reply = CancelOrder((CancelOrderDTO)MessageTransformerHelper.decode(body), sessionKey); break;
                    case 57: reply = ConvertProduct((ProductTypeConversionRequestDTO)MessageTransformerHelper.decode(body), sessionKey); break;
                    case 58: reply = CancelConversion((ProductTypeConversionCancelRequestDTO)MessageTransformerHelper.decode(body), sessionKey); break;
                    default:
                        // Every report form (17, the general report 83 and what callers stamp
                        // otherwise) carries a method number; 023's mapper knows only some of their
                        // classes, so the fields are read from the decoded map.
                        reply = Report(map, sessionKey);
                        break;
                }
                IBytesMessage answer = session.CreateBytesMessage(MessageTransformerHelper.encode(reply));
                answer.NMSCorrelationID = request.NMSCorrelationID;
                Send(request.NMSReplyTo, answer);
            }
            catch (Exception e)
            {
                Console.WriteLine(DateTime.Now + " request dropped: " + e);
            }
        }

        void Send(IDestination destination, IMessage message)
        {
            IMessageProducer producer = session.CreateProducer(destination);
            producer.DeliveryMode = MsgDeliveryMode.NonPersistent;
            producer.Send(message);
            producer.Close();
        }

        static void SetError(OMSDTO dto, int code, string text)
        {
            dto.getDTOHeader().setErrorCode(code);
            dto.getDTOHeader().setErrorMessage(text);
        }

        OMSDTO Login(AuthenticationRequestDTO request)
        {
            string login = request.getDTOHeader().getLoginID();
            AuthenticationResponseDTO response = new AuthenticationResponseDTO();
            response.getDTOHeader().setLoginID(login);
            User user;
            if (login == null || !users.TryGetValue(login, out user) || user.Key != request.getLoginPassword())
            {
                SetError(response, INVALID_LOGIN, "Invalid login ID or password");
                return response;
            }
            string sessionKey = login + "-" + Guid.NewGuid().ToString("N");
            sessions[sessionKey] = login;
            response.getDTOHeader().setSessionKey(sessionKey);
            response.setUserName(user.Login);
            response.setUserCode(user.Login);
            response.setRoleName(user.Role);
            response.setRoleID(user.Role);
            response.setChannel(request.getChannel());
            response.setServerTime(DateTime.Now);
            // The client subscribes to the first part: the topic this server pushes order status on.
            response.setSubscribeTopics(LoginTopic(login) + "#OMS.FE.UPD");
            response.setFileVersions(FileVersions());
            return response;
        }

        // The symbol list versions the client brings its lists up to (021 MdiMain.SetSymbolVersions):
        // "prefix,major,minor,allow,precision" per exchange, '|' between, one for each list of the
        // download centre (stubs/symbol-download/symbols, its version in the '#' line's second '|'
        // field), the prefix from the venues file the programs ship (Config/Exchanges.xml); every
        // list may be downloaded, prices have two decimals.
        string FileVersions()
        {
            string lists = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(usersFile)), "../symbol-download/symbols");
            System.Xml.XmlDocument venues = new System.Xml.XmlDocument();
            venues.Load("Config/Exchanges.xml");
            List<string> versions = new List<string>();
            foreach (System.Xml.XmlNode venue in venues.SelectNodes("/Exchanges/Exchanges/Venue"))
            {
                string list = Path.Combine(lists, "symbol_list_" + venue.Attributes["VenueName"].Value.ToLower() + "_1.csv");
                if (!File.Exists(list)) continue;
                string[] version = File.ReadAllLines(list)[0].Split('|')[1].Split('.');
                versions.Add(venue["Prefix"].InnerText + "," + version[0] + "," + version[1] + ",1,2");
            }
            return string.Join("|", versions.ToArray());
        }

        OMSDTO Logout(LogoutRequestDTO request)
        {
            LogoutResponseDTO response = new LogoutResponseDTO();
            string sessionKey = request.getDTOHeader().getSessionKey();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            response.setUserID(request.getDTOHeader().getLoginID());
            response.setSessionKey(sessionKey);
            if (sessionKey == null || !sessions.Remove(sessionKey))
                SetError(response, NO_SESSION, "Not logged in");
            return response;
        }

        OMSDTO ChangePassword(ChangePasswordRequestDTO request)
        {
            ChangePasswordResponseDTO response = new ChangePasswordResponseDTO();
            string login = request.getDTOHeader().getLoginID();
            response.getDTOHeader().setLoginID(login);
            User user;
            if (login == null || !users.TryGetValue(login, out user) || user.ChangeKey != request.getOldPassword())
            {
                SetError(response, INVALID_LOGIN, "Invalid login ID or password");
                response.setChangePasswordStatus("FAILED");
                return response;
            }
            // Only the new password's key arrives; with PassWordEncription on (OMSConfig.xml) a login
            // carries the same key, so it serves for both checks.
            user.Key = user.ChangeKey = request.getNewPassword();
            response.setChangePasswordStatus("SUCCESS");
            response.setPasswordExpiryDate(DateTime.Today.AddDays(90));
            return response;
        }

        OMSDTO ResetPassword(ResetPasswordRequestDTO request)
        {
            ResetPasswordResponseDTO response = new ResetPasswordResponseDTO();
            string login = request.getUserID() ?? request.getDTOHeader().getLoginID();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            response.setUserID(login);
            User user;
            // The answer the client sends (its e-mail ID) must be the one in the users file.
            if (login == null || !users.TryGetValue(login, out user) || (user.Email != null && user.Email != request.getSecretQustionAnswer()))
            {
                SetError(response, INVALID_LOGIN, "Unknown login ID or e-mail ID");
                response.setResetPasswordReqStatus("FAILED");
                return response;
            }
            // Back to the password of the users file.
            user.Key = LoginKey(user.Password);
            user.ChangeKey = ChangeKey(user.Password);
            response.setResetPasswordReqStatus("SUCCESS");
            return response;
        }

        // Copies each value the source has a getter for to the target's setter of the same name and type.
        static void CopyFields(object source, object target, params string[] skip)
        {
            List<string> skipped = new List<string>(skip) { "DTOHeader", "LmUniqueID", "ExecutionContext", "FilterPropertyMap" };
            foreach (MethodInfo getter in source.GetType().GetMethods())
            {
                if (!getter.Name.StartsWith("get") || getter.GetParameters().Length != 0) continue;
                string name = getter.Name.Substring(3);
                Type type = getter.ReturnType;
                if (skipped.Contains(name) || !(type.IsPrimitive || type == typeof(string) || type == typeof(DateTime))) continue;
                MethodInfo setter = target.GetType().GetMethod("set" + name, new[] { type });
                object value = getter.Invoke(source, null);
                if (setter != null && value != null) setter.Invoke(target, new[] { value });
            }
        }

        string SessionLogin(string sessionKey)
        {
            string login;
            return sessionKey != null && sessions.TryGetValue(sessionKey, out login) ? login : null;
        }

        // The status goes, encoded as the client decodes it, to the owner's login topic.
        void Push(Order order)
        {
            byte[] encoded = MessageTransformerHelper.encode(order.Status);
            history.Add(new KeyValuePair<long, byte[]>(order.Status.getTransID(), encoded));
            Send(session.GetTopic(LoginTopic(order.Owner)), session.CreateBytesMessage(encoded));
            PushBuyingPower(order.Status.getOrderingUserCode(), order.Status.getProductType());
        }

        // A client's buying power of a product: its limits, less what its open positions use and
        // what its open orders here block (the remaining quantity at the order's price).
        double BuyingPower(string client, int product)
        {
            double bp = -Used(client, product);
            foreach (string[] limit in limits)
                if (IsClient(limit[0], client) && (int)Enum.Parse(typeof(ProductTypeValue), limit[2]) == product)
                    bp += double.Parse(limit[4], System.Globalization.CultureInfo.InvariantCulture);
            foreach (Order order in orders)
            {
                OrderStatusDTO o = order.Status;
                if (IsClient(o.getOrderingUserCode(), client) && o.getProductType() == product
                    && o.getOrderStatus() != (int)OrderStatusValues.CAN && o.getOrderStatus() != (int)OrderStatusValues.REJ)
                    bp -= o.getRemainingQty() * o.getPrice();
            }
            return bp;
        }

        // When the client's buying power of the product has changed, every session is told (BPUPD:
        // UserCode, ProductType as 023 names it, TotalBP) on the topic its subscribeToService takes.
        void PushBuyingPower(string client, int product)
        {
            if (string.IsNullOrEmpty(client)) return;
            client = users.Keys.FirstOrDefault(login => IsClient(login, client)) ?? client;   // as the OMS spells its users
            double bp = BuyingPower(client, product), last;
            string key = client.ToUpperInvariant() + "|" + product;
            if (pushedBP.TryGetValue(key, out last) && last == bp) return;
            pushedBP[key] = bp;
            foreach (string login in new HashSet<string>(sessions.Values))
            {
                IMapMessage message = session.CreateMapMessage();
                message.Properties.SetString("MessageType", "BPUPD");
                message.Properties.SetString("UserCode", client);
                message.Properties.SetString("ProductType", ((ProductTypeValue)product).ToString());
                message.Properties.SetDouble("TotalBP", bp);
                Send(session.GetTopic("OMS.SURV.RES." + login), message);
            }
            Console.WriteLine(DateTime.Now + " BPUPD " + client + " " + (ProductTypeValue)product + " " + bp);
        }

        OMSDTO NewOrder(NewOrderDTO request, string sessionKey)
        {
            NewOrderResponseDTO response = new NewOrderResponseDTO();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            CopyFields(request, response);
            string login = SessionLogin(sessionKey);
            if (login == null) { SetError(response, NO_SESSION, "Not logged in"); return response; }
            if (request.getQty() < 1) { SetError(response, INVALID_QTY, "Invalid quantity"); return response; }
            if (request.getPrice() < 0) { SetError(response, INVALID_PRICE, "Invalid price"); return response; }
            Order order = Enter(request, login);
            OrderStatusDTO status = order.Status;
            if (request.getOneTouchOrder() == 1)
            {
                CopyFields(status, response);
                Push(order);
                return response;
            }
            // Accepted and sent on (the reply); confirmed (the pushed status).
            CopyFields(status, response);
            response.setOrderStatus((int)OrderStatusValues.SE);
            status.setOrderType((int)OrderTypeValue.NEW_ORDER_CONFIRM);
            status.setOrderStatus((int)OrderStatusValues.CONF);
            Push(order);
            return response;
        }

        // The order, numbered; a one-touch order waits for a dealer: pending, as a new-order request
        // with its serial numbers.
        Order Enter(NewOrderDTO request, string login)
        {
            OrderStatusDTO status = new OrderStatusDTO();
            status.getDTOHeader().setLoginID(login);
            CopyFields(request, status);
            status.setTransID(++lastTransID);
            status.setOrderID("OMS" + lastTransID);
            status.setLegNO(1);
            status.setExecQty(0);
            status.setRemainingQty(request.getQty());
            Order order = new Order { Owner = login, Status = status };
            orders.Add(order);
            if (request.getOneTouchOrder() == 1)
            {
                status.setMsgSerialNo(++lastMsgSerialNo);
                status.setOrdReqSerialNo(lastMsgSerialNo);
                status.setOrderType((int)OrderTypeValue.NEW_ORDER);
                status.setOrderStatus((int)OrderStatusValues.PEND);
                oneTouch.Add(order);
            }
            return order;
        }

        Order FindOpen(long transID)
        {
            Order order = orders.Find(o => o.Status.getTransID() == transID);
            return order == null || order.Status.getOrderStatus() == (int)OrderStatusValues.CAN ? null : order;
        }

        OMSDTO ModifyOrder(ModifyOrderDTO request, string sessionKey)
        {
            ModifyOrderResponseDTO response = new ModifyOrderResponseDTO();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            CopyFields(request, response);
            Order order = FindOpen(request.getTransID());
            if (SessionLogin(sessionKey) == null) { SetError(response, NO_SESSION, "Not logged in"); return response; }
            if (order == null) { SetError(response, ORDER_NOT_FOUND, "Order not found"); return response; }
            if (request.getQty() < 1) { SetError(response, INVALID_QTY, "Invalid quantity"); return response; }
            if (request.getPrice() < 0) { SetError(response, INVALID_PRICE, "Invalid price"); return response; }
            CopyFields(request, order.Status, "TransID", "OrderID", "ExecQty", "OrderStatus");
            order.Status.setRemainingQty(order.Status.getQty() - order.Status.getExecQty());
            order.Status.setOrderType((int)OrderTypeValue.MODIFY_ORDER_CONFIRM);
            CopyFields(order.Status, response, "OrderType");
            Push(order);
            return response;
        }

        OMSDTO CancelOrder(CancelOrderDTO request, string sessionKey)
        {
            CancelOrderResponseDTO response = new CancelOrderResponseDTO();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            CopyFields(request, response);
            Order order = FindOpen(request.getTransID());
            if (SessionLogin(sessionKey) == null) { SetError(response, NO_SESSION, "Not logged in"); return response; }
            if (order == null) { SetError(response, ORDER_NOT_FOUND, "Order not found"); return response; }
            order.Status.setOrderType((int)OrderTypeValue.CANCEL_ORDER_CONFIRM);
            order.Status.setOrderStatus((int)OrderStatusValues.CAN);
            order.Status.setRemainingQty(0);
            CopyFields(order.Status, response, "OrderType");
            Push(order);
            return response;
        }

        string Field(object[] map, string name)
        {
            object value = map[dict.getFieldID(name)];
            return value == null ? null : value.ToString();
        }

        static object Get(object dto, string name)
        {
            return dto.GetType().GetMethod("get" + name, Type.EmptyTypes).Invoke(dto, null);
        }

        DataTable OrderTable(IEnumerable<OrderStatusDTO> rows)
        {
            DataTable table = new DataTable("Result");
            foreach (string column in OrderColumns) table.Columns.Add(column);
            foreach (OrderStatusDTO row in rows)
            {
                object[] values = new object[OrderColumns.Length];
                for (int i = 0; i < values.Length; i++) values[i] = Get(row, OrderColumns[i]);
                table.Rows.Add(values);
            }
            return table;
        }

        // The orders of a user, narrowed by the request's ordering user, venue and security where given.
        List<OrderStatusDTO> UserOrders(string login, object[] map)
        {
            List<OrderStatusDTO> rows = new List<OrderStatusDTO>();
            foreach (Order order in orders)
            {
                bool match = order.Owner == login;
                foreach (string filter in new[] { "OrderingUserCode", "VenueCode", "SecurityCode" })
                {
                    string wanted = Field(map, filter);
                    if (!string.IsNullOrEmpty(wanted) && wanted != (string)Get(order.Status, filter)) match = false;
                }
                if (match) rows.Add(order.Status);
            }
            return rows;
        }

        OMSDTO Report(object[] map, string sessionKey)
        {
            ReportResponse response = new ReportResponse();
            int method = Convert.ToInt32(Field(map, "MethodName") ?? "0");
            int form = Convert.ToInt32(Field(map, "RptResponseMsgType") ?? "1");
            string login = SessionLogin(sessionKey);
            response.getDTOHeader().setSessionKey(sessionKey);
            response.setReportType(method.ToString());
            response.setRptResponseMsgType(form);
            DataTable table;
            DataTable[] tables = null;
            if (login == null)
            {
                SetError(response, NO_SESSION, "Not logged in");
                response.setErrorCode(NO_SESSION);
                return response;
            }
            response.getDTOHeader().setLoginID(login);
            switch (method)
            {
                case (int)MethodNamesValues.GET_ORDER_BOOK:
                    table = OrderTable(UserOrders(login, map));
                    break;
                case (int)MethodNamesValues.GET_ORDER_DETAILS:
                    long transID = Convert.ToInt64(Field(map, "TransID") ?? "0");
                    List<OrderStatusDTO> steps = new List<OrderStatusDTO>();
                    foreach (KeyValuePair<long, byte[]> sent in history)
                        if (sent.Key == transID) steps.Add((OrderStatusDTO)MessageTransformerHelper.decode(sent.Value));
                    table = OrderTable(steps);
                    break;
                case (int)MethodNamesValues.GET_TRADE_SUMMARY:
                case (int)MethodNamesValues.GET_USER_NET_POSITION:
                    table = Summary(UserOrders(login, map), method == (int)MethodNamesValues.GET_TRADE_SUMMARY);
                    break;
                case (int)MethodNamesValues.GET_USER_PORTFOLIO:
                    tables = Portfolio(Field(map, "UserCode") ?? "", Field(map, "VenueCode") ?? "");
                    table = tables[0];
                    break;
                case (int)MethodNamesValues.GET_BP_DRILL_DOWN:
                    table = DrillDown(Field(map, "OrderingUserCode") ?? "", Field(map, "Misc1") ?? "");
                    break;
                case (int)MethodNamesValues.GET_PROD_CONVERSION_STATUS:
                    table = ConversionTable(map);
                    break;
                case 9:
                    // OMS messages (OmsMessagesReguest): with OneTouchOrder 1, the one-touch orders
                    // of other users still waiting for a dealer, all (serial range 0 to 0) or those
                    // numbered after FromSerialNo up to ToSerialNo, as encoded order statuses.
                    if (Field(map, "OneTouchOrder") != "1") goto default;
                    long from = Convert.ToInt64(Field(map, "FromSerialNo") ?? "0"), to = Convert.ToInt64(Field(map, "ToSerialNo") ?? "0");
                    List<byte[]> waiting = new List<byte[]>();
                    foreach (Order order in oneTouch)
                    {
                        long serial = order.Status.getMsgSerialNo();
                        if (order.Owner != login && (to == 0 || (serial > from && serial <= to)))
                            waiting.Add(MessageTransformerHelper.encode(order.Status));
                    }
                    response.setRecordCount(waiting.Count);
                    response.setCompressed(false);
                    response.setReturnBytes(waiting.ToArray());
                    return response;
                case 45:
                    table = GeneralProcedure(Field(map, "GeneralReportStr"));
                    if (table == null)
                    {
                        SetError(response, UNKNOWN_REQUEST, "Unknown report");
                        response.setErrorCode(UNKNOWN_REQUEST);
                        return response;
                    }
                    break;
                default:
                    // The other report methods (BTST history, convert to delivery ...)
                    // have only the orders received behind them.
                    table = OrderTable(UserOrders(login, map));
                    break;
            }
            response.setRecordCount(table.Rows.Count);
            tables = tables ?? new[] { table };
            string text = form == 2 ? Delimited(tables) : Xml(tables);
            if (Field(map, "Misc5") == "ZIP")
            {
                response.setCompressed(true);
                response.setReturnBytes(new[] { Zlib(Encoding.UTF8.GetBytes(text)) });
            }
            else
            {
                response.setResponse(text);
            }
            return response;
        }

        // The compressed body as the client's ZipUtility reads it: a zlib header, then deflate data.
        static byte[] Zlib(byte[] bytes)
        {
            MemoryStream zipped = new MemoryStream();
            zipped.WriteByte(0x78);
            zipped.WriteByte(0x9C);
            using (DeflateStream deflate = new DeflateStream(zipped, CompressionMode.Compress, true))
                deflate.Write(bytes, 0, bytes.Length);
            return zipped.ToArray();
        }

        // A report table: the first columns text, the rest numbers.
        static DataTable Table(string name, int texts, params string[] columns)
        {
            DataTable table = new DataTable(name);
            for (int i = 0; i < columns.Length; i++) table.Columns.Add(columns[i], i < texts ? typeof(string) : typeof(double));
            return table;
        }

        bool IsClient(string a, string b) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }

        // What the client's open positions of the product take of its buying power: the open
        // quantity at its average price.
        double Used(string client, int product)
        {
            double used = 0;
            foreach (Position p in positions)
                if (IsClient(p.Client, client) && p.Product == product) used += Math.Abs(p.Net) * p.Avg(p.Net > 0 ? 0 : 1);
            return used;
        }

        // A security's row of the download centre's symbol list (stubs/symbol-download/symbols), by the
        // names of the list's '#' line; empty when the list does not hold it.
        Dictionary<string, string> Listed(string venue, string scrip)
        {
            Dictionary<string, string> row = new Dictionary<string, string>();
            string list = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(usersFile)), "../symbol-download/symbols/symbol_list_" + venue.ToLower() + "_1.csv");
            if (!File.Exists(list)) return row;
            string[] lines = File.ReadAllLines(list), names = lines[0].TrimStart('#').Split(',');
            string[] cells = lines.Skip(1).Select(l => l.Split(',')).FirstOrDefault(c => c.Length > 1 && c[1] == scrip);
            for (int i = 0; cells != null && i < Math.Min(names.Length, cells.Length); i++) row[names[i]] = cells[i];
            return row;
        }

        static double Number(Dictionary<string, string> row, string name, double otherwise)
        {
            string text;
            double value;
            return row.TryGetValue(name, out text) && double.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out value) ? value : otherwise;
        }

        // The positions report (method 29) of a client, on a venue or all: its day per security and
        // product (Intraday, with the quantities its open orders here still wait for, and the
        // security's ISIN, market lot, units, strike and last price known here, its closing rate, from
        // the symbol list; price and general multipliers 1; nothing booked apart from the day's
        // values), its holdings (InHand, valued at the closing rate, with the symbol list's values as for
        // Intraday), its buying power per product (Cash) and its purchases, sales and deposits (BPDet, one row).
        DataTable[] Portfolio(string client, string venue)
        {
            DataTable intraday = Table("Intraday", 3, "VenueCode", "VenueScripCode", "ISIN", "ProductType", "BoughtQty", "SoldQty", "BuyValNew", "SellValNew",
                "PendingBoughtQty", "PendingSoldQty", "CONVERTEDBUYQTY", "CONVERTEDBUYVAL", "CONVERTEDSELLQTY", "CONVERTEDSELLVAL",
                "RECEIVEDBUYQTY", "RECEIVEDBUYVAL", "RECEIVEDSELLQTY", "RECEIVEDSELLVAL",
                "LOTSIZE", "Units", "StrikePrice", "LastTradePrice", "BookedPandL", "PRICENUM", "PRICEDEN", "GENNUM", "GENDEN");
            double[] bought = new double[2], sold = new double[2];   // CASH, the other products
            foreach (Position p in positions)
            {
                if (!IsClient(p.Client, client) || (venue != "" && p.Venue != venue)) continue;
                double[] pending = new double[2];
                foreach (Order order in orders)
                {
                    OrderStatusDTO o = order.Status;
                    if (IsClient(o.getOrderingUserCode(), client) && o.getVenueCode() == p.Venue && o.getVenueScripCode() == p.Scrip && o.getProductType() == p.Product
                        && o.getOrderStatus() != (int)OrderStatusValues.CAN && o.getOrderStatus() != (int)OrderStatusValues.REJ)
                        pending[o.getBuySell() == (int)BuySellValues.BUY ? 0 : 1] += o.getRemainingQty();
                }
                Dictionary<string, string> listed = Listed(p.Venue, p.Scrip);
                intraday.Rows.Add(p.Venue, p.Scrip, listed.ContainsKey("ISIN") ? listed["ISIN"] : "", p.Product, p.Qty[0], p.Qty[1], p.Val[0], p.Val[1], pending[0], pending[1],
                    p.Qty[2], p.Val[2], p.Qty[3], p.Val[3], p.Qty[4], p.Val[4], p.Qty[5], p.Val[5],
                    Number(listed, "MarketLot", 1), Number(listed, "Units", 1), Number(listed, "StrikePrice", 0), Number(listed, "ClosingRate", 0), 0, 1, 1, 1, 1);
                int kind = p.Product == (int)ProductTypeValue.CASH ? 0 : 1;
                bought[kind] += p.Val[0];
                sold[kind] += p.Val[1];
            }
            DataTable inHand = Table("InHand", 3, "VenueCode", "VenueScripCode", "ISIN", "ProductType", "AvailableNetQty", "DpQty", "AvgRate", "CLOSINGRATE",
                "LastTradePrice", "LOTSIZE", "Units", "PRICENUM", "PRICEDEN", "GENNUM", "GENDEN", "PledgeQty", "MTFQty", "Unsettled", "IntradayBuy", "IntradaySell");
            foreach (string[] h in holdings)
            {
                if (!IsClient(h[0], client) || (venue != "" && h[1] != venue)) continue;
                Dictionary<string, string> listed = Listed(h[1], h[2]);
                double qty = double.Parse(h[4], System.Globalization.CultureInfo.InvariantCulture), close = Number(listed, "ClosingRate", 0);
                inHand.Rows.Add(h[1], h[2], listed.ContainsKey("ISIN") ? listed["ISIN"] : "", (int)ProductTypeValue.CASH, qty, qty,
                    double.Parse(h[5], System.Globalization.CultureInfo.InvariantCulture), close, close, Number(listed, "MarketLot", 1), Number(listed, "Units", 1), 1, 1, 1, 1, 0, 0, 0, 0, 0);
            }
            DataTable cash = Table("Cash", 1, "PRODUCTNAME", "InitialBP", "BPUsed", "BPRemaining");
            double deposit = 0;
            foreach (string[] limit in limits)
            {
                if (!IsClient(limit[0], client)) continue;
                double amount = double.Parse(limit[4], System.Globalization.CultureInfo.InvariantCulture);
                deposit += amount;
                DataRow row = cash.Select("PRODUCTNAME = '" + limit[2] + "'").FirstOrDefault();
                if (row == null)
                {
                    double used = Used(client, (int)Enum.Parse(typeof(ProductTypeValue), limit[2]));
                    row = cash.Rows.Add(limit[2], 0, used, -used);
                }
                row["InitialBP"] = (double)row["InitialBP"] + amount;
                row["BPRemaining"] = (double)row["BPRemaining"] + amount;
            }
            DataTable details = Table("BPDet", 0, "DEPOSIT", "CashPurchase", "CashSales", "MarginPurchase", "MarginSales");
            details.Rows.Add(deposit, bought[0], sold[0], bought[1], sold[1]);
            return new[] { intraday, inHand, cash, details };
        }

        // The buying power drill-down (method 30) of a client's product: one column per source of
        // its limit, the initial amounts and what the open positions use of them, booked from the
        // first source on.
        DataTable DrillDown(string client, string product)
        {
            DataTable table = Table("Result", 1, "DESCRIPTION");
            DataRow initial = table.Rows.Add("Initial BP"), used = table.Rows.Add("BP Used");
            ProductTypeValue type;
            double left = Enum.TryParse(product, out type) ? Used(client, (int)type) : 0;
            foreach (string[] limit in limits)
            {
                if (!IsClient(limit[0], client) || limit[2] != product || table.Columns.Contains(limit[3])) continue;
                double amount = double.Parse(limit[4], System.Globalization.CultureInfo.InvariantCulture);
                table.Columns.Add(limit[3], typeof(double));
                initial[limit[3]] = amount;
                used[limit[3]] = Math.Min(left, amount);
                left -= Math.Min(left, amount);
            }
            return table;
        }

        // The conversions kept (method 27), narrowed by client, venue and security where given.
        DataTable ConversionTable(object[] map)
        {
            DataTable table = Table("Result", 7, "REQID", "ENTERINGUSERCODE", "ORDERINGUSERCODE", "VENUECODE", "SECURITYCODE", "VENUESCRIPCODE",
                "STATUS", "FROMPRODUCT", "TOPRODUCT", "BUYORSELL", "QUANTITY");
            foreach (Conversion c in conversions)
            {
                ProductTypeConversionRequestDTO r = c.Request;
                string client = Field(map, "OrderingUserCode"), venue = Field(map, "VenueCode"), security = Field(map, "SecurityCode");
                if ((string.IsNullOrEmpty(client) || IsClient(client, r.getOrderingUserCode())) && (string.IsNullOrEmpty(venue) || venue == r.getVenueCode())
                    && (string.IsNullOrEmpty(security) || security == r.getSecurityCode()))
                    table.Rows.Add(c.ID.ToString(), r.getEnteringUserCode(), r.getOrderingUserCode(), r.getVenueCode(), r.getSecurityCode(), r.getVenueScripCode(),
                        c.Status.ToString(), r.getFromProductType(), r.getToProductType(), c.Side == 0 ? (int)BuySellValues.BUY : (int)BuySellValues.SELL, r.getQty());
            }
            return table;
        }

        // A product conversion: the quantity, up to the open position of the source product, moves
        // at its average price to the target product (converted out of one, received by the other).
        OMSDTO ConvertProduct(ProductTypeConversionRequestDTO request, string sessionKey)
        {
            ProductTypeConversionResponseDTO response = new ProductTypeConversionResponseDTO();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            CopyFields(request, response);
            if (SessionLogin(sessionKey) == null) { SetError(response, NO_SESSION, "Not logged in"); return response; }
            Position from = FindPosition(request.getOrderingUserCode(), request.getVenueCode(), request.getVenueScripCode(), request.getFromProductType(), false);
            if (from == null || from.Net == 0) { SetError(response, ORDER_NOT_FOUND, "No open position to convert"); return response; }
            if (request.getQty() < 1 || request.getQty() > Math.Abs(from.Net)) { SetError(response, INVALID_QTY, "Invalid quantity"); return response; }
            Conversion conversion = new Conversion { Request = request, ID = ++lastTransID, Status = (int)OrderStatusValues.CONF, Side = from.Net > 0 ? 0 : 1 };
            conversion.Value = request.getQty() * from.Avg(conversion.Side);
            Move(conversion, 1);
            conversions.Add(conversion);
            response.setRequestID(conversion.ID);
            Console.WriteLine(DateTime.Now + " conversion " + conversion.ID + " " + request.getOrderingUserCode() + " " + request.getVenueScripCode() + " "
                + request.getQty() + " " + (ProductTypeValue)request.getFromProductType() + " -> " + (ProductTypeValue)request.getToProductType());
            return response;
        }

        void Move(Conversion c, int sign)
        {
            ProductTypeConversionRequestDTO r = c.Request;
            Position from = FindPosition(r.getOrderingUserCode(), r.getVenueCode(), r.getVenueScripCode(), r.getFromProductType(), true);
            Position to = FindPosition(r.getOrderingUserCode(), r.getVenueCode(), r.getVenueScripCode(), r.getToProductType(), true);
            from.Qty[c.Side + 2] += sign * r.getQty();
            from.Val[c.Side + 2] += sign * c.Value;
            to.Qty[c.Side + 4] += sign * r.getQty();
            to.Val[c.Side + 4] += sign * c.Value;
            PushBuyingPower(r.getOrderingUserCode(), r.getFromProductType());
            PushBuyingPower(r.getOrderingUserCode(), r.getToProductType());
        }

        // A conversion not yet cancelled is taken back.
        OMSDTO CancelConversion(ProductTypeConversionCancelRequestDTO request, string sessionKey)
        {
            ProductTypeConversionCancelResponseDTO response = new ProductTypeConversionCancelResponseDTO();
            response.getDTOHeader().setLoginID(request.getDTOHeader().getLoginID());
            response.setRequestID(request.getRequestID());
            Conversion conversion = conversions.Find(c => c.ID == request.getRequestID() && c.Status != (int)OrderStatusValues.CAN);
            if (SessionLogin(sessionKey) == null) { SetError(response, NO_SESSION, "Not logged in"); return response; }
            if (conversion == null) { SetError(response, ORDER_NOT_FOUND, "Conversion not found"); return response; }
            Move(conversion, -1);
            conversion.Status = (int)OrderStatusValues.CAN;
            return response;
        }

        // Per security and side: orders, their quantity and value, and what was executed of them
        // (trade summary); or the net executed quantity (positions). Nothing executes here, no
        // exchange being behind this server, so executions stay as the orders carry them.
        DataTable Summary(List<OrderStatusDTO> rows, bool bySide)
        {
            DataTable table = new DataTable("Result");
            foreach (string column in bySide
                ? new[] { "VenueCode", "SecurityCode", "BuySell", "Orders", "Qty", "Value", "ExecQty" }
                : new[] { "VenueCode", "SecurityCode", "BuyQty", "SellQty", "NetQty" })
                table.Columns.Add(column);
            Dictionary<string, DataRow> byKey = new Dictionary<string, DataRow>();
            foreach (OrderStatusDTO order in rows)
            {
                string key = order.getVenueCode() + "|" + order.getSecurityCode() + (bySide ? "|" + order.getBuySell() : "");
                DataRow row;
                if (!byKey.TryGetValue(key, out row))
                {
                    row = table.NewRow();
                    row["VenueCode"] = order.getVenueCode();
                    row["SecurityCode"] = order.getSecurityCode();
                    foreach (DataColumn column in table.Columns)
                        if (row[column] == DBNull.Value) row[column] = 0;
                    if (bySide) row["BuySell"] = order.getBuySell();
                    table.Rows.Add(row);
                    byKey[key] = row;
                }
                double exec = order.getExecQty();
                if (bySide)
                {
                    if (order.getOrderStatus() == (int)OrderStatusValues.CAN && exec == 0) continue;
                    row["Orders"] = Convert.ToInt32(row["Orders"]) + 1;
                    row["Qty"] = Convert.ToDouble(row["Qty"]) + order.getQty();
                    row["Value"] = Convert.ToDouble(row["Value"]) + order.getQty() * order.getPrice();
                    row["ExecQty"] = Convert.ToDouble(row["ExecQty"]) + exec;
                }
                else
                {
                    string side = order.getBuySell() == (int)BuySellValues.BUY ? "BuyQty" : "SellQty";
                    row[side] = Convert.ToDouble(row[side]) + exec;
                    row["NetQty"] = Convert.ToDouble(row["BuyQty"]) - Convert.ToDouble(row["SellQty"]);
                }
            }
            return table;
        }

        // NAME#KEY=value|KEY=value|... : a name with INSERT in it keeps the values as a row under the
        // name's first part (MESSENGER_INSERTMESSAGE keeps a MESSENGER row); any other name returns the
        // rows kept under its first part whose values match those given.
        DataTable GeneralProcedure(string call)
        {
            if (string.IsNullOrEmpty(call) || call.IndexOf('#') < 0) return null;
            string name = call.Substring(0, call.IndexOf('#')).Trim().ToUpperInvariant();
            string subject = name.Split('_')[0];
            Dictionary<string, string> values = new Dictionary<string, string>();
            foreach (string pair in call.Substring(call.IndexOf('#') + 1).Split('|'))
            {
                int eq = pair.IndexOf('=');
                if (eq > 0) values[pair.Substring(0, eq).Trim()] = pair.Substring(eq + 1);
            }
            List<Dictionary<string, string>> rows = new List<Dictionary<string, string>>();
            if (name.Contains("INSERT"))
            {
                values["P_TIME"] = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss");
                generalRows.Add(new KeyValuePair<string, Dictionary<string, string>>(subject, values));
                rows.Add(values);
            }
            else
            {
                foreach (KeyValuePair<string, Dictionary<string, string>> kept in generalRows)
                {
                    if (kept.Key != subject) continue;
                    bool match = true;
                    foreach (KeyValuePair<string, string> given in values)
                    {
                        string have;
                        if (given.Value.Trim().Length > 0 && kept.Value.TryGetValue(given.Key, out have) && have != given.Value) match = false;
                    }
                    if (match) rows.Add(kept.Value);
                }
            }
            DataTable table = new DataTable("Result");
            foreach (Dictionary<string, string> row in rows)
                foreach (string key in row.Keys)
                    if (!table.Columns.Contains(key)) table.Columns.Add(key);
            foreach (Dictionary<string, string> row in rows)
            {
                DataRow added = table.NewRow();
                foreach (KeyValuePair<string, string> value in row) added[value.Key] = value.Value;
                table.Rows.Add(added);
            }
            return table;
        }

        // Report form 1: the DataSet as XML, with its schema so that an empty table keeps its columns.
        static string Xml(DataTable[] tables)
        {
            DataSet data = new DataSet("NewDataSet");
            foreach (DataTable table in tables) data.Tables.Add(table);
            StringWriter writer = new StringWriter();
            data.WriteXml(writer, XmlWriteMode.WriteSchema);
            return writer.ToString();
        }

        // Report form 2: row count, column names, then rows; fields split by 30, these parts by 31,
        // tables by 29.
        static string Delimited(DataTable[] tables)
        {
            StringBuilder text = new StringBuilder();
            foreach (DataTable table in tables)
            {
                if (text.Length > 0) text.Append((char)29);
                Delimited(table, text);
            }
            return text.ToString();
        }

        static void Delimited(DataTable table, StringBuilder text)
        {
            text.Append(table.Rows.Count).Append((char)31);
            List<string> names = new List<string>();
            foreach (DataColumn column in table.Columns) names.Add(column.ColumnName);
            text.Append(string.Join(((char)30).ToString(), names.ToArray()));
            foreach (DataRow row in table.Rows)
            {
                text.Append((char)31);
                List<string> values = new List<string>();
                foreach (object value in row.ItemArray) values.Add(Convert.ToString(value));
                text.Append(string.Join(((char)30).ToString(), values.ToArray()));
            }
        }

        // A dealer's answer to a one-touch order (OtReplyType 1 accept, 2 reject, ErrorData the
        // reason): an accepted order is confirmed, a rejected one rejected; the owner is told.
        void OnOneTouchReply(IMessage message)
        {
            try
            {
                long transID = message.Properties.Contains("TransID") ? message.Properties.GetLong("TransID") : 0;
                int reply = message.Properties.Contains("OtReplyType") ? message.Properties.GetInt("OtReplyType") : 0;
                string dealer = message.Properties.Contains("UserCode") ? message.Properties.GetString("UserCode") : "";
                Order order = oneTouch.Find(o => o.Status.getTransID() == transID);
                Console.WriteLine(DateTime.Now + " one-touch " + transID + " reply " + reply + " from " + dealer + (order == null ? " (not waiting)" : ""));
                if (order == null || (reply != (int)OtReplyTypeValue.ACCEPT && reply != (int)OtReplyTypeValue.REJECT)) return;
                oneTouch.Remove(order);
                if (reply == (int)OtReplyTypeValue.ACCEPT)
                {
                    order.Status.setOrderType((int)OrderTypeValue.NEW_ORDER_CONFIRM);
                    order.Status.setOrderStatus((int)OrderStatusValues.CONF);
                }
                else
                {
                    order.Status.setOrderType((int)OrderTypeValue.NEW_ORDER_REJECT);
                    order.Status.setOrderStatus((int)OrderStatusValues.REJ);
                    order.Status.setRemainingQty(0);
                    if (message.Properties.Contains("ErrorData")) order.Status.setErrorMessage(message.Properties.GetString("ErrorData"));
                }
                Push(order);
            }
            catch (Exception e)
            {
                Console.WriteLine(DateTime.Now + " one-touch reply dropped: " + e);
            }
        }

        // 028's admin messages: the properties are kept; CLRCACHE of the users (or ALL) reads the
        // users file again. A reply (ErrorCode 0) goes back where the message names a reply-to.
        void OnAdmin(IMessage message)
        {
            try
            {
                Dictionary<string, object> kept = new Dictionary<string, object>();
                foreach (object key in message.Properties.Keys) kept[key.ToString()] = message.Properties[key.ToString()];
                adminMessages.Add(kept);
                string type = kept.ContainsKey("MessageType") ? Convert.ToString(kept["MessageType"]) : "";
                string tableName = kept.ContainsKey("TableName") ? Convert.ToString(kept["TableName"]) : "";
                Console.WriteLine(DateTime.Now + " admin " + (message.NMSDestination is IQueue ? ((IQueue)message.NMSDestination).QueueName : ((ITopic)message.NMSDestination).TopicName) + " " + type + " " + tableName);
                if (type == "CLRCACHE" && (tableName == "USERS" || tableName == "ALL")) LoadUsers();
                if (message.NMSReplyTo == null) return;
                IMapMessage answer = session.CreateMapMessage();
                answer.Properties.SetString("ErrorCode", "0");
                answer.Properties.SetString("ErrorCategory", "0");
                answer.Properties.SetString("MessageType", type);
                answer.NMSCorrelationID = message.NMSCorrelationID;
                Send(message.NMSReplyTo, answer);
            }
            catch (Exception e)
            {
                Console.WriteLine(DateTime.Now + " admin message dropped: " + e);
            }
        }
    }
}
