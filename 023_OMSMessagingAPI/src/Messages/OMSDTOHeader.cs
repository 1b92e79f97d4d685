/*
 * Serializable header attached to request DTOs. It holds error code, category and message, session
 * key and type, login ID, message type, creation time, language ID, reply topic, version and
 * message encoding. Request constructors create one, stamp its creation time and message type, and
 * attach it with setDTOHeader.
 */
using System;

namespace OMSMessagingAPI.Messages
{
    [Serializable()]
    public class OMSDTOHeader
    {
        /// <summary>
        /// The int fields start at 0 and the strings at null, so an error code that was never set
        /// reads as 0.
        /// </summary>
        private int errorCode;
        private int errorCategory;
        private String sessionKey;
        private String loginID;
        private int messageType;
        /// <summary>
        /// Stays DateTime.MinValue until set; the request constructors set it from DateTime.Now,
        /// which is local time and not UTC.
        /// </summary>
        private DateTime creationTime;
        private String sessionType;
        private int languageID;
        /// <summary>
        /// Typed Object, so any value can be stored here and readers must know its concrete type;
        /// when the header goes through a serializer that honours [Serializable], the stored object
        /// must be serializable too.
        /// </summary>
        private Object replyTopic;
        private String errorMessage;
        private String version;
        private int messageEncoding;

        public int getErrorCode()
        {
            return errorCode;
        }

        public void setErrorCode(int errorCode)
        {
            this.errorCode = errorCode;
        }

        public int getErrorCategory()
        {
            return errorCategory;
        }

        public void setErrorCategory(int errorCategory)
        {
            this.errorCategory = errorCategory;
        }

        public String getSessionKey()
        {
            return sessionKey;
        }

        public void setSessionKey(String sessionKey)
        {
            this.sessionKey = sessionKey;
        }

        public String getLoginID()
        {
            return loginID;
        }

        public void setLoginID(String loginID)
        {
            this.loginID = loginID;
        }

        public int getMessageType()
        {
            return messageType;
        }

        public void setMessageType(int messageType)
        {
            this.messageType = messageType;
        }

        public DateTime getCreationTime()
        {
            return creationTime;
        }

        public void setCreationTime(DateTime creationTime)
        {
            this.creationTime = creationTime;
        }

        public String getSessionType()
        {
            return sessionType;
        }

        public void setSessionType(String sessionType)
        {
            this.sessionType = sessionType;
        }

        public void setLanguageID(int languageID)
        {
            this.languageID = languageID;
        }

        public int getLanguageID()
        {
            return languageID;
        }
		
		/// <summary>
		/// version is a free-form string, and no format is checked.
		/// </summary>
		public String getVersion() {
        return version;
    }

		public void setVersion(String version) {
			this.version = version;
		}

        public Object getReplyTopic()
        {
            return replyTopic;
        }

        public void setReplyTopic(Object replyTopic)
        {
            this.replyTopic = replyTopic;
        }

        public String getErrorMessage()
        {
            return errorMessage;
        }

        public void setErrorMessage(String errorMessage)
        {
            this.errorMessage = errorMessage;
        }

        public void setMessageEncoding(int messageEncoding)
        {
            this.messageEncoding = messageEncoding;
        }
    }
}
