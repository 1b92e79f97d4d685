/*
 * Collects request fields into four separate MDS messages (subscribe, unsubscribe, combined
 * subscribe-unsubscribe and request-reply) and hands back the non-empty ones through enumeration.
 * The request type given to the constructor decides which message AddSubscription and
 * RemoveSubscription write to. AddFields instead picks the message from the type passed on each
 * call. Callers add fields first and enumerate afterwards, and each enumeration rebuilds the
 * ordered list, so it reflects every field added up to that point.
 */
using System;
using System.Collections.Generic;
using FEAPI.Common;
using System.Collections;

namespace FEAPI
{
    public class MessageBuilder
    {
        /// <summary>
        /// Yields messages in a fixed order (subscription, unsubscription, subscribe-unsubscribe,
        /// request-reply) by keying them 1 to 4 in a sorted dictionary, and skips any message whose
        /// no_of_Fields count is zero. For example, a Resubscribe builder given one listen subject
        /// and one remove subject yields the subscription message and then the unsubscription
        /// message.
        /// </summary>
        public System.Collections.IEnumerator GetEnumerator()
        {
            msgList = new SortedDictionary<int, MDSMsg>();
            if (msgSubscription.no_of_Fields() > 0)
                msgList.Add(1, msgSubscription);
            if (msgUnSubscription.no_of_Fields() > 0)
                msgList.Add(2, msgUnSubscription);
            if (msgSubscribeUnsubscribe.no_of_Fields() > 0)
                msgList.Add(3, msgSubscribeUnsubscribe);
            if (msgRequestReply.no_of_Fields() > 0)
                msgList.Add(4, msgRequestReply);
            foreach (KeyValuePair<int, MDSMsg> projection in msgList)
            {
                yield return projection.Value;
            }
        }
        

        /// <summary>
        /// Rebuilt on each enumeration, so the empty list made in the constructor is replaced
        /// before it is read.
        /// </summary>
        private SortedDictionary<int, MDSMsg> msgList;
        public MessageBuilder(SubscriptionReqType subReqType)
        {

            subscriptionReqType = subReqType;
            msgSubscription = new MDSMsg();
            msgUnSubscription = new MDSMsg();
            msgSubscribeUnsubscribe = new MDSMsg();
            msgRequestReply = new MDSMsg();
            msgList = new SortedDictionary<int, MDSMsg>();
            Logger = FileLogger.getInstance();
        }

        /// <summary>
        /// Single and batch subscribes write to one shared message, and single and batch
        /// unsubscribes write to another.
        /// </summary>
        MDSMsg msgSubscription, msgUnSubscription,msgSubscribeUnsubscribe,msgRequestReply;
        SubscriptionReqType subscriptionReqType;
        FileLogger Logger;

        public SubscriptionReqType GetMessageRequestType()
        {
            return subscriptionReqType;
        }
        public void AddFields(String fldName, Object fldElement,SubscriptionReqType reqTypeEnum)
        {
            // Resubscribe has no case here, so fields passed with it fall to the default branch
            // and are not stored.
            switch (reqTypeEnum)
            {
                case SubscriptionReqType.SingleSubscribe:
                    msgSubscription.addField(fldName, fldElement);
                    break;
                case SubscriptionReqType.SingleUnsubscribe:
                    msgUnSubscription.addField(fldName, fldElement);
                    break;
                case SubscriptionReqType.BatchSubscribe:
                    msgSubscription.addField(fldName, fldElement);
                    break;
                case SubscriptionReqType.BatchUnsubscribe:
                    msgUnSubscription.addField(fldName, fldElement);
                    break;
                case SubscriptionReqType.SubcribeUnsubscribe:
                    msgSubscribeUnsubscribe.addField(fldName, fldElement);
                    break;
                case SubscriptionReqType.RequestReply:
                    msgRequestReply.addField(fldName, fldElement);
                    break;
                default:
                    break;
            }
        }

        public void AddSubscription(IRecordUpdateClient oRecUpdateClient)
        {
            // Resubscribe also writes to the subscription message, so together with
            // RemoveSubscription it fills both the subscription and the unsubscription messages.
            // Unsubscribe-only types add nothing here.
            if (subscriptionReqType == SubscriptionReqType.SingleSubscribe ||
                 subscriptionReqType == SubscriptionReqType.BatchSubscribe ||
                 subscriptionReqType == SubscriptionReqType.Resubscribe
                )

            {
                // Each subject added to the subscription message is followed by its own view ID
                // field.
                msgSubscription.addField(MDSFields.SUBJECT, oRecUpdateClient.ListenSubject);

                //View ID - DEFAULT VALUE
                msgSubscription.addField(MDSFields.VIEWID, (int)0);
            }
            else if (subscriptionReqType == SubscriptionReqType.RequestReply)
            {
                msgRequestReply.addField(MDSFields.SUBJECT, oRecUpdateClient.ListenSubject);               
            }
            else
                if (subscriptionReqType == SubscriptionReqType.SubcribeUnsubscribe)
                {
                    msgSubscribeUnsubscribe.addField(MDSFields.SUBJECT, oRecUpdateClient.ListenSubject);
                }
                                
        }

        public void RemoveSubscription(IRecordUpdateClient oRecUpdateClient)
        {
            if (subscriptionReqType == SubscriptionReqType.BatchUnsubscribe || 
                subscriptionReqType == SubscriptionReqType.SingleUnsubscribe ||
                subscriptionReqType == SubscriptionReqType.Resubscribe)
            {
                msgUnSubscription.addField(MDSFields.SUBJECT, oRecUpdateClient.RemoveSubject);               
            }

            // In the combined message the removed subject goes under GEN_MESSAGE_1 rather than
            // SUBJECT, which keeps it apart from the listen subjects that AddSubscription stores
            // under SUBJECT.
            if (subscriptionReqType == SubscriptionReqType.SubcribeUnsubscribe)
            {
                msgSubscribeUnsubscribe.addField(MDSFields.GEN_MESSAGE_1, oRecUpdateClient.RemoveSubject);
                
            }
        }
    }
}
