/*
 * Carries a client rectification request for one order. The constructor stamps the header with the
 * current time and the CLIENT_RECTIFICATION_REQUEST message type, the caller sets the order
 * identifiers and codes, and validate checks them, throwing FrontEndException at the first
 * failure. validate checks only the header's login ID and message type, the entering user code and
 * the transaction ID. orderID, orderingUserCode, newUserCode, venueCode, codeCorrectionDealer and
 * legNo are accepted in any state, null or 0 included.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public class ClientRectificationRequestDTO : OMSDTO
    {
        private long transID;
        private String orderID;
        private String orderingUserCode;
        private String enteringUserCode;
        private String newUserCode;
        private String venueCode;
        private String codeCorrectionDealer;
        /// <summary>
        /// legNo is an int that defaults to 0 and is never checked, so an unset leg number goes
        /// through as 0.
        /// </summary>
        private int legNo;

        public ClientRectificationRequestDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.CLIENT_RECTIFICATION_REQUEST));
            setDTOHeader(header);
        }

        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public String getOrderID()
        {
            return orderID;
        }

        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }

        public String getNewUserCode()
        {
            return newUserCode;
        }

        public void setNewUserCode(String newUserCode)
        {
            this.newUserCode = newUserCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getCodeCorrectionDealer()
        {
            return codeCorrectionDealer;
        }

        public void setCodeCorrectionDealer(String codeCorrectionDealer)
        {
            this.codeCorrectionDealer = codeCorrectionDealer;
        }

        public int getLegNo()
        {
            return legNo;
        }

        public void setLegNo(int legNo)
        {
            this.legNo = legNo;
        }



        /// <summary>
        /// The header checks run first and report under FRONT_END_EXCEPTION. The body checks after
        /// them report under FRONT_END_VALIDATION_EXCEPTION.
        /// </summary>
        public void validate()
        {
            getDTOHeader().getCreationTime();


            // The constructor does not set the login ID, so the caller must put it on the header
            // before validate, or this check fails with 1206.
            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            }


             

            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }

            // The entering user code is required but the ordering user code is not. A null
            // entering code fails with 1250.
            if (getEnteringUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Entering UserCode Should not be Null");
            }

            // transID is a long that starts at 0, so 0 means unset and fails with 1249. Negative
            // IDs are not rejected.
            if (getTransID() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND),
                                ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Transaction ID Should not be Null");
            }
        }
    }
}
