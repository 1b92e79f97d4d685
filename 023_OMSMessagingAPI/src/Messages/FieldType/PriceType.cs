/*
 * Wraps an integer price type and tells whether an integer is one of the values defined by
 * PriceTypeValue.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class PriceType
    {
        private int priceTypes;

        private PriceType(int priceTypes)
        {
            this.priceTypes = priceTypes;
        }

        public int value()
        {
            return priceTypes;
        }

        /// <summary>
        /// Compares the argument with each member cast to int. It returns true at the first equal
        /// one, and false after a full pass finds none.
        /// </summary>
        public static bool validType(int priceType)
        {
            bool valid = false;

            foreach (PriceTypeValue value in Enum.GetValues(typeof(PriceTypeValue)))
            {
                if ((int)value == priceType)
                {
                    valid = true;
                    break;
                }
            }

            return valid;

        }

    }
}
