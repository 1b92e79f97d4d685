/*
 * Hands out order identifiers made of a per-process session key followed by a counter that starts
 * at 1 and rises by one with each call.
 */
using System;

namespace OMSMessagingAPI.Util
{
    public class CommonUtil
    {
        private static long OrderId;
        private static string OmsSesssionKey;
        private static Object objlock;

        static CommonUtil()
        {
            DateTime sessionDate = DateTime.Now;
            // DateTime.ToString follows the current culture, so the key's text format depends on
            // the machine's settings.
            OmsSesssionKey = sessionDate.ToString() + DateTime.Now.Millisecond.ToString();
            objlock = new Object();
        }

         public static string GetOrderId()
        {
            lock (objlock)
            {
                System.Threading.Interlocked.Increment(ref OrderId);
                return OmsSesssionKey + OrderId.ToString(); 
            }
        }

        /// <summary>
        /// Replacing the key does not reset the counter.
        /// </summary>
        public static string SetGetOmsSesssionKey
        {
            get { return CommonUtil.OmsSesssionKey; }
            set { CommonUtil.OmsSesssionKey = value;}
        }
    }
}
