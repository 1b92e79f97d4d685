using System;

using OMSMessagingAPI.Messages.Order.Request;

namespace OMSMessagingAPI.Messages.FieldType
{
    /// <summary>
    /// Wrapper for an anywhere-order flag. The constructor is private, so instances can only come
    /// from inside this class.
    /// </summary>
    public class AnywhereOrder
    {
        private int anywhereOrder;

        /**
         * Defines a Anywhere Order with int value in the range of 1 - 2 <br>
         *
         * @param anywhereOrder 1 or 2
         */
        private AnywhereOrder(int anywhereOrder)
        {
            this.anywhereOrder = anywhereOrder;
        }

        /**
         * Gets the Anywhere value as a int in the range of 1 - 2<br>
         * See {@link OMSMessagingAPI.Messages.Order.Request.AnywhereOrderValue} for a list of all valid values.
         * <p>
         *
         * @return the Anywhere as int in the range of 1 - 2
         */
        public int value()
        {
            return anywhereOrder;
        }

        /// <summary>
        /// Returns true only if the int equals one of the AnywhereOrderValue enum values, so adding
        /// an enum member widens what is accepted.
        /// </summary>
        public static bool validType(int anywhereOrder)
        {
            bool validType = false;
            foreach (AnywhereOrderValue anywhere in Enum.GetValues(typeof(AnywhereOrderValue)))
            {
                if ((int)anywhere == anywhereOrder)
                {
                    validType = true;
                    break;
                }
            }
            return validType;
        }
    }
}
