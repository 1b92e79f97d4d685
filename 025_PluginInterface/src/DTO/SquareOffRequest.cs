/*
 * Holds the details of one square-off request as a plain data object implementing IMessage. It
 * covers user codes for the client and for ordering and entering users, the venue and security
 * codes of the instrument, quantity and side, option details, and descriptive codes such as
 * region, location and segment. Callers set and read values through Java-style get/set method
 * pairs, while the message type and five miscellaneous strings use C# properties instead. Nothing
 * is validated, converted or computed. Fields that are never set stay at 0 for numbers and null
 * for strings.
 */
using System.Xml.Serialization;

namespace PluginInterface.DTO
{
    /// <summary>
    /// Only the default constructor exists, so a caller must set every value it relies on. Reading
    /// an unset string returns null.
    /// </summary>
    public class SquareOffRequest : IMessage
    {
        int productType;

        /// <summary>
        /// Client code to whose square off request is being made.
        /// </summary>
        string userCode;

        /// <summary>
        /// venueCode, securityCode and venueScripCode are separate strings with separate setters.
        /// The class does not keep them in step, so a caller that changes the instrument must
        /// update each one that applies.
        /// </summary>
        string venueCode;
        string securityCode;
        string venueScripCode;

        /// <summary>
        /// qty is a double, so fractional quantities are kept as given. No check rejects zero or
        /// negative quantities.
        /// </summary>
        double qty;

        /// <summary>
        /// BuySell is an int code with no range check, so any int passed to setBuySell is stored.
        /// </summary>
        int BuySell;
        int messageType;

        string region;
        string location;
        string clientType;
        int segment;
        /// <summary>
        /// BoClientType and clientType are independent fields, and a value set in one never appears
        /// in the other.
        /// </summary>
        string BoClientType;
        /// <summary>
        /// instrumentType, strikePrice, callPut and style are stored separately and are not checked
        /// against each other. A request that never sets them carries null strings and a strike
        /// price of 0.
        /// </summary>
        string instrumentType;
        double strikePrice;
        string callPut;
        string style;

        /// <summary>
        /// orderingUserCode
        /// </summary>
        string orderingUserCode;

        /// <summary>
        /// enteringUserCode
        /// </summary>
        string enteringUserCode;

        #region

        /// <summary>
        /// Misc1 to Misc5 are reached only through the getsetMisc properties near the end of the
        /// class.
        /// </summary>
        string Misc1;

        string Misc2;

        string Misc3;

        string Misc4;

        string Misc5;


        #endregion


        public string getCallPut()
        {
            return callPut;
        }

        public void setCallPut(string callPut)
        {
            this.callPut = callPut;
        }

        public string getStyle()
        {
            return style;
        }

        public void setStyle(string style)
        {
            this.style = style;
        }

        public double getStrikePrice()
        {
            return strikePrice;
        }

        public void setStrikePrice(double strikePrice)
        {
            this.strikePrice = strikePrice;
        }

        public string getInstrumentType()
        {
            return instrumentType;
        }

        public void setInstrumentType(string instrumentType)
        {
            this.instrumentType = instrumentType;
        }

        public string getBoClientType()
        {
            return BoClientType;
        }

        public void setBoClientType(string BClientType)
        {
            BoClientType = BClientType;
        }

        public int getSegment()
        {
            return segment;
        }

        public void setSegment(int Segment)
        {
            segment = Segment;
        }

        /// <summary>
        /// This pair is spelled getclientType/setclientType with a lowercase c, unlike
        /// getClientType/setClientType on MarginLossRequest. Code handling both request types
        /// therefore cannot call them by one name.
        /// </summary>
        public string getclientType()
        {
            return clientType;
        }

        public void setclientType(string ClientType)
        {
            clientType = ClientType;
        }

        public string getRegion()
        {
            return region;
        }

        public void setRegion(string Region)
        {
            region = Region;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string Location)
        {
            location = Location;
        }

        public int getProductType()
        {
            return productType;
        }


        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public double getQty()
        {
            return qty;
        }

        public void setQty(double qty)
        {
            this.qty = qty;
        }

        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
        }

        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }

        public string getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public string getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public int getBuySell()
        {
            return BuySell;
        }

        /// <summary>
        /// The field BuySell and the parameter buySell differ only in case, which C# treats as
        /// distinct names, so this assignment stores into the field.
        /// </summary>
        public void setBuySell(int buySell)
        {
            BuySell = buySell;
        }

        public string getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public string getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        #region GS getsetMessageType
        /// <summary>
        /// This is a property, not a method pair, so callers assign it directly despite the get and
        /// set in its name.
        /// </summary>
        public int getsetMessageType
        {
            get
            {
                return messageType;
            }
            set
            {
                messageType = value;
            }
        }
        #endregion GS getsetMessageType


        #region GS MISC attribute

        #region GS getsetMisc1
        public string getsetMisc1
        {
            get
            {
                return Misc1;
            }
            set
            {
                Misc1 = value;
            }
        }
        #endregion GS getsetMisc1

        #region GS getsetMisc2
        public string getsetMisc2
        {
            get
            {
                return Misc2;
            }
            set
            {
                Misc2 = value;
            }
        }
        #endregion GS getsetMisc2

        #region GS getsetMisc3
        public string getsetMisc3
        {
            get
            {
                return Misc3;
            }
            set
            {
                Misc3 = value;
            }
        }
        #endregion GS getsetMisc3

        #region GS getsetMisc4
        public string getsetMisc4
        {
            get
            {
                return Misc4;
            }
            set
            {
                Misc4 = value;
            }
        }
        #endregion GS getsetMisc4

        #region GS getsetMisc5
        public string getsetMisc5
        {
            get
            {
                return Misc5;
            }
            set
            {
                Misc5 = value;
            }
        }
        #endregion GS getsetMisc5

        #endregion GS MISC attribute
    }
}
