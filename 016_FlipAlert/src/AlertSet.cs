/*
 * AlertSet holds the settings of one alert (the field it watches, a threshold, a condition letter,
 * a date range, flags, a prepared order and its workspace context) behind plain get/set
 * properties. AlertMessage turns those settings and a CiRecord into a localized popup text and
 * passes it to Messaging.m_Virtualobj. AlertOrderSend can ask the user to confirm and then sends
 * the stored OrderInfo through the same object. Both methods read global state from MdiTrading
 * (PopupStyle, resources, CurrentExchanges, msgOptions). AlertMessage shows nothing unless
 * PopupStyle contains "Alert", and AlertOrderSend does nothing unless SetGetSetOrder is true.
 */
using System;
using System.Data;
using System.Text;
// Library namespaces.
using Logging;
using C1.Win.C1FlexGrid;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using SubscribSymbols.Order;
using LogType = Logging.LogType;
namespace Flip_Alert
{
    public class AlertSet
    {
        int m_AlertNO;

        public int SetGetAlertNO
        {
            get{return m_AlertNO;}
            set{ m_AlertNO = value;}
        }

        /// <summary>
        /// Field id compared against FKeys values in AlertMessage to choose the message prefix; an
        /// id that matches no case leaves the prefix empty, and the message then starts with the
        /// instrument details.
        /// </summary>
        int m_AlertFid;

        public int SetGetAlertFid
        {
            get{return m_AlertFid;}
            set{m_AlertFid = value;}
        }

        /// <summary>
        /// Threshold shown in the alert text: four decimals for Watch records whose instrument type
        /// contains "CUR", two decimals otherwise.
        /// </summary>
        decimal m_AlertValue;

        public decimal SetGetAlertValue
        {
            get{return m_AlertValue;}
            set{m_AlertValue = value;}
        }

        /// <summary>
        /// Condition letter read by AlertMessage: "E", "G" or "L" add an equal, greater or less
        /// phrase, and any other value, including null, adds no comparison phrase.
        /// </summary>
        string m_Alertcondition;

        public string SetGetAlertcondition
        {
            get{return m_Alertcondition;}
            set{m_Alertcondition = value;}
        }

        System.DateTime m_AlertFrmDate;

        public System.DateTime SetGetAlertFrmDate
        {
            get{return m_AlertFrmDate;}
            set{m_AlertFrmDate = value;}
        }

        System.DateTime m_AlertToDate;

        public System.DateTime SetGetAlertToDate
        {
            get{return m_AlertToDate;}
            set{ m_AlertToDate = value;}
        }

        System.DateTime m_AlertTime;

        public System.DateTime SetGetAlertTime
        {
            get{return m_AlertTime;}
            set{m_AlertTime = value;}
        }

        System.DateTime m_Alertdate;

        public System.DateTime SetGetAlertdate
        {
            get{return m_Alertdate;}
            set{m_Alertdate = value;}
        }

        bool m_AlertShow;

        public bool SetGetAlertShow
        {
            get{return m_AlertShow;}
            set{m_AlertShow = value;}
        }

        bool m_AlertStop;

        public bool SetGetAlertStop
        {
            get{return m_AlertStop;}
            set{m_AlertStop = value;}
        }

        bool m_Alert;

        public bool SetGetAlert
        {
            get{return m_Alert;}
            set{m_Alert = value;}
        }

        long m_AlertOrderID;

        public long SetGetAlertOrderID
        {
            get{return m_AlertOrderID;}
            set{m_AlertOrderID = value;}
        }

        OrderInfo m_OrdInfo;

        public OrderInfo SetGetOrdInfo
        {
            get{return m_OrdInfo;}
            set{m_OrdInfo = value;}
        }

        /// <summary>
        /// Gate for AlertOrderSend; while false, that method returns without building a dialog or
        /// sending anything.
        /// </summary>
        bool m_SetOrder;
        public bool SetGetSetOrder
        {
            get{return m_SetOrder;}
            set{m_SetOrder = value;}
        }
        string m_WorkSpaceName;
        public string SetGetWorkSpaceName
        {
            get { return m_WorkSpaceName; }
            set { m_WorkSpaceName = value; }
        }
        /// <summary>
        /// Defaults to empty, so the "(client code ...)" suffix is left out of the alert text
        /// unless a code is set.
        /// </summary>
        string m_Clientcode = "";
        string m_Exchange = "";
        bool m_LongPeriod = true;
        string m_IndexName;
        public string SetGetIndexName
        {
            get { return m_IndexName; }
            set { m_IndexName = value; }
        }
        OMSWrapper m_Order;        
        VirtlAlert v_SendOrder;
        public void AlertConfirm(CiRecord CiRec)
        {

        }
        CiRecord m_CiRecord;
        public CiRecord SetGetCiRecord
        {
            get { return m_CiRecord; }
            set { m_CiRecord = value; }
        }        
        Watch m_Watch;
        public Watch SetGetWatch
        {
            get { return m_Watch; }
            set { m_Watch = value; }
        } 
        IndexMdi m_Index;
        public IndexMdi SetGetIndex
        {
            get { return m_Index; }
            set { m_Index = value; }
        } 
        string m_WorkSpaceType;
        public string SetGetWorkSpaceType
        {
            get { return m_WorkSpaceType; }
            set { m_WorkSpaceType = value; }
        } 
        bool m_EnableSMS;
        public bool SetGetEnableSMS
        {
            get { return m_EnableSMS; }
            set { m_EnableSMS = value; }
        }
        public string SetGetClientcode
        {
            get { return m_Clientcode; }
            set { m_Clientcode = value; }
        }
        public string SetGetExchange
        {
            get { return m_Exchange; }
            set { m_Exchange = value; }
        }

        public bool SetGetLongPeriod
        {
            get { return m_LongPeriod; }
            set { m_LongPeriod = value; }
        }
        /// <summary>
        /// Filled from MdiTrading.CurrentExchanges by AlertMessage, keyed by the record's exchange.
        /// </summary>
        ExchangeHelper a_ExgHelper;
        /// <summary>
        /// Builds the text in a fixed order: field prefix, instrument details, condition phrase,
        /// then threshold. strWorkSpaceType selects both the LT_PRICE wording and how the threshold
        /// is formatted.
        /// </summary>
        public void AlertMessage(CiRecord CiRec, string strWorkSpaceType)
        {
            MsgStruct li_alertMsg = new MsgStruct();
            if (MdiTrading.PopupStyle.Contains("Alert"))
            {
                string co_AlertMsg = "";
                string a_exchange;   
                switch (m_AlertFid)
                {
                    //LTP For Equity
                    case (int)FKeys.LT_PRICE: 
                        // Only LT_PRICE depends on the workspace: "Watch" and "Index" get
                        // different wording, and any other workspace type leaves the prefix empty.
                        if(strWorkSpaceType == "Watch")
                            co_AlertMsg  = " " + MdiTrading.resources.GetString("LT Price of") +" ";
                        else if (strWorkSpaceType == "Index")
                            co_AlertMsg = " " + MdiTrading.resources.GetString("Index Value Of") + " ";
                        break;

                    //BBPrice For Equity
                    case (int)FKeys.BB_Price:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("BB Price of") + " ";
                        break;
                    //BSPrice For Equity
                    case (int)FKeys.BS_Price:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("BS Price of") + " ";
                        break;
                    //Prec Change For Equity
                    case (int)FKeys.PREC_CHANGE:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Prec Change of") + " ";
                        break;

                    //Last Trade Qty For Equity
                    case (int)FKeys.LAST_TRADE_QTY:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Last Trade Qty of") + " ";
                        break;

                    //Total Trade Value for Equity
                    case (int)FKeys.TOTAL_TRADE_VALUE:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Total Trade Value of") + " ";
                        break;

                    //Net Change 
                    case (int)FKeys.NETCHANGEINDICATOR:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Net Change of") + " ";
                        break;

                    //52 Week High
                    case (int)FKeys.WEEKS52_HIGH:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("52 Week High of") + " ";
                        break;
                    //52 Week Low
                    case (int)FKeys.WEEKS52_LOW:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("52 Week How of") + " ";
                        break;

                    //High Value
                    case (int)FKeys.HIGH_VALUE:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("High Value of") + " ";
                        break;
                    //Low Value
                    case (int)FKeys.LOW_VALUE:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Low Value of") + " ";
                        break;
                    //Open Value
                    case (int)FKeys.OPEN_VALUE:
                        co_AlertMsg = " " + MdiTrading.resources.GetString("Open Value of") + " ";
                        break;

                }
                // If any CiRecord property access throws, the catch appends only p_strName. Trim
                // drops the leading space that every prefix starts with, so prefix " P " gives "P
                // " + exchange + ... with inner double spaces kept.
                try
                {
                    co_AlertMsg = co_AlertMsg + " " + CiRec.p_Exchange + " " + CiRec.p_instType + " " + CiRec.p_strName + " " + CiRec.p_strSeries + " " + CiRec.p_expDate + " " + CiRec.p_strikePrice + " " + CiRec.p_optType;
                    co_AlertMsg = co_AlertMsg.Trim();
                }
                catch
                {
                    co_AlertMsg += CiRec.p_strName;
                }

                // The exchange lookup runs after the text is built; an exchange missing from
                // CurrentExchanges makes the method return without showing or timestamping
                // anything.
                a_exchange = CiRec.p_Exchange;
                if (MdiTrading.CurrentExchanges.ContainsKey(a_exchange))
                    a_ExgHelper = MdiTrading.CurrentExchanges[a_exchange];
                else return;

                switch (m_Alertcondition)
                {
                    case "E":
                        co_AlertMsg = co_AlertMsg + " " + MdiTrading.resources.GetString("is Equal To") + " ";
                        break;
                    case "G":
                        co_AlertMsg = co_AlertMsg + " " + MdiTrading.resources.GetString("is Greater Than") + " ";
                        break;
                    case "L":
                        co_AlertMsg = co_AlertMsg + " " + MdiTrading.resources.GetString("is Less Than") + " ";
                        break;
                }
                // Example: a threshold of 12.5 on a "CUR" instrument becomes "12.5000"; otherwise
                // it becomes "12.50". In Watch, " - " and the record's DATE_TIMESTAMP field follow
                // it. Workspace types other than Watch and Index append no value.
                if (strWorkSpaceType == "Watch")
                {
                    co_AlertMsg = co_AlertMsg + " " + m_AlertValue.ToString(CiRec.p_instType.Contains("CUR")?"0.0000":"0.00") + " - " + CiRec.GetFieldDataByIndex((int)FKeys.DATE_TIMESTAMP);
                }
                else if (strWorkSpaceType == "Index")
                {
                    co_AlertMsg = co_AlertMsg + " " + m_AlertValue.ToString("0.00");
                }                                                 
                // A trailing space is added even when the client code suffix is empty.
                li_alertMsg.Msg = co_AlertMsg + " " + (m_Clientcode != "" ? ("(client code " + m_Clientcode + ")") : "");
                li_alertMsg.MsgTitle = MdiTrading.resources.GetString("Alert");
                // The record's alert time is copied from its DATE_TIMESTAMP field just before the
                // popup is shown, so it is set only for alerts that reach display.
                CiRec.p_AlertTime = CiRec.GetFieldDataByIndex((int)FKeys.DATE_TIMESTAMP);
                Messaging.m_Virtualobj.ShowNewAlertMessage(li_alertMsg);            
            }
        }
        /// <summary>
        /// SetGetOrdInfo must already hold the order when SetGetSetOrder is true, because the
        /// confirmation text and the send both read m_OrdInfo.
        /// </summary>
        public void AlertOrderSend() // For order Send 
        {
            if (SetGetSetOrder)
            {
                try
                {
                    // A new OMSWrapper is assigned on every call that passes the gate.
                    m_Order = new OMSWrapper();      
                    // Without "OrderConfirm" in PopupStyle the order is sent with no dialog.
                    if (MdiTrading.PopupStyle.Contains("OrderConfirm"))
                    {
                        string cap = "";
                        string Msg = MdiTrading.resources.GetString("message103");
                        // Compares the string form of the side with "BUY"; every other value gets
                        // the sell wording.
                        if (m_OrdInfo.SetGetBuy_sell.ToString().Equals("BUY"))
                        {
                            Msg += MdiTrading.resources.GetString("message104");
                        }
                        else
                        {
                            Msg += MdiTrading.resources.GetString("message105");
                        }
                        System.Windows.Forms.DialogResult ldr_Result;
                        Msg = Msg + m_OrdInfo.SetGetQty.ToString() + " " + m_OrdInfo.SetGetLookup_symbol + MdiTrading.resources.GetString("message106");
                        // Market orders ("MKT") end the question with a fixed phrase; other price
                        // conditions append the price, the ordering client id and "?".
                        if (m_OrdInfo.SetGetPrice_cond.ToString().Equals("MKT"))
                        {
                            Msg += MdiTrading.resources.GetString("message107");
                        }
                        else
                        {
                            Msg = Msg + MdiTrading.resources.GetString("message108") + m_OrdInfo.SetGetPrice.ToString() + " " + MdiTrading.resources.GetString("message109") + " " + m_OrdInfo.SetGetOrdering_client_id.ToString() + " ?";
                        }
                        cap = "New " + MdiTrading.resources.GetString("message181");
                        ldr_Result = System.Windows.Forms.MessageBox.Show(Msg, cap, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Asterisk, System.Windows.Forms.MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                        // Answering No cancels quietly; Yes, the default button, falls through to
                        // the send.
                        if (ldr_Result == System.Windows.Forms.DialogResult.No)
                        {                            
                            return;
                        }
                    }
                    Messaging.m_Virtualobj.SendNewAlertOrder(m_OrdInfo);
                }
                catch (Exception exception)
                {
                    // Only the stack trace is logged, then an error box is shown. The exception is
                    // not rethrown, so callers return normally whether or not the order went out.
                    MdiTrading.pLogger.WriteLine(LogType.Exception, exception.StackTrace.ToString());
                    System.Windows.Forms.MessageBox.Show(MdiTrading.resources.GetString("message113"), MdiTrading.resources.GetString(MdiTrading.AppName) + MdiTrading.resources.GetString("message114"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand, System.Windows.Forms.MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }
            }
        }
    }
}
