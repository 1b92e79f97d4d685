/*
 * Carries the status of a client rectification back as a response DTO. The constructor builds an
 * OMSDTOHeader stamped with the local creation time and the CLIENT_RECTIFICATION_STATUS message
 * type, then attaches it. Every other member is a plain getter or setter over one field. No setter
 * checks its input, so unset fields keep the C# defaults: zero for the numbers and null for the
 * strings and the expiration date.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class ClientRectificationStatusDTO : OMSDTO
    {
        private long requestID;
        private long transID;
        private String orderID;
        /// <summary>
        /// orderStatus and buySell are raw int codes that are stored as given, with no range check
        /// here.
        /// </summary>
        private int orderStatus;
        private String enteringUserCode;
        private String venueCode;
        private String ecMessage;
        private String remarks;
        private String securityCode;
        /// <summary>
        /// Nullable, so a response can carry no expiration at all, and getExpirationDate returns
        /// null until a value is set.
        /// </summary>
        private DateTime? expirationDate;
        private int buySell;
        private Double qty;
        private Double price;

        /// <summary>
        /// The header is built in the constructor, so each instance already carries its message
        /// type and creation time before any caller fills the body fields.
        /// </summary>
        public ClientRectificationStatusDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            // DateTime.Now is the local machine time, not UTC, so creation times from machines in
            // different time zones are not directly comparable.
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_STATUS));
            setDTOHeader(dtoHeader);
        }

        public long getRequestID()
        {
            return requestID;
        }

        public void setRequestID(long requestID)
        {
            this.requestID = requestID;
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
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

        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getEcMessage()
        {
            return ecMessage;
        }

        public void setEcMessage(String ecMessage)
        {
            this.ecMessage = ecMessage;
        }

        public String getRemarks()
        {
            return remarks;
        }

        public void setRemarks(String remarks)
        {
            this.remarks = remarks;
        }

        public String getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
        }

        public DateTime? getExpirationDate()
        {
            return expirationDate;
        }

        public void setExpirationDate(DateTime? expirationDate)
        {
            this.expirationDate = expirationDate;
        }

        public int getBuySell()
        {
            return buySell;
        }

        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public Double getQty()
        {
            return qty;
        }

        public void setQty(Double qty)
        {
            this.qty = qty;
        }

        public Double getPrice()
        {
            return price;
        }

        public void setPrice(Double price)
        {
            this.price = price;
        }
    }
}
