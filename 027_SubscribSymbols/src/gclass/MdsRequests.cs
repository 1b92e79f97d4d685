using System.Windows;

namespace SubscribSymbols.gclass
{
    class MdsRequests
    {
        /// <summary>
        /// The session shared by every caller; it stays null until SetSession runs, and Subscribe
        /// does nothing until then.
        /// </summary>
        public static FEAPI.Session staticSessionObj;

        public static void SetSession(FEAPI.Session session)
        {
            staticSessionObj = session;
        }

        public static FEAPI.Session GetSession()
        {
            return staticSessionObj;
        }

        /// <summary>
        /// Returns null when no session is set. For request-reply (multi-snapshot) quotes it overwrites the
        /// caller's timeout with 100 on the request object itself.
        /// </summary>
        public static FEAPI.Common.MDSMsg Subscribe(FEAPI.SubscriptionRequest s_Request)
        {
            if(staticSessionObj != null)
            {                
                if (s_Request.RequestType == FEAPI.SubscriptionReqType.RequestReply)
                {
                    s_Request.MessageTimeOut = 100;
                }

                return staticSessionObj.subscribe(s_Request);
            }
            return null;
        }
    }

}
