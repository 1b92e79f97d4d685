/*
 * Tests an integer against the values of the BuySellValues enum. No other class can create an
 * instance, because the constructor is private.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class BuySell
    {
        private int buySell;
        private BuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public int value()
        {
            return buySell;
        }

        /// <summary>
        /// Casts each member to int and compares it. Returns true at the first match, or false once
        /// every member has been checked.
        /// </summary>
        public static bool validType(int buySell)
        {
            bool isValid = false;
            BuySellValues[] buySellValues = (BuySellValues[])Enum.GetValues(typeof(BuySellValues));
            foreach (BuySellValues va in buySellValues)
            {
                if ((int)va == buySell)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
