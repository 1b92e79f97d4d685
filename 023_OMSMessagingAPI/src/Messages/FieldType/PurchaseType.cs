/*
 * Wraps an int purchase type and tests whether a number is one of the PurchaseTypeValue enum
 * values.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class PurchaseType
    {
        private int purchaseType;

        private PurchaseType(int purchaseType)
        {
            this.purchaseType = purchaseType;
        }

        public int value()
        {
            return purchaseType;
        }

        /// <summary>
        /// Scans every enum member, returning true at the first whose int value equals the
        /// argument; if none match, the result is false.
        /// </summary>
        public static bool validType(int purchaseType)
        {
            bool flag = false;
            foreach (PurchaseTypeValue ptType in Enum.GetValues(typeof(PurchaseTypeValue)))
            {
                if ((int)ptType == purchaseType)
                {
                    flag = true;
                    break;
                }
            }
            return flag;
        }
    }
}
