/*
 * Wraps an integer message encoding, which only its private constructor sets, and checks whether
 * an integer equals the underlying value of any MessageEncodingValue member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class MessageEncoding
    {
        private int messageEncoding;

        private MessageEncoding(int messageEncoding)
        {
            this.messageEncoding = messageEncoding;

        }

        public int value()
        {
            return messageEncoding;
        }

        public static bool validType(int messageEncoding)
        {
            Boolean isFound = false;

            // Linear scan over the enum's defined members that stops at the first match, so an
            // integer that names no member, even one between two defined values, returns false.
            foreach (MessageEncodingValue value in Enum.GetValues(typeof(MessageEncodingValue)))
            {
                if ((int)value == messageEncoding)
                {
                    isFound = true;
                    break;
                }
            }

            return isFound;
        }
    }
}
