/*
 * Carries the fields of a cancel-order response. The constructor builds a fresh OMSDTOHeader,
 * stamps it with the local time and the CANCEL_ORDER_RESPONSE message type, and attaches it
 * through setDTOHeader, so every instance is already tagged before any field is filled. The
 * remaining members are plain getter and setter pairs that store values as given, with no checks.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.response
{
    public class CancelOrderResponseDTO : OMSDTO
    {

        private String custodianID;
        private String externalTransID;
        private int terminalID;
        private long transID;
        private String orderingUserCode;
        private String enteringUserCode;
        private String orderID;
        /// <summary>
        /// Left unset, orderStatus and the other numeric fields read 0 and the string fields read
        /// null.
        /// </summary>
        private int orderStatus;

        public CancelOrderResponseDTO()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            // DateTime.Now records the moment of construction in local time, not the moment the
            // message is encoded or sent.
            omsDTOHeader.setCreationTime(DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.CANCEL_ORDER_RESPONSE));
            this.setDTOHeader(omsDTOHeader);
        }
        public int getTerminalID()
        {
            return this.terminalID;
        }
        public void setTerminalID(int terminalID)
        {
            this.terminalID = terminalID;
        }
        public long getTransID()
        {
            return this.transID;
        }
        public void setTransID(long transID)
        {
            this.transID = transID;
        }
        
        public String getOrderingUserCode()
        {
            return this.orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public String getEnteringUserCode()
        {
            return this.enteringUserCode;
        }
        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }
        public String getOrderID()
        {
            return this.orderID;
        }
        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }
        public int getOrderStatus()
        {
            return this.orderStatus;
        }
        /// <summary>
        /// Any integer is accepted; no mapping to a list of statuses is done here.
        /// </summary>
        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }
		
		public String getCustodianID()
		{
			return this.custodianID;
		}
		public void setCustodianID(String custodianID)
		{
			this.custodianID = custodianID;
		}
		public String getExternalTransID()
		{
			return this.externalTransID;
		}
		public void setExternalTransID(String externalTransID)
		{
			this.externalTransID = externalTransID;
		}
    }
}
