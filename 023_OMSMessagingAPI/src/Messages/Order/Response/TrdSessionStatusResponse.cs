/*
 * Holds a trade session status response as six strings, each stored unchecked through a get/set
 * pair. The constructor attaches a header whose message type is the text of
 * MessageTypeTadawul.TradeSessionStatusResponse, so the message is tagged with this response type
 * before any field is set.
 */
namespace OMSMessagingAPI.Messages.Order.Response
{
    public class TrdSessionStatusResponse : MSGDTO
    {
        private string trdSessReqID;
        private string trdSessID;
        private string trdSessStat;
        /// <summary>
        /// Backs getTrdSesMode and setTrdSesMode despite its different spelling.
        /// </summary>
        private string tradSesMode;
        private string text;
        private string trdSesMethod;

        public TrdSessionStatusResponse()
        {
            MSGDTOHeader msgHeader = new MSGDTOHeader();
            msgHeader.setMsgType(MessageTypeTadawul.TradeSessionStatusResponse.ToString());
            this.setDTOHeader(msgHeader);
        }

        public string getTrdSessReqID()
        {
            return trdSessReqID;
        }

        public void setTrdSessReqID(string trdSessReqID)
        {
            this.trdSessReqID = trdSessReqID;
        }

        /// <summary>
        /// The casing differs from the field trdSessID; this pair reads and writes that field.
        /// </summary>
        public string getTrdSessId()
        {
            return trdSessID;
        }

        public void setTrdSessId(string trdSessID)
        {
            this.trdSessID = trdSessID;
        }

        public string getTrdSessStat()
        {
            return trdSessStat;
        }

        /// <summary>
        /// Writes the field that getTrdSessStat reads, though the two names are spelled
        /// differently.
        /// </summary>
        public void setTrdSesStat(string trdSessStat)
        {
            this.trdSessStat = trdSessStat;
        }

        public string getTrdSesMode()
        {
            return tradSesMode;
        }

        public void setTrdSesMode(string tradSesMode)
        {
            this.tradSesMode = tradSesMode;
        }

        public string getText()
        {
            return text;
        }

        public void setText(string text)
        {
            this.text = text;
        }

        public string getTrdSesMethod()
        {
            return trdSesMethod;
        }

        public void setTrdSesMethod(string trdSesMethod)
        {
            this.trdSesMethod = trdSesMethod;
        }
    }
}
