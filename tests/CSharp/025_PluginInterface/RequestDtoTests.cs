/*
 * Checks that RequestMap's SetString and SetInt throw an Exception reading "Duplicate data" for a
 * key already present, and that the first value stays in stringMap and intMap.
 */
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
    }
}
