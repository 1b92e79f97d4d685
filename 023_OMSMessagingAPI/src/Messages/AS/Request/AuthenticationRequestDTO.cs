/*
 * Builds the login request that carries a user's password, access key, source ID, channel,
 * front-end versions, app category, request type and terminal details. The constructor stamps a
 * new header with the current time and the authentication-request message type. Callers fill the
 * fields through the setters and must put a login ID on the header before calling validate().
 * setLoginPassword may store the output of SHA1Encryption instead of the plain text, depending on
 * a global config flag, so the stored value is not always what was passed in. validate() throws
 * FrontEndException at the first failed check and marks the DTO as initially validated only when
 * every check passes.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.AS.Request
{
    public class AuthenticationRequestDTO : OMSDTO
    {
        private string loginPassword;
        private string userAcessKey;
        private string sourceID;
        private int channel;
        private string feVersions;
        private string appCategory;
        private int requestType;
        private string terminalDetails;

        /// <summary>
        /// The header gets a creation time and a message type here but no login ID, and validate()
        /// later requires one.
        /// </summary>
        public AuthenticationRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.AUTHETICATION_REQUEST));

            setDTOHeader(dtoHeader);


        }

        public string getLoginPassword()
        {
            return loginPassword;
        }


        public void setLoginPassword(string loginPassword)
        {

            // The config flag is read when the password is set, so changing it later leaves an
            // already stored password unchanged. While the flag is on, passing back a value read
            // from getLoginPassword() runs the stored form through SHA1Encryption again.
            if (OMSConfig.getInstance().PassWordEncription)
            {
                // The encryptor works in two steps: setpassword takes the plain text and
                // getpassword returns the form that is stored.
                SHA1Encryption sha1ObjEncripted = new SHA1Encryption();
                sha1ObjEncripted.setpassword(loginPassword);
                this.loginPassword = sha1ObjEncripted.getpassword();
            }
            else
            {
                this.loginPassword = loginPassword;

            }

        }


        public string getSourceID()
        {
            return sourceID;
        }

        public void setSourceID(string sourceID)
        {
            this.sourceID = sourceID;
        }


        public string getUserAcessKey()
        {
            return userAcessKey;
        }


        public void setUserAcessKey(string userAcessKey)
        {
            this.userAcessKey = userAcessKey;
        }


        public void setChannel(int channel)
        {
            this.channel = channel;
        }


        public int getChannel()
        {
            return channel;
        }


        public void setFeVersions(string feVersions)
        {
            this.feVersions = feVersions;
        }


        public string getFeVersions()
        {
            return feVersions;
        }


        public string getAppCategory()
        {
            return appCategory;
        }


        public void setAppCategory(string appCategory)
        {
            this.appCategory = appCategory;
        }


        public int getRequestType()
        {
            return requestType;
        }


        public void setRequestType(int requestType)
        {
            this.requestType = requestType;
        }


        public string getTerminalDetails()
        {
            return terminalDetails;
        }


        public void setTerminalDetails(string terminalDetails)
        {
            this.terminalDetails = terminalDetails;
        }


        /// <summary>
        /// Checks run in a fixed order: password not null, header login ID not null, header message
        /// type not zero, and channel accepted by Channel.validType. The first failure throws and
        /// skips the rest. Only null is rejected for the password, so an empty string passes.
        /// </summary>
        public void validate()
        {

            //validate Login Password
            if (getLoginPassword() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode
                    .getErrorCode(OMSFrontEndErrorCodes.LOGIN_PASSWORD_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(
                            ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                            "Login Password Should not be NULL");
            }

            System.DateTime creationTime = getDTOHeader().getCreationTime();

            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode
                    .getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(
                            ErrorCategorys.FRONT_END_EXCEPTION),
                            "Login ID Should not be Null");
            }

            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode
                    .getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(
                            ErrorCategorys.FRONT_END_EXCEPTION),
                            "Message Type Should not be Null");
            }

            string userAccessKey = getUserAcessKey();

            String sourceID = getSourceID();

            // Channel.validType decides which integers pass. An unset channel is 0 and passes only
            // if that lookup accepts 0.
            if (!Channel.validType(getChannel()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode
                    .getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory(
                            ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                            "Invalid Channel");
            }

            // This line is reached only when no check threw, so the flag is never set on a request
            // that failed validation.
            setInitialValidation(true);
        }
    }
}
