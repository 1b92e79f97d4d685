/*
 * Holds one subscribed instrument's descriptive strings, its alert settings and a sorted map from
 * field id to CiField, and keeps the field values current from incoming MDSMsg updates. The fields
 * are created first through LoadFIDs or Add. SetFieldDisplayFormat can then push the venue decimal
 * count into the numeric ones, and SetDisplayForm must attach the MagicForm before updates arrive.
 * OnUpdate filters each message by the RIC it carries and picks a branch from the RIC's
 * dot-separated parts and the public mode flags. It writes values into the shared CiField objects
 * and hands the result to one of the form's UpdateWatch overloads. ResetContent blanks the strings
 * and field contents but keeps the field set, so the record can be reused for another instrument.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Resources;
using System.Windows.Forms;
using FEAPI.Common;

namespace SubscribSymbols.gclass
{
    /// <summary>
    /// One instance per watched symbol; the form reads its fields back through GetArrayList,
    /// GetFieldByFid or the record itself after each UpdateWatch call.
    /// </summary>
    public class CiRecord    {

        /// <summary>
        /// Every string that GetAlert and OnUpdate read without a null check (p_AlertTime, p_RIC)
        /// starts as an empty string, while scrip code, series and record type are left null here.
        /// </summary>
        public CiRecord()
        {            
            p_Spot = false;
            p_strISIN = "";
            p_strSpot = "";
            p_strName = "";
            p_Exchange = "";
            p_RIC = "";
            p_AlertTime = "";
            p_expDate = "";
            p_instType = "";
            p_strikePrice = "";
            p_optType = "";
            p_Pivot = "";
            m_venueDisplayFormat = 2;
            p_Margin = "";
            p_AppSpan = "";
        }

        /// <summary>
        /// Same defaults as the parameterless constructor, except that the name is taken from the
        /// caller and m_recordType starts as an empty string instead of null.
        /// </summary>
        public CiRecord(string strname)
        {
            p_Spot = false;
            p_strName = strname;
            p_strISIN = "";
            p_strSpot = "";
            p_Exchange = "";
            p_RIC = "";
            m_recordType = "";
            p_AlertTime = "";
            p_expDate = "";
            p_instType = "";
            p_strikePrice = "";
            p_optType = "";
            p_Pivot = "";
            m_venueDisplayFormat = 2;
            p_Margin = "";
            p_AppSpan = "";
        }

        ~CiRecord() {
        }

        #region member functions

        //Added for Edis used in Symbol Grid
        public string p_strISIN
        {
            get { return m_strISIN; }
            set { m_strISIN = value; }
        }
        //Added for NMF , used in Symbol Grid
        public string p_strSpot
        {
            get { return m_strSpot; }
            set { m_strSpot = value; }
        }
        public bool p_Spot
        {
            get { return m_Spot; }
            set { m_Spot = value; }
        }
        public int p_RowIndex
        {
            get { return m_nIdxRow; }
            set { m_nIdxRow = value; }
        }
        public int p_Key
        {
            get { return m_nKey; }
            set { m_nKey = value; } 
        }
        public string p_strName
        {
            get { return m_strName; }
            set { m_strName = value; }
        }
        /// <summary>
        /// Number of decimals used for this instrument's venue; it feeds GetDisplayformat and
        /// SetFieldDisplayFormat and defaults to 2.
        /// </summary>
        public int setVenueDisplayFormat
        {
            get { return m_venueDisplayFormat; }
            set { m_venueDisplayFormat = value; }
        }
        /// <summary>
        /// Builds a numeric format string with one zero per decimal, e.g. a format of 2 gives
        /// "0.00" and a format of 0 gives "0.".
        /// </summary>
        public string GetDisplayformat()
        {
            string Num = "0.";
            for (int i = 0; i < m_venueDisplayFormat; i++)
            {
                Num += "0";
            }
            return Num;
        }
        public string p_strScripcode
        {
            get { return m_strScripcode; }
            set { m_strScripcode = value; }
        }
        public string p_strSeries
        {
            get { return m_strSeries; }
            set { m_strSeries = value; }
        }

        public string p_Exchange
        {
            get { return m_strExchange; }
            set { m_strExchange = value; }
        }
        
        public string p_RIC
        {
            get { return m_strRIC; }
            set { m_strRIC = value; }
        }

        /// <summary>
        /// Field id that the alert watches; GetAlert maps 10, 7 and 9 to text, and OnUpdate
        /// compares it with each incoming field id.
        /// </summary>
        public int p_AlertField
        {
            get { return m_nAlertFid; }
            set { m_nAlertFid = value; }
        }

        /// <summary>
        /// Comparison code for the alert: "E" equal, "G" greater, "L" less; any other value matches
        /// no case in GetAlert or OnUpdate.
        /// </summary>
        public string p_Alert
        {
            get { return m_strAlert; }
            set { m_strAlert = value; }
        }

        public bool p_ShowAlert
        {
            get { return m_bShowAlert; }
            set { m_bShowAlert = value; }
        }

        public bool p_SetAlert
        {
            get { return m_bSetAlert; }
            set { m_bSetAlert = value; }
        }

        public string p_SetAlertToDate
        {
            get { return m_AlertToDate; }
            set { m_AlertToDate = value; }
        }

        /// <summary>
        /// Once set, OnUpdate no longer tests the alert condition, so an alert fires at most once
        /// until this is cleared.
        /// </summary>
        public bool p_StopAlert
        {
            get { return m_bStopAlert; }
            set { m_bStopAlert = value; }
        }

        public double p_AlertValue
        {
            get { return m_AlertValue; }
            set { m_AlertValue = value; }
        }

        public string p_AlertTime
        {
            get {   return m_AlertTime; }
            set {   m_AlertTime = value; }
        }

        public string p_instType
        {
            get { return m_instType; }
            set { m_instType = value; }
        }
        public string p_expDate
        {
            get { return m_expDate; }
            set { m_expDate = value; }
        }
        public string p_optType
        {
            get { return m_optType; }
            set { m_optType = value; }
        }
        public string p_strikePrice
        {
            get { return m_strikePrice; }
            set { m_strikePrice = value; }
        }
        public string p_Pivot
        {
            get { return m_Pivot; }
            set { m_Pivot = value; }
        }
        public string p_Margin
        {
            get { return m_Margin; }
            set { m_Margin = value; }
        }
        public string p_AppSpan
        {
            get { return m_AppSpan; }
            set { m_AppSpan = value; }
        }
        public bool p_BuyBack
        {
            get { return m_bBuyBack; }
            set { m_bBuyBack = value; }
        }

        /// <summary>
        /// Builds the localized alert sentence from its parts in this order: field label, symbol
        /// name, comparison, threshold and optional time. It returns an empty string when no alert
        /// is set. An unknown field id or comparison code simply contributes no text for that part.
        /// </summary>
        public string GetAlert()
        {
            string Message = "";
            if (p_SetAlert == true)
            {
                switch (p_AlertField)
                {
                    case 10:
                        Message = MdiTrading.resources.GetString("Last Traded  Price") + MdiTrading.resources.GetString("of");
                        break;
                    case 7:
                        Message = MdiTrading.resources.GetString("Best Buy Price") + MdiTrading.resources.GetString("of");
                        break;
                    case 9:
                        Message = MdiTrading.resources.GetString("Best Sell Price") + MdiTrading.resources.GetString("of");
                        break;
                }

                Message += p_strName;

                switch (p_Alert)
                {
                    case "E":
                        Message += MdiTrading.resources.GetString("is Equal To");
                        break;
                    case "G":
                        Message += MdiTrading.resources.GetString("is Greater Than");
                        break;
                    case "L":
                        Message += MdiTrading.resources.GetString("is Less Than");
                        break;
                }


                // The threshold is appended with the default double formatting, not the venue
                // display format.
                Message += p_AlertValue.ToString();

                // The time part is added only when a time was stored, which relies on the
                // constructors never leaving p_AlertTime null.
                if (!p_AlertTime.Equals(""))
                {
                    Message += MdiTrading.resources.GetString("Alert Time") + p_AlertTime;
                }
            }

            return Message;

        }

        /// <summary>
        /// Looks the id up first and returns null for an unknown id, so callers must null-check. As
        /// a side effect the found field is also kept in m_Field.
        /// </summary>
        public CiField GetFieldByFid(int nFid)
        {
            try
            {
                if (m_arField.ContainsKey(nFid))
                {
                    m_Field = m_arField[nFid];
                    return m_Field;
                }
                else
                    return null;
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }
        /// <summary>
        /// Returns the field's value as text, or an empty string when the id is not loaded; a
        /// loaded field whose p_Data is null would throw NullReferenceException, which this catch
        /// does not handle.
        /// </summary>
        public string GetFieldDataByIndex(int nIdx)
        {
            try
            {
                if (m_arField.ContainsKey(nIdx))
                {
                    m_Field = m_arField[nIdx];
                    return m_Field.p_Data.ToString();
                }
                else
                    return "";
            }
            catch (KeyNotFoundException)
            {
                return "";
            }
        }
        public bool SetFieldDataByIndex(int nIdx, string strData)
        {
            try
            {
                m_Field.p_Data = strData;
                m_arField[nIdx] = m_Field;
                return true;
            }
            catch (KeyNotFoundException)
            {
                return false;
            }
        }
        /// <summary>
        /// Stores the numeric flag on the field before adding it; SortedList.Add throws
        /// ArgumentException if the id is already present.
        /// </summary>
        public void Add(int fid, ref CiField pFld,int Numeric)
        {
            pFld.setGetCheckNumeric = Numeric;
            m_arField.Add(fid, pFld);            
        }
        public void DeleteAllFields()
        {
            m_strRIC.Remove(0);
            m_strName.Remove(0);
            m_arField.Clear();
        }

        /// <summary>
        /// Clears the descriptive strings and asks every field to reset its own content, but keeps
        /// the field ids, so the record can be reused without calling LoadFIDs again. Alert
        /// settings are not touched.
        /// </summary>
        public void ResetContent()
        {
            p_RIC = "";
            p_strName = "";
            p_Exchange = "";
            p_strISIN = "";
            p_strSpot = "";
            p_strScripcode = "";
            p_optType = "";
            p_expDate = "";
            p_instType = "";
            p_strikePrice = "";
            p_strSeries = "";
            p_Pivot = "";
            p_Margin = "";
            p_AppSpan = "";
            // Keys is a live view of the sorted list; this is safe only because the loop changes
            // field contents and never adds or removes keys.
            IList<int> arKeys = m_arField.Keys;
            foreach (int nKey in arKeys)
            {
                m_Field = m_arField[nKey];
                m_Field.ResetContent();
            }

            isInitial = true;
        }

        /// <summary>
        /// Creates one CiField per id in the helper's dictionary, with that dictionary's value as
        /// its numeric flag. Calling it again on the same record throws ArgumentException on the
        /// first repeated id. The return value is always 0.
        /// </summary>
        public int LoadFIDs(FIDHelper a_Fid)
        {
            foreach (int nKey in a_Fid.GetFIDDict().Keys)
            {
                m_Field = new CiField(nKey);
                m_Field.setGetCheckNumeric = a_Fid.GetFIDDict()[nKey];

                m_arField.Add(nKey, m_Field);
            }
            return 0;
        }
        /// <summary>
        /// Only fields whose numeric flag equals 1 receive the venue decimal count; run it after
        /// LoadFIDs or Add so that the fields exist.
        /// </summary>
        public void SetFieldDisplayFormat()
        {
            foreach (CiField Field in m_arField.Values)
            {
                if ((int)Field.setGetCheckNumeric == 1)
                {
                    Field.setDisplayFormat = m_venueDisplayFormat;
                }

            }
        }
        /// <summary>
        /// Returns the live sorted list itself, so changes made by the caller change this record.
        /// </summary>
        public SortedList<int, CiField> GetArrayList()
        {
            return m_arField;
        }

        public void OnChartReplay(MDSMsg msg)
        {
        }
        /// <summary>
        /// Any exception in here, including a null form, a short RIC or a value of the wrong type,
        /// is caught at the end and only logged, so a bad message is dropped without stopping later
        /// updates.
        /// </summary>
        public void OnUpdate(MDSMsg msg)
        {
            try
            {
                #region empty;checkup
                // The RIC is split before the null check; its first and third parts pick the
                // branch below.
                string[] strTokens  = p_RIC.Split('.');
                if (msg == null)
                    return;
                // Field 76 carries the message's RIC; messages for other instruments are ignored,
                // so one message can be offered to many records.
                if (!msg.getField(76).GetFirstElement().ToString().Equals(p_RIC))
                    return;
                #endregion

                if (strTokens[0].Equals("2"))//exchange global index status
                {
                    if (msg != null)
                    {
                        frm.UpdateWatch(msg.getField(10), msg.getField(22), this);
                    }
                }
                else if (strTokens[2].Equals("2") || strTokens[2].Equals("6"))
                {
                    // Collects, per chart field id, the full element list of that field, and sends
                    // the whole set to the form in one call.
                    Dictionary<int, ArrayList> dctChartRecords = new Dictionary<int, ArrayList>();
                    ArrayList alChartData;

                    int nFid = 0;

                    msg.no_of_Fields();

                    foreach (Field fd in msg)
                    {
                        alChartData = new ArrayList();
                        nFid = fd.fieldID;
                        if (m_arField.ContainsKey(nFid))
                        {
                            // Only ids 6, 7, 8, 9, 74 and 75 that are also loaded in this record
                            // are charted; other fields in the message are ignored in this branch.
                            if (nFid == 6 ||
                                nFid == 7 ||
                                nFid == 8 ||
                                nFid == 9 ||
                                nFid == 74 ||
                                nFid == 75)
                            {
                                CiField chartField = m_arField[nFid];
                                foreach (object objField in fd)
                                {
                                    // Double elements are converted to text using the field's
                                    // SetGetPrecision; elements of any other type are stored as
                                    // they are.
                                    alChartData.Add(objField.GetType() == typeof(double) ? ((double)objField).ToString(chartField.SetGetPrecision) : objField);
                                }

                                // Dictionary.Add throws if the same id appears twice in one
                                // message, and the outer catch then discards the whole update.
                                dctChartRecords.Add(nFid, alChartData);
                                // The field keeps only the first element as its current value,
                                // while the chart gets every element.
                                chartField.p_Data = fd.GetFirstElement();
                            }
                        }
                    }

                    frm.UpdateWatch(dctChartRecords);
                }
                else
                {
                    if (m_bTopRankUpdateRec)
                    {
                        ArrayList fldValue = new ArrayList();
                        int nFid = 0;
                        msg.no_of_Fields();
                        foreach (Field fd in msg)
                        {
                            fldValue.Clear();
                            nFid = fd.fieldID;
                            // Copies the field's elements while skipping duplicates, judged by the
                            // elements' Equals, so e.g. elements 5, 5, 7 become 5, 7.
                            ArrayList fldData = new ArrayList();
                            foreach (object objField in fd)
                            {
                                if (!fldData.Contains(objField))
                                    fldData.Add(objField);
                            }
                            if (m_arField.ContainsKey(nFid))
                            {
                                // The form is called once per loaded field, with that field's id
                                // and its de-duplicated elements.
                                frm.UpdateWatch(fldData, nFid);
                            }
                        }
                    }
                    else if (m_bDailyMemberLimitSecond)
                    {
                        bool blnUpdate = false;
                        int nFid = 0;
                        msg.no_of_Fields();
                        foreach (Field fd in msg)
                        {
                            nFid = fd.fieldID;
                            if (m_arField.ContainsKey(nFid))
                            {
                                CiField limitField = m_arField[fd.fieldID];

                                limitField.p_Data = fd.GetFirstElement();

                                blnUpdate = true;
                            }
                            // This check sits inside the loop, so after the first loaded field
                            // matches, the form is refreshed for that field and for every later
                            // field in the message.
                            if (blnUpdate)
                            {
                                frm.UpdateWatch(this);
                            }
                        }
                    }
                    else if (m_bDailyMemberLimit)
                        {
                        bool blnUpdate = false;
                        int nFid = 0;
                        msg.no_of_Fields();
                        foreach (Field fd in msg)
                        {
                            nFid = fd.fieldID;
                            if (m_arField.ContainsKey(nFid))
                            {
                                CiField limitField = m_arField[fd.fieldID];

                                limitField.p_Data = fd.GetFirstElement();

                                blnUpdate = true;
                            }
                            // Same in-loop refresh as the branch above: every field from the first
                            // match onward triggers UpdateWatch(this).
                            if (blnUpdate)
                            {
                                frm.UpdateWatch(this);
                            }
                        }
                    }
                    else
                    {
                        bool blnUpdate = false;
                        int nFid = 0;
                        msg.no_of_Fields();
                        foreach (Field fd in msg)
                        {
                            nFid = fd.fieldID;
                            if (m_arField.ContainsKey(nFid))
                            {
                                CiField updateField = m_arField[fd.fieldID];

                                // Only the first element of each field is kept as its current
                                // value.
                                updateField.p_Data = fd.GetFirstElement();

                                blnUpdate = true;

                                // The alert is tested only on the watched field, and only while it
                                // is set, not yet stopped and not yet shown.
                                if (m_bSetAlert == true &&
                                    nFid == p_AlertField &&
                                    m_bStopAlert == false &&
                                    m_bShowAlert == false)
                                {
                                    switch (p_Alert)
                                    {
                                        case "E":
                                            // The value is cast to double; a field that holds
                                            // another type throws InvalidCastException, which the
                                            // outer catch logs.
                                            if (((double)fd.GetFirstElement()) == p_AlertValue)
                                            {
                                                // Setting both flags together shows the alert and
                                                // also stops further checks. For example, with "G"
                                                // and a threshold of 100, a value of 101 fires once
                                                // and a later 102 is not tested.
                                                p_ShowAlert = p_StopAlert = true;
                                            }
                                            break;
                                        case "G":
                                            if (((double)fd.GetFirstElement()) > p_AlertValue)
                                            {
                                                p_ShowAlert = p_StopAlert = true;
                                            }
                                            break;
                                        case "L":
                                            if (((double)fd.GetFirstElement()) < p_AlertValue)
                                            {
                                                p_ShowAlert = p_StopAlert = true;
                                            }
                                            break;
                                    }
                                }
                            }
                        }

                        // The range fields and the form are updated once per message, after all
                        // fields are applied, and only if at least one loaded field changed.
                        if (blnUpdate)
                        {
                            // Carries the value of field 13 into field 42 when it is higher, or
                            // when field 42 is still 0. For example, 105 against 100 sets field 42
                            // to 105. Both values must hold doubles or the cast throws.
                            if (m_arField.ContainsKey(13) && m_arField.ContainsKey(42))
                            {
                                double highPrice = (double)this.GetFieldByFid(13).p_Data;
                                double high52Week = (double)this.GetFieldByFid(42).p_Data;
                                if ((highPrice > high52Week) || high52Week == 0)
                                {
                                    GetFieldByFid(42).p_Data = GetFieldByFid(13).p_Data;
                                }
                            }
                            if (m_arField.ContainsKey(14) && m_arField.ContainsKey(43))
                            {
                                double lowPrice = (double)this.GetFieldByFid(14).p_Data;
                                double low52Week = (double)this.GetFieldByFid(43).p_Data;
                                // A current value of 0 never replaces field 43, but a field 43 of
                                // 0 takes the current value whatever it is. For example, 95
                                // against 100 sets it to 95, and 0 against 100 leaves 100.
                                if ((lowPrice > 0 && lowPrice < low52Week) || (low52Week==0))
                                {
                                    GetFieldByFid(43).p_Data = GetFieldByFid(14).p_Data;
                                }
                            }

                            frm.UpdateWatch(this);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error Inside OnUpdate : " + ex.Message);
            }
        }
        #endregion

        #region properties

        /// <summary>
        /// Set back to true by ResetContent; this class only writes it and never reads it.
        /// </summary>
        public bool isInitial = true;

        /// <summary>
        /// Must be called before any OnUpdate, since every branch reports to this form.
        /// </summary>
        public void SetDisplayForm(MagicForm frmMain)
        {
            frm = frmMain;
        }


        #endregion

        #region variables
        private string m_strName;
        private string m_strSeries;
        private string m_strRIC;
        private bool m_bBuyBack = false;
        private string m_strExchange;

        private string m_strScripcode;

        private int m_venueDisplayFormat = 2;
        /// <summary>
        /// Keyed and sorted by field id; each CiField object is shared with the form through
        /// GetArrayList and updated in place by OnUpdate.
        /// </summary>
        private SortedList<int, CiField> m_arField = new SortedList<int, CiField>();

        public string m_recordType;

        /// <summary>
        /// These public mode flags are set from outside and choose OnUpdate's branch when the RIC's
        /// first part is not "2" and its third part is neither "2" nor "6".
        /// </summary>
        public bool m_bTopRankUpdateRec = false;

        public MagicForm frm;
        private int m_nIdxRow;
        private int m_nKey;

        private int m_nAlertFid;
        private bool m_bShowAlert;
        private string m_strAlert;
        private double m_AlertValue;
        private bool m_bSetAlert;
        private bool m_bStopAlert;
        private string m_AlertTime;
        private string m_AlertToDate;
        private string m_instType;
        private string m_expDate;
        private string m_optType;
        private string m_strikePrice;
        private string m_Pivot;
        private string m_Margin;
        private string m_AppSpan;
        /// <summary>
        /// Scratch reference to the last field looked up or created; GetFieldByFid,
        /// GetFieldDataByIndex, ResetContent and LoadFIDs overwrite it.
        /// </summary>
        private CiField m_Field;
        private string m_strISIN;
        private string m_strSpot;
        private bool m_Spot = false;
        public bool m_bDailyMemberLimit = false;
        public bool m_bDailyMemberLimitSecond = false;

        #endregion
    }
}
