/*
 * Request DTO for security status that extends MSGDTO, stamps its header's message type in the
 * constructor, and carries a request ID, a symbol, subReqType and an unsolicited-indicator string.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public  class SecurityStatusRequest :  MSGDTO
    {
        /// <summary>
        /// The string fields stay null and subReqType stays '\0' until set.
        /// </summary>
        private  String securityStatusReqID;
        private  String symbol;
        private  char subReqType;
        private  String unsolicitedIndicator;
        
        public SecurityStatusRequest()
        {
            // Uses MSGDTOHeader, not OMSDTOHeader, with a string message type taken from the
            // ToString of the matching SecurityStatusRequest member, and sets no creation time.
            MSGDTOHeader dtoHeader = new MSGDTOHeader();
            dtoHeader.setMsgType(MessageTypeTadawul.SecurityStatusRequest.ToString());
            setDTOHeader(dtoHeader);
        }

        public String getSecurityStatusReqID()
        {
            return securityStatusReqID;
        }

        public void setSecurityStatusReqID(String securityStatusReqID)
        {
            this.securityStatusReqID = securityStatusReqID;
        }

        public String getSymbol()
        {
            return symbol;
        }

        public void setSymbol(String symbol)
        {
            this.symbol = symbol;
        }

        public char getSubReqType()
        {
            return subReqType;
        }

        public void setSubReqType(char subReqType)
        {
            this.subReqType = subReqType;
        }

        public String getUnsolicitedIndicator()
        {
            return unsolicitedIndicator;
        }

        public void setUnsolicitedIndicator(String unsolicitedIndicator)
        {
            this.unsolicitedIndicator = unsolicitedIndicator;
        }

        public void validate()
        {
        }
    }
}
