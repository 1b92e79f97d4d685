/*
 * Holds report filter values as plain auto-properties with no logic; callers set the ones a report
 * needs and read them back.
 */
using System;

namespace DBConnection.Class
{
    /// <summary>
    /// Report parameters handed to the SurvPrevReports procedures (and 028's RMS reports);
    /// each property is bound to one procedure parameter by the caller.
    /// </summary>
    public class RptParameter
    {
        public string p_userCode { get; set; }
        public string p_delarCode { get; set; }
        public string p_venue { get; set; }
        public string p_securityCode { get; set; }
        public string p_scripcode { get; set; }
        public string p_insttype { get; set; }
        public string p_expDate { get; set; }
        public string p_series { get; set; }
        public string p_tiffCD { get; set; }
        public string p_msgType { get; set; }
        public string p_region { get; set; }
        /// <summary>
        /// The date range exists both as text here and as DateTime in p_frmDateDt and p_toDateDt.
        /// Nothing links the two forms, so each must be set on its own.
        /// </summary>
        public string p_fromDate { get; set; }
        public string p_toDate { get; set; }
        public DateTime p_frmDateDt { get; set; }
        public DateTime p_toDateDt { get; set; }
        /// <summary>
        /// Unset int properties read 0, unset DateTime properties read DateTime.MinValue and unset
        /// strings read null, so 0 cannot be told apart from not set.
        /// </summary>
        public int p_status { get; set; }
        public int p_productType { get; set; }
        public int p_buySell { get; set; }
        public int p_awt { get; set; }
        public int p_channel { get; set; }
        public int p_filtertype { get; set; }
        public int p_fromProduct { get; set; }
        public int p_toProduct { get; set; }
        /// <summary>
        /// The misc slots have no fixed meaning in this class; each caller decides what it puts in
        /// them.
        /// </summary>
        public int p_intMisc1 { get; set; }
        public int p_intMisc2 { get; set; }
        public string p_stringMisc1 { get; set; }
        public string p_stringMisc2 { get; set; }
        public double p_doubleMisc1 { get; set; }
        public double p_doubleMisc2 { get; set; }
        public double p_doubleMisc3 { get; set; }
        public double p_doubleMisc4 { get; set; }
        public double p_doubleMisc5 { get; set; }
        public double p_doubleMisc6 { get; set; }
        public double p_doubleMisc7 { get; set; }
        public double p_doubleMisc8 { get; set; }
    }
}
