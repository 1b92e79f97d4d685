/*
 * Holds the status fields of a position maintenance reply as plain get/set pairs on an OMSDTO,
 * with the header fixed at construction to the POS_MAINTENANCE_STATUS type and the current local
 * time. No setter checks or converts its value, so codes such as order status, buy/sell, order
 * type and request type are stored exactly as given, numeric fields read 0 and string fields read
 * null until set.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Response
{
    /// <summary>
    /// Declared without an access modifier, so the type is internal and only code in the same
    /// assembly can create or read it.
    /// </summary>
    class PositionMaintenanceStatusDTO : OMSDTO
    {
        /// <summary>
        /// The request identifier is a 64-bit long, while the order identifier below is a string,
        /// so the two cannot be assigned to each other without conversion.
        /// </summary>
        private long requestID;

        private String orderID;

        private int orderStatus;

        /// <summary>
        /// The entering and ordering user codes are independent fields; setting one never fills in
        /// the other.
        /// </summary>
        private String enteringUserCode;

        private String venueCode;

        private String ecMessage;

        private String remarks;

        private String venueScripCode;

        private int buySell;

        /// <summary>
        /// Quantity is a double, so fractional quantities pass through unchanged.
        /// </summary>
        private double qty;

        private int orderType;

        private int requestType;

        private String orderingUserCode;

        /// <summary>
        /// Builds a new header on every construction, so the creation time is the moment the object
        /// is created, not when it is sent; DateTime.Now is local time, not UTC.
        /// </summary>
        public PositionMaintenanceStatusDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.POS_MAINTENANCE_STATUS));
            this.setDTOHeader(header);
        }

        public int getBuySell()
        {
            return buySell;
        }

        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public String getEcMessage()
        {
            return ecMessage;
        }

        public void setEcMessage(String ecMessage)
        {
            this.ecMessage = ecMessage;
        }

        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public String getOrderID()
        {
            return orderID;
        }

        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }

        public int getOrderStatus()
        {
            return orderStatus;
        }

        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }

        public double getQty()
        {
            return qty;
        }

        public void setQty(double qty)
        {
            this.qty = qty;
        }

        public String getRemarks()
        {
            return remarks;
        }

        public void setRemarks(String remarks)
        {
            this.remarks = remarks;
        }

        public long getRequestID()
        {
            return requestID;
        }

        public void setRequestID(long requestID)
        {
            this.requestID = requestID;
        }

        public String getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public int getOrderType()
        {
            return orderType;
        }

        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }

        public int getRequestType()
        {
            return requestType;
        }

        public void setRequestType(int requestType)
        {
            this.requestType = requestType;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
    }
}
