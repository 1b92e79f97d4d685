/*
 * Wraps an integer order type that value() reads back. validType reports whether an integer equals
 * the value of any member declared in OrderTypeValue.
 */
using System;
namespace OMSMessagingAPI.Messages.FieldType
{
    public class OrderType
    {
        private int orderType;

        private OrderType(int OrderType)
        {
            this.orderType = OrderType;
        }

        public int value()
        {
            return this.orderType;
        }

        public static bool validType(int orderType)
        {
            bool isValid = false;
            // Linear scan that stops at the first match; an integer matching no member returns
            // false.
            foreach (OrderTypeValue ordType in Enum.GetValues(typeof(OrderTypeValue)))
            {
                if ((int)ordType == orderType)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
