/*
 * Response message on OMSDTO holding a request id and a request time, with its header stamped at
 * construction with the local time and the CREDIT_RESPONSE type.
 */
using System;

namespace OMSMessagingAPI.Messages.Risk.Response
{
    public class CRResponseDTO : OMSDTO
    {
        private long reqID;
        /// <summary>
        /// Separate from the header's creation time; reads DateTime.MinValue until setReqTime is
        /// called.
        /// </summary>
        private DateTime reqTime;

        public CRResponseDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.CREDIT_RESPONSE));
            setDTOHeader(header);
        }



        public long getReqID()
        {
            return reqID;
        }

        public void setReqID(long reqID)
        {
            this.reqID = reqID;
        }

        public DateTime getReqTime()
        {
            return reqTime;
        }

        public void setReqTime(DateTime reqTime)
        {
            this.reqTime = reqTime;
        }
    }
}
