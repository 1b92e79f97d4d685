/*
 * Links one FEAPICiRecord to the FEAPI subscription calls: each request method reads the record's
 * RIC, sets ListenSubject and RemoveSubject, adds this object as the client of a
 * SubscriptionRequest of the matching type, and passes the request to MdsRequests.Subscribe.
 * Updates come back through OnUpdate, which forwards to the record only messages matching its RIC.
 * SetDisplayRecord must be called first, because every request method reads m_DispRec.p_RIC.
 */
using System;
using System.Windows.Forms;
using FEAPI;
using FEAPI.Common;

namespace SubscribSymbols.gclass
{
    public class FEAPIRecordUpdator : IRecordUpdateClient
    {
        #region "Members"

        private FEAPICiRecord m_DispRec;
        private int viewType; 
       
        private string newRic = "";
        private string oldRic = "";
        #endregion

        #region "Constructor"

        public FEAPIRecordUpdator()
        {
        }
        #endregion

        #region "Methods"

        //call back set record to display
        public void SetDisplayRecord(ref FEAPICiRecord a_DispRec)
        {
            m_DispRec = a_DispRec;
        }

        //Call back subscribe
        public int Subscribe()
        {
            // Returns 1 whether or not a request was sent; an empty or null RIC sends nothing.
            int res = 1;
            string ric = m_DispRec.p_RIC;

            if ((ric != "") && (ric != null))
            {
                SubscriptionRequest reqToFeApi = new SubscriptionRequest
                    (SubscriptionReqType.BatchSubscribe);
                // A plain subscribe sets both subjects to the same RIC.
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
            // Returns -1 when the RIC is empty or null and nothing is sent, and 0 once the
            // unsubscribe request has been handed over.
            int res = -1;
            if ((ric != "") && (ric != null))
            {
                SubscriptionRequest reqToFeApi = new SubscriptionRequest
                    (SubscriptionReqType.BatchUnsubscribe);
                // Only RemoveSubject is set, so ListenSubject keeps whatever the last request left
                // in it.
                RemoveSubject = ric;
                reqToFeApi.Add((IRecordUpdateClient)this);
                MdsRequests.Subscribe(reqToFeApi);

                res = 0;
            }

            return res;
        }

        /// <summary>
        /// Sends one RequestReply request naming the record's current RIC as the subject to listen
        /// to and OldRIC as the subject to remove; nothing is sent for an empty or null current
        /// RIC.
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

            int res = 1;
            if (ric != "" && ric != null)
            {

                SubscriptionRequest reqToFeApi = new
                    SubscriptionRequest(SubscriptionReqType.SubcribeUnsubscribe);
                ListenSubject = ric;
                // Same pairing as RequestReply but with the SubcribeUnsubscribe type; the method
                // returns 1 in every case.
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

                    // The first element of message field 76, as a string, must equal the record's
                    // trimmed RIC; other messages are dropped here, and any exception in this
                    // block is caught and logged at Info level.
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
        /// Set by the request methods just before each request is built; both subjects start as
        /// empty strings.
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
        /// Only stored and returned; no method of this class reads it.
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
