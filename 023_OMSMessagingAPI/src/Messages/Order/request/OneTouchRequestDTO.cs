/*
 * Carries the fields of a one-touch order message. The constructor stamps a new OMSDTOHeader with
 * the current local time and the ONE_TOUCH_ORDER message type. Callers fill the fields through
 * setters, then call validate. Setters store values unchanged except setOrderReplyTime, which
 * takes a DateTime and keeps only a formatted string. validate throws FrontEndException on the
 * first failed check, testing login id, message type, venue code and transaction id in that order.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Services;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Order.request {
    public class OneTouchRequestDTO : OMSDTO
    {
        /// <summary>
        /// Defaults to 0, and validate rejects 0, so it has to be set before validation.
        /// </summary>
        private long transID;
        private String venueCode;
        private long ordReqSerialNo;
        private int otReplyType;
        private int rejMessageType;
        private String errorCode;
        private String errorData;
        private String fromCD;
        private String lmUniqueID;
        /// <summary>
        /// Held as text, not as a DateTime: setOrderReplyTime formats the value on the way in and
        /// getOrderReplyTime returns that text, so the DateTime kind and any part below a
        /// millisecond are lost.
        /// </summary>
        private String orderReplyTime;
        /// <summary>
        /// Unlike orderReplyTime, this field stores the caller's string exactly as given, with no
        /// formatting.
        /// </summary>
        private String lastVenueModTime;
        private String orderID;
        private String userCode;
        private long msgSerialNo;

        public OneTouchRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.ONE_TOUCH_ORDER));
            setDTOHeader(dtoHeader);
        }


        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public long getOrdReqSerialNo()
        {
            return ordReqSerialNo;
        }

        public void setOrdReqSerialNo(long ordReqSerialNo)
        {
            this.ordReqSerialNo = ordReqSerialNo;
        }

        public int getOtReplyType()
        {
            return otReplyType;
        }

        public void setOtReplyType(int otReplyType)
        {
            this.otReplyType = otReplyType;
        }

        public int getRejMessageType()
        {
            return rejMessageType;
        }

        public void setRejMessageType(int rejMessageType)
        {
            this.rejMessageType = rejMessageType;
        }

        public String getErrorCode()
        {
            return errorCode;
        }

        public void setErrorCode(String errorCode)
        {
            this.errorCode = errorCode;
        }

        public String getErrorData()
        {
            return errorData;
        }

        public void setErrorData(String errorData)
        {
            this.errorData = errorData;
        }

        public String getFromCD()
        {
            return fromCD;
        }

        public void setFromCD(String fromCD)
        {
            this.fromCD = fromCD;
        }

        public String getLmUniqueID()
        {
            return lmUniqueID;
        }

        public void setLmUniqueID(String lmUniqueID)
        {
            this.lmUniqueID = lmUniqueID;
        }

        public String getOrderReplyTime()
        {
            return orderReplyTime;
        }

        /// <summary>
        /// The pattern gives a two-digit day, two-digit month, four-digit year, 24-hour hour,
        /// minute, second and three-digit milliseconds with no separators, 17 characters in all.
        /// Day comes before month, so a reader has to parse it with the same pattern rather than a
        /// default date parse.
        /// </summary>
        public void setOrderReplyTime(DateTime orderReplyTime)
        {

            this.orderReplyTime = orderReplyTime.ToString("ddMMyyyyHHmmssfff");
        }

        public String getLastVenueModTime()
        {
            return lastVenueModTime;
        }

        public void setLastVenueModTime(String lastVenueModTime)
        {
            this.lastVenueModTime = lastVenueModTime;
        }

        public String getOrderID()
        {
            return orderID;
        }

        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }

        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(String userCode)
        {
            this.userCode = userCode;
        }

        public long getMsgSerialNo()
        {
            return msgSerialNo;
        }

        public void setMsgSerialNo(long msgSerialNo)
        {
            this.msgSerialNo = msgSerialNo;
        }

        /// <summary>
        /// Checks run in a fixed order and stop at the first failure. Three of them use the
        /// overload that carries message text.
        /// </summary>
        public void validate()
        {

            DateTime dtomsgCrationTime = this.getDTOHeader().getCreationTime();

            // Nothing in this class sets the header's login id, so a caller has to set it on the
            // header before validate; otherwise this check throws.
            if (this.getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            }

            // The constructor sets a message type, so this fails only if the lookup or a later
            // setMessageType left it at 0.
            if (this.getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }

            if (this.getVenueCode() == null)
            {
                // This is the only check in this method that uses the
                // FRONT_END_VALIDATION_EXCEPTION category; the others use FRONT_END_EXCEPTION.
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Venuecode Should not be Null");

            }


            // Uses the overload without message text, so this error carries only a code and a
            // category.
            if (this.getTransID() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));

            }


        }


    }
}
