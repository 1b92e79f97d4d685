/*
 * Checks whether an integer matches a defined AppName enum value. The constructor is private and
 * no shown code creates an instance, so only the static check is reachable from other classes.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class AppNames
    {
        private int appName;
        private AppNames(int appName)
        {
            this.appName = appName;
        }

        public int value()
        {
            return appName;
        }

        /// <summary>
        /// Scans the values from Enum.GetValues in turn and stops at the first equal integer. A
        /// value that matches no member returns false.
        /// </summary>
        public static bool validType(int appName)
        {
            bool isValid = false;
            AppName[] appNameValue = (AppName[])Enum.GetValues(typeof(AppName));
            foreach (AppName va in appNameValue)
            {
                if ((int)va == appName)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
