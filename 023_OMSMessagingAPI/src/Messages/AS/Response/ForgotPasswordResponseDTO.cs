/*
 * Response object for a forgot-password request, carrying a user code and a reset status string,
 * whose constructor gives it a header with the current local time and the forgot-password-response
 * type.
 */
using System;

namespace OMSMessagingAPI.Messages.AS.Response
{
   public class ForgotPasswordResponseDTO:OMSDTO
    {
        private string userCode;
        private string resetPasswordReqStatus;

        public ForgotPasswordResponseDTO()
        {
            OMSDTOHeader objHeader = new OMSDTOHeader();
            objHeader.setCreationTime(System.DateTime.Now);
            objHeader.setMessageType(MessageTypes.getMessageType(MessageType.FORGOT_PASSWORD_RESPONSE));
            setDTOHeader(objHeader);
        }


        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }

        public string getResetPasswordReqStatus()
        {
            return resetPasswordReqStatus;
        }

        public void setResetPasswordReqStatus(string resetPasswordReqStatus)
        {
            this.resetPasswordReqStatus = resetPasswordReqStatus;
        }

        /// <summary>
        /// Sets the initial-validation flag with no checks at all, so a header with message type 0
        /// or null fields still passes.
        /// </summary>
        public void validate()
        {
            setInitialValidation(true);
        }
    }
}
