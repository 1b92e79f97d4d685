using System;
using System.Collections.Generic;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using Flip_Alert;

namespace Trading
{
    /// <summary>
    /// The alerts' view of the trading session: 027's MdiTrading, whose statics (resources, popup
    /// style, server time) it shares, plus the alerts set per symbol, keyed by scrip code for a
    /// watch and by RIC for an index. 027 cannot name CreateAlerts, so the table lives here.
    /// </summary>
    public class MdiTrading : SubscribSymbols.gclass.MdiTrading
    {
        public static Dictionary<string, CreateAlerts> DicAlert = new Dictionary<string, CreateAlerts>();

        /// <summary>
        /// Runs the first time DicAlert is used, so the watch checks the symbol's alerts on each
        /// changed field from the moment an alert is registered, and the watch's alert dialog
        /// registers the alerts the user sets.
        /// </summary>
        static MdiTrading()
        {
            SubscribSymbols.gclass.MdiTrading.FieldUpdate = CheckAlerts;
            SubscribSymbols.MarketWatch.AddAlert.AlertChanged = RegisterAlert;
        }

        /// <summary>
        /// Registers the alert the watch's dialog set on the record as a Watch alert of its scrip
        /// code (one alert number per record, kept when the alert is set again), or drops it when
        /// the record's alert was removed.
        /// </summary>
        public static void RegisterAlert(CiRecord a_rec)
        {
            CreateAlerts alerts;
            if (!DicAlert.TryGetValue(a_rec.p_strScripcode, out alerts))
            {
                alerts = new CreateAlerts();
                DicAlert.Add(a_rec.p_strScripcode, alerts);
            }
            int alertNo = 1;
            foreach (KeyValuePair<int, AlertSet> set in alerts.DicCreateAlert)
                alertNo = Math.Max(alertNo, set.Key + 1);
            foreach (KeyValuePair<int, AlertSet> set in alerts.DicCreateAlert)
            {
                if (set.Value.SetGetCiRecord == a_rec)
                {
                    alertNo = set.Key;
                    alerts.DicCreateAlert.Remove(alertNo);
                    break;
                }
            }
            if (!a_rec.p_SetAlert)
                return;
            AlertSet alert = new AlertSet();
            alert.SetGetAlertNO = alertNo;
            alert.SetGetAlertFid = a_rec.p_AlertField;
            alert.SetGetAlertcondition = a_rec.p_Alert;
            alert.SetGetAlertValue = (decimal)a_rec.p_AlertValue;
            alert.SetGetAlertdate = M_ServerTime;
            alert.SetGetAlert = true;
            alert.SetGetWorkSpaceType = "Watch";
            alert.SetGetWatch = a_rec.frm as Watch;
            alert.SetGetCiRecord = a_rec;
            alert.SetGetExchange = a_rec.p_Exchange;
            alerts.AddAlerts(alertNo, alert);
        }

        /// <summary>
        /// Hands a changed field to the alerts of its record's symbol, if it has any.
        /// </summary>
        public static void CheckAlerts(CiRecord a_rec, CiField pField)
        {
            CreateAlerts alerts;
            if (DicAlert.TryGetValue(a_rec.p_strScripcode ?? "", out alerts) || DicAlert.TryGetValue(a_rec.p_RIC ?? "", out alerts))
            {
                alerts.AlertCheck(a_rec, pField);
            }
        }
    }
}
