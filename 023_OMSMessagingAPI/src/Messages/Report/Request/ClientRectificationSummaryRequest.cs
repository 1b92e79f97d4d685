/*
 * Builds a report request filtered by entering and ordering user codes, venue code, order id, a
 * dealer code, security code and order status. The constructor sets up a REPORT_REQUEST header
 * stamped with the current local time, along with the inherited bean name, method number and
 * response message type. Each other member stores one filter value unchanged.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;



namespace OMSMessagingAPI.Messages.Report.Request
{
    public class ClientRectificationSummaryRequest : ReportRequest
    {
        /// <summary>
        /// There is no validate method here, so every string filter may stay null.
        /// </summary>
        private string enteringUserCode;
        private string orderingUserCode;
        private string venueCode;
        private string orderID;
        private string codeCorrectionDealer;
        private string securityCode;
        /// <summary>
        /// An int that defaults to 0 when never set, so an explicit 0 and an unset filter look the
        /// same.
        /// </summary>
        private int orderStatus;


        /// <summary>
        /// This constructor differs from the other two ReportRequest constructors shown only in the
        /// method number, 19; the header setup, bean name and response type 2 are the same.
        /// </summary>
        public ClientRectificationSummaryRequest()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(19);
            setRptResponseMsgType(2);
        }

        public string getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public string getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }


        public string getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }


        public string getOrderID()
        {
            return orderID;
        }

        public void setOrderID(string orderID)
        {
            this.orderID = orderID;
        }

        public string getCodeCorrectionDealer()
        {
            return codeCorrectionDealer;
        }

        public void setCodeCorrectionDealer(string codeCorrectionDealer)
        {
            this.codeCorrectionDealer = codeCorrectionDealer;
        }

        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
        }

        public int getOrderStatus()
        {
            return orderStatus;
        }

        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }
    }
}
