/*
 * Carries a position-maintenance response. The constructor stamps a new header with the local
 * creation time and the POS_MAINTENANCE_RESPONSE message type. Callers then set the user codes,
 * venue and request ID, and validate checks the header.
 */
using System;
using OMSMessagingAPI.Exceptions;
namespace OMSMessagingAPI.Messages.Order.Response
{
    public class PositionMaintenanceResponseDTO : OMSDTO
    {
        private string orderingUserCode;
        private string enteringUserCode;
        private string venueCode;
        private long requestID;
        public PositionMaintenanceResponseDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.POS_MAINTENANCE_RESPONSE));
            this.setDTOHeader(dtoHeader);
        }
        public string getEnteringUserCode()
        {
            return this.enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public string getOrderingUserCode()
        {
            return this.orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public string getVenueCode()
        {
            return this.venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public long getRequestID()
        {
            return this.requestID;
        }

        public void setRequestID(long requestID)
        {
            this.requestID = requestID;
        }

        /// <summary>
        /// Only the header's message type is checked, and only 0 is rejected. The user codes, venue
        /// code and request ID are not checked, so nulls and a request ID of 0 pass. A null header
        /// throws NullReferenceException here rather than FrontEndException.
        /// </summary>
        public void validate()
        {
            DateTime creationTime = this.getDTOHeader().getCreationTime();
            if (this.getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
        }
    }
}
