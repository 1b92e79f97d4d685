/*
 * Holds the fields of an order cancellation as a mutable object. Callers fill it through paired
 * set methods and read the values back through matching get methods, with no checks or conversions
 * in between. It also implements IMessage, so code that only knows that interface can read and
 * write its message type and five free-form text slots.
 */
using System;

namespace PluginInterface.DTO
{
    public class GenerateCancelOrderRequest : IMessage
    {
        /// <summary>
        /// No field here has an initializer, so anything never set reads back as null for the
        /// strings and 0 for the numbers.
        /// </summary>
        private String userCode;
        private String orderID;
        private long transID;
        private String venueCode;
        private String venueScripCode;
        private String securityCode;
        private int productType;
        /// <summary>
        /// Quantity is a double, so a fractional value such as 2.5 is stored and returned
        /// unchanged.
        /// </summary>
        private double qty;
        /// <summary>
        /// This field is reached only through the getsetMessageType property that IMessage
        /// requires, not through a get/set method pair.
        /// </summary>
        int messageType;
        string region;
        string location;
        string clientType;
        int segment;

        /// <summary>
        /// Kept apart from clientType: each has its own accessor pair, and setting one leaves the
        /// other untouched.
        /// </summary>
        string BoClientType;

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


        public string getclientType()
        {
            return clientType;
        }

        public void setclientType(string ClientType)
        {
            clientType = ClientType;
        }

        public string getregion()
        {

            return region;
        }

        public void setregion(string Region)
        {
            region = Region;
        }

        public string getlocation()
        {
            return location;
        }

        public void setlocation(string Location)
        {
            location = Location;
        }

        public String getOrderID()
        {
            return orderID;
        }
              
        /// <summary>
        /// The parameter shadows the field, so this. is needed to reach the field. Without it the
        /// parameter would be assigned to itself and orderID would stay unchanged. The same holds
        /// for the other setters that reuse the field name.
        /// </summary>
        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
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

        public String getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(String userCode)
        {
            this.userCode = userCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }


        /// <summary>
        /// The getset properties from here down satisfy IMessage. Each backing field is private and
        /// is reached only through its property.
        /// </summary>
        public int getsetMessageType {get { return messageType; } set { messageType = value; } }

        string Misc1;
        public string getsetMisc1 { get { return Misc1; } set {  Misc1 = value; } }

        string Misc2;
        public string getsetMisc2{ get { return Misc2; } set { Misc2 = value; } }

        string Misc3;
        public string getsetMisc3 { get { return Misc3; } set { Misc3 = value; } }

        string Misc4;
        public string getsetMisc4 { get { return Misc4; } set { Misc4 = value; } }

        string Misc5;
        public string getsetMisc5 { get { return Misc5; } set { Misc5 = value; } }
    }
};
