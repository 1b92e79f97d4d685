using System;

namespace mivoBex.Cache
{
    // Values of the report requests' int fields that mean "no filter" or a group of statuses.
    // The requests carry plain ints (023), compared here with int.Equals.

    /// <summary>Order status asked for in an order book request: All adds no condition,
    /// Executed any order with a fill, Pending the confirmed and part-executed ones (STATUS 3, 5);
    /// any other value is an OrderStatusValues number (1..25).</summary>
    public static class OrderStatusForQuery
    {
        public const int All = 0;
        public const int Executed = 100;
        public const int Pending = 101;
    }

    /// <summary>Side asked for in a report request (1 buy, 2 sell); Unassigned means both.</summary>
    public static class OrderSide
    {
        public const int Unassigned = 0;
    }

    /// <summary>Product asked for in a report request (ProductTypeValue); Select means any.</summary>
    public static class ProductType
    {
        public const int Select = 0;
    }

    /// <summary>Channel asked for in a report request (ChannelValue); Select means any.</summary>
    public static class Channel
    {
        public const int Select = 0;
    }

    /// <summary>
    /// The cancellation outcomes of an order reply (OrderInfo.SetGetOrderReply_type), numbered as
    /// the OMS order types where one exists (OrderTypeValue); the two without one follow its last.
    /// </summary>
    public enum OrderReplyType
    {
        CANCELLED = 5,
        AUTO_CANCEL = 12,
        CANCEL_REJECTED = 17,
        CANCEL_FAIL = 58,
        CANCEL_NOT_FOUND = 59
    }
}
