/*
 * Holds one order as a mutable record: private fields reached only through paired get/set
 * properties, with numeric codes cast back to the message library's FieldType enums on read. Many
 * setters take object: a string is matched against fixed names, and other text is parsed as a
 * number, while a non-string value is unboxed as int. Numeric setters parse value.ToString() and
 * leave 0 when parsing fails. Price getters round the stored double to a precision found by
 * exchange name in MdiTrading.CurrentExchanges, falling back to 2, so SetGetExchange should be set
 * before prices are read. SetGetPrice_cond reads the rounded price, so the price must be assigned
 * before a price condition of LMT or STL.
 */
using System;
using System.Xml.Serialization;
using System.Windows.Forms;

using FEAPI;
using OMSMessagingAPI.Messages;
using FieldType = OMSMessagingAPI.Messages.FieldType;


namespace SubscribSymbols.gclass
{
    /// <summary>
    /// Numeric fields start at 0, strings at null and dates at DateTime.MinValue. An enum getter on
    /// a new object therefore returns the enum value 0, whether or not the enum names it.
    /// </summary>
    public class OrderInfo
    {
        #region Private members
        /// <summary>
        /// Written only by parsing text in SetGetProtectionPerc, so text that does not parse leaves
        /// 0 here rather than the earlier value.
        /// </summary>
        [XmlElement("ProtectionPercentage")]
        private double m_ProtectionPercentage;

        /// <summary>
        /// Numeric side code. SetGetBuy_sell turns the names BUY, SELL, BUYTOCOVER, SHORTSELL and
        /// CROSS into 1 to 5.
        /// </summary>
        [XmlElement("Byusell")]
        private int m_Buy_sell;

        [XmlElement("Producttype")]
        private int m_Product_type;

        /// <summary>
        /// Numeric price condition. For the LMT and STL names it is chosen from the current price,
        /// as SetGetPrice_cond shows.
        /// </summary>
        [XmlElement("Pricecond")]
        private int m_Price_cond;

        [XmlElement("Symbolname")]
        private string m_Lookup_symbol;

        [XmlElement("Scripcode")]
        private string m_strScripCode;

        [XmlElement("Exchange")]
        private string m_Exchange;

        [XmlElement("Series")]
        private string m_Series;

        /// <summary>
        /// Read and written through SetGetQty, not through a property named after the field.
        /// </summary>
        [XmlElement("Ordqty")]
        private double m_Order_size;

        [XmlElement("MFQty")]
        private double m_MFqty;

        /// <summary>
        /// Kept exactly as parsed. Rounding to the exchange precision happens only in SetGetPrice's
        /// getter, so this field can carry more decimals than any caller sees.
        /// </summary>
        [XmlElement("Price")]
        private double m_Price;

        [XmlElement("BookedPrice")]
        private double m_BookedPrice;

        [XmlElement("Loginid")]
        private string m_Login_id;

        [XmlElement("Clientid")]
        private string m_Ordering_client_id;

        [XmlElement("Userid")]
        private string m_Ordering_User_id;

        [XmlElement("Clienttype")]
        private string m_Client_type;

        [XmlElement("Ordtype")]
        private int m_Order_type;

        [XmlElement("OrdReplytype")]
        private int m_OrderReply_type;

        [XmlElement("Triggerprice")]
        private double m_Trigger_price;

        [XmlElement("participantid")]
        private string m_Participant_id;

        [XmlElement("Discqty")]
        private double m_Disc_qty;

        [XmlElement("Timecond")]
        private int m_Time_cond;

        [XmlElement("Remarks")]
        private string m_Remarks;

        [XmlElement("Ioc")]
        private int m_bIOC;

        [XmlElement("Segment")]
        private int m_Segment;

        /// <summary>
        /// Holds the numeric status code, not text. SetGetstrOrdStatus translates status names into
        /// it.
        /// </summary>
        [XmlElement("Ordstatus")]
        private int m_strOrdStatus;

        [XmlElement("AnyWhere")]
        private int m_AnyWhere;

        [XmlElement("OTOrdReceiverRplType")]
        private int m_OTOrdReceiverRpl_type;

        [XmlElement("OTOslNo")]
        private long m_OTOslNo;

        [XmlElement("OTRMsgSlNo")]
        private long m_OTRMsgSlNo;

        [XmlElement("ErrorData")]
        private string m_ErrorData;

        /// <summary>
        /// Declared long, but SetGetOrderTerminals unboxes its value as int, so only a boxed int
        /// can be stored through the property.
        /// </summary>
        [XmlElement("OrderTerminals")]
        private long m_OrderTerminals;

        /// <summary>
        /// Shared by SetGetUserName and SetGetstrClientName, so a write through either property
        /// changes what both return.
        /// </summary>
        [XmlElement("Clientname")]
        private string m_strClientName;

        [XmlElement("Instrid")]
        private string m_strInstrId;

        /// <summary>
        /// Numeric order source code, filled by SetGetorder_source from NORMAL, BATCH, FILE, BASKET
        /// or OFFLINE as 0 to 4.
        /// </summary>
        [XmlElement("Ordsource")]
        private int order_source;

        //FO Fields
        [XmlElement("Insttype")]
        private string m_InstType;

        /// <summary>
        /// Filled through a text round trip in SetGetExpDate, so a failed parse resets it to
        /// DateTime.MinValue.
        /// </summary>
        [XmlElement("Expdate")]
        private DateTime m_ExpDate;

        [XmlElement("Strikeprice")]
        private double m_StrikePrice;

        [XmlElement("Callput")]
        private string m_CallPut;

        [XmlElement("Style")]
        private string m_Style;

        //end of FO fields.

        [XmlElement("Trandid")]
        private long m_TransID;

        [XmlElement("Legno")]
        private int m_LegNo;

        [XmlElement("Ordid")]
        private string m_OrderID;

        [XmlElement("Execavgrate")]
        private double m_ExecAvgRate;

        [XmlElement("Execqty")]
        private double m_ExecQty;

        [XmlElement("LastExecqty")]
        private double m_LastExecQty;

        [XmlElement("LastExecRate")]
        private double m_LastExecRate;

        [XmlElement("PendingQty")]
        private double m_PendingQty;

        [XmlElement("Reducedqty")]
        private double m_ReducedQty;

        [XmlElement("Ordreplytime")]
        private string m_OrderReplyTime;


        [XmlElement("Currencycode")]
        private string m_CurrencyCode;

        [XmlElement("Channel")]
        private int m_Channel;

        [XmlElement("IsTriggered")]
        private int m_IsTriggered;

        [XmlElement("IsModifyPending")]
        private int m_IsModifyPending;

        /// <summary>
        /// Like m_ExpDate, this is set by parsing text in SetGetTifdate, and DateTime.MinValue
        /// marks a failed or missing value.
        /// </summary>
        [XmlElement("TifDate")]
        private DateTime m_TifDate;

        /// <summary>
        /// Holds the swapped code that SetGetOpenClose writes: 2 for an input of 1, and 1 for an
        /// input of 2.
        /// </summary>
        [XmlElement("OpenClose")]
        private int m_OpenClose;

        [XmlElement("VenueErrorMsg")]
        private string m_VenueErrorMsg;

        [XmlElement("OrderSubType")]
        private int m_OrderSubType;

        [XmlElement("OrderApptype")]
        private int m_AppType;

        [XmlElement("IsOnlineOrder")]
        private bool m_bOnlineOrder;

        /// <summary>
        /// Separate from m_Order_type. This field is reached through SetGetSendOrderType and the
        /// other through SetGetOrder_type, so setting one does not change the other.
        /// </summary>
        [XmlElement("OrderType")]
        private int m_OrderType;

        [XmlElement("CounterClient")]
        private string m_CounterClientID;

        [XmlElement("CustodianID")]
        private string m_CustodianID;

        [XmlElement("ExternalTransID")]
        private string m_ExternalTransID;

        private string m_InternalTransID;

        [XmlElement("FixType")]
        private string m_FixType;

        [XmlElement("FixAccountID")]
        private string m_FixAccountID;

        /// <summary>
        /// The requested quantity and price are kept apart from m_Order_size and m_Price.
        /// SetGetOrdReqPrice rounds on read in the same way as SetGetPrice.
        /// </summary>
        private double m_OrdReqQty;

        private double m_OrdReqPrice;

        private string m_WorkingDealer;

        [XmlElement("BatchId")]
        private string m_BatchOrdID;

        [XmlElement("Lot")]
        private string m_Lot;

        [XmlElement("Units")]
        private long m_Units;

        [XmlElement("PHONENO")]
        private string m_PhoneNo;


        [XmlElement("DepositorySettlement")]
        private string m_DepositorySettlement;

        [XmlElement("PurchaseType")]
        private int m_PurchaseType;

        [XmlElement("DpId")]
        private string m_DpId;

        [XmlElement("DpClientCode")]
        private string m_DpClientCode;

        [XmlElement("OrderingUserCode2")]
        private string m_OrderingUserCode2;

        [XmlElement("OrderingUserCode3")]
        private string m_OrderingUserCode3;

        [XmlElement("MOH")]
        private string m_MOH;

        [XmlElement("Client2Name")]
        private string m_Client2Name;

        [XmlElement("Client3Name")]
        private string m_Client3Name;

        [XmlElement("Client2Pan")]
        private string m_Client2Pan;

        [XmlElement("Client3Pan")]
        private string m_Client3Pan;

        [XmlElement("Client2Kyc")]
        private string m_Client2Kyc;

        [XmlElement("Client3Kyc")]
        private string m_Client3Kyc;

        [XmlElement("FolioNumber")]
        private string m_FolioNumber;

        [XmlElement("RMSRemarks")]
        private string RMSRemarks;

        [XmlElement("OfflineKey")]
        private int OfflineKey;

        [XmlElement("OrderIdentifier")]
        private string OrderIdentifier;

        [XmlElement("Misc3")]
        private string Misc3;

        /// <summary>
        /// Numeric session code. SetGetTradingSession maps session names into it.
        /// </summary>
        [XmlElement("TradingSession")]
        private int m_TradingSession;

        [XmlElement("ECErrorMsg")]
        private string m_ECErrorMsg;

        [XmlElement("UserRemarks")]
        private string m_UserRemarks;

        [XmlElement("TradeNumber")]
        private string m_TradeNumber;
        #endregion

        #region ORDER INFO PROPERTIES

        public string SetGetTradeNumber
        {
            get { return m_TradeNumber; }
            set { m_TradeNumber = value; }
        }

        public string SetGetRMSRemarks
        {
            get { return RMSRemarks; }
            set { RMSRemarks = value; }
        }

        public string SetGetUserRemarks
        {
            get { return m_UserRemarks; }
            set { m_UserRemarks = value; }
        }

        public string SetGetECErrorMsg
        {
            get { return m_ECErrorMsg; }
            set { m_ECErrorMsg = value; }
        }

        /// <summary>
        /// The getter casts the stored int to FieldType.TradingSessionIDValue. The setter matches
        /// names case-sensitively: PREOPEN is 2, CONTINUOUS 1, POSTCLOSE 3 and AFTERHOURS 4. Any
        /// other text is parsed as an integer, so "preopen" stores 0. A null value throws
        /// NullReferenceException, and a boxed long or double throws InvalidCastException.
        /// </summary>
        public object SetGetTradingSession
        {
            get { return (FieldType.TradingSessionIDValue)m_TradingSession; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "PREOPEN": m_TradingSession = 2;
                            break;
                        case "CONTINUOUS": m_TradingSession = 1;
                            break;
                        case "POSTCLOSE": m_TradingSession = 3;
                            break;
                        case "AFTERHOURS": m_TradingSession = 4;
                            break;
                        // TryParse writes the field directly, so unparseable text overwrites an
                        // earlier session with 0 instead of keeping it.
                        default: int.TryParse(value.ToString(), out m_TradingSession);
                            break;
                    }
                }
                else
                {
                    // A non-string value must be a boxed int, or an enum whose underlying type is
                    // int. Other boxed types fail the unboxing cast.
                    m_TradingSession = (int)value;
                }
            }
        }

        public string SetGetOrderIdentifier
        {
            get { return OrderIdentifier; }
            set { OrderIdentifier = value; }
        }

        public int SetGetOfflineKey
        {
            get { return OfflineKey; }
            set { OfflineKey = value; }
        }

        public string SetGetMisc3
        {
            get { return Misc3; }
            set { Misc3 = value; }
        }

        public string SetGetFolioNumber
        {
            get { return m_FolioNumber; }
            set { m_FolioNumber = value; }
        }

        public string SetGetClient2Name
        {
            get { return m_Client2Name; }
            set { m_Client2Name = value; }
        }

        public string SetGetClient3Name
        {
            get { return m_Client3Name; }
            set { m_Client3Name = value; }
        }

        public string SetGetClient2Pan
        {
            get { return m_Client2Pan; }
            set { m_Client2Pan = value; }
        }

        public string SetGetClient3Pan
        {
            get { return m_Client3Pan; }
            set { m_Client3Pan = value; }
        }

        public string SetGetClient2Kyc
        {
            get { return m_Client2Kyc; }
            set { m_Client2Kyc = value; }
        }

        public string SetGetClient3Kyc
        {
            get { return m_Client3Kyc; }
            set { m_Client3Kyc = value; }
        }

        public string SetGetMOH
        {
            get { return m_MOH; }
            set { m_MOH = value; }
        }

        public string SetGetOrderingUserCode3
        {
            get { return m_OrderingUserCode3; }
            set { m_OrderingUserCode3 = value; }
        }

        public string SetGetOrderingUserCode2
        {
            get { return m_OrderingUserCode2; }
            set { m_OrderingUserCode2 = value; }
        }

        public string SetGetDpId
        {
            get { return m_DpId; }
            set { m_DpId = value; }
        }

        public string SetGetDPClientCode
        {
            get { return m_DpClientCode; }
            set { m_DpClientCode = value; }
        }

        /// <summary>
        /// Calls value.ToString(), so a null string throws NullReferenceException. PHYSICAL is
        /// stored as "N" and DEMAT as "Y". Any other text, including "Y" or "N" themselves, is
        /// stored unchanged, so reading back gives "N" or "Y" and not the name.
        /// </summary>
        public string SetGetDepositorySettlement
        {
            get { return m_DepositorySettlement; }
            set
            {
                switch (value.ToString())
                {
                    case "PHYSICAL":
                        m_DepositorySettlement = "N";
                        break;
                    case "DEMAT":
                        m_DepositorySettlement = "Y";
                        break;
                    default:
                        m_DepositorySettlement = value.ToString();
                        break;
                }
            }
        }

        /// <summary>
        /// Reads back as FieldType.PurchaseTypeValue. The text FRESH stores 1 and ADDITIONAL stores
        /// 2, matched case-sensitively. Other text is parsed as an integer, and non-string values
        /// must be a boxed int.
        /// </summary>
        public object SetGetPurchaseType
        {
            get { return (FieldType.PurchaseTypeValue)m_PurchaseType; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "FRESH":
                            m_PurchaseType = 1;
                            break;
                        case "ADDITIONAL":
                            m_PurchaseType = 2;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_PurchaseType);
                            break;
                    }
                }
                else
                {
                    m_PurchaseType = (int)value;
                }
            }
        }

        /// <summary>
        /// Accepts any object by parsing its ToString() with the current culture's number format. A
        /// boxed 12.5 and the text "12.5" both store 12.5 under a culture whose decimal separator
        /// is a dot. The getter returns the stored value with no rounding.
        /// </summary>
        public object SetGetProtectionPerc
        {
            get { return m_ProtectionPercentage; }
            set { double.TryParse(value.ToString(), out m_ProtectionPercentage); }
        }

        public string SetGetLot
        {
            get { return m_Lot; }
            set { m_Lot = value; }
        }

        public string SetGetPhoneNo
        {
            get { return m_PhoneNo; }
            set { m_PhoneNo = value; }
        }

        /// <summary>
        /// long.TryParse rejects decimals, so "10.5" or a boxed 10.5 stores 0, while "10" or a
        /// boxed 10 stores 10.
        /// </summary>
        public object SetGetUnits
        {
            get { return m_Units; }
            set { long.TryParse(value.ToString(), out m_Units); }
        }

        public string SetGetBatchOrdID
        {
            get { return m_BatchOrdID; }
            set { m_BatchOrdID = value; }
        }

        public string SetGetWorkingDealer
        {
            get { return m_WorkingDealer; }
            set { m_WorkingDealer = value; }
        }

        /// <summary>
        /// Rounded on every read to GetExchangePrecision() decimals with midpoints away from zero.
        /// A later change of exchange therefore changes what this returns for the same stored
        /// price.
        /// </summary>
        public object SetGetOrdReqPrice
        {
            get { return Math.Round(m_OrdReqPrice, GetExchangePrecision(), MidpointRounding.AwayFromZero); }
            set { double.TryParse(value.ToString(), out m_OrdReqPrice); }
        }

        /// <summary>
        /// Parsed from value.ToString(), so a boxed int 25 and the text "25" both give 25.0, and
        /// unparseable text gives 0.
        /// </summary>
        public object SetGetOrdReqQty
        {
            get { return m_OrdReqQty; }
            set { double.TryParse(value.ToString(), out m_OrdReqQty); }
        }

        public string SetGetFixAccountID
        {
            get { return m_FixAccountID; }
            set { m_FixAccountID = value; }
        }

        public string SetGetFixType
        {
            get { return m_FixType; }
            set { m_FixType = value; }
        }

        public string SetGetInternalTransID
        {
            get { return m_InternalTransID; }
            set { m_InternalTransID = value; }
        }

        public string SetGetExternalTransID
        {
            get { return m_ExternalTransID; }
            set { m_ExternalTransID = value; }
        }

        /// <summary>
        /// The text DEFAULT is stored as an empty string, and anything else is stored as given.
        /// value.ToString() runs first, so a null value throws NullReferenceException before the
        /// switch.
        /// </summary>
        public string SetGetCustodianID
        {
            get { return m_CustodianID; }
            set
            {
                switch (value.ToString())
                {
                    case "DEFAULT": m_CustodianID = "";
                        break;
                    default: m_CustodianID = value;
                        break;
                }
            }
        }
        /// <summary>
        /// Reads and writes m_strClientName, the same field as SetGetstrClientName.
        /// </summary>
        public string SetGetUserName
        {
            get { return m_strClientName; }
            set { m_strClientName = value; }
        }

        public string SetGetInstType
        {
            get { return m_InstType; }
            set { m_InstType = value; }
        }
        public string SetGetSeries
        {
            get { return m_Series; }
            set { m_Series = value; }
        }
        public string SetGetExchange
        {
            get { return m_Exchange; }
            set { m_Exchange = value; }
        }
        public string SetGetCallPut
        {
            get { return m_CallPut; }
            set { m_CallPut = value; }
        }

        /// <summary>
        /// The getter casts to FieldType.IocValues. Only the exact texts "True" and "False" that
        /// bool.ToString() produces map to 1 and 0. "true" falls to the numeric parse and stores 0,
        /// and "TRUE" does the same. A boxed bool is not a string, so it reaches the int unboxing
        /// and throws InvalidCastException.
        /// </summary>
        public object SetGetbIOC
        {
            get { return (FieldType.IocValues)m_bIOC; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "True": m_bIOC = 1;
                            break;
                        case "False": m_bIOC = 0;
                            break;
                        default: int.TryParse(value.ToString(), out m_bIOC);
                            break;
                    }
                }
                else
                {
                    m_bIOC = (int)value;
                }
            }
        }

        /// <summary>
        /// Same rules as SetGetbIOC: the exact texts "True" and "False" store 1 and 0, other text
        /// is parsed as an integer, and non-string values must be a boxed int. Reads come back as
        /// FieldType.AnywhereOrderValue.
        /// </summary>
        public object SetGetAnywhereTrade
        {
            get { return (FieldType.AnywhereOrderValue)m_AnyWhere; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "True": m_AnyWhere = 1;
                            break;
                        case "False": m_AnyWhere = 0;
                            break;
                        default: int.TryParse(value.ToString(), out m_AnyWhere);
                            break;
                    }
                }
                else
                {
                    m_AnyWhere = (int)value;
                }
            }
        }

        /// <summary>
        /// Names are upper-cased before matching, so "batch" and "Batch" both store 1. The fallback
        /// parse uses the original text, which matters only for numeric text.
        /// </summary>
        public object SetGetorder_source
        {
            get { return (FieldType.OrderSourceValue)order_source; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString().ToUpper())
                    {
                        case "NORMAL":
                            order_source = 0;
                            break;
                        case "BATCH":
                            order_source = 1;
                            break;
                        case "FILE":
                            order_source = 2;
                            break;
                        case "BASKET":
                            order_source = 3;
                            break;
                        case "OFFLINE":
                            order_source = 4;
                            break;
                        default:
                            int.TryParse(value.ToString(), out order_source);
                            break;
                    }
                }
                else
                {
                    order_source = (int)value;
                }
            }
        }

        /// <summary>
        /// The match is case-sensitive. PEND, SE, CONF, EXE and PEXE map to 1 to 5, PEXECAN 6, CAN
        /// 7, REJ 8, CLBV 9, PECLBV 10, SOTR 11 and OPEN 12. SAVED to DELETED map to 15 to 20.
        /// Codes 13 and 14 have no name here and arrive only as numeric text or an int. Reads
        /// return FieldType.OrderStatusValues.
        /// </summary>
        public object SetGetstrOrdStatus
        {
            get { return (FieldType.OrderStatusValues)m_strOrdStatus; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "PEND": m_strOrdStatus = 1;
                            break;
                        case "SE": m_strOrdStatus = 2;
                            break;
                        case "CONF": m_strOrdStatus = 3;
                            break;
                        case "EXE": m_strOrdStatus = 4;
                            break;
                        case "PEXE": m_strOrdStatus = 5;
                            break;
                        case "OPEN": m_strOrdStatus = 12;
                            break;
                        case "PEXECAN": m_strOrdStatus = 6;
                            break;
                        case "CAN": m_strOrdStatus = 7;
                            break;
                        case "REJ": m_strOrdStatus = 8;
                            break;
                        case "CLBV": m_strOrdStatus = 9;
                            break;
                        case "PECLBV": m_strOrdStatus = 10;
                            break;
                        case "SOTR": m_strOrdStatus = 11;
                            break;
                        case "SAVED": m_strOrdStatus = 15;
                            break;
                        case "QUEUED": m_strOrdStatus = 16;
                            break;
                        case "SEND": m_strOrdStatus = 17;
                            break;
                        case "OMS_REJECT": m_strOrdStatus = 18;
                            break;
                        case "ORDER_REPLY_TIME_OUT": m_strOrdStatus = 19;
                            break;
                        case "DELETED": m_strOrdStatus = 20;
                            break;
                        default: int.TryParse(value.ToString(), out m_strOrdStatus);
                            break;

                    }
                }
                else
                {
                    m_strOrdStatus = (int)value;
                }
            }
        }

        /// <summary>
        /// Upper-cased before matching, so "cm" stores 1 and "fo" stores 2. Other text is parsed as
        /// an integer, and a boxed int is stored directly. Reads return FieldType.SegmentValue.
        /// </summary>
        public object SetGetSegment
        {
            get { return (FieldType.SegmentValue)m_Segment; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString().ToUpper())
                    {
                        case "CM":
                            m_Segment = 1;
                            break;
                        case "FO":
                            m_Segment = 2;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Segment);
                            break;
                    }
                }
                else
                {
                    m_Segment = (int)value;
                }
            }
        }

        /// <summary>
        /// Upper-cased names are matched: MKT gives 1, LMTMF 2 and BLO 5. LMT and STL also depend
        /// on the rounded price, so SetGetPrice has to be assigned first. If the price is set
        /// afterwards, the stored condition does not change.
        /// </summary>
        public object SetGetPrice_cond
        {
            get { return (FieldType.PriceConditionValue)m_Price_cond; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString().ToUpper())
                    {
                        case "MKT": m_Price_cond = 1;
                            break;
                        case "LMTMF": m_Price_cond = 2;
                            break;
                        case "LMT":
                            // The price is read through the rounding getter. With precision 2, a
                            // stored price of 0.004 reads as 0, so LMT stores 1, the same as MKT.
                            // A price of 250.5 stores 2.
                            if ((double)SetGetPrice == 0)
                                m_Price_cond = 1;
                            else
                                m_Price_cond = 2;
                            break;
                        // STL with a nonzero price stores 3, and with a zero price stores 4. As
                        // with LMT, the rounded price decides, not the raw field.
                        case "STL":
                            if ((double)SetGetPrice != 0)
                                m_Price_cond = 3;
                            else
                                m_Price_cond = 4;
                            break;
                        // The text "4" stores 3, unlike the fallback parse, which would store 4.
                        // Any other digit text is parsed as its own value.
                        case "4": m_Price_cond = 3;
                            break;
                        case "BLO": m_Price_cond = 5;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Price_cond);
                            break;
                    }
                }
                else
                {
                    m_Price_cond = (int)value;
                }
            }
        }

        /// <summary>
        /// The match is case-sensitive. INTRADAY and MARGIN both store 2, CASH 1, BTST 5, MTF 6,
        /// FAO 7, FAOINTRADAY 8, COMMODITY 9 and COMMINTRADAY 10. Codes 3 and 4 have no name here.
        /// Reads return FieldType.ProductTypeValue.
        /// </summary>
        public object SetGetProduct_type
        {
            get { return (FieldType.ProductTypeValue)m_Product_type; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "INTRADAY": m_Product_type = 2; ;
                            break;
                        case "CASH": m_Product_type = 1;
                            break;
                        case "BTST": m_Product_type = 5; ;
                            break;
                        case "MARGIN": m_Product_type = 2;
                            break;
                        case "MTF": m_Product_type = 6;
                            break;
                        case "FAO": m_Product_type = 7;
                            break;
                        case "FAOINTRADAY": m_Product_type = 8;
                            break;
                        case "COMMODITY": m_Product_type = 9;
                            break;
                        case "COMMINTRADAY": m_Product_type = 10;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Product_type);
                            break;
                    }
                }
                else
                {
                    m_Product_type = (int)value;
                }
            }
        }

        /// <summary>
        /// Upper-cased before matching, so "buy" and "Buy" both store 1. Reads return
        /// FieldType.BuySellValues.
        /// </summary>
        public object SetGetBuy_sell
        {
            get { return (FieldType.BuySellValues)m_Buy_sell; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString().ToUpper())
                    {
                        case "BUY": m_Buy_sell = 1;
                            break;
                        case "SELL": m_Buy_sell = 2;
                            break;
                        case "BUYTOCOVER": m_Buy_sell = 3;
                            break;
                        case "SHORTSELL": m_Buy_sell = 4;
                            break;
                        case "CROSS": m_Buy_sell = 5;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Buy_sell);
                            break;
                    }
                }
                else
                {
                    m_Buy_sell = (int)value;
                }
            }
        }

        /// <summary>
        /// No text translation here: the value must be a boxed int, or an int-based enum such as
        /// the getter's own result. A string throws InvalidCastException. The reply type and
        /// receiver reply type properties below follow the same rule.
        /// </summary>
        public object SetGetOrder_type
        {
            get { return (FieldType.OrderTypeValue)m_Order_type; }
            set { m_Order_type = (int)value; }
        }

        /// <summary>
        /// Reads back through the same FieldType.OrderTypeValue enum as SetGetOrder_type, but it
        /// stores its own field.
        /// </summary>
        public object SetGetOrderReply_type
        {
            get { return (FieldType.OrderTypeValue)m_OrderReply_type; }
            set { m_OrderReply_type = (int)value; }
        }

        public object SetGetOTOrdReceiverRpl_type
        {
            get { return (FieldType.OtReplyTypeValue)m_OTOrdReceiverRpl_type; }
            set { m_OTOrdReceiverRpl_type = (int)value; }
        }

        /// <summary>
        /// The getter casts the long field to FieldType.OneTouchValue. The setter unboxes as int
        /// before widening, so a boxed long throws InvalidCastException.
        /// </summary>
        public object SetGetOrderTerminals
        {
            get { return (FieldType.OneTouchValue)m_OrderTerminals; }
            set { m_OrderTerminals = (int)value; }
        }

        public string SetGetStyle
        {
            get { return m_Style; }
            set { m_Style = value; }
        }

        public int SetGetLegNo
        {
            get { return m_LegNo; }
            set { m_LegNo = value; }
        }

        public string SetGetLookup_symbol
        {
            get { return m_Lookup_symbol; }
            set { m_Lookup_symbol = value; }
        }

        public string SetGetScripCode
        {
            get { return m_strScripCode; }
            set { m_strScripCode = value; }
        }

        public string SetGetLogin_id
        {
            get { return m_Login_id; }
            set { m_Login_id = value; }
        }

        public string SetGetOrdering_client_id
        {
            get { return m_Ordering_client_id; }
            set { m_Ordering_client_id = value; }
        }

        public string SetGetOrdering_User_id
        {
            get { return m_Ordering_User_id; }
            set { m_Ordering_User_id = value; }
        }

        public string SetGetClient_type
        {
            get { return m_Client_type; }
            set { m_Client_type = value; }
        }

        /// <summary>
        /// Trims surrounding whitespace before storing, so " P01 " is stored as "P01". A null value
        /// throws NullReferenceException.
        /// </summary>
        public string SetGetParticipant_id
        {
            get { return m_Participant_id; }
            set { m_Participant_id = value.Trim(); }
        }

        /// <summary>
        /// Upper-cased names map DAY to 1, EOD 2, OPEN 3, GTC 4, FOK 5, GTD 6, GTW 7, GTM 8 and FAK
        /// 9. IOC also stores 1. Other text is parsed as an integer. Reads return
        /// FieldType.MarketPhaseValue.
        /// </summary>
        public object SetGetTime_cond
        {
            get { return (FieldType.MarketPhaseValue)m_Time_cond; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString().ToUpper())
                    {
                        case "DAY": m_Time_cond = 1;
                            break;
                        case "EOD": m_Time_cond = 2;
                            break;
                        case "OPEN": m_Time_cond = 3;
                            break;
                        case "GTC": m_Time_cond = 4;
                            break;
                        case "FOK": m_Time_cond = 5;
                            break;
                        case "GTD": m_Time_cond = 6;
                            break;
                        case "GTW": m_Time_cond = 7;
                            break;
                        case "GTM": m_Time_cond = 8;
                            break;
                        case "FAK": m_Time_cond = 9;
                            break;
                        case "IOC": m_Time_cond = 1;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Time_cond);
                            break;
                    }
                }
                else
                {
                    m_Time_cond = (int)value;
                }
            }
        }

        public string SetGetRemarks
        {
            get { return m_Remarks; }
            set { m_Remarks = value; }
        }

        /// <summary>
        /// Shares m_strClientName with SetGetUserName, so a write here is visible there.
        /// </summary>
        public string SetGetstrClientName
        {
            get { return m_strClientName; }
            set { m_strClientName = value; }
        }

        public string SetGetstrInstrId
        {
            get { return m_strInstrId; }
            set { m_strInstrId = value; }
        }

        /// <summary>
        /// Returned as stored, with no exchange rounding, unlike the order, booked and trigger
        /// prices.
        /// </summary>
        public object SetGetStrikePrice
        {
            get { return m_StrikePrice; }
            set { double.TryParse(value.ToString(), out m_StrikePrice); }
        }

        public string SetGetOrderID
        {
            get { return m_OrderID; }
            set { m_OrderID = value; }
        }

        /// <summary>
        /// From here to SetGetPendingQty, each setter parses value.ToString() with the current
        /// culture and stores 0 on failure. Each getter returns the raw double with no rounding.
        /// </summary>
        public object SetGetExecAvgRate
        {
            get { return m_ExecAvgRate; }
            set { double.TryParse(value.ToString(), out m_ExecAvgRate); }
        }

        public object SetGetExecQty
        {
            get { return m_ExecQty; }
            set { double.TryParse(value.ToString(), out m_ExecQty); }
        }

        public object SetGetLastExecQty
        {
            get { return m_LastExecQty; }
            set { double.TryParse(value.ToString(), out m_LastExecQty); }
        }

        public object SetGetLastExecRate
        {
            get { return m_LastExecRate; }
            set { double.TryParse(value.ToString(), out m_LastExecRate); }
        }
        public object SetGetReducedQty
        {
            get { return m_ReducedQty; }
            set { double.TryParse(value.ToString(), out m_ReducedQty); }
        }

        public object SetGetPendingQty
        {
            get { return m_PendingQty; }
            set { double.TryParse(value.ToString(), out m_PendingQty); }
        }

        public string SetGetOrderReplyTime
        {
            get { return m_OrderReplyTime; }
            set { m_OrderReplyTime = value; }
        }

        public string SetGetCurrencyCode
        {
            get { return m_CurrencyCode; }
            set { m_CurrencyCode = value; }
        }

        /// <summary>
        /// Matched case-sensitively: FLIPTHICKTRD stores 4, FLIPWEB 2 and FLIPTHICKWEB 3. Other
        /// text is parsed as an integer, and a boxed int is stored directly. Reads return
        /// FieldType.ChannelValue.
        /// </summary>
        public object SetGetChannel
        {
            get { return (FieldType.ChannelValue)m_Channel; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "FLIPTHICKTRD":
                            m_Channel = 4;
                            break;
                        case "FLIPWEB":
                            m_Channel = 2;
                            break;
                        case "FLIPTHICKWEB":
                            m_Channel = 3;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_Channel);
                            break;
                    }
                }
                else
                {
                    m_Channel = (int)value;
                }
            }
        }

        /// <summary>
        /// Backs m_Order_size. A boxed int 100 becomes "100" and then 100.0. Text such as "1,000"
        /// parses only if the current culture accepts the comma as a group separator, and otherwise
        /// stores 0.
        /// </summary>
        public object SetGetQty
        {
            get { return m_Order_size; }
            set { double.TryParse(value.ToString(), out m_Order_size); }
        }

        /// <summary>
        /// Parsed like SetGetQty and returned unrounded.
        /// </summary>
        public object SetGetMFQty
        {
            get { return m_MFqty; }
            set { double.TryParse(value.ToString(), out m_MFqty); }
        }

        /// <summary>
        /// The setter stores the parsed value unrounded. The getter rounds to
        /// GetExchangePrecision() digits with midpoints away from zero, so 10.125 at precision 2
        /// reads as 10.13, not the 10.12 of default banker's rounding. The result is a boxed
        /// double, so callers unbox with (double), as SetGetPrice_cond does.
        /// </summary>
        public object SetGetPrice
        {
            get { return Math.Round(m_Price, GetExchangePrecision(), MidpointRounding.AwayFromZero); }
            set { double.TryParse(value.ToString(), out m_Price); }
        }

        /// <summary>
        /// Rounded on read in the same way as SetGetPrice. At the default precision of 2, a stored
        /// 99.995 reads as 100 only if its binary value is at or above the midpoint.
        /// </summary>
        public object SetGetBookedPrice
        {
            get { return Math.Round(m_BookedPrice, GetExchangePrecision(), MidpointRounding.AwayFromZero); }
            set { double.TryParse(value.ToString(), out m_BookedPrice); }
        }

        /// <summary>
        /// The trigger price follows the same store-raw, round-on-read rule, so it also depends on
        /// SetGetExchange being set first.
        /// </summary>
        public object SetGetTriggerPrice
        {
            get { return Math.Round(m_Trigger_price, GetExchangePrecision(), MidpointRounding.AwayFromZero); }
            set { double.TryParse(value.ToString(), out m_Trigger_price); }
        }

        /// <summary>
        /// Returns the precision of the exchange named by SetGetExchange, or 2 when the name is
        /// null or not a key of MdiTrading.CurrentExchanges. Every rounding getter calls this again
        /// on each read, so no precision is cached. Math.Round accepts only 0 to 15 digits, so a
        /// precision outside that range makes those getters throw ArgumentOutOfRangeException.
        /// </summary>
        public int GetExchangePrecision()
        {
            ExchangeHelper oExchangeHelper = null;
            // The null test keeps a null exchange name away from the lookup and sends it to the
            // default of 2.
            if (SetGetExchange != null && MdiTrading.CurrentExchanges.ContainsKey(SetGetExchange))
                oExchangeHelper = MdiTrading.CurrentExchanges[SetGetExchange];
            else
                return 2;

            return oExchangeHelper.SetGetPrecision;
        }

        public object SetGetDiscQty
        {
            get { return m_Disc_qty; }
            set { double.TryParse(value.ToString(), out m_Disc_qty); }
        }

        public long SetGetTransID
        {
            get { return m_TransID; }
            // The value passes through ToString() and long.TryParse, so a boxed long or int keeps
            // its value, while text that is not an integer stores 0.
            set { long.TryParse(value.ToString(), out m_TransID); }
        }

        /// <summary>
        /// The value passes through ToString() and DateTime.TryParse with the current culture. A
        /// DateTime set here loses any sub-second part, because its default text form has no
        /// milliseconds. Unparseable text stores DateTime.MinValue.
        /// </summary>
        public object SetGetExpDate
        {
            get { return m_ExpDate; }
            set { DateTime.TryParse(value.ToString(), out m_ExpDate); }
        }

        /// <summary>
        /// Parsed from text like SetGetTransID, so a non-integer value stores 0.
        /// </summary>
        public long SetGetOTOslNo
        {
            get { return m_OTOslNo; }
            set { long.TryParse(value.ToString(), out m_OTOslNo); }
        }

        public long SetGetOTRMsgSlNo
        {
            get { return m_OTRMsgSlNo; }
            set { long.TryParse(value.ToString(), out m_OTRMsgSlNo); }
        }

        public string SetGetErrorData
        {
            get { return m_ErrorData; }
            set { m_ErrorData = value; }
        }

        public int SetGetIsTriggered
        {
            get { return m_IsTriggered; }
            set { m_IsTriggered = value; }
        }

        public int SetGetIsModifyPending
        {
            get { return m_IsModifyPending; }
            set { m_IsModifyPending = value; }
        }

        public string SetGetVenueErrorMsg
        {
            get { return m_VenueErrorMsg; }
            set { m_VenueErrorMsg = value; }
        }
        /// <summary>
        /// Follows the same text round trip as SetGetExpDate, with the same loss of sub-second
        /// detail and the same MinValue on failure.
        /// </summary>
        public object SetGetTifdate
        {
            get { return m_TifDate; }
            set { DateTime.TryParse(value.ToString(), out m_TifDate); }
        }

        /// <summary>
        /// The setter swaps the codes: writing 1 stores 2, and writing 2 stores 1. Any other value
        /// leaves the field unchanged, so writing 0 after 1 still reads 2. The getter returns the
        /// stored, swapped code.
        /// </summary>
        public int SetGetOpenClose
        {
            get { return m_OpenClose; }
            set
            {
                switch (value)
                {
                    case 1: m_OpenClose = 2;
                        break;
                    case 2: m_OpenClose = 1;
                        break;
                }
            }
        }

        /// <summary>
        /// "True" stores 2 and "False" stores 1, matched case-sensitively. The listed digit texts
        /// "0", "21", "22", "25" and "26" store the same numbers the fallback parse would give.
        /// Non-string values must be a boxed int. Reads return FieldType.OrderSubTypeValue.
        /// </summary>
        public object SetGetOrderSubType
        {
            get { return (FieldType.OrderSubTypeValue)m_OrderSubType; }
            set
            {
                if (value is string)
                {
                    switch (value.ToString())
                    {
                        case "True":
                            m_OrderSubType = 2;
                            break;
                        case "False":
                            m_OrderSubType = 1;
                            break;
                        case "0":
                            m_OrderSubType = 0;
                            break;
                        case "21":
                            m_OrderSubType = 21;
                            break;
                        case "22":
                            m_OrderSubType = 22;
                            break;
                        case "25":
                            m_OrderSubType = 25;
                            break;
                        case "26":
                            m_OrderSubType = 26;
                            break;
                        default:
                            int.TryParse(value.ToString(), out m_OrderSubType);
                            break;
                    }
                }
                else
                {
                    m_OrderSubType = (int)value;
                }
            }
        }


        public int SetGetAppType
        {
            get { return m_AppType; }
            set { m_AppType = value; }
        }

        public bool SetGetOnlineOrderType
        {
            get { return m_bOnlineOrder; }
            set { m_bOnlineOrder = value; }
        }

        /// <summary>
        /// Stores m_OrderType, which is separate from the m_Order_type field behind
        /// SetGetOrder_type, and it does no conversion.
        /// </summary>
        public int SetGetSendOrderType
        {
            get { return m_OrderType; }
            set { m_OrderType = value; }
        }

        public string SetGetCounterClientID
        {
            get { return m_CounterClientID; }
            set { m_CounterClientID = value; }
        }

        #endregion

        #region constructor
        /// <summary>
        /// Sets nothing, so every field keeps its language default until a setter runs. Price
        /// getters then round with the fallback precision of 2, because the exchange is null.
        /// </summary>
        public OrderInfo() { }
        #endregion
        #region Local cache (017) fields
        // Read by the local cache (017 mivoBex) when it stores positions, user details and
        // messages: quantities and amounts of a net position, ledgers, margins and P&L of a user,
        // and the message-log keys.
        public double SetGetABP { get; set; }
        /// <summary>
        /// Unlike the hand-written properties above, these store and return exactly what they are
        /// given, with no parsing, name mapping or exchange rounding.
        /// </summary>
        public double SetGetACTUALHOLDINGVALUE { get; set; }
        public double SetGetADDMARGINBSEFO { get; set; }
        public double SetGetADDMARGINBSEFOINTRADAY { get; set; }
        public double SetGetADDMARGINDGCX { get; set; }
        public double SetGetADDMARGINDGCXINTRADAY { get; set; }
        public double SetGetADDMARGINMCX { get; set; }
        public double SetGetADDMARGINMCXINTRADAY { get; set; }
        public double SetGetADDMARGINMCXSX { get; set; }
        public double SetGetADDMARGINNCDEX { get; set; }
        public double SetGetADDMARGINNCDEXINTRADAY { get; set; }
        public double SetGetADDMARGINNMCE { get; set; }
        public double SetGetADDMARGINNMCEINTRADAY { get; set; }
        public double SetGetADDMARGINNSECD { get; set; }
        public double SetGetADDMARGINNSECDINTRADAY { get; set; }
        public double SetGetADDMARGINNSEFO { get; set; }
        public double SetGetADDMARGINNSEFOINTRADAY { get; set; }
        public double SetGetADMINDEPOSIT { get; set; }
        public double SetGetAddmgnMcxsxIntraday { get; set; }
        public double SetGetAddmgnmcxsxfo { get; set; }
        public double SetGetAddmgnmcxsxfoIntraday { get; set; }
        public double SetGetBANKCASHDEPOSIT { get; set; }
        public double SetGetBANKCASHWITHRAW { get; set; }
        public double SetGetBANKCOMDEPOSIT { get; set; }
        public double SetGetBANKCOMWITHDRAW { get; set; }
        public double SetGetBANKFAODEPOSIT { get; set; }
        public double SetGetBANKFAOWITHDRAW { get; set; }
        public string SetGetBOCLIENTTYPE { get; set; }
        public double SetGetBookedPandL { get; set; }
        public double SetGetBoughtQty { get; set; }
        public double SetGetBuyVal { get; set; }
        public double SetGetCASHLEDGER { get; set; }
        public double SetGetCOMLedger { get; set; }
        public string SetGetCOMPANYID { get; set; }
        public double SetGetCdLedger { get; set; }
        public double SetGetConvertedBuyQty { get; set; }
        public double SetGetConvertedBuyVal { get; set; }
        public double SetGetConvertedSellQty { get; set; }
        public double SetGetConvertedSellVal { get; set; }
        public string SetGetEXCLUDERMSMESSAGEPOPUP { get; set; }
        public string SetGetEXCLUDERMSUSERS { get; set; }
        public string SetGetErrorMessage { get; set; }
        public double SetGetFAOLEDGER { get; set; }
        /// <summary>
        /// These object-typed properties keep whatever boxed value is assigned. A reader has to
        /// cast to the type the writer used.
        /// </summary>
        public object SetGetGeneralDenominator { get; set; }
        public object SetGetGeneralNumerator { get; set; }
        public string SetGetLOCATION { get; set; }
        public object SetGetLotSize { get; set; }
        public double SetGetMTMvoilation { get; set; }
        public double SetGetMarginvoilation { get; set; }
        public string SetGetPENDINGCHECK { get; set; }
        public double SetGetPLEDGEVALUE { get; set; }
        public double SetGetPREMIUMRELESED { get; set; }
        public double SetGetPendingBoughtQty { get; set; }
        public double SetGetPendingSoldQty { get; set; }
        public object SetGetPriceDenominator { get; set; }
        public object SetGetPriceNumerator { get; set; }
        public string SetGetREGION { get; set; }
        public double SetGetReceivedBuyQty { get; set; }
        public double SetGetReceivedBuyVal { get; set; }
        public double SetGetReceivedSellQty { get; set; }
        public double SetGetReceivedSellVal { get; set; }
        /// <summary>
        /// The request id and the serial number below are plain long values with no text parsing,
        /// unlike SetGetTransID.
        /// </summary>
        public long SetGetReqId { get; set; }
        public double SetGetSPANMARGINBSEFO { get; set; }
        public double SetGetSPANMARGINDGCX { get; set; }
        public double SetGetSPANMARGINMCX { get; set; }
        public double SetGetSPANMARGINMCXSX { get; set; }
        public double SetGetSPANMARGINNCDEX { get; set; }
        public double SetGetSPANMARGINNMCE { get; set; }
        public double SetGetSPANMARGINNSECD { get; set; }
        public double SetGetSPANMARGINNSEFO { get; set; }
        public double SetGetSellVal { get; set; }
        public long SetGetSerialNo { get; set; }
        public double SetGetSoldQty { get; set; }
        public double SetGetSpanmarginmcxsxfo { get; set; }
        public string SetGetType { get; set; }
        public double SetGetbtstMarginBooked { get; set; }
        public double SetGetbtstMarginReleased { get; set; }
        public double SetGetbtstPandL { get; set; }
        public double SetGetcashPandL { get; set; }
        public double SetGetcashPurchase { get; set; }
        public double SetGetcashSales { get; set; }
        public double SetGetcomPandL { get; set; }
        public double SetGetfaoPandL { get; set; }
        public double SetGetmarginPandL { get; set; }
        public double SetGetmarginPurchase { get; set; }
        public double SetGetmarginSales { get; set; }
        public double SetGetmtfMarginBooked { get; set; }
        public double SetGetmtfMarginReleased { get; set; }
        public double SetGetmtfPandL { get; set; }
        public double SetGetpremiumBooked { get; set; }
        #endregion
    }
}
