/*
 * Message that carries an open key-value table of admin entries, with its header stamped at
 * construction with the current local time and the OMS_GENERAL message type.
 */
using System;
using System.Collections;

namespace OMSMessagingAPI.Messages
{
    public class OMSGeneralMessageDTO : OMSDTO
    {
        private Hashtable adminMessage = new Hashtable();

        public OMSGeneralMessageDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.OMS_GENERAL));
            setDTOHeader(header);
        }


        public Hashtable getAdminMessage()
        {
            return adminMessage;
        }

        public void setAdminMessage(String key, Object value)
        {
            // Hashtable.Add throws on a null key or on a key already present, so each key can be
            // set only once per message.
            this.adminMessage.Add(key, value);
        }
    }
}
