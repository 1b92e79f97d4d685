using System;
using PluginInterface.General;
using Xunit;

namespace Tests.PluginInterface
{
    public class RequestDtoTests
    {
        [Fact]
        public void RequestMapRejectsRepeatedKeysAndKeepsTheFirst()
        {
            RequestMap map = new RequestMap();
            map.SetString("MessageType", "CLRCACHE");
            map.SetInt("Segment", 1);
            Assert.Equal("Duplicate data", Assert.Throws<Exception>(() => map.SetString("MessageType", "CLIENTUPDATION")).Message);
            Assert.Equal("Duplicate data", Assert.Throws<Exception>(() => map.SetInt("Segment", 2)).Message);
            Assert.Equal("CLRCACHE", map.stringMap["MessageType"]);
            Assert.Equal(1, map.intMap["Segment"]);
        }

        [Fact]
        public void OrderDetailsMapsCodesOnSet()
        {
            OrderDetails order = new OrderDetails();
            order.SetGetDepositorySettlement = "DEMAT";
            order.SetGetCustodianID = "DEFAULT";
            order.SetGetOpenClose = 1;
            order.SetGetPrice = "101.5";
            order.SetGetUnits = "10.5";
            Assert.Equal("Y", order.SetGetDepositorySettlement);
            Assert.Equal("", order.SetGetCustodianID);
            Assert.Equal(2, order.SetGetOpenClose);
            Assert.Equal(102.0, order.SetGetPrice);
            Assert.Equal(0L, order.SetGetUnits);
        }
    }
}
