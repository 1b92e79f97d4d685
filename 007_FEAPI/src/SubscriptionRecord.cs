using System.Collections.Generic;
using System.Diagnostics;
using System.Text;

namespace FEAPI
{
    /// <summary>
    /// Each item in the subscriptionTable consists of a SubscriptionRecord object. This object consists of
    /// the RIC number as well as a list of interested clients.
    /// </summary>
    public class SubscriptionRecord : System.Collections.IEnumerable
    {
        public List<IRecordUpdateClient> subscriptionList;
        private string subject = "";
        private short subscribedViewType;
        #region Constructor
        public SubscriptionRecord()
        {
            subscriptionList = new List<IRecordUpdateClient>();
        }
        #endregion Constructor
        /// <summary>
        /// Get the number of subscriptions in the collection.
        /// </summary>
        public int Count
        {
            get
            {
                if (subscriptionList != null)
                    return subscriptionList.Count;
                return 0;
            }
        }

        /// <summary>
        /// Traverse the subscription list and get the client with the least viewtype
        /// </summary>
        /// <returns></returns>
        private int GetLeastViewType()
        {
            int highviewType = 0;

            if (subscriptionList.Count == 0)
                return -1;

            for (int i = 0; i < subscriptionList.Count; ++i)
            {
                if (i == 0) highviewType = ((IRecordUpdateClient)subscriptionList[0]).ViewType;
                if (((IRecordUpdateClient)subscriptionList[i]).ViewType < highviewType)
                {
                    highviewType = ((IRecordUpdateClient)subscriptionList[i]).ViewType;
                }
            }

            return highviewType;
        }

        /// <summary>
        /// Add a subscription for the given record into the subscription table
        /// </summary>
        /// <param name="oRecUpdateClient">subscription record</param>
        /// <returns>true if a new subscription request has to go to the server</returns>

        public bool Add(IRecordUpdateClient oRecUpdateClient, ref MessageBuilder srvReqMsgBldr)
        {
            bool newSubRecord = false;

            if (subscriptionList.Count == 0) //if client list is empty for the record/RIC
            {
                srvReqMsgBldr.AddSubscription(oRecUpdateClient); //add new RIC subscription for server request
                subscriptionList.Add(oRecUpdateClient); //add client to table
                
                newSubRecord = true; //new subscription happened
            }
            else//this RIC is already subscribed
            {
                subscriptionList.Add(oRecUpdateClient);
            }
            return newSubRecord;
        }
        /// <summary>
        /// Always queues a server subscription and returns true, and does not change the client
        /// list.
        /// </summary>
        public bool Resubscribe(IRecordUpdateClient oRecUpdateClient, ref MessageBuilder srvReqMsgBldr)
        {
            bool newSubRecord = false;
            srvReqMsgBldr.AddSubscription(oRecUpdateClient); //add new RIC subscription for server request
            newSubRecord = true;
            return newSubRecord;
        }

        /// <summary>
        /// Removes a client from the subscription table
        /// This is done when a client calls Unsubscribe as well as
        /// when the client itself is marked for removal for any reason.
        /// </summary>
        /// <param name="oRecUpdateClient">subscription record</param>
        public void Remove(IRecordUpdateClient oRecUpdateClient, ref MessageBuilder srvReqMsgBldr)
        {
            // List.Remove takes out only the first matching entry, so a client added twice stays
            // subscribed once. The server unsubscribe is queued only when the list becomes empty,
            // and also when the client was not in an already empty list.
            subscriptionList.Remove(oRecUpdateClient);
            //All clients have been removed from the list hence remove the RIC itself from
            //the server

            if (Count == 0)
                    srvReqMsgBldr.RemoveSubscription(oRecUpdateClient);
        }
        public System.Collections.IEnumerator GetEnumerator()
        {
            return subscriptionList.GetEnumerator();
        }

        #region Properties
        private short SubscribedViewType
        {
            get
            {
                return subscribedViewType;
            }
            set
            {
                subscribedViewType = value;
            }
        }
        public string Subject
        {
            get
            {
                return subject;
            }
            set
            {
                subject = value;
            }
        }
        /// <summary>
        /// Method to Debug subscription state
        /// </summary>
        /// <returns></returns>
        public string GetSubscriptionState()
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("RIC: " + Subject);
            builder.Append("|| SubscribedView: " + SubscribedViewType);
            builder.Append("|| AllViews:");
            foreach (IRecordUpdateClient client in subscriptionList)
            {
                builder.Append(client.ViewType);
                builder.Append(", ");
            }
            return builder.ToString();
        }
        #endregion Properties
    }
}//end of namespace
