namespace Flip_Alert
{
    /// <summary>
    /// Market-data field ids that an alert can watch, as GetAlert and GetIndexAlert label them
    /// (the feed's FIELDS.DEF numbering).
    /// </summary>
    public enum FKeys
    {
        BB_Price = 7,
        BS_Price = 9,
        LT_PRICE = 10,
        NETCHANGEINDICATOR = 11,
        PREC_CHANGE = 12,
        TOTAL_TRADE_VALUE = 19,
        LAST_TRADE_QTY = 20,
        DATE_TIMESTAMP = 22,
        WEEKS52_HIGH = 42,
        WEEKS52_LOW = 43,
        HIGH_VALUE = 84,
        LOW_VALUE = 85,
        OPEN_VALUE = 86
    }
}
