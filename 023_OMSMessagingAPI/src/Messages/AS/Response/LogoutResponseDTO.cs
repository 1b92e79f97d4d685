/*
 * Holds the reply to a logout, a session key and a user ID, each read and written through plain
 * accessors that check nothing. The constructor gives every instance its own header stamped with
 * the local creation time and the LOGOUT_RESPONSE message type.
 */
using System;

namespace OMSMessagingAPI.Messages.AS.Response
{
    public class LogoutResponseDTO : OMSDTO
    {
        private string sessionKey;
        private String userID;

        public LogoutResponseDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.LOGOUT_RESPONSE));
            setDTOHeader(dtoheader);
        }

        public string getSessionKey()
        {
            return sessionKey;
        }

        public void setSessionKey(string sessionKey)
        {
            this.sessionKey = sessionKey;
        }

        /// <summary>
        /// Marks initial validation as passed without looking at either field.
        /// </summary>
        public void validate()
        {
            setInitialValidation(true);
        }



        public string getUserID()
        {
            return userID;
        }

        public void setUserID(string userID)
        {
            this.userID = userID;
        }
    }
}
