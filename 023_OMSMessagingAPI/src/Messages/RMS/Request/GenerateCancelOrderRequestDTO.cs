/*
 * Carries a request for the risk system to cancel an order. The constructor stamps a new
 * OMSDTOHeader with the local creation time and the RMS_CANCEL_ORDER_REQUEST message type. Callers
 * then fill in three groups: the order identity (order ID, transaction ID), the instrument (venue,
 * scrip and security codes, product type, quantity) and the client attributes (region, location,
 * client type, segment, BoClientType). The class has no validate method, so null codes and a zero
 * quantity are accepted as set.
 */
using System;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class GenerateCancelOrderRequestDTO : OMSDTO
    {
        private String userCode;
        private String orderID;
        private long transID;
        private String venueCode;
        private String venueScripCode;
        private String securityCode;
        private int productType;

        private double qty;
        private String region;
        private String location;
        private String clientType;
        private int segment;
        private String BoClientType;

        /// <summary>
        /// Header setup runs first, so every instance already names its message type before any
        /// field is filled.
        /// </summary>
        public GenerateCancelOrderRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_CANCEL_ORDER_REQUEST));
            setDTOHeader(dtoHeader);
        }
        public String getBoClientType()
        {
            return BoClientType;
        }
        /// <summary>
        /// Setters here that assign without this rely on the parameter name differing from the
        /// field, for example BClientType versus BoClientType. If a parameter were renamed to match
        /// its field, the line would assign the parameter to itself and leave the field unchanged.
        /// </summary>
        public void setBoClientType(String BClientType)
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
        /// The clientType, region and location accessors use lower-case names such as getclientType
        /// and getregion, so callers must use these exact spellings.
        /// </summary>
        public String getclientType()
        {
            return clientType;
        }
        public void setclientType(String ClientType)
        {
            clientType = ClientType;
        }

        public String getregion()
        {
            return region;
        }
        public void setregion(String Region)
        {
            region = Region;
        }

        public String getlocation()
        {
            return location;
        }
        public void setlocation(String Location)
        {
            location = Location;
        }
        public String getOrderID()
        {
            return orderID;
        }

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
    }
}
