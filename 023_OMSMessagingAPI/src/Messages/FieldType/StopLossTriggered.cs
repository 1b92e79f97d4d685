/*
 * Validates an integer against the StopLossTriggeredValue enum. From outside, the class can only
 * be used through the static validType, because the constructor is private and value() needs an
 * instance.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class StopLossTriggered
    {
        private int stoppLossTrigged;

        private StopLossTriggered(int stoppLossTrigged)
        {
            this.stoppLossTrigged = stoppLossTrigged;
        }

        public int value()
        {
            return stoppLossTrigged;
        }

        /// <summary>
        /// Walks Enum.GetValues(typeof(StopLossTriggeredValue)) and returns true at the first
        /// member whose int value equals the argument. The result depends only on whether some
        /// member is equal, not on member order.
        /// </summary>
        public static bool validType(int stoppLossTrigged)
        {
            bool isValid = false;
            StopLossTriggeredValue[] stoppLossTriggedValue = (StopLossTriggeredValue[])Enum.GetValues(typeof(StopLossTriggeredValue));
            foreach (StopLossTriggeredValue va in stoppLossTriggedValue)
            {
                if ((int)va == stoppLossTrigged)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
