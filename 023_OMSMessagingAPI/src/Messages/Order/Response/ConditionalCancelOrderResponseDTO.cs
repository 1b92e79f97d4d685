/*
 * Holds a conditional cancel-order response: the constructor attaches a header carrying the local
 * creation time and the CONDITIONAL_CANCEL_ORDER_RESPONSE type, the accessors store values
 * unchanged, and validate lets a caller check the header before the object is used.
 */
using System;
using OMSMessagingAPI.Exceptions;


//This class is used to Get ConditionalCancelOrder Response Message.

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class ConditionalCancelOrderResponseDTO : OMSDTO
    {
        private String orderID;
        private String orderingUserCode;
        private String enteringUserCode;
        private String venueCode;
        /// <summary>
        /// requestID is a long; left unset it reads 0, like the other numeric fields here.
        /// </summary>
        private long requestID;

        public ConditionalCancelOrderResponseDTO()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            omsDTOHeader.setCreationTime(DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.CONDITIONAL_CANCEL_ORDER_RESPONSE));
            // The header has to be attached here, because validate reads it back through
            // getDTOHeader.
            this.setDTOHeader(omsDTOHeader);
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
        public String getOrderingUserCode()
        {
            return this.orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public String getVenueCode()
        {
            return this.venueCode;
        }
        public void setVenueCode(String venueCode)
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
        /// Only the header's message type is inspected: a value of 0 counts as missing and raises a
        /// FrontEndException built from the MESSAGE_TYPE_SHOULD_NOT_BE_NULL code and the front-end
        /// category. Order ID, user codes and venue code are not checked, so null or empty values
        /// pass.
        /// </summary>
        public void validate()
        {
            DateTime creationTime = this.getDTOHeader().getCreationTime();
            if (this.getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
        }
    }
}
