/*
 * Request message built on MSGDTO whose constructor sets only the header's message type, taken
 * from the name of the TradeSessionStatusRequest enum member; its three string fields are set and
 * read unchanged.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public class TrdSessionStatusRequest : MSGDTO
    {
        private String trdSessReqID;
        private String trdSessID;
        private String subReqType;

        public TrdSessionStatusRequest()
        {
            MSGDTOHeader header = new MSGDTOHeader();
            header.setMsgType(MessageTypeTadawul.TradeSessionStatusRequest.ToString());
            this.setDTOHeader(header);
        }

        public String getTrdSessReqID()
        {
            return trdSessReqID;
        }

        public void setTrdSessReqID(String trdSessReqID)
        {
            this.trdSessReqID = trdSessReqID;
        }

        public String getTrdSessID()
        {
            return trdSessID;
        }

        /// <summary>
        /// Despite its spelling, this is the setter for trdSessID, the field that getTrdSessID
        /// returns.
        /// </summary>
        public void setTradSessId(String trdSessID)
        {
            this.trdSessID = trdSessID;
        }

        public String getSubReqType()
        {
            return subReqType;
        }

        public void setSubReqType(String subReqType)
        {
            this.subReqType = subReqType;
        }
    }
}
