/*
 * Builds one subscription per selected general-message source and turns incoming updates into
 * messages for registered announcement windows and the message area. The constructor turns each
 * accepted source name into a record with four fids, wraps it in an updater and adds it to one
 * shared batch request. Subscribe and UnSubscribe both send that same request object. Market data
 * then reaches UpdateWatch with a record. UpdateWatch picks a title from the record name and
 * builds a MsgStruct. It stores the message under that title when a history list exists, then
 * passes it to every undisposed registered Announcements form and to the MdiMsgArea.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using FEAPI;
using System.Xml.Serialization;
using SubscribSymbols.gclass;


namespace SubscribSymbols.MarketWatch
{
    public class GeneralMsg : MagicForm
    {
        public MdiMsgArea pMdiMsgArea;
        /// <summary>
        /// Set to the most recently constructed instance.
        /// </summary>
        public static GeneralMsg m_GeneralMsg;
        private ArrayList p_arAnnsForms = new ArrayList();
        ArrayList m_arDispRecs = new ArrayList();
        FEAPI.SubscriptionRequest m_subscriptionRequest = new FEAPI.SubscriptionRequest(SubscriptionReqType.BatchSubscribe);

        /// <summary>
        /// Message history keyed by source name; UpdateWatch appends only when its title already
        /// has a key here.
        /// </summary>
        public Dictionary<string, List<MsgStruct>> m_msgDictionary = new Dictionary<string, List<MsgStruct>>();
      
        public GeneralMsg(ArrayList strList, MdiMsgArea frmMsgArea)
        {
            ExchangeHelper pExchangeHelper = null;
            m_GeneralMsg = this;
            pMdiMsgArea = frmMsgArea;

            // An item is accepted if it is one of the three alert names or a key of
            // MdiTrading.CurrentExchanges, and is neither "All" nor a name starting with "Order".
            foreach (string item in strList)
            {
                if (!item.Equals(@"All") && (!item.StartsWith("Order"))
                    && (item.Equals(@"MktPointer-Cash") || item.Equals(@"MktPointer-Comm")
                        || item.Equals(@"Admin-Message") || MdiTrading.CurrentExchanges.ContainsKey(item)))
                {
                    CiRecord pRecord = new CiRecord();
                    pRecord.SetDisplayForm(this);
                    pRecord.p_strName = "GM";
                    pRecord.p_Exchange = item.ToUpper();

                    // The three alert sources all use exchange ALERT and differ only in the record
                    // name (CM, COM, ADM), which UpdateWatch maps back to the source title.
                    if (item.Equals(@"MktPointer-Cash"))
                    {
                        pRecord.p_Exchange = "ALERT";
                        pRecord.p_strName = "CM";
                        ExchangeHelper.GetRIC(ref pRecord);
                    }
                    else if (item.Equals(@"MktPointer-Comm"))
                    {
                        pRecord.p_Exchange = "ALERT";
                        pRecord.p_strName = "COM";
                        ExchangeHelper.GetRIC(ref pRecord);
                    }
                    else if (item.Equals(@"Admin-Message"))
                    {
                        pRecord.p_Exchange = "ALERT";
                        pRecord.p_strName = "ADM";
                        ExchangeHelper.GetRIC(ref pRecord);

                    }
                    else
                    {
                        // Only current exchanges reach this point, so the item's own helper is
                        // used.
                        if (MdiTrading.CurrentExchanges.ContainsKey(item))
                        {
                            pExchangeHelper = MdiTrading.CurrentExchanges[item];
                        }
                        pExchangeHelper.GetRIC(ref pRecord, "GM");
                    }


                    // The record holds fids 35, 22, 36 and 32; UpdateWatch reads 22 as the time,
                    // 36 as the message and 32 as the admin text.
                    CiField pField = new CiField(35); //MSG_ID_FID
                    pRecord.Add(35, ref pField, 7);


                    pField = new CiField(22); //TIMt_ACTIV
                    pRecord.Add(22, ref pField, 7);

                    pField = new CiField(36); //TRADE_PRICE
                    pRecord.Add(36, ref pField, 7);

                    pField = new CiField(32); //MKT_TURNOVER
                    pRecord.Add(32, ref pField, 7);

                    RecordUpdater pRecordUpdater = new RecordUpdater();
                    // The record's RIC, set by GetRIC above, serves as both the subject to listen
                    // to and the subject to remove.
                    pRecordUpdater.ListenSubject = pRecord.p_RIC;
                    pRecordUpdater.RemoveSubject = pRecord.p_RIC;

                    pRecordUpdater.SetDisplayRecord(ref pRecord);
                    m_arDispRecs.Add(pRecord);

                    m_subscriptionRequest.Add(pRecordUpdater);
                }

                // When booster mode is off, every item gets an empty history list, even one
                // skipped above such as "All"; a repeated item gets only one list.
                if (!MdiTrading.m_bEnableBooster && !m_msgDictionary.ContainsKey(item))
                {
                    List<MsgStruct> msgList = new List<MsgStruct>();
                    m_msgDictionary.Add(item, msgList);
                }
            }
        }

        /// <summary>
        /// Each form is kept once, and stays registered until UnRegisterForm even after it is
        /// disposed; UpdateWatch skips disposed forms.
        /// </summary>
        public void RegisterForm(Announcements frm)
        {
            if (!p_arAnnsForms.Contains(frm))
            {
                p_arAnnsForms.Add(frm);
            }
        }

        public ArrayList GetRegisterForms()
        {
            return p_arAnnsForms;
        }

        public void UnRegisterForm(Announcements frm)
        {
            if (p_arAnnsForms.Contains(frm))
            {
                p_arAnnsForms.Remove(frm);
            }
        }


        public void Subscribe()
        {
            MdsRequests.Subscribe(m_subscriptionRequest);
        }

        /// <summary>Drops the subjects Subscribe asked for (each updater's RemoveSubject).</summary>
        public void UnSubscribe()
        {
            // The type change stays on the shared request, so from here on the request is in
            // unsubscribe mode.
            m_subscriptionRequest.RequestType = SubscriptionReqType.BatchUnsubscribe;
            MdsRequests.Subscribe(m_subscriptionRequest);
        }

        public override void UpdateWatch(CiRecord a_rec)
        {

            CiField pFieldTime = a_rec.GetFieldByFid(22);
            CiField pFieldMsg = a_rec.GetFieldByFid(36);
            CiField pFieldMsgText = a_rec.GetFieldByFid(32);
           
            // An update where none of fids 36, 22 or 32 is at state 1 is ignored. Fids 36 and 22
            // are reset to 0, so a later call reacts only to a new state change on them.
            if ((pFieldMsg.p_State == 1) || (pFieldTime.p_State == 1) || (pFieldMsgText.p_State == 1))
            {
                pFieldMsg.p_State = 0;
                pFieldTime.p_State = 0;
                string msgTitle;
                if (a_rec.p_strName.Equals("CM"))
                {
                    msgTitle = "MktPointer-Cash";
                }
                else if (a_rec.p_strName.Equals("COM"))
                {
                    msgTitle = "MktPointer-Comm";
                }
                else if (a_rec.p_strName.Equals("ADM"))
                {
                    msgTitle = "Admin-Message";

                    bool contains = false;
                    // Admin text is a message followed by '~'-separated role IDs. It is shown only
                    // if one of those IDs equals the user's role ID, and it is then cut down to
                    // the message. Example: "Market closes early~R1~R2" with role R2 gives "Market
                    // closes early". Text without any '~' is dropped.
                    if (pFieldMsgText.p_Data.ToString().Contains("~"))
                    {
                        string[] strMsgArray = pFieldMsgText.p_Data.ToString().Split('~');

                        for (int i = 1; i < strMsgArray.Length; i++)
                        {
                            if (strMsgArray[i].Equals(MdiTrading.UserDetails.SetGetRoleID))
                            {
                                pFieldMsgText.p_Data = strMsgArray[0];
                                contains = true;
                                break;
                            }
                        }
                    }
                    if (!contains)
                    {
                        return;
                    }
                }
                else
                {
                    // Exchange records are titled by their upper-cased exchange name.
                    msgTitle = a_rec.p_Exchange;
                }

                MsgStruct newMsgStruct = new MsgStruct();

                if (a_rec.p_strName.Equals("ADM"))
                {
                    newMsgStruct.Msg = pFieldMsgText.p_Data.ToString();
                }
                else
                {
                    newMsgStruct.Msg = pFieldMsg.p_Data.ToString();
                }

               
                newMsgStruct.Time = pFieldTime.p_Data.ToString();
                newMsgStruct.MsgTitle = msgTitle;

                // Empty messages are neither stored nor shown.
                if (newMsgStruct.Msg.Equals(""))
                {
                    return;
                }
               
                if (m_msgDictionary.ContainsKey(msgTitle))
                {
                    m_msgDictionary[msgTitle].Add(newMsgStruct); //for future reference.
                }

                foreach (Announcements ann in p_arAnnsForms)
                {
                    if (!ann.IsDisposed)
                    {
                        ann.UpdateWatch(newMsgStruct);
                    }
                }
                // The message area receives every non-empty message, whether or not a history list
                // or an announcement form exists for its title.
                pMdiMsgArea.UpdateWatch(msgTitle,newMsgStruct); 

            }
        }
    }
}
