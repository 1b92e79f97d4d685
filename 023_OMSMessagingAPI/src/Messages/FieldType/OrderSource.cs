/*
 * Wraps an int order-source code and checks ints against the OrderSourceValue enum; the private
 * constructor keeps instance creation inside this class.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class OrderSource
    {
        private int orderSource;

        private OrderSource(int orderSource)
        {
            this.orderSource = orderSource;
        }

        public int value()
        {
            return this.orderSource;
        }

        /// <summary>
        /// Casts each OrderSourceValue member to int and returns true on the first equal one;
        /// duplicate member values do not matter because the loop stops at the first hit.
        /// </summary>
        public static bool validType(int orderSource)
        {
            bool status = false;
            //Check is the given OrderSource valid or not  
            foreach (OrderSourceValue orderSourceVal in Enum.GetValues(typeof(OrderSourceValue)))
            {
                if ((int)orderSourceVal == orderSource)
                {
                    status = true;
                    break;
                }
            }
            return status;
        }
    }
}
