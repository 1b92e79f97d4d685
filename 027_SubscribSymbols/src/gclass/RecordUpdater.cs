/*
 * Plays the same role as FEAPIRecordUpdator but for a CiRecord: SetDisplayRecord must supply the
 * record first, since every request method reads its p_RIC. Each request method sets ListenSubject
 * and RemoveSubject, wraps this object in a SubscriptionRequest of the matching type and hands it
 * to MdsRequests.Subscribe; OnUpdate later passes matching messages back to the record.
 */
using System;
using System.Windows.Forms;
using FEAPI;
using FEAPI.Common;
// this class defines what method to call,when response for a subscription request is received
// it also handles request to FEAPI for subscription, unsubscription, and realtime update
namespace SubscribSymbols.gclass
{
    public class RecordUpdater : IRecordUpdateClient
    {
        #region "Members"

        private CiRecord m_DispRec;
        private int viewType;
        private string newRic = "";
        private string oldRic = "";
        #endregion

        #region "Constructor"
        public RecordUpdater()
        {
        }
        #endregion

        #region "Methods"

        //call back set record to display
        public void SetDisplayRecord(ref CiRecord a_DispRec)
        {
            m_DispRec = a_DispRec;
        }

        //Call back subscribe
        public int Subscribe()
        {
            
            // Always returns 1; the request is built and sent only when the RIC is neither empty
            // nor null.
            int res = 1;
            string ric = m_DispRec.p_RIC;
            if ((ric != "") && (ric != null))
            {
                SubscriptionRequest reqToFeApi = new SubscriptionRequest
                    (SubscriptionReqType.BatchSubscribe);
                // Subscribing sets listen and remove subjects to the same RIC.
                ListenSubject = ric;
                RemoveSubject = ric;
                reqToFeApi.Add((IRecordUpdateClient)this);
                MdsRequests.Subscribe(reqToFeApi);
            }

            return res;
        }

        //Call back Unsubscribe
        public int UnSubscribe()
        {
            string ric = m_DispRec.p_RIC;
            // -1 means no RIC and nothing sent; 0 means the unsubscribe request was sent.
            int res = -1;
            if ((ric != "") && (ric != null))
            {
                SubscriptionRequest reqToFeApi = new SubscriptionRequest
                    (SubscriptionReqType.BatchUnsubscribe);
                // ListenSubject is left untouched here and keeps its value from the previous
                // request.
                RemoveSubject = ric;
                reqToFeApi.Add((IRecordUpdateClient)this);
                MdsRequests.Subscribe(reqToFeApi);

                res = 0;
            }

            return res;
        }

        /// <summary>
        /// Pairs the record's current RIC, to listen to, with OldRIC, to remove, in a single
        /// RequestReply request; an empty or null current RIC sends nothing.
        /// </summary>
        public void RequestReply(string OldRIC)
        {

            string ric = m_DispRec.p_RIC;

            if ((ric != "") && (ric != null))
            {

                SubscriptionRequest reqToFeApi = new
                    SubscriptionRequest(SubscriptionReqType.RequestReply);
                ListenSubject = ric;
                RemoveSubject = OldRIC;
                reqToFeApi.Add((IRecordUpdateClient)this);
                MdsRequests.Subscribe(reqToFeApi);
            }
        }

        //Call back - On receiving a subscribe or unscbscribe request.
        //this is when server is subscribing and un subscribing any request on behalf of client
        public int OnSubscribeUnSubscribe(ref string szOldRIC)
        {
            string ric = m_DispRec.p_RIC;

            // Returns 1 in every case; the SubcribeUnsubscribe request is sent only for a
            // non-empty RIC.
            int res = 1;
            if (ric != "" && ric != null)
            {

                SubscriptionRequest reqToFeApi = new
                    SubscriptionRequest(SubscriptionReqType.SubcribeUnsubscribe);
                ListenSubject = ric;
                RemoveSubject = szOldRIC;
                reqToFeApi.Add((IRecordUpdateClient)this);
                MdsRequests.Subscribe(reqToFeApi);
            }

            return res;

        }

        //Call back - Application's should send all request using this method
        public void SendRequest()
        {
            string ric = m_DispRec.p_RIC;

            if (ric != "")
            {
            }
        }

        //Call back -On receiving the update from Feapi
        public void OnUpdate(MDSMsg msg)
        {
            //Record update
            try
            {
                if (m_DispRec != null && msg != null)
                {
                    // Messages whose field 76 first element, as a string, differs from the trimmed
                    // RIC are ignored; exceptions from this check or from the record's OnUpdate
                    // are caught and logged at Info level.
                    if (!(msg.getField(76).GetFirstElement().
                          ToString().Equals(m_DispRec.p_RIC.Trim())))
                    {
                        return;
                    }
                    m_DispRec.OnUpdate(msg);
                }
                else
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, " On Update else part : " + m_DispRec.p_RIC.ToString() + " " + msg.ToString());
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, " On Update error  : " + ex.Message);
            }

        }

        //Call back on receiving system message
        public void OnSystemMessage(MDSMsg msg)
        {
        }

        #endregion
        #region IRecordUpdateClient Members
        #endregion

        #region Properties

        /// <summary>
        /// Written by each request method right before the request is built; starts as an empty
        /// string, as does RemoveSubject.
        /// </summary>
        public string ListenSubject
        {
            get
            {
                return newRic;
            }

            set
            {
                newRic = value;
            }
        } 
        public string RemoveSubject
        {
            get
            {
                return oldRic;
            }

            set
            {
                oldRic = value;
            }

            
        }

        /// <summary>
        /// Stored and returned only; none of this class's methods use it.
        /// </summary>
        public int ViewType
        {
            get
            {
                return viewType;
            }

            set
            {
                viewType = value;
            } 
        
        }
       

        #endregion
    }

}
