/*
 * Wraps an int app category and tests whether a number is one of the AppCategoryValue enum values.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class AppCategory
    {
        private int appCategory;

        private AppCategory(int appCategory)
        {
            this.appCategory = appCategory;
        }

        public int value()
        {
            return appCategory;
        }
        /// <summary>
        /// Compares the argument with each enum member cast to int and stops at the first match; no
        /// match gives false.
        /// </summary>
        public static bool validType(int appCategory)
        {
            bool flag = false;
            foreach (AppCategoryValue ptType in Enum.GetValues(typeof(AppCategoryValue)))
            {
                if ((int)ptType == appCategory)
                {
                    flag = true;
                    break;
                }
            }
            return flag;
        }
    }
}
