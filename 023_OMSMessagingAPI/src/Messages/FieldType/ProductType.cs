/*
 * Wraps an integer product type; validType checks an integer against every ProductTypeValue
 * member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class ProductType
    {
        private int productTypes;

        private ProductType(int productTypes)
        {
            this.productTypes = productTypes;
        }

        public int value()
        {
            return productTypes;
        }

        /// <summary>
        /// Enum.GetValues lists the members on each call, so an int added to ProductTypeValue is
        /// accepted here without any change to this class.
        /// </summary>
        public static Boolean validType(int productType)
        {
            Boolean valid = false;

            foreach (ProductTypeValue value in Enum.GetValues(typeof(ProductTypeValue)))
            {
                if ((int)value == productType)
                {
                    valid = true;
                    break;
                }
            }

            return valid;

        }
    }
}
