/*
 * Maps the three-letter month names to their calendar numbers, JAN = 1 through DEC = 12, so
 * casting between int and MonthType round-trips.
 */
using SubscribSymbols.Order;

namespace SubscribSymbols.Order
{
        public enum MonthType
        {
            JAN = 1,
            FEB = 2,
            MAR = 3,
            APR = 4,
            MAY = 5,
            JUN = 6,
            JUL = 7,
            AUG = 8,
            SEP = 9,
            OCT = 10,
            NOV = 11,
            DEC = 12

        }
        
}
