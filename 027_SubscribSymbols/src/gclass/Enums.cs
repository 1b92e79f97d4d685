namespace SubscribSymbols
{
    /// <summary>
    /// Feed field numbers (007 config FIELDS.DEF) whose cells show an up/down indicator.
    /// </summary>
    public enum FidList
    {
        BID_PRICE = 7, ASK_PRICE = 9, LTP = 10, NETCHANGE = 11, PCT_CHANGE = 12, LAST_PRICE = 16, AVERAGE_PRICE = 18, OPEN_INTEREST = 28
    }

    /// <summary>
    /// Type codes of a field's value (CiField.setGetCheckNumeric); double and float are kept as 1.
    /// </summary>
    public enum FIELD_DATATYPE
    {
        doubledatatype = 1, floatdatatype = 2, intdatatype = 3, ulongdatatype = 4
    }

    /// <summary>
    /// p_State of an index field: 1 once a tick changed it, 0 after it was drawn.
    /// </summary>
    public enum ScState
    {
        Normal = 0, Updated = 1
    }

    /// <summary>
    /// p_State of a position field: 1 once a tick changed it, 0 after it was drawn. Also the
    /// numeric type code the position records' price fields are added with.
    /// </summary>
    public enum FieldState
    {
        NoForeGround = 0, ForeGround = 1
    }

    public class Enums
    {
        /// <summary>
        /// p_State of a watch field: 1 once a tick changed it, 0 after it was drawn.
        /// </summary>
        public enum marketFidState
        {
            NoChange = 0, Modified = 1
        }
    }

    /// <summary>
    /// Status written back to an offline order row (spGetOfflineOrders "UPDATE").
    /// </summary>
    public enum OfflineStatus
    {
        SENT = 1, REJECT = 2
    }

    /// <summary>
    /// Kind of request OMSWrapper sends for an OrderInfo (SetGetSendOrderType), numbered as
    /// 023's OrderTypeValue NEW_ORDER, MODIFY_ORDER and CANCEL_ORDER. NEW_ORDER_REQUEST_REJECT is
    /// the one-touch reply type of a rejection (OtReplyTypeValue.REJECT).
    /// </summary>
    public enum OrderType
    {
        New_Order = 1, Modify_Order = 2, Cancel_Order = 3, NEW_ORDER_REQUEST_REJECT = 2
    }
}
