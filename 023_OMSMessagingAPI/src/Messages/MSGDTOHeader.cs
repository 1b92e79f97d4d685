/*
 * Holds the three header strings of a message DTO: type, ID and time. Each is read and written
 * through a plain accessor with no checks. SecurityStatusResponse, for one, fills only the type
 * before attaching the header.
 */
using System;

namespace OMSMessagingAPI.Messages
{
    [Serializable]
    public class MSGDTOHeader
    {
        private string msgType;
        private string msgID;
        private string msgTime;

        public string getMsgType()
        {
            return msgType;
        }

        public void setMsgType(string msgType)
        {
            this.msgType = msgType;
        }

        public string getMsgID()
        {
            return msgID;
        }

        public void setMsgID(string msgID)
        {
            this.msgID = msgID;
        }
        public string getMsgTime()
        {
            return msgTime;
        }

        public void setMsgTime(string msgTime)
        {
            this.msgTime = msgTime;
        }
    }
}
