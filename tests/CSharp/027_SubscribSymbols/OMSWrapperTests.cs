using System;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.AS.Response;
using OMSMessagingAPI.Messages.FieldType;
using SubscribSymbols.gclass;
using SubscribSymbols.Order;
using Xunit;

namespace Tests.SubscribSymbols
{
    /// <summary>
    /// An order from the trading screens through OMSWrapper to the order-management stand-in
    /// (stubs/oms-server over the ActiveMQ broker), with the session logged in as the host does.
    /// </summary>
    [Collection("MdiTrading")]
    public class OMSWrapperTests
    {
        private readonly MdiTradingFixture fx;

        public OMSWrapperTests(MdiTradingFixture fx)
        {
            this.fx = fx;
        }

        static OrderInfo Order(int qty)
        {
            OrderInfo order = new OrderInfo();
            order.SetGetLogin_id = "trader1";
            order.SetGetOrdering_User_id = "trader1";
            order.SetGetOrdering_client_id = "trader1";
            order.SetGetExchange = "NSE";
            order.SetGetLookup_symbol = "RELIANCE";
            order.SetGetScripCode = "RELIANCE";
            order.SetGetSeries = "EQ";
            order.SetGetBuy_sell = 1;
            order.SetGetQty = qty;
            order.SetGetPrice = 2450.5;
            order.SetGetExpDate = DateTime.Today;
            order.SetGetProduct_type = ProductTypeValue.CASH;
            order.SetGetPrice_cond = PriceConditionValue.LMT;
            order.SetGetSegment = SegmentValue.CM;
            order.SetGetTime_cond = MarketPhaseValue.DAY;
            return order;
        }

        [Fact]
        public void KillSwitchSquareOffReachesTheOMSAndGetsItsTransID()
        {
            OMSAPI api = new OMSAPI();
            api.init(OMSConfig.getInstance());
            api.start();
            MdiTrading.ltOMSService = api.getOMSServices();
            AuthenticationRequestDTO login = new AuthenticationRequestDTO();
            login.getDTOHeader().setLoginID("trader1");
            login.setLoginPassword("trader1pw");
            AuthenticationResponseDTO rsp = (AuthenticationResponseDTO)MdiTrading.ltOMSService.login(login);
            MdiTrading.OmsSesssionKey = rsp.getDTOHeader().getSessionKey();
            MdiTrading.loginID = "trader1";
            OMSWrapper.SetOrderThreads(new MdiOrderClass(fx.Session));

            OrderInfo order = Order(10);
            order.SetGetorder_source = OrderSourceValue.KILLSWITCH;
            order.SetGetInternalTransID = "KS-1";
            order.SetGetRMSRemarks = "SquareOff";
            Assert.Equal(0, new OMSWrapper().SendNewOrder(order));
            // the OMS numbered the order, and the host's square-off window is told of it
            Assert.True(order.SetGetTransID > 0);
            Assert.Same(order, fx.Area.SquareOffs[0]);
        }
    }
}
