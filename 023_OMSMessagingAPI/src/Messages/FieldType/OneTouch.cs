/*
 * Wraps an integer one-touch code; validType reports whether an integer equals any OneTouchValue
 * enum member.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class OneTouch
    {
        private int oneTouch;

        private OneTouch(int oneTouch)
        {
            this.oneTouch = oneTouch;
        }

        public int value()
        {
            return oneTouch;
        }

        /// <summary>
        /// A linear scan that exits at the first match; values outside the enum give false.
        /// </summary>
        public static Boolean validType(int oneTouch)
        {
            Boolean valid = false;

            foreach (OneTouchValue value in Enum.GetValues(typeof(OneTouchValue)))
            {
                if ((int)value == oneTouch)
                {
                    valid = true;
                    break;
                }
            }

            return valid;

        }
    }
}
