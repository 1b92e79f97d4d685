/*
 * Carries one position's mark-to-market figures as public double fields that callers read and
 * write directly; the constructor sets every one to zero, so a new instance starts as a flat
 * position.
 */
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Util;
using System.Windows.Forms;
using System.Drawing.Design;
using SubscribSymbols.Reports;
using SubscribSymbols.gclass;


namespace SubscribSymbols.Reports
{
    public class MTMFields
    {
        public double m_netpos;
        public double m_netval;
        public double m_units;
        public double m_strike;
        public double m_boughtQty;
        public double m_soldQty;
        public double m_BookedPandL;
        public double m_AvgRate;

        public MTMFields()
        {
            m_netpos = m_netval = m_units = m_boughtQty = m_soldQty = m_BookedPandL = m_AvgRate = m_strike = 0;
        }
    }
}
