/*
 * Carries a forgot-password request. The constructor stamps a header with the current time and the
 * FORGOT_PASSWORD_REQUEST message type, the caller fills in the body fields, and validate then
 * checks header and body in a fixed order. It throws a FrontEndException at the first failure. The
 * constructor does not set the header's login ID, so the caller must set it on the header from
 * getDTOHeader before validate, or the first check fails with code 1206. The nin field is stored
 * but never checked.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;

using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.AS.Request
{
    public class ForgotPasswordRequestDTO : OMSDTO
    {
        private String userCode;
        private String emailID;
        private String nin;
        /// <summary>
        /// An int that defaults to 0, so an unset channel reaches validate as 0 and passes only if
        /// Channel.validType accepts 0.
        /// </summary>
        private int channel;

        public ForgotPasswordRequestDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.FORGOT_PASSWORD_REQUEST));
            setDTOHeader(header);
        }
        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(String userCode)
        {
            this.userCode = userCode;
        }

        public String getEmailID()
        {
            return emailID;
        }

        public void setEmailID(String emailID)
        {
            this.emailID = emailID;
        }

        public String getNin()
        {
            return nin;
        }

        public void setNin(String nin)
        {
            this.nin = nin;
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
        /// The order of the checks decides which code comes back when several things are missing.
        /// With both a null login ID and a null email, only 1206 is reported.
        /// </summary>
        public void validate()
        {
            getDTOHeader().getCreationTime();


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

            // A null userCode fails with 1223. An empty string is not null and passes.
            if (getUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "User Code Should not be Null");
            }

            if (getUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "User Code Should not be Null");
            }

            if (getEmailID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.EMAILID_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "EMAILID Should not be Null");
            }

            // The header and null checks above use the FRONT_END_EXCEPTION category, but a bad
            // channel is reported under FRONT_END_VALIDATION_EXCEPTION, with code 1244.
            if (!OMSMessagingAPI.Messages.FieldType.Channel.validType(getChannel()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Invalid Channel");
            }

        }

    }
}
