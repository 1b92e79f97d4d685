/*
 * Base for repeated message elements, holding one integer message type that stays zero until a
 * subclass or caller sets it.
 */
namespace OMSMessagingAPI.Messages.Order
{
    public class RepeatingType
    {
        private int messageType;
        public int getMessageType()
        {
            return this.messageType;
        }
        public void setMessageType(int messageType)
        {
            this.messageType = messageType;
        }
        public RepeatingType()
        {
        }
    }
}
