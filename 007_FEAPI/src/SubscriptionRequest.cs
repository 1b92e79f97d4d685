/*
 * Collects the clients of one subscription request, keyed by subject, together with its request
 * type, timeout, refresh flag and a flag for logging it. Add checks each client against the
 * request type, throwing ArgumentNullException when the subject that type needs is missing, and
 * then stores it. The single-item types and RequestReply clear the table first, so they hold at
 * most one entry, while the batch types accumulate and replace entries with the same subject.
 * RequestToString renders the type and every entry's subjects and view type as text.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace FEAPI
{
    

    public class SubscriptionRequest
    {
        private SubscriptionReqType requestType;
        private int msgTimeout;
        private bool isRefresh;

        public SubscriptionRequest(SubscriptionReqType subReqType)
        {
            RequestType = subReqType;
        }

        /// <summary>
        /// The setter multiplies by 1000 and the getter does not divide, so setting 30 reads back
        /// 30000, and writing a read value back multiplies again; values above 2147483 overflow,
        /// wrapping in the default unchecked context.
        /// </summary>
        public int MessageTimeOut
        {
            get { return msgTimeout; }
            set { msgTimeout = value*1000; }
        }

        /// <summary>
        /// One client per subject key; a later Add with the same subject replaces the earlier
        /// client.
        /// </summary>
        private System.Collections.Generic.Dictionary<string, IRecordUpdateClient> subscriptionTable =
           new Dictionary<string, IRecordUpdateClient>();

        /// <summary>
        /// Defaults to true.
        /// </summary>
        private bool bLogThisRequest = true;
        public bool LogThisRequest { get => bLogThisRequest; set => bLogThisRequest = value; }

        /// <summary>
        /// Entries are keyed by ListenSubject, or by RemoveSubject when ListenSubject is null.
        /// </summary>
        public void Add(IRecordUpdateClient item)
        {
            // ValidateEntry either returns true or throws, so every Add stores the item or throws.
            // If both subjects are null, which RequestReply lets through, the null key makes the
            // dictionary throw ArgumentNullException.
            if (ValidateEntry(item))
            {
                Add(item, item.ListenSubject ?? item.RemoveSubject);
            }

        }

        /// <summary>
        /// Yields KeyValuePair&lt;string, IRecordUpdateClient&gt; values typed as object; a public
        /// GetEnumerator is enough for foreach over a SubscriptionRequest.
        /// </summary>
        public System.Collections.IEnumerator GetEnumerator()
        {
            return subscriptionTable.GetEnumerator();
        }

        public bool ContainsKey(string Key)
        {
            return subscriptionTable.ContainsKey(Key);
        }

        public int Count()
        {
            return subscriptionTable.Count;
        }

        private void Add(IRecordUpdateClient item, string subject)
        {
            // The single-item types and RequestReply clear the table first, so they keep only the
            // last entry; BatchSubscribe and BatchUnsubscribe accumulate.
            switch (this.RequestType)
            {
                case SubscriptionReqType.SingleSubscribe:
                    subscriptionTable.Clear();
                    break;
                case SubscriptionReqType.SingleUnsubscribe:
                    subscriptionTable.Clear();
                    break;
                case SubscriptionReqType.SubcribeUnsubscribe:
                    subscriptionTable.Clear();
                    break;
                case SubscriptionReqType.RequestReply:
                    subscriptionTable.Clear();
                    break;
            }

            // Remove then Add replaces an existing subject's client.
            if (subscriptionTable.ContainsKey(subject))
            {
                subscriptionTable.Remove(subject);
                subscriptionTable.Add(subject, item);
            }
            else
            {
                subscriptionTable.Add(subject, item);
            }
        }

        public SubscriptionReqType RequestType
        {
            get { return requestType; }
            set { requestType = value; }
        }

        public void Clear()
        {
            subscriptionTable.Clear();
        }

        /// <summary>
        /// Never returns false: it returns true or throws ArgumentNullException. A subject counts
        /// as missing when null or empty, and SubcribeUnsubscribe needs only one of the two.
        /// </summary>
        private bool ValidateEntry(IRecordUpdateClient item)
        {

            switch (RequestType)
            {
                case SubscriptionReqType.SingleSubscribe:
                    if ((item.ListenSubject == null) || (item.ListenSubject.Length <= 0))
                    {
                        throw (new ArgumentNullException("Subscription listen subject is Null"));
                    }
                    else
                        return true;
                case SubscriptionReqType.SingleUnsubscribe:
                    if ((item.RemoveSubject == null) || (item.RemoveSubject.Length <= 0))
                    {
                        throw (new ArgumentNullException("Subscription remove subject is Null"));
                    }
                    else
                        return true;
                case SubscriptionReqType.SubcribeUnsubscribe:
                    if ((item.ListenSubject == null || item.ListenSubject.Length <= 0) &&
                         ((item.RemoveSubject == null) || (item.RemoveSubject.Length <= 0)))
                    {
                        throw (new ArgumentNullException("Listen or Remove subject must hold a not null value"));
                    }
                    else
                        return true;
                case SubscriptionReqType.BatchSubscribe:
                    if ((item.ListenSubject == null) || (item.ListenSubject.Length <= 0))
                    {
                        throw (new ArgumentNullException("Subscription listen subject is Null"));
                    }
                    else
                        return true;
                case SubscriptionReqType.BatchUnsubscribe:
                    if ((item.RemoveSubject == null) || (item.RemoveSubject.Length <= 0))
                    {
                        throw (new ArgumentNullException("UnSubscription remove subject is Null"));
                    }
                    else
                        return true;
                case SubscriptionReqType.RequestReply:
                    return true;
            }
            // Request types with no case here pass unchecked.
            return true;
        }

        /// <summary>
        /// One line per entry, separated by CRLF, in the dictionary's enumeration order.
        /// </summary>
        public string RequestToString()
        {
            System.Text.StringBuilder sb = new StringBuilder();
            IRecordUpdateClient irup;

            sb.Append("RequestType:" + requestType);

            foreach (KeyValuePair<string, IRecordUpdateClient> kv in subscriptionTable)
            {
                irup = kv.Value;
                sb.Append("\r\n ListenSubject:" + irup.ListenSubject + ",  RemoveSubject:" + irup.RemoveSubject + ",  ViewType:" + irup.ViewType);
            }
            return sb.ToString();
        }

        public bool IsRefresh
        {
            get
            {
                return isRefresh;
            }

            set
            {
                isRefresh = value;
            }
        }
    }
}
