/*
 * Wraps an integer method code and checks whether an integer matches any member of the
 * MethodNamesValues enum.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class MethodNames
    {
        private int methodNames;

        private MethodNames(int methodNames)
        {
            this.methodNames = methodNames;
        }

        public int value()
        {
            return methodNames;
        }

        /// <summary>
        /// Scans every enum member, compares its int value and stops at the first match. An int
        /// outside the enum returns false.
        /// </summary>
        public static Boolean validType(int methodNames)
        {
            Boolean valid = false;

            foreach (MethodNamesValues value in Enum.GetValues(typeof(MethodNamesValues)))
            {
                if ((int)value == methodNames)
                {
                    valid = true;
                    break;
                }
            }

            return valid;

        }
    }
}
