/*
 * Builds the logout request, which carries a user code and a channel under a header stamped with
 * the current time and the logout message type. Callers set the fields and put a login ID and a
 * session key on the header before calling validate(). validate() throws FrontEndException at the
 * first failed check and sets the initial-validation flag only when every check passes.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.AS.Request
{
    public class LogoutRequestDTO : OMSDTO
    {
        private string userCode;
        private int channel;

        /// <summary>
        /// Only the creation time and message type go on the header here. The caller must add the
        /// login ID and session key, or validate() throws.
        /// </summary>
        public LogoutRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.LOGOUT_REQUEST));

            setDTOHeader(dtoHeader);
        }


        public string getUserCode()
        {
            return userCode;
        }


        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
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
        /// Checks run in this order: login ID not null, message type not zero, login ID again under
        /// the user-code error code, session key not null, and channel accepted by
        /// Channel.validType. The userCode field itself is not read here.
        /// </summary>
        public void validate()
        {

            System.DateTime creationTime = getDTOHeader().getCreationTime();
            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                        "Login ID Should not be Null");
            }
            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                        "Message ID Should not be Null");
            }
            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                        "User ID Should not be Null");
            }
            // Only null fails, so an empty session key string passes this check.
            if (getDTOHeader().getSessionKey() == null)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.SESSION_KEY_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                        "Session Key Should not be Null");
            }
            if (!Channel.validType(getChannel()))
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Channel");
            }
            // The flag is set only after all five checks pass; any throw leaves it unset.
            setInitialValidation(true);
        }
    }
}
