/*
 * Gathers the values describing one order and its replies into a single mutable object, with
 * SetGet properties that each read and write one private field. Many numeric and date members are
 * typed object: the setter calls ToString on the input and parses the text with TryParse, and the
 * getter returns the parsed double, long or DateTime boxed as object. A few members translate
 * values on the way in or out. Settlement and custodian codes are mapped, the open/close code is
 * swapped, the participant id is trimmed, and four price getters round to whole numbers.
 */
using System;

namespace PluginInterface.General
{
    /// <summary>
    /// There is only the default constructor. Fields without an initializer start at 0, false, null
    /// or DateTime.MinValue until a property sets them.
    /// </summary>
    public class OrderDetails
    {
        private int m_Buy_sell;
        private int m_Product_type;

        private string m_Price_cond;
        private string m_Lookup_symbol;
        private string m_strScripCode;
        private string m_Exchange;
        private string m_Series;

        private double m_Order_size;
        private double m_MFqty;
        private double m_Price;
        private double m_BookedPrice;
        /// <summary>
        /// This field starts at 0 explicitly. SetGetProtectionPerc also writes 0 here when its
        /// input cannot be parsed, so an unreadable value and an unset one look the same.
        /// </summary>
        private double m_ProtectionPercentage = 0;

        private string m_Login_id;
        private string m_Ordering_client_id;
        private string m_Ordering_User_id;
        private string m_Client_type;

        /// <summary>
        /// m_Order_type backs SetGetOrder_type and is a different field from m_OrderType further
        /// down, which backs SetGetSendOrderType. Setting one leaves the other untouched.
        /// </summary>
        private int m_Order_type;
        private int m_OrderReply_type;
        private double m_Trigger_price;

        private string m_Participant_id;
        private double m_Disc_qty;
        private string m_Time_cond;
        private string m_Remarks;

        private string m_bIOC;
        private int m_Segment;
        /// <summary>
        /// Despite the str prefix this field is an int, and SetGetstrOrdStatus takes and returns an
        /// int.
        /// </summary>
        private int m_strOrdStatus;
        private string m_AnyWhere;
        private int m_OTOrdReceiverRpl_type;
        private long m_OTOslNo;
        private long m_OTRMsgSlNo;
        private string m_ErrorData;
        private long m_OrderTerminals;

        /// <summary>
        /// m_strClientName backs both SetGetUserName and SetGetstrClientName. Writing through
        /// either property changes what both return.
        /// </summary>
        private string m_strClientName;
        private string m_strInstrId;
        private int order_source;
        private string m_InstType;

        //XTS Added Datamembers
        private System.DateTime m_ExpDate;
        private double m_StrikePrice;
        private string m_CallPut;
        private string m_Style;
        private long m_TransID;
        private int m_LegNo;

        private string m_OrderID;
        private double m_ExecAvgRate;
        private double m_ExecQty;
        private double m_LastExecQty;
        private double m_LastExecRate;
        private double m_PendingQty;
        private double m_ReducedQty;
        private string m_OrderReplyTime;
        private string m_CurrencyCode;
        private int m_Channel;
        private int m_IsTriggered;
        private int m_IsModifyPending;
        private System.DateTime m_TifDate;
        private string m_VenueErrorMsg;
        /// <summary>
        /// Holds the open/close code after the swap done in SetGetOpenClose. It stays 0 until that
        /// setter receives 1 or 2.
        /// </summary>
        private int m_OpenClose = 0;

        private int m_OrderSubType;
        private int m_AppType = 0;

        private int m_OrderType;

        private string m_CounterClientID;
        private string m_CustodianID;
        private string m_ExternalTransID;
        private string m_InternalTransID;

        //FIX added parameter
        private string m_FixType;
        private string m_FixAccountID;

        /// <summary>
        /// RMSRemarks and m_Misc3 start as empty strings rather than null, so reading them before
        /// any set returns an empty string.
        /// </summary>
        private string RMSRemarks = string.Empty;
        private double m_OrdReqQty;
        private double m_OrdReqPrice;
        private string m_WorkingDealer;
        private string m_BatchOrdID;

        private string m_Lot;
        private long m_Units;
        private string m_PhoneNo;
        private string m_DprCeil;
        private string m_DprFloor;
        private string m_DepositorySettlement;
        private int m_PurchaseType;
        private string m_DpId;
        private string m_DpClientCode;

        private string m_OrderingUserCode2;
        private string m_OrderingUserCode3;
        private string m_MOH;
        private string m_Client2Name;
        private string m_Client3Name;
        private string m_Client2Pan;
        private string m_Client3Pan;
        private string m_Client2Kyc;
        private string m_Client3Kyc;
        private string m_FolioNumber;
        private string m_TradeNumber;

        //Added for BSE Client
        double m_LotSize;
        private double m_PriceNumerator;
        private double m_PriceDenominator;
        private double m_GeneralNumerator;
        private double m_GeneralDenominator;
        private bool m_bOnlineOrder = false;
        private string m_UserRemarks;
        private string m_ECErrorMsg;
        private int m_TradingSession;
        private long m_OrderElaspedTime;
        private string m_TransactionPassword;
        private string m_Misc3 = string.Empty;
        private string Sequenceid;

        /// <summary>
        /// Sets or gets the SequenceID
        /// </summary>
        public string SetGetSequenceid
        {
            get
            {
                return Sequenceid;
            }

            set
            {
                Sequenceid = value;
            }
        }

        /// <summary>
        /// Sets or gets transaction password
        /// </summary>
        public string SetGetTransactionPassword
        {
            get { return m_TransactionPassword; }
            set { m_TransactionPassword = value; }
        }

        public long SetGetOrderElaspedTime
        {
            get { return m_OrderElaspedTime; }
            set { m_OrderElaspedTime = value; }
        }


        public string SetGetUserRemarks
        {
            get { return m_UserRemarks; }
            set { m_UserRemarks = value; }
        }

        /// <summary>
        /// The setter accepts any object, formats it with ToString and parses that text as a
        /// double. For example, 100, 100.0 or "100" all store 100, while "abc" fails the parse and
        /// stores 0, replacing the earlier value. Passing null throws NullReferenceException at the
        /// ToString call. The getter returns the double boxed as object, so callers must unbox it
        /// as double, and a direct cast to int throws InvalidCastException.
        /// </summary>
        public object SetGetLotSize
        {
            set { double.TryParse(value.ToString(), out m_LotSize); }
            get { return m_LotSize; }
        }

        /// <summary>
        /// The numerator and denominator properties follow the same parse-on-set pattern as
        /// SetGetLotSize. No division is performed here, so a denominator of 0 is stored without
        /// complaint.
        /// </summary>
        public object SetGetPriceNumerator
        {
            set { double.TryParse(value.ToString(), out m_PriceNumerator); }
            get { return m_PriceNumerator; }
        }

        public object SetGetPriceDenominator
        {
            set { double.TryParse(value.ToString(), out m_PriceDenominator); }
            get { return m_PriceDenominator; }
        }

        public object SetGetGeneralNumerator
        {
            set { double.TryParse(value.ToString(), out m_GeneralNumerator); }
            get { return m_GeneralNumerator; }
        }

        public object SetGetGeneralDenominator
        {
            set { double.TryParse(value.ToString(), out m_GeneralDenominator); }
            get { return m_GeneralDenominator; }
        }

        public string SetGetTradeNumber
        {
            get { return m_TradeNumber; }
            set { m_TradeNumber = value; }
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

        public string SetGetDepositorySettlement
        {
            get { return m_DepositorySettlement; }
            set
            {
                // PHYSICAL is stored as N and DEMAT as Y, so the getter returns the mapped letter,
                // not the word that was set. The match is case-sensitive, so demat, like any other
                // text, is stored unchanged. A null value throws at ToString.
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

        public int SetGetPurchaseType
        {
            get { return m_PurchaseType; }
            set { m_PurchaseType = value; }
        }


        public string SetGetDprCeil
        {
            get { return m_DprCeil; }
            set { m_DprCeil = value; }
        }
        public string SetGetDprFloor
        {
            get { return m_DprFloor; }
            set { m_DprFloor = value; }
        }

        /// <summary>
        /// Uses the same parsing as the other object-typed setters: "2.5" stores 2.5, and an
        /// unparseable string stores 0.
        /// </summary>
        public object SetGetProtectionPerc
        {
            set { double.TryParse(value.ToString(), out m_ProtectionPercentage); }
            get { return m_ProtectionPercentage; }
        }

        /// <summary>
        /// SetGetLot keeps a string, while SetGetUnits parses into a long. The two are neither
        /// linked nor checked against each other.
        /// </summary>
        public string SetGetLot { get { return m_Lot; } set { m_Lot = value; } }
        public string SetGetPhoneNo { get { return m_PhoneNo; } set { m_PhoneNo = value; } }
        /// <summary>
        /// The input is parsed as a long, so a fractional input such as "10.5" fails and stores 0
        /// rather than 10. The getter returns a boxed long.
        /// </summary>
        public object SetGetUnits { get { return m_Units; } set { long.TryParse(value.ToString(), out m_Units); } }


        public string SetGetBatchOrdID { get { return m_BatchOrdID; } set { m_BatchOrdID = value; } }

        public string SetGetWorkingDealer { set { m_WorkingDealer = value; } get { return m_WorkingDealer; } }

        /// <summary>
        /// The setter keeps the parsed price with its decimals, but the getter rounds to a whole
        /// number with midpoints away from zero: 99.5 reads as 100, 99.49 as 99, and -2.5 as -3.
        /// Copying this value into another price field therefore loses the fraction.
        /// </summary>
        public object SetGetOrdReqPrice { set { double.TryParse(value.ToString(), out m_OrdReqPrice); } get { return Math.Round(m_OrdReqPrice, MidpointRounding.AwayFromZero); } }
        /// <summary>
        /// Unlike SetGetOrdReqPrice beside it, this getter returns the parsed quantity without
        /// rounding, so 2.5 reads back as 2.5.
        /// </summary>
        public object SetGetOrdReqQty { set { double.TryParse(value.ToString(), out m_OrdReqQty); } get { return m_OrdReqQty; } }
        public string SetGetFixAccountID { set { m_FixAccountID = value; } get { return m_FixAccountID; } }

        public string SetGetFixType { get { return m_FixType; } set { m_FixType = value; } }
        public string SetGetInternalTransID { get { return m_InternalTransID; } set { m_InternalTransID = value; } }

        public string SetGetExternalTransID { get { return m_ExternalTransID; } set { m_ExternalTransID = value; } }

        public string SetGetCustodianID
        {
            get { return m_CustodianID; }
            set
            {
                // The literal DEFAULT is stored as an empty string, so the getter returns an empty
                // string rather than the word. All other values, including an empty string, are
                // stored unchanged. A null value throws at ToString.
                switch (value.ToString())
                {
                    case "DEFAULT":
                        m_CustodianID = "";
                        break;
                    default:
                        m_CustodianID = value;
                        break;
                }

            }
        }

        public string SetGetUserName { get { return m_strClientName; } set { m_strClientName = value; } }
        public string SetGetInstType { get { return m_InstType; } set { m_InstType = value; } }
        public string SetGetSeries { get { return m_Series; } set { m_Series = value; } }
        public string SetGetExchange { get { return m_Exchange; } set { m_Exchange = value; } }
        public string SetGetCallPut { get { return m_CallPut; } set { m_CallPut = value; } }
        public string SetGetbIOC { get { return m_bIOC; } set { m_bIOC = value; } }
        public string SetGetAnywhereTrade { get { return m_AnyWhere; } set { m_AnyWhere = value; } }
        public int SetGetorder_source { get { return order_source; } set { order_source = value; } }
        public int SetGetstrOrdStatus { get { return m_strOrdStatus; } set { m_strOrdStatus = value; } }
        public int SetGetSegment { get { return m_Segment; } set { m_Segment = value; } }

        public string SetGetPrice_cond { get { return m_Price_cond; } set { m_Price_cond = value; } }

        public int SetGetProduct_type { get { return m_Product_type; } set { m_Product_type = value; } }

        public int SetGetTradingSession { get { return m_TradingSession; } set { m_TradingSession = value; } }

        public int SetGetBuy_sell { get { return m_Buy_sell; } set { m_Buy_sell = value; } }

        public int SetGetOrder_type { get { return m_Order_type; } set { m_Order_type = value; } }

        public int SetGetOrderReply_type { get { return m_OrderReply_type; } set { m_OrderReply_type = value; } }

        public int SetGetOTOrdReceiverRpl_type { get { return m_OTOrdReceiverRpl_type; } set { m_OTOrdReceiverRpl_type = value; } }

        public long SetGetOrderTerminals { get { return m_OrderTerminals; } set { m_OrderTerminals = value; } }

        public string SetGetStyle { get { return m_Style; } set { m_Style = value; } }

        public int SetGetLegNo { get { return m_LegNo; } set { m_LegNo = value; } }

        public string SetGetLookup_symbol { get { return m_Lookup_symbol; } set { m_Lookup_symbol = value; } }
        public string SetGetScripCode { get { return m_strScripCode; } set { m_strScripCode = value; } }

        public string SetGetLogin_id { get { return m_Login_id; } set { m_Login_id = value; } }

        public string SetGetOrdering_client_id { get { return m_Ordering_client_id; } set { m_Ordering_client_id = value; } }

        public string SetGetOrdering_User_id { get { return m_Ordering_User_id; } set { m_Ordering_User_id = value; } }

        public string SetGetClient_type { get { return m_Client_type; } set { m_Client_type = value; } }

        /// <summary>
        /// Leading and trailing white space is removed before storing, so " P01 " reads back as
        /// "P01". A null value throws NullReferenceException at Trim.
        /// </summary>
        public string SetGetParticipant_id { get { return m_Participant_id; } set { m_Participant_id = value.Trim(); } }

        public string SetGetTime_cond { get { return m_Time_cond; } set { m_Time_cond = value; } }

        public string SetGetRemarks { get { return m_Remarks; } set { m_Remarks = value; } }

        #region RMS Added Properties
        public string SetGetstrClientName { get { return m_strClientName; } set { m_strClientName = value; } }

        public string SetGetstrInstrId { get { return m_strInstrId; } set { m_strInstrId = value; } }
        #endregion

        //For XTS Added Objects
        public object SetGetStrikePrice { set { double.TryParse(value.ToString(), out m_StrikePrice); } get { return m_StrikePrice; } }

        //For FIX
        public string SetGetOrderID { get { return m_OrderID; } set { m_OrderID = value; } }

        /// <summary>
        /// The execution and quantity members from here down use the same object-typed parse-on-set
        /// pattern. A failed parse resets the field to 0 instead of keeping the earlier figure.
        /// </summary>
        public object SetGetExecAvgRate { set { double.TryParse(value.ToString(), out m_ExecAvgRate); } get { return m_ExecAvgRate; } }
        public object SetGetExecQty { set { double.TryParse(value.ToString(), out m_ExecQty); } get { return m_ExecQty; } }
        public object SetGetLastExecQty { set { double.TryParse(value.ToString(), out m_LastExecQty); } get { return m_LastExecQty; } }
        public object SetGetLastExecRate { set { double.TryParse(value.ToString(), out m_LastExecRate); } get { return m_LastExecRate; } }
        public object SetGetReducedQty { set { double.TryParse(value.ToString(), out m_ReducedQty); } get { return m_ReducedQty; } }
        public object SetGetPendingQty { set { double.TryParse(value.ToString(), out m_PendingQty); } get { return m_PendingQty; } }
        public string SetGetOrderReplyTime { get { return m_OrderReplyTime; } set { m_OrderReplyTime = value; } }
        public string SetGetCurrencyCode { get { return m_CurrencyCode; } set { m_CurrencyCode = value; } }
        public int SetGetChannel { set { m_Channel = value; } get { return m_Channel; } }
        /// <summary>
        /// Writes m_Order_size. SetGetMFQty on the next line keeps its own separate m_MFqty.
        /// </summary>
        public object SetGetQty { set { double.TryParse(value.ToString(), out m_Order_size); } get { return m_Order_size; } }
        public object SetGetMFQty { get { return m_MFqty; } set { double.TryParse(value.ToString(), out m_MFqty); } }
        /// <summary>
        /// Like SetGetOrdReqPrice, the price, booked price and trigger price getters round to a
        /// whole number while the stored value keeps its decimals. A price of 12.35 set here reads
        /// back as 12.
        /// </summary>
        public object SetGetPrice { set { double.TryParse(value.ToString(), out m_Price); } get { return Math.Round(m_Price, MidpointRounding.AwayFromZero); } }
        public object SetGetBookedPrice { set { double.TryParse(value.ToString(), out m_BookedPrice); } get { return Math.Round(m_BookedPrice, MidpointRounding.AwayFromZero); } }
        public object SetGetTriggerPrice { set { double.TryParse(value.ToString(), out m_Trigger_price); } get { return Math.Round(m_Trigger_price, MidpointRounding.AwayFromZero); } }
        /// <summary>
        /// Like the other quantity getters, this one returns its value unrounded; only the price
        /// getters round.
        /// </summary>
        public object SetGetDiscQty { set { double.TryParse(value.ToString(), out m_Disc_qty); } get { return m_Disc_qty; } }

        /// <summary>
        /// Although the property is typed long on both sides, the setter still goes through
        /// ToString and long.TryParse. Any long survives that round trip, so the net effect is a
        /// plain store.
        /// </summary>
        public long SetGetTransID { set { long.TryParse(value.ToString(), out m_TransID); } get { return m_TransID; } }

        /// <summary>
        /// The input's text is parsed as a DateTime in the current culture, and a string that does
        /// not parse stores DateTime.MinValue. A DateTime passed in is formatted with the default
        /// pattern and parsed back, which drops any fraction of a second.
        /// </summary>
        public object SetGetExpDate { set { DateTime.TryParse(value.ToString(), out m_ExpDate); } get { return m_ExpDate; } }

        /// <summary>
        /// Both serial-number properties are typed long but parse their input's text the same way
        /// as SetGetTransID.
        /// </summary>
        public long SetGetOTOslNo { get { return m_OTOslNo; } set { long.TryParse(value.ToString(), out m_OTOslNo); } }
        public long SetGetOTRMsgSlNo { get { return m_OTRMsgSlNo; } set { long.TryParse(value.ToString(), out m_OTRMsgSlNo); } }

        public string SetGetErrorData { get { return m_ErrorData; } set { m_ErrorData = value; } }
        public int SetGetIsTriggered { get { return m_IsTriggered; } set { m_IsTriggered = value; } }
        public int SetGetIsModifyPending { get { return m_IsModifyPending; } set { m_IsModifyPending = value; } }
        public string SetGetVenueErrorMsg { set { m_VenueErrorMsg = value; } get { return m_VenueErrorMsg; } }

        public string SetGetECErrorMsg { set { m_ECErrorMsg = value; } get { return m_ECErrorMsg; } }

        /// <summary>
        /// Uses the same DateTime parsing as SetGetExpDate, including DateTime.MinValue on a failed
        /// parse.
        /// </summary>
        public object SetGetTifdate { set { DateTime.TryParse(value.ToString(), out m_TifDate); } get { return m_TifDate; } }

        public int SetGetOpenClose
        {
            get { return m_OpenClose; }
            set
            {
                // The two codes are swapped on the way in: setting 1 stores 2 and setting 2 stores
                // 1. The getter returns the stored value, so reading back gives the opposite of
                // what was set. Any other value is ignored and the earlier code, initially 0, is
                // kept. Copying SetGetOpenClose from one OrderDetails into another therefore swaps
                // it again.
                switch (value)
                {
                    case 1: m_OpenClose = 2; break;
                    case 2: m_OpenClose = 1; break;
                }
            }
        }

        public int SetGetOrderSubType { get { return m_OrderSubType; } set { m_OrderSubType = value; } }

        public int SetGetAppType { get { return m_AppType; } set { m_AppType = value; } }

        /// <summary>
        /// Despite its name this property is a bool, and it starts false.
        /// </summary>
        public bool SetGetOnlineOrderType { get { return m_bOnlineOrder; } set { m_bOnlineOrder = value; } }

        /// <summary>
        /// Sets or gets the SendOrderType
        /// </summary>
        public int SetGetSendOrderType { get { return m_OrderType; } set { m_OrderType = value; } }

        public string SetGetCounterClientID { set { m_CounterClientID = value; } get { return m_CounterClientID; } }

        public string setgetRMSRemarks { set { RMSRemarks = value; } get { return RMSRemarks; } }

        public string setgetMisc3 { set { m_Misc3 = value; } get { return m_Misc3; } }


    }
}
