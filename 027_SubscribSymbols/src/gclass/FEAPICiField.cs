/*
 * Holds one market-data field value keyed by a field id. It compares each new numeric value with
 * the previous one to set an up/down/equal indicator and an active or inactive state. Setting
 * setGetCheckNumeric chooses the numeric type and zeroes the stored data. setDisplayFormat builds
 * the format string used for decimals. The data setter keeps the last double, int and long values
 * in separate fields, so the comparison only works against earlier values of the same type.
 * ResetContent clears those previous values, and the next update then sets no direction.
 */
using System;
using System.Globalization;


namespace SubscribSymbols.gclass
{
    public class FEAPICiField
    {
        /// <summary>
        /// These are stored as ints in p_State. The data setter and ResetContent switch between
        /// ACTIVE and INACTIVE.
        /// </summary>
        public enum FIELD_STATE
        {
            INACTIVE = 0,
            ACTIVE = 1,
            ACTIVE_UPDATE = 2,
            STALE = -1
        };

        #region private Variables

        int m_nFid;
        int m_nState;
        /// <summary> Actual Data</summary>
        object m_strData;
        char m_cIndicator;
        int m_nWidth;
        Boolean m_bShowIndicator;
        /// <summary>
        /// This is a type code set through setGetCheckNumeric: 1 means double, 3 means int and 4
        /// means long.
        /// </summary>
        int m_bIsDecimal;
        /// <summary>
        /// This is the number of decimal places, which setPrecision turns into a format string.
        /// </summary>
        int m_nDisplayFormat;
        string m_strPrecision;
        /// <summary>
        /// These hold the previous values for each numeric type. A zero previous value means no
        /// comparison has been made yet.
        /// </summary>
        double prevData;
        double newData;
        long newLongData;
        long prevLongData;
        int newIntData;
        int prevIntData;
        string prevStringData = "";
        #endregion

        public FEAPICiField()
        {}

        public FEAPICiField(int nFid)
        {
            p_Data = "";
            m_nFid = nFid;
            m_cIndicator = 'E';
            m_strPrecision = "0.00";
            m_nWidth = 70;
            // Only these field ids track a direction indicator. All other fields only drop to
            // INACTIVE on a repeated value.
            if ((nFid == 6) || (nFid == 7) || (nFid == 8) || (nFid == 9) || (nFid == 10) || (nFid == 90) || (nFid == 13) || (nFid == 14))
                m_bShowIndicator = true;
            else
                m_bShowIndicator = false;
        }

        #region Implementation

        public int p_Fid
        {
            get { return m_nFid; }
            set { m_nFid = value; }
        }
        public int p_State
        {
            get { return m_nState; }
            set { m_nState = value; }
        }

        public int setDisplayFormat
        {
            set {
                m_nDisplayFormat = value;
                // Changing the decimal count rebuilds the format string at once. For example, 3
                // gives "0.000".
                SetGetPrecision = setPrecision();
            }
            get { return m_nDisplayFormat; }
        }

        public string SetGetPrecision
        {
            get { return m_strPrecision; }
            set { m_strPrecision = value; }
        }

        public object setGetCheckNumeric
        {
            // Codes 1 and 2 both become 1 with a double zero, 3 gives an int zero and 4 gives a
            // long zero. Other codes leave the data unchanged. The cast throws unless the value is
            // a boxed int.
            set { m_bIsDecimal =  (int) value;  if (m_bIsDecimal == 4) m_strData = 0L; else if (m_bIsDecimal == 1 || m_bIsDecimal == 2) {m_bIsDecimal = 1; m_strData = 0.0d ;} else if (m_bIsDecimal == 3) m_strData = 0;}
            get { return m_bIsDecimal; }
        }
        public object p_Data
        {
            get { return m_strData; }
            set
            {
                try
                {
                    // The value is stored and marked ACTIVE before any type check. A null
                    // therefore stays stored while GetType throws, and the exception is caught and
                    // logged below.
                    m_strData = value;
                    p_State = (int)FIELD_STATE.ACTIVE;

                    // Types are matched exactly, so a float or decimal is stored but sets no
                    // indicator and keeps no previous value.
                    if (value.GetType() == typeof(System.Double))
                    {
                        newData = (double)value;
                        // This needs a positive previous value. For example, previous 101.5 and
                        // new 100.25 give 'D', and an equal value gives 'E' with the state
                        // INACTIVE.
                        if ((p_ShowIndicator) && (prevData > 0))
                        {
                            if (prevData > newData)
                                m_cIndicator = 'D';
                            else if (prevData < newData)
                                m_cIndicator = 'U';
                            else if (prevData == newData)
                            {
                                m_cIndicator = 'E';
                                p_State = (int)FIELD_STATE.INACTIVE;
                            }
                            else if (newData == 0)
                                m_cIndicator = 'Z';

                        }
                        else if ((prevData > 0) && (prevData == newData))
                        { p_State = (int)FIELD_STATE.INACTIVE; }
                        // The new value becomes the baseline for the next update, whichever branch
                        // ran.
                        prevData = newData;
                    }
                    else if (value.GetType() == typeof(System.Int32))
                    {
                        newIntData = (int)value;
                        if ((p_ShowIndicator) && (prevIntData > 0))
                        {
                            if (prevIntData > newIntData)
                                m_cIndicator = 'D';
                            else if (prevIntData < newIntData)
                                m_cIndicator = 'U';
                            else
                                if (prevIntData == newIntData)
                                {
                                    m_cIndicator = 'E';
                                    p_State = (int)FIELD_STATE.INACTIVE;
                                }
                                else if (newIntData == 0)
                                    m_cIndicator = 'Z';
                        }
                        else
                            if ((prevIntData > 0) && (prevIntData == newIntData))
                            { p_State = (int)FIELD_STATE.INACTIVE; }
                        prevIntData = newIntData;
                    }
                    else if (value.GetType() == typeof(System.Int64))
                    {
                        newLongData = (long)value;
                        if ((p_ShowIndicator) && (prevLongData > 0))
                        {
                            if (prevLongData > newLongData)
                                m_cIndicator = 'D';
                            else if (prevLongData < newLongData)
                                m_cIndicator = 'U';
                            else
                                if (prevLongData == newLongData)
                                {
                                    m_cIndicator = 'E';
                                    p_State = (int)FIELD_STATE.INACTIVE;
                                }
                                else if (newIntData == 0)
                                    m_cIndicator = 'Z';
                        }
                        else
                            if ((prevLongData > 0) && (prevLongData == newLongData))
                            { p_State = (int)FIELD_STATE.INACTIVE; }
                        prevLongData = newLongData;
                    }
                    else if (value.GetType() == typeof(System.String))
                    {
                        // Strings are only remembered. The indicator is left as it was.
                        prevStringData = value.ToString();
                    }

                }
                catch (Exception ex)
                {

                    MdiTrading.pLogger.WriteLine(LogType.Info," Error in data field value updation" + ex.ToString());
                }

            }
        }
        public string setPrecision()
        {
            // An m_nDisplayFormat of 2 gives "0.00", and 0 gives "0.".
            String result = "0.";
            for (int i = 0; i < m_nDisplayFormat; i++)
            {
                result += "0";
            }
            return result;
        }

        public char p_Indicator
        {
            get { return m_cIndicator; }
            set { m_cIndicator = value; }
        }

        public int p_Width
        {
            get { return m_nWidth; }
            set { m_nWidth = value; }
        }
        public bool p_ShowIndicator
        {
            get { return m_bShowIndicator; }
            set { m_bShowIndicator = value; }
        }


        public bool isNumeric(string val, System.Globalization.NumberStyles NumberStyle)
        {
            Double result;
            // Parsing uses the current culture, so decimal and group separators depend on the
            // machine's settings.
            return Double.TryParse(val, NumberStyle,
            System.Globalization.CultureInfo.CurrentCulture, out result);
        }

        public void ResetContent()
        {
            p_State = (int) FIELD_STATE.INACTIVE;
             p_Indicator = 'E';
             // Zeroing the baselines means the next positive update is not compared and leaves the
             // indicator at 'E'.
             prevData = 0; prevIntData = 0; prevLongData =0;
        
        }

        public int Add(FEAPICiField data)
        {
            return 0;
        }


        #endregion


    }
}
