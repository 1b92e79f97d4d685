/*
 * Carries a user ID and the status text of a password reset back to the client, under a header
 * stamped at construction with the current time and the reset-password-response message type.
 */
using System;

namespace OMSMessagingAPI.Messages.AS.Response
{
    public class ResetPasswordResponseDTO : OMSDTO
    {
        private string userID;
        /// <summary>
        /// The status is free text. Nothing here limits it to a fixed set of values, and it is null
        /// until set.
        /// </summary>
        private string resetPasswdReqStatus;

        public ResetPasswordResponseDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.RESET_PASSWORD_RESPONSE));

            setDTOHeader(dtoHeader);
        }


        public string getUserID()
        {
            return userID;
        }


        public void setUserID(string userID)
        {
            this.userID = userID;
        }


        public string getResetPasswordReqStatus()
        {
            return resetPasswdReqStatus;
        }


        public void setResetPasswordReqStatus(string resetPasswdReqStatus)
        {
            this.resetPasswdReqStatus = resetPasswdReqStatus;
        }
    }
}
