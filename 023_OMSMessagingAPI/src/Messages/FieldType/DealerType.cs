/*
 * Wraps an integer dealer type, which only its private constructor sets, and checks whether an
 * integer equals the underlying value of any DealerTypeValues member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class DealerType
    {
        private int dealerType;

        private DealerType(int dealerType)
        {
            this.dealerType = dealerType;

        }

        public int value()
        {
            return dealerType;
        }

        public static bool validType(int dealerType)
        {
            Boolean isFound = false;

            // Scans the defined members in order and stops at the first match, so an integer that
            // names no member returns false.
            foreach (DealerTypeValues value in Enum.GetValues(typeof(DealerTypeValues)))
            {
                if ((int)value == dealerType)
                {
                    isFound = true;
                    break;
                }
            }

            return isFound;
        }
    }
}
