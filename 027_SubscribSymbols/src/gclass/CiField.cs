/*
 * Models one display field of a market-data row: its field id, current value, width, numeric
 * format and an indicator showing whether the latest value moved down, up or stayed equal. Setting
 * p_Data stores the value and marks the field updated through p_State. For double, int and long
 * values it also compares against the previous value of that type, setting the indicator and
 * clearing the state when nothing changed. setDisplayFormat builds the precision pattern from a
 * decimal count, and setGetCheckNumeric seeds the stored value with a zero of the declared data
 * type. ResetContent clears the comparison history so the next value counts as a first value.
 */
using System;
using SubscribSymbols;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;

namespace SubscribSymbols.gclass
{
    public class CiField
    {
        public CiField() { }

        /// <summary>
        /// Every field starts with an empty string value, indicator 'E', pattern "0.00" and width
        /// 70; only the price, change, open-interest and average-price fids listed below show an
        /// up/down indicator.
        /// </summary>
        public CiField(int nFid)
        {
            this.p_Data = "";
            this.m_nFid = nFid;
            this.m_cIndicator = 'E';
            this.m_strPrecision = "0.00";
            this.m_nWidth = 70;
            //
            switch (nFid)
            {
                case (int)FidList.ASK_PRICE:
                case (int)FidList.BID_PRICE:
                case (int)FidList.LTP:
                case (int)FidList.NETCHANGE:
                case (int)FidList.PCT_CHANGE:
                case (int)FidList.OPEN_INTEREST:
                case (int)FidList.LAST_PRICE:
                case (int)FidList.AVERAGE_PRICE:
                    this.m_bShowIndicator = true;
                    break;

                default:
                    this.m_bShowIndicator = false;
                    break;
            }
        }
        
        /// <summary>
        /// p_Data sets the state to 1 on every assignment and back to 0 when a positive previous
        /// number is repeated; ResetContent also sets it to 0.
        /// </summary>
        private int m_nFid, m_nState;
        private System.Object m_strData;
        private char m_cIndicator;
        private int m_nWidth;
        private bool m_bShowIndicator;
        /// <summary>
        /// Holds the FIELD_DATATYPE code given to setGetCheckNumeric, except that double and float
        /// codes are stored as 1.
        /// </summary>
        private int m_bIsDecimal;
        //temporarily this display format is assigned here only because this value will
        //depend on the range of values available (OR) may need to be assigned by backoffice(OR user(later))

        private int m_nDisplayFormat;
        /// <summary>
        /// Last value of each numeric type seen by p_Data; each type keeps its own history and is
        /// compared only with later values of the same type.
        /// </summary>
        Double prevData;
        Double newData;

        long newLongData;
        long prevLongData;

        int newIntData;
        int prevIntData;

        /// <summary>
        /// Keeps the latest string assigned through p_Data; strings never change the indicator or
        /// the state.
        /// </summary>
        string prevStringData = "";

        private string m_strPrecision;

        public int p_Fid
        {
            set { this.m_nFid = value; }
            get { return this.m_nFid; }
        }

        public int p_State
        {
            set { this.m_nState = value; }
            get { return this.m_nState; }
        }

        /// <summary>
        /// Assigning a decimal count also rebuilds the precision pattern, e.g. 3 gives "0.000";
        /// setting SetGetPrecision afterwards replaces that pattern.
        /// </summary>
        public int setDisplayFormat
        {
            set
            {
                this.m_nDisplayFormat = value;
                SetGetPrecision = setPrecision();
            }
            get { return m_nDisplayFormat; }
        }

        public string SetGetPrecision
        {
            set { this.m_strPrecision = value; }
            get { return this.m_strPrecision; }
        }

        /// <summary>
        /// The assigned object is unboxed to int, so it must hold an int or int-based enum value. A
        /// ulong code seeds a zero Int64, a double or float code seeds 0.0 and records 1, an int
        /// code seeds int 0, and other codes leave the value unchanged. Seeding writes the field
        /// directly, so the indicator and state are untouched.
        /// </summary>
        public object setGetCheckNumeric
        {
            set
            {
                this.m_bIsDecimal = (int)value;
                if (m_bIsDecimal == (int)FIELD_DATATYPE.ulongdatatype)
                {
                    this.m_strData = (Int64)0;
                }
                else if (m_bIsDecimal == (int)FIELD_DATATYPE.doubledatatype || m_bIsDecimal == (int)FIELD_DATATYPE.floatdatatype)
                {
                    this.m_bIsDecimal = 1;
                    this.m_strData = new double();
                }
                else if (m_bIsDecimal == (int)FIELD_DATATYPE.intdatatype)
                {
                    this.m_strData = 0;
                }
            }
            get { return this.m_bIsDecimal; }
        }

        public object p_Data
        {
            // The indicator is compared only when the field shows one and the previous value is
            // positive: a drop gives 'D', a rise 'U', an equal value 'E' with state 0. For
            // example, 10.5 followed by 10.25 gives 'D'. Fields without an indicator still drop to
            // state 0 on a repeated positive value. A first value, or any value after zero, leaves
            // the indicator unchanged.
            set
            {
                try
                {
                    this.m_strData = value;
                    this.p_State = 1;
                    // Types are matched exactly, so a boxed float, decimal or short is stored and
                    // sets state 1 but changes no indicator.
                    if (value.GetType() == typeof(double))
                    {
                        this.newData = (double)value;

                        if (this.p_ShowIndicator == true && (prevData > 0.00))
                        {
                            if (prevData > newData) { m_cIndicator = 'D'; }
                            else if (prevData < newData) { m_cIndicator = 'U'; }
                            else if (prevData == newData) { m_cIndicator = 'E'; this.p_State = 0; }
                            else if (newData == 0.00) { m_cIndicator = 'Z'; }
                        }
                        else if (prevData > 0.00 && prevData == newData)
                        {
                            this.p_State = 0;
                        }
                        // Saved after the comparison so the next update is compared with this one.
                        prevData = newData;
                    }
                    else if (value.GetType() == typeof(int))
                    {
                        this.newIntData = (int)value;
                        if (this.p_ShowIndicator == true && (prevIntData > 0))
                        {
                            if (prevIntData > newIntData) { m_cIndicator = 'D'; }
                            else if (prevIntData < newIntData) { m_cIndicator = 'U'; }
                            else if (prevIntData == newIntData) { m_cIndicator = 'E'; this.p_State = 0; }
                            else if (newIntData == 0) { m_cIndicator = 'Z'; }
                        }
                        else if (prevIntData > 0 && prevIntData == newIntData)
                        {
                            this.p_State = 0;
                        }
                        prevIntData = newIntData;
                    }

                    else if (value.GetType() == typeof(Int64))
                    {
                        this.newLongData = (Int64)value;
                        if (this.p_ShowIndicator == true && (prevLongData > 0))
                        {
                            if (prevLongData > newLongData) { m_cIndicator = 'D'; }
                            else if (prevLongData < newLongData) { m_cIndicator = 'U'; }
                            else if (prevLongData == newLongData) { m_cIndicator = 'E'; this.p_State = 0; }
                            else if (newIntData == 0) { m_cIndicator = 'Z'; }
                        }
                        else if (prevLongData > 0 && prevLongData == newLongData)
                        {
                            this.p_State = 0;
                        }
                        prevLongData = newLongData;
                    }

                    else if (value.GetType() == typeof(String))
                    {
                        this.prevStringData = value.ToString();
                    }
                }
                catch(Exception e)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, " Error in data field value updation" + e.ToString());
                }
            }
            get { return this.m_strData; }
        }

        /// <summary>
        /// Builds "0." followed by one zero per decimal place, e.g. 2 gives "0.00"; a zero or
        /// negative count gives just "0.".
        /// </summary>
        public string setPrecision()
        {
            string formatPrecision = "0.";
            for (int i = 0; i < m_nDisplayFormat; i++)
            {
                formatPrecision += "0";
            }
            return formatPrecision;
        }

        public char p_Indicator
        {
            set { this.m_cIndicator = value; }
            get { return this.m_cIndicator; }
        }

        public int p_Width
        {
            set { this.m_nWidth = value; }
            get { return this.m_nWidth; }
        }

        public bool p_ShowIndicator
        {
            set { this.m_bShowIndicator = value; }
            get { return this.m_bShowIndicator; }
        }

        /// <summary>
        /// p_Data and ResetContent use the raw values 1 and 0 instead of this enum.
        /// </summary>
        public enum FIELD_STATE
        {
            INACTIVE = 0, ACTIVE = 1, ACTIVE_UPDATE = 2, STALE = -1
        }

        /// <summary>
        /// Fids of the chart records (019's Graph): traded price and cumulative volume, numbered as
        /// the feed's field dictionary (Config/FIELDS.DEF: LAST_TRADED_PRICE, VOLUME).
        /// </summary>
        public enum CiFieldNameType
        {
            FID_TROTPRICE = 10, FID_ACVOL = 17
        }

        /// <summary>
        /// Parses with the current culture, so decimal and group separators follow the machine's
        /// regional settings; the parsed number is discarded and only success is returned.
        /// </summary>
        public bool isNumeric(string val, System.Globalization.NumberStyles NumberStyle)
        {
            Double result;
            return Double.TryParse(val, NumberStyle,
                System.Globalization.CultureInfo.CurrentCulture, out result);
        }

        /// <summary>
        /// Zeroing the previous values means the next update sets no indicator and is treated as a
        /// first value; the displayed value in m_strData is kept.
        /// </summary>
        public void ResetContent()
        {
            this.m_nState = 0;
            this.m_cIndicator = 'E';
            this.prevData = new double();
            this.prevIntData = 0;
            this.prevLongData = 0;
            this.p_State = 0;
        }

        /// <summary>
        /// Returns 0 whatever field is passed and changes nothing.
        /// </summary>
        public int Add(CiField data)
        {
            return 0;
        }
    }
}
