using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Apache.NMS;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Order.Response;
using OMSMessagingAPI.Services;
using OneTouch;
using SubscribSymbols.gclass;
using SubscribSymbols.Order;
using Xunit;

namespace Tests.OneTouchOrders
{
    /// <summary>
    /// The one-touch order desk (024) of a receiving dealer logged in to the OMS stand-in
    /// (stubs/oms-server) over the broker. The accept goes out as the OMS's one-touch request on
    /// its queue (OMS.OTO.ORD.REQ), read here in the OMS's place.
    /// </summary>
    public class OneTouchTests
    {
        // The program's receiver: the accept is sent through 027's order wrapper to the OMS.
        class Receiver : OTReceiver
        {
            public OneTouchOrder Desk;
            public List<string> Popups = new List<string>();

            public override int SendAcceptOTOrder(OrderInfo a_Trdinfo)
            {
                return new OMSWrapper().SendOneTouchOrder(a_Trdinfo);
            }

            public override void CloseOTOrder()
            {
                if (Desk.Visible) Desk.Hide(); else Desk.Show();
            }

            public override void ShowOTOrderMessage(String MsgTitle, String Msg, Color MsgColor)
            {
                Popups.Add(Msg);
            }
        }

        // The dealer logged in to the OMS stand-in as the program does, the desk open (auto-submit off,
        // as the program makes it), one live order message handed to it and accepted: the accept
        // reaches the OMS's one-touch queue.
        [Fact]
        public void ReceivedOrderIsAcceptedAndSentToTheOms()
        {
            OMSAPI api = new OMSAPI();
            api.init(OMSConfig.getInstance());
            api.start();
            OMSServices services = api.getOMSServices();
            AuthenticationRequestDTO login = new AuthenticationRequestDTO();
            login.getDTOHeader().setLoginID("dealer1");
            login.setLoginPassword("dealer1pw");
            login.setChannel(4);
            AuthenticationResponseDTO session = (AuthenticationResponseDTO)services.login(login);
            Assert.Equal(0, session.getDTOHeader().getErrorCode());

            OMSServices oldService = MdiTrading.ltOMSService;
            string oldKey = MdiTrading.OmsSesssionKey, oldLogin = MdiTrading.loginID;
            MdiTrading.ltOMSService = services;
            MdiTrading.OmsSesssionKey = session.getDTOHeader().getSessionKey();
            MdiTrading.loginID = "dealer1";
            IConnection conn = new Apache.NMS.ActiveMQ.ConnectionFactory(new Uri(OMSConfig.getInstance().getProviderURL())).CreateConnection();
            conn.Start();
            ISession mq = conn.CreateSession();
            IMessageConsumer omsQueue = mq.CreateConsumer(mq.GetQueue("OMS.OTO.ORD.REQ?consumer.exclusive=true"));
            Receiver receiver = new Receiver();
            OneTouchOrder desk = new OneTouchOrder(2, "dealer1", MdiTrading.OmsSesssionKey, false, "300", receiver);
            receiver.Desk = desk;
            try
            {
                desk.Show();
                OrderStatusDTO order = new OrderStatusDTO();
                long transId = DateTime.Now.Ticks % 1000000;
                order.setTransID(transId);
                order.setLegNO(1);
                order.setMsgSerialNo(1);
                order.setOrdReqSerialNo(7);
                order.setOrderID("OT" + transId);
                order.setOrderType((int)OrderTypeValue.NEW_ORDER);
                order.setEnteringUserCode("trader1");
                order.setOrderingUserCode("C001");
                order.setVenueCode("NSE");
                order.setSecurityCode("RELIANCE");
                order.setQty(10);
                order.setPrice(2450.5);
                order.setBuySell(1);
                desk.UpdateOneTchOrd(order);
                Assert.Contains("trader1", receiver.Popups[0]);
                Assert.Single(desk.m_arOrdOneTchDeler);
                ((Button)desk.Controls.Find("btnAccept", true)[0]).PerformClick();
                Assert.Empty(desk.m_arOrdOneTchDeler);
                IMessage sent = omsQueue.Receive(TimeSpan.FromSeconds(10));
                Assert.NotNull(sent);
                Assert.Equal(transId, sent.Properties.GetLong("TransID"));
                Assert.Equal((int)OtReplyTypeValue.ACCEPT, sent.Properties.GetInt("OtReplyType"));
                Assert.Equal(7L, sent.Properties.GetLong("OrdReqSerialNo"));
                Assert.Equal("dealer1", sent.Properties.GetString("UserCode"));
            }
            finally
            {
                desk.Dispose();
                conn.Close();
                MdiTrading.ltOMSService = oldService;
                MdiTrading.OmsSesssionKey = oldKey;
                MdiTrading.loginID = oldLogin;
            }
        }
    }
}
