/*
 * Holds the shared constants the FEAPI code uses: send-subject strings for login, logout and
 * subscription requests, the field names that key entries in MDS messages, and numeric result
 * codes. Each is a static readonly member of a struct, so it is read through the type name and no
 * instance is needed.
 */
using System;

namespace FEAPI
{
    struct MDSSendSuject
    {
        /// <summary>
        /// Logout and login share one value, as do the batch subscribe and batch unsubscribe
        /// entries below; only the subscribe-unsubscribe entry has a value of its own.
        /// </summary>
        public static readonly String LogOutSubject = "0.0.0.0";
        public static readonly String LogInSubject = "0.0.0.0";
        public static readonly String BatchSubscribe = "0.0.0.1";
        public static readonly String BatchUnsubscribe = "0.0.0.1";
        public static readonly string SubcribeUnsubscribe = "0.0.0.2";

    }


    public struct MDSFields
    {
        public static readonly String REQ_TYPE = "REQ_TYPE";
        public static readonly String MSG_TYPE = "MSG_TYPE";
        public static readonly String SUBJECT = "SUBJECT";
        public static readonly String SEND_SUBJECT = "_SEND_SUBJECT";
        public static readonly String SESSION_KEY = "SESSION_KEY";
        public static readonly String USERNAME= "USERNAME";
        public static readonly String ERROR_CD= "ERROR_CD";
        public static readonly String ERROR_TEXT = "ERROR_TEXT";
        public static readonly String GEN_MESSAGE_1 = "GEN_MESSAGE_1";
        public static readonly String VIEWID = "_VIEWID";
        public static readonly String GEN_INTEGER3 = "GEN_INTEGER3";

    }

    public struct ErrorCodes
    {
        /// <summary>
        /// The MDS codes run from 0 to 3, while the other codes form a separate block starting at
        /// 2000.
        /// </summary>
        public static readonly int MDS_LOGIN_SUCCESS = 0;
        public static readonly int MDS_UNSUCCESSFUL_COMPLETION = 1;
        public static readonly int MDS_OPERATION_FAILED = 2;
        public static readonly int MDS_VERSION_MISMATCH = 3;
        public static readonly int UNKNOWN_ERROR = 2000; //Generic
        public static readonly int CONNECTION_ERROR = 2001;
        public static readonly int SENDREQUEST_FAILED = 2002;
        public static readonly int REQUESTPROCESSING_FAILED = 2003;
        public static readonly int SESSION_NOTCONNECTED = 2004;

    }
      
}
