using System.Collections.Generic;
using SubscribSymbols.gclass;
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
        /// changed field from the moment an alert is registered.
        /// </summary>
        static MdiTrading()
        {
            SubscribSymbols.gclass.MdiTrading.FieldUpdate = CheckAlerts;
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
