/*
 * Validates report response message type codes against the RptResponseMsgTypeVal enum. The private
 * constructor keeps instances from being created outside the class, so callers rely on validType,
 * which stops scanning at the first matching member and otherwise returns false.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class RptResponseMsgType
    {
        private int rptResponseMsgType;

        private RptResponseMsgType(int rptResponseMsgType)
        {
            this.rptResponseMsgType = rptResponseMsgType;
        }

        public int value()
        {
            return rptResponseMsgType;
        }

        public static bool validType(int rptResponseMsgType)
        {
            bool validStatus = false;
            foreach (RptResponseMsgTypeVal rptResponseMsgTypeVal in Enum.GetValues(typeof(RptResponseMsgTypeVal)))
            {
                if ((int)rptResponseMsgTypeVal == rptResponseMsgType)
                {
                    validStatus = true;
                    break;
                }
            }
            return validStatus;
        }
    }
}
