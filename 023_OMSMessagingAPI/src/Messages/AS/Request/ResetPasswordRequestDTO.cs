/*
 * Carries a password-reset request. The constructor stamps a header with the local creation time
 * and the reset-password message type. Callers then fill the fields through the setters, and
 * validate checks the result before it is used. validate reads the header's login ID and message
 * type, plus the secret answer and channel. The constructor does not set the login ID, so a caller
 * must put it on the header first or validate throws. userID, clientIP and dob are stored as given
 * and never checked.
 */
using System;
using OMSMessagingAPI;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.AS.Request
{
    public class ResetPasswordRequestDTO : OMSDTO
    {
        private String userID;
        private String clientIP;
        /// <summary>
        /// Holds DateTime.MinValue if setDOB is never called, because DateTime is a value type and
        /// validate does not look at it.
        /// </summary>
        private DateTime dob;
        private String secretQustionAnswer;
        /// <summary>
        /// Stays 0 until setChannel runs; validate then passes only if Channel.validType accepts 0.
        /// </summary>
        private int channel;

        public ResetPasswordRequestDTO()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            omsDTOHeader.setCreationTime(System.DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.RESET_PASSWORD_REQUEST));
            setDTOHeader(omsDTOHeader);
        }

                public String getUserID()
        {
            return userID;
        }
        public void setUserID(String userID)
        {
            this.userID = userID;
        }

        public String getClientIP()
        {
            return clientIP;
        }
        public void setClientIP(String clientIP)
        {
            this.clientIP = clientIP;
        }

        public DateTime getDOB()
        {
            return dob;
        }

        public void setDOB(DateTime dob)
        {
            this.dob = dob;
        }

        public String getSecretQustionAnswer()
        {
            return secretQustionAnswer;
        }
        public void setSecretQustionAnswer(String secretQustionAnswer)
        {
            this.secretQustionAnswer = secretQustionAnswer;
        }

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public int getChannel()
        {
            return channel;
        }

        /// <summary>
        /// Checks run in a fixed order and the first failure throws a FrontEndException, so a
        /// request with several problems reports only the first one; each throw carries an error
        /// code and category taken from the lookup helpers.
        /// </summary>
        public void validate()
        {
            DateTime date = this.getDTOHeader().getCreationTime();
            if (this.getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException((OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL)), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            }
            // A zero message type counts as unset; the constructor assigns one, so this fails only
            // if the header is later replaced or its type overwritten.
            if (this.getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
            if (this.getSecretQustionAnswer() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.EMAILID_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "EMAIL ID Should not be Null");
            }
            if (!Channel.validType(this.getChannel()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Invalid Channel");
            }
        }
    }
}
