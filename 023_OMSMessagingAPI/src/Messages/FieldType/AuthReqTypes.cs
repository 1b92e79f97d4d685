/*
 * Answers, as a static check, whether an integer is the value of any AuthReqType enum member. The
 * private constructor keeps other classes from creating instances.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
    public class AuthReqTypes
    {
        private int authReqType;

        private AuthReqTypes(int authReqType)
        {
            this.authReqType = authReqType;
        }

        public int value()
        {
            return authReqType;
        }

        /// <summary>
        /// A linear scan over every defined member that breaks at the first match. For example, a
        /// number equal to no member runs the whole loop and returns false.
        /// </summary>
        public static bool validType(int authReqType)
        {
            bool isValid = false;
            AuthReqType[] authReqTypeVaule = (AuthReqType[])Enum.GetValues(typeof(AuthReqType));
            foreach (AuthReqType va in authReqTypeVaule)
            {
                if ((int)va == authReqType)
                {
                    isValid = true;
                    break;
                }
            }
            return isValid;
        }
    }
}
