/*
 * Represents a security status response message built on MSGDTO. The constructor creates an
 * MSGDTOHeader whose type is MessageTypeTadawul.SecurityStatusResponse in text form and attaches
 * it. The remaining members are string getters and setters for the request ID, symbol, session,
 * status, exchange, unsolicited indicator and transaction time. Every field, including the time,
 * stays a raw string with no parsing.
 */
using System;

using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class SecurityStatusResponse : MSGDTO
    {

        private String securityStatusReqID;
        private String symbol;
        private String trdSessID;
        private String securityTradStatus;
        private String securityExchange;
        private String unsolicitedIndicator;
        private String transactTime;


        public SecurityStatusResponse()
        {
            MSGDTOHeader dtoheader = new MSGDTOHeader();
            // Concatenating with an empty string turns the value into text, because the header
            // stores its message type as a string.
            dtoheader.setMsgType(MessageTypeTadawul.SecurityStatusResponse + "");
            // Only the message type is set here, so the header's ID and time stay null until a
            // caller fills them.
            setDTOHeader(dtoheader);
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

        public String getTrdSessId()
        {
            return trdSessID;
        }
        public void setTrdSessId(String trdSessID)
        {
            this.trdSessID = trdSessID;
        }

        /// <summary>
        /// This accessor pair is spelled TrdStatus while the field is securityTradStatus; both read
        /// and write that one field.
        /// </summary>
        public String getSecurityTrdStatus()
        {
            return securityTradStatus;
        }
        public void setSecurityTrdStatus(String securityTradStatus)
        {
            this.securityTradStatus = securityTradStatus;
        }

        public String getSecurityExchange()
        {
            return securityExchange;
        }
        public void setSecurityExchange(String securityExchange)
        {
            this.securityExchange = securityExchange;
        }

        public String getUnsolicitedIndicator()
        {
            return unsolicitedIndicator;
        }
        public void setUnsolicitedIndicator(String unsolicitedIndicator)
        {
            this.unsolicitedIndicator = unsolicitedIndicator;
        }
        public String getTransactTime()
        {
            return transactTime;
        }
        public void setTransactTime(String transactTime)
        {
            this.transactTime = transactTime;
        }
    }
}
