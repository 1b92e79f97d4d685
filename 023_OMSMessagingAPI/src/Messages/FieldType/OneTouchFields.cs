/*
 * Checks one-touch field codes: validType walks every member that Enum.GetValues returns for
 * OneTouchFieldsValues and reports true at the first whose integer value equals the argument, or
 * false when none does.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class OneTouchFields
    {
        private int oneTouchFields;

        private OneTouchFields(int oneTouchFields)
        {
            this.oneTouchFields = oneTouchFields;
        }

        public int value()
        {
            return oneTouchFields;
        }

        public static bool validType(int oneTouchFields)
        {
            bool validStatus = false;
            foreach (OneTouchFieldsValues oneTouchFieldsValues in Enum.GetValues(typeof(OneTouchFieldsValues)))
            {
                if ((int)oneTouchFieldsValues == oneTouchFields)
                {
                    validStatus = true;
                    break;
                }
            }
            return validStatus;
        }
    }
}
