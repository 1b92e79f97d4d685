/*
 * Wraps an int reject type behind a private constructor; the static validType returns true only
 * when the int equals the underlying value of some OtRejectTypeValue member, scanning them in
 * order and stopping at the first match.
 */
using System;


namespace OMSMessagingAPI.Messages.FieldType
{
    public class OtRejectType
    {
        private int otRejectType;

        private OtRejectType(int otRejectType)
        {
            this.otRejectType = otRejectType;
        }

        public int value()
        {
            return otRejectType;
        }

        public static Boolean validType(int otRejectType)
        {
            Boolean isValid = false;
            foreach (OtRejectTypeValue item in Enum.GetValues(typeof(OtRejectTypeValue)))
            {
                if ((int)item == otRejectType)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }

    }
}
