/*
 * Wraps an integer trading session ID and checks whether an integer equals the value of any
 * TradingSessionIDValue member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class TradingSessionID
    {
         private int tradingSessionID;

        private TradingSessionID(int tradingSessionID)
        {
            this.tradingSessionID = tradingSessionID;
        }

        public int value()
        {
            return tradingSessionID;
        }

        /// <summary>
        /// The loop breaks at the first member whose int value matches; an int that matches no
        /// member returns false.
        /// </summary>
        public static Boolean validType(int tradingSessionID)
        {
            Boolean valid = false;

            foreach (TradingSessionIDValue value in Enum.GetValues(typeof(TradingSessionIDValue)))
            {
                if ((int)value == tradingSessionID)
                {
                    valid = true;
                    break;
                }
            }

            return valid;

        }
    }
}
