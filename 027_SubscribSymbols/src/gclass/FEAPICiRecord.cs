/*
 * Holds one instrument's market data as FEAPICiField objects keyed by field id, together with
 * descriptive strings and a one-shot price alert. Fields are created by LoadFIDs or Add, and the
 * display form is set with SetDisplayForm. After that, OnUpdate accepts messages whose field 0x4c
 * equals p_RIC and hands them to the form's UpdateWatch overloads in one of four shapes, chosen by
 * the dot-separated parts of p_RIC and by m_bTopRankUpdateRec. Only ids already in the field list
 * are stored or forwarded, so unknown fields in a message are ignored. Every error inside OnUpdate
 * is logged rather than rethrown.
 */
namespace SubscribSymbols.gclass
{
    using FEAPI.Common;
    using System;
    using System.Collections;
    using System.Collections.Generic;

    public class FEAPICiRecord
    {
        public MagicForm frm;
        /// <summary>
        /// Keyed by field id, so ids are unique and iterate in ascending order. Add and LoadFIDs
        /// throw ArgumentException on a duplicate id.
        /// </summary>
        private SortedList<int, FEAPICiField> m_arField = new SortedList<int, FEAPICiField>();
        private string m_expDate;
        private int m_nAlertFid;
        private int m_nIdxRow;
        private int m_nKey;
        private string m_optType;
        private bool m_Spot;
        private string m_strAlert;
        private double m_AlertValue;
        private string m_AlertTime;
        private string m_AlertToDate;
        private string m_instType;
        private bool m_bSetAlert;
        private bool m_bStopAlert;
        private string m_strExchange;
        private string m_strikePrice;
        private string m_strISIN;
        private string m_Margin;
        private string m_AppSpan;
        private bool m_bBuyBack;
        private string m_strName;
        private string m_strRIC;
        private string m_Pivot;
        private bool m_bShowAlert;
        private string m_strScripcode;
        private string m_strSeries;
        private string m_strSpot;
        /// <summary>
        /// Decimal places used by GetDisplayformat and SetFieldDisplayFormat.
        /// </summary>
        private int m_venueDisplayFormat = 2;
        /// <summary>
        /// Scratch reference overwritten by each lookup method. It is shared state, not a stable
        /// "current field".
        /// </summary>
        private FEAPICiField m_Field;
        /// <summary>
        /// Set to true at construction and by ResetContent; it is not read in this class.
        /// </summary>
        public bool isInitial = true;
        public string m_recordType;
        public bool m_bTopRankUpdateRec;

        /// <summary>
        /// Clears the descriptive strings to "". m_recordType and the alert-to-date are left null
        /// here, while the named constructor sets m_recordType to "".
        /// </summary>
        public FEAPICiRecord()
        {
            this.p_Spot = false;
            this.p_strISIN = "";
            this.p_strSpot = "";
            this.p_strName = "";
            this.p_Exchange = "";
            this.p_RIC = "";
            this.p_AlertTime = "";
            this.p_expDate = "";
            this.p_instType = "";
            this.p_strikePrice = "";
            this.p_optType = "";
            this.p_Pivot = "";
            this.m_venueDisplayFormat = 2;
            this.p_Margin = "";
            this.p_AppSpan = "";
        }

        public FEAPICiRecord(string strname)
        {
            this.p_Spot = false;
            this.p_strName = strname;
            this.p_strISIN = "";
            this.p_strSpot = "";
            this.p_Exchange = "";
            this.p_RIC = "";
            this.m_recordType = "";
            this.p_AlertTime = "";
            this.p_expDate = "";
            this.p_instType = "";
            this.p_strikePrice = "";
            this.p_optType = "";
            this.p_Pivot = "";
            this.m_venueDisplayFormat = 2;
            this.p_Margin = "";
            this.p_AppSpan = "";
        }

        /// <summary>
        /// Stores the caller's field object itself after setting its numeric flag, so later changes
        /// through either reference are shared. A fid already present throws ArgumentException.
        /// </summary>
        public void Add(int fid, ref FEAPICiField pFld, int Numeric)
        {
            pFld.setGetCheckNumeric = Numeric;
            this.m_arField.Add(fid, pFld);
        }

        /// <summary>
        /// Clears only the RIC, the name and the field list. Other descriptive strings and the
        /// alert settings are kept. With the RIC empty, OnUpdate's RIC match no longer accepts
        /// messages with a non-empty key.
        /// </summary>
        public void DeleteAllFields()
        {
            this.m_strRIC = "";
            this.m_strName = "";
            this.m_arField.Clear();
        }

        ~FEAPICiRecord()
        {
        }

        /// <summary>
        /// Builds a readable alert sentence from localized fragments, or returns "" when no alert
        /// is set. Example: field 10, "G", name "ABC" and value 100 give the "Last Traded Price"
        /// text, "of", "ABC", the "is Greater Than" text and "100". The alert time is appended when
        /// non-empty.
        /// </summary>
        public string GetAlert()
        {
            string str = "";
            if (this.p_SetAlert)
            {
                // Only fids 10, 7 and 9 get a label; any other alert field adds nothing before the
                // name.
                switch (this.p_AlertField)
                {
                    case 10:
                        str = MdiTrading.resources.GetString("Last Traded  Price") + MdiTrading.resources.GetString("of");
                        break;

                    case 7:
                        str = MdiTrading.resources.GetString("Best Buy Price") + MdiTrading.resources.GetString("of");
                        break;

                    case 9:
                        str = MdiTrading.resources.GetString("Best Sell Price") + MdiTrading.resources.GetString("of");
                        break;
                }
                str = str + this.p_strName;
                // Any condition other than "E", "G" or "L" adds no comparison text.
                switch (this.p_Alert)
                {
                    case "E":
                        str = str + MdiTrading.resources.GetString("is Equal To");
                        break;

                    case "G":
                        str = str + MdiTrading.resources.GetString("is Greater Than");
                        break;

                    case "L":
                        str = str + MdiTrading.resources.GetString("is Less Than");
                        break;
                }
                str = str + this.p_AlertValue.ToString();
                if (!this.p_AlertTime.Equals(""))
                {
                    str = str + MdiTrading.resources.GetString("Alert Time") + this.p_AlertTime;
                }
            }
            return str;
        }

        /// <summary>
        /// Returns null for an unknown fid. Because of the ContainsKey check, the catch is not
        /// reached for a missing key.
        /// </summary>
        public FEAPICiField GetFieldByFid(int nFid)
        {
            try
            {
                if (this.m_arField.ContainsKey(nFid))
                {
                    this.m_Field = this.m_arField[nFid];
                    return this.m_Field;
                }
                return null;
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }

        /// <summary>
        /// Despite the name, nIdx is a field id, not a position. An unknown id returns "".
        /// </summary>
        public string GetFieldDataByIndex(int nIdx)
        {
            try
            {
                if (this.m_arField.ContainsKey(nIdx))
                {
                    this.m_Field = this.m_arField[nIdx];
                    return this.m_Field.p_Data.ToString();
                }
                return "";
            }
            catch (KeyNotFoundException)
            {
                return "";
            }
        }

        /// <summary>
        /// Overwrites the data of an existing field and returns true. An unknown id makes the
        /// indexer throw KeyNotFoundException, which returns false; no field is created.
        /// </summary>
        public bool SetFieldDataByIndex(int nIdx, string strData)
        {
            try
            {
                this.m_Field = this.m_arField[nIdx];
                this.m_Field.p_Data = strData;
                return true;
            }
            catch (KeyNotFoundException)
            {
                return false;
            }
        }

        /// <summary>
        /// Builds a format pattern with one zero per decimal place: 2 gives "0.00", and 0 gives
        /// "0.".
        /// </summary>
        public string GetDisplayformat()
        {
            string str = "0.";
            for (int i = 0; i < this.m_venueDisplayFormat; i++)
            {
                str = str + "0";
            }
            return str;
        }

        /// <summary>
        /// Returns the live list, not a copy, so callers' changes alter this record.
        /// </summary>
        public SortedList<int, FEAPICiField> GetArrayList()
        {
            return this.m_arField;
        }

        /// <summary>
        /// Creates one field per id in the helper's dictionary and copies its numeric flag. It
        /// throws if any id is already loaded, so calling it twice or after Add fails. It always
        /// returns 0.
        /// </summary>
        public int LoadFIDs(FIDHelper a_Fid)
        {
            foreach (int i in a_Fid.GetFIDDict().Keys)
            {
                this.m_Field = new FEAPICiField(i);
                this.m_Field.setGetCheckNumeric = a_Fid.GetFIDDict()[i];
                this.m_arField.Add(i, this.m_Field);
            }
            return 0;
        }

        /// <summary>
        /// Only fields whose numeric flag is 1 get the venue precision. Call again after changing
        /// setVenueDisplayFormat, because existing fields are not updated automatically.
        /// </summary>
        public void SetFieldDisplayFormat()
        {
            foreach (FEAPICiField field in this.m_arField.Values)
            {
                if (((int) field.setGetCheckNumeric) == 1)
                {
                    field.setDisplayFormat = this.m_venueDisplayFormat;
                }
            }
        }

        public void OnChartReplay(MDSMsg msg)
        {
        }

        /// <summary>
        /// frm must be set through SetDisplayForm first; otherwise the forwarding calls throw and
        /// the error is only logged.
        /// </summary>
        public void OnUpdate(MDSMsg msg)
        {
            try
            {
                // p_RIC is split before the null check. The parts choose the update path: first
                // part "2", then third part "2" or "6", then the top-rank flag, then the default.
                string[] strArray = this.p_RIC.Split(new char[] { '.' });
                if (msg == null)
                {
                    return;
                }
                // Drops messages meant for other instruments by comparing field 0x4c's first
                // element with p_RIC.
                if (!msg.getField(0x4c).GetFirstElement().ToString().Equals(this.p_RIC))
                {
                    return;
                }
                // This path forwards fields 10 and 0x16 without storing anything in this record.
                if (strArray[0].Equals("2"))
                {
                    if (msg != null)
                    {
                        this.frm.UpdateWatch(msg.getField(10), msg.getField(0x16), this);
                    }
                }
                else if (strArray[2].Equals("2") || strArray[2].Equals("6"))
                {
                    // Collects every element of fields 6, 7, 8, 9, 0x4a and 0x4b that this record
                    // holds. Each field's own data becomes its first element. The batch is sent as
                    // one dictionary, which may be empty. A RIC with fewer than three parts throws
                    // here and is logged.
                    Dictionary<int, ArrayList> dictionary = new Dictionary<int, ArrayList>();
                    int fieldID = 0;
                    msg.no_of_Fields();
                    foreach (Field field in msg)
                    {
                        ArrayList items = new ArrayList();
                        fieldID = field.fieldID;
                        if (this.m_arField.ContainsKey(fieldID) && (((fieldID == 6) || (fieldID == 7)) || (((fieldID == 8) || (fieldID == 9)) || (fieldID == 0x4a)) || (fieldID == 0x4b)))
                        {
                            FEAPICiField field2 = this.m_arField[fieldID];
                            foreach (object obj2 in field)
                            {
                                // Doubles are formatted with the field's precision string; other
                                // element types are passed unchanged.
                                items.Add((obj2.GetType() == typeof(double)) ? ((double) obj2).ToString(field2.SetGetPrecision) : obj2);
                            }
                            dictionary.Add(fieldID, items);
                            field2.p_Data = field.GetFirstElement();
                        }
                    }
                    this.frm.UpdateWatch(dictionary);
                }
                else if (this.m_bTopRankUpdateRec)
                {
                    // Top-rank path: each field's elements are de-duplicated in arrival order and
                    // forwarded one field at a time, only for ids this record holds. Nothing is
                    // stored locally.
                    int key = 0;
                    msg.no_of_Fields();
                    foreach (Field field3 in msg)
                    {
                        key = field3.fieldID;
                        ArrayList list2 = new ArrayList();
                        foreach (object obj3 in field3)
                        {
                            if (!list2.Contains(obj3))
                            {
                                list2.Add(obj3);
                            }
                        }
                        if (this.m_arField.ContainsKey(key))
                        {
                            this.frm.UpdateWatch(list2, key);
                        }
                    }
                }
                else
                {
                    // Default path: stores each known field's first element. flag records whether
                    // anything changed, so the form is refreshed at most once per message.
                    bool flag = false;
                    int fid = 0;
                    msg.no_of_Fields();
                    foreach (Field field4 in msg)
                    {
                        fid = field4.fieldID;
                        if (this.m_arField.ContainsKey(fid))
                        {
                            FEAPICiField field5 = this.m_arField[field4.fieldID];
                            field5.p_Data = field4.GetFirstElement();
                            flag = true;
                            // The alert is checked only on its own field, and at most once: firing
                            // sets both ShowAlert and StopAlert, and either one blocks further
                            // checks. The value is unboxed as double, so a non-double element
                            // throws and the rest of the message is abandoned.
                            if (this.m_bSetAlert && (fid == this.p_AlertField) && !this.m_bStopAlert && !this.m_bShowAlert)
                            {
                                switch (this.p_Alert)
                                {
                                    case "E":
                                        if (((double) field4.GetFirstElement()) == this.p_AlertValue)
                                        {
                                            this.p_ShowAlert = true;
                                            this.p_StopAlert = true;
                                        }
                                        break;

                                    case "G":
                                        if (((double) field4.GetFirstElement()) > this.p_AlertValue)
                                        {
                                            this.p_ShowAlert = true;
                                            this.p_StopAlert = true;
                                        }
                                        break;

                                    case "L":
                                        if (((double) field4.GetFirstElement()) < this.p_AlertValue)
                                        {
                                            this.p_ShowAlert = true;
                                            this.p_StopAlert = true;
                                        }
                                        break;
                                }
                            }
                        }
                    }
                    if (flag)
                    {
                        // Keeps field 0x2a at least as high as field 13. It also seeds field 0x2a
                        // from field 13 while 0x2a is still 0: with 13 = 105 and 0x2a = 100, 0x2a
                        // becomes 105.
                        if (this.m_arField.ContainsKey(13) && this.m_arField.ContainsKey(0x2a))
                        {
                            double highPrice = (double) this.GetFieldByFid(13).p_Data;
                            double high52Week = (double) this.GetFieldByFid(0x2a).p_Data;
                            if ((highPrice > high52Week) || (high52Week == 0.0))
                            {
                                this.GetFieldByFid(0x2a).p_Data = this.GetFieldByFid(13).p_Data;
                            }
                        }
                        if (this.m_arField.ContainsKey(14) && this.m_arField.ContainsKey(0x2b))
                        {
                            double lowPrice = (double) this.GetFieldByFid(14).p_Data;
                            double low52Week = (double) this.GetFieldByFid(0x2b).p_Data;
                            // Same idea for the low side, but a zero in field 14 is never copied
                            // over a non-zero 0x2a. With 14 = 90 and 0x2b = 95, 0x2b becomes 90;
                            // with 14 = 0, it stays 95.
                            if (((lowPrice > 0.0) && (lowPrice < low52Week)) || (low52Week == 0.0))
                            {
                                this.GetFieldByFid(0x2b).p_Data = this.GetFieldByFid(14).p_Data;
                            }
                        }
                        // Passes the whole record so the form can read every stored field.
                        this.frm.UpdateWatch(this);
                    }
                }
            }
            catch (Exception exception)
            {
                // Errors from a bad RIC, a missing form or an unexpected element type end up here.
                // They are logged at Info level, and the rest of that message is skipped.
                MdiTrading.pLogger.WriteLine(LogType.Info, "Error Inside OnUpdate : " + exception.Message);
            }
        }

        /// <summary>
        /// Clears the descriptive strings and each field's content but keeps the fields themselves
        /// and the alert settings. The record can then be reused for another instrument.
        /// </summary>
        public void ResetContent()
        {
            this.p_RIC = "";
            this.p_strName = "";
            this.p_Exchange = "";
            this.p_strISIN = "";
            this.p_strSpot = "";
            this.p_strScripcode = "";
            this.p_optType = "";
            this.p_expDate = "";
            this.p_instType = "";
            this.p_strikePrice = "";
            this.p_strSeries = "";
            this.p_Pivot = "";
            this.p_Margin = "";
            this.p_AppSpan = "";
            IList<int> keys = this.m_arField.Keys;
            foreach (int num in keys)
            {
                this.m_Field = this.m_arField[num];
                this.m_Field.ResetContent();
            }
            this.isInitial = true;
        }

        /// <summary>
        /// Sets the form that receives every update this record forwards.
        /// </summary>
        public void SetDisplayForm(MagicForm frmMain)
        {
            this.frm = frmMain;
        }

        public string p_strISIN
        {
            get
            {
                return this.m_strISIN;
            }
            set
            {
                this.m_strISIN = value;
            }
        }

        public string p_strSpot
        {
            get
            {
                return this.m_strSpot;
            }
            set
            {
                this.m_strSpot = value;
            }
        }

        public bool p_Spot
        {
            get
            {
                return this.m_Spot;
            }
            set
            {
                this.m_Spot = value;
            }
        }

        public int p_RowIndex
        {
            get
            {
                return this.m_nIdxRow;
            }
            set
            {
                this.m_nIdxRow = value;
            }
        }

        public int p_Key
        {
            get
            {
                return this.m_nKey;
            }
            set
            {
                this.m_nKey = value;
            }
        }

        public string p_strName
        {
            get
            {
                return this.m_strName;
            }
            set
            {
                this.m_strName = value;
            }
        }

        /// <summary>
        /// Despite the "set" prefix, it both reads and writes the decimal-place count. It does not
        /// reformat existing fields until SetFieldDisplayFormat runs.
        /// </summary>
        public int setVenueDisplayFormat
        {
            get
            {
                return this.m_venueDisplayFormat;
            }
            set
            {
                this.m_venueDisplayFormat = value;
            }
        }

        public string p_strScripcode
        {
            get
            {
                return this.m_strScripcode;
            }
            set
            {
                this.m_strScripcode = value;
            }
        }

        public string p_strSeries
        {
            get
            {
                return this.m_strSeries;
            }
            set
            {
                this.m_strSeries = value;
            }
        }

        public string p_Exchange
        {
            get
            {
                return this.m_strExchange;
            }
            set
            {
                this.m_strExchange = value;
            }
        }

        public string p_RIC
        {
            get
            {
                return this.m_strRIC;
            }
            set
            {
                this.m_strRIC = value;
            }
        }

        /// <summary>
        /// Field id watched by the alert logic in OnUpdate and labelled by GetAlert.
        /// </summary>
        public int p_AlertField
        {
            get
            {
                return this.m_nAlertFid;
            }
            set
            {
                this.m_nAlertFid = value;
            }
        }

        /// <summary>
        /// Comparison code: "E", "G" or "L"; any other value never fires the alert.
        /// </summary>
        public string p_Alert
        {
            get
            {
                return this.m_strAlert;
            }
            set
            {
                this.m_strAlert = value;
            }
        }

        public bool p_ShowAlert
        {
            get
            {
                return this.m_bShowAlert;
            }
            set
            {
                this.m_bShowAlert = value;
            }
        }

        public bool p_SetAlert
        {
            get
            {
                return this.m_bSetAlert;
            }
            set
            {
                this.m_bSetAlert = value;
            }
        }

        public string p_SetAlertToDate
        {
            get
            {
                return this.m_AlertToDate;
            }
            set
            {
                this.m_AlertToDate = value;
            }
        }

        /// <summary>
        /// Once true, OnUpdate stops checking the alert until it is cleared.
        /// </summary>
        public bool p_StopAlert
        {
            get
            {
                return this.m_bStopAlert;
            }
            set
            {
                this.m_bStopAlert = value;
            }
        }

        public double p_AlertValue
        {
            get
            {
                return this.m_AlertValue;
            }
            set
            {
                this.m_AlertValue = value;
            }
        }

        public string p_AlertTime
        {
            get
            {
                return this.m_AlertTime;
            }
            set
            {
                this.m_AlertTime = value;
            }
        }

        public string p_instType
        {
            get
            {
                return this.m_instType;
            }
            set
            {
                this.m_instType = value;
            }
        }

        public string p_expDate
        {
            get
            {
                return this.m_expDate;
            }
            set
            {
                this.m_expDate = value;
            }
        }

        public string p_optType
        {
            get
            {
                return this.m_optType;
            }
            set
            {
                this.m_optType = value;
            }
        }

        public string p_strikePrice
        {
            get
            {
                return this.m_strikePrice;
            }
            set
            {
                this.m_strikePrice = value;
            }
        }

        public string p_Pivot
        {
            get
            {
                return this.m_Pivot;
            }
            set
            {
                this.m_Pivot = value;
            }
        }

        public string p_Margin
        {
            get
            {
                return this.m_Margin;
            }
            set
            {
                this.m_Margin = value;
            }
        }

        public string p_AppSpan
        {
            get
            {
                return this.m_AppSpan;
            }
            set
            {
                this.m_AppSpan = value;
            }
        }

        public bool p_BuyBack
        {
            get
            {
                return this.m_bBuyBack;
            }
            set
            {
                this.m_bBuyBack = value;
            }
        }
    }
}
