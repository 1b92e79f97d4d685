using System;

namespace PellaRa
{
    /// <summary>
    /// One chat message. The string fields start empty, and MessageType keeps its enum default.
    /// </summary>
    public class MessageFields
    {
        public RequestType MessageType;
        public String SendTopic = "";
        public String UserId = "";
        public String Message = "";
        public String Time = "";

        #region Constructor
        /// <summary>
        /// Default constructor, every string field is initialized to an empty string.
        /// </summary>
        public MessageFields()
        {
        }
        #endregion
    }
}
