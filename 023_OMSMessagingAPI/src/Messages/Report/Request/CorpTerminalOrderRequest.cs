/*
 * Builds a report request for CorpTerminalOrder data: the constructor attaches a header with the
 * local creation time and the REPORT_REQUEST type and sets the bean name, method number and
 * response message type, the same for every instance, and the caller then fills the order, venue,
 * reply and user fields.
 */
using System;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class CorpTerminalOrderRequest : ReportRequest
    {

        /// <summary>
        /// The fields are public, so assigning them directly has the same effect as the setters,
        /// which add no checks.
        /// </summary>
        public String orderID;
        public String venueCode;
        public int replyType;
        public String userCode;
        public String venueScripCode;

        public CorpTerminalOrderRequest()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            omsDTOHeader.setCreationTime(DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            this.setDTOHeader(omsDTOHeader);
            this.setBeanName("ReportBean");
            // The literals are passed straight through; RptResponseMsgType.validType is not called
            // here.
            this.setMethodName(12);
            this.setRptResponseMsgType(1);
        }

        public String getOrderID()
        {
            return orderID;
        }
        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }
        public String getVenueCode()
        {
            return venueCode;
        }
        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }
        public int getReplyType()
        {
            return replyType;
        }
        public void setReplyType(int replyType)
        {
            this.replyType = replyType;
        }
        public String getUserCode()
        {
            return userCode;
        }
        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }
        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }
        public String getVenueScripCode()
        {
            return venueScripCode;
        }
       
    }
}
