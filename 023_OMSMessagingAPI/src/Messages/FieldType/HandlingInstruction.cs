/*
 * Holds a handling-instruction code and offers validType, which tells whether an integer equals
 * any member of the HandlingInstrValues enum; the constructor is private and nothing here builds
 * an instance, so the static check is the entry point.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class HandlingInstruction
    {
        private int handlInst;

        private HandlingInstruction(int handlInst)
        {
            this.handlInst = handlInst;
        }

        public int value()
        {
            return handlInst;
        }
        
        public static bool validType(int handlInst)
        {
            bool validStatus = false;
            foreach (HandlingInstrValues handlingInstrValues in Enum.GetValues(typeof(HandlingInstrValues)))
            {
                if ((int)handlingInstrValues == handlInst)
                {
                    validStatus = true;
                    break;
                }
            }
            return validStatus;
        }
    }
}
