/*
 * Response object for a client rectification, holding a transaction ID and a success flag, with a
 * header stamped at construction with the current local time and the client-rectification-response
 * type.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class ClientRectificationResponseDTO:OMSDTO
    {
        /// <summary>
        /// Starts at 0 until setTransID runs, so a response whose ID was never set reads as ID 0.
        /// </summary>
        private long transID;

        /// <summary>
        /// Starts as false, so an unset status reads the same as a failed one.
        /// </summary>
        private bool status;

        public ClientRectificationResponseDTO()
        {
            OMSDTOHeader objHeader = new OMSDTOHeader();
            objHeader.setCreationTime(System.DateTime.Now);
            objHeader.setMessageType(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_RESPONSE));
            setDTOHeader(objHeader);
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public bool getStatus()
        {
            return status;
        }

        public void setStatus(bool status)
        {
            this.status = status;
        }

    }
}
