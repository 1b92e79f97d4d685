using System;
using System.Collections.Generic;

namespace mivoBex.Cache
{
    /// <summary>The exchange's reply to one order of a batch (file) order.</summary>
    public class FileOrderDetails
    {
        public string SetGetInternalId { get; set; }
        public string SetGetExgErrorCode { get; set; }
        public long SetGetOMSTransId { get; set; }
        public string SetGetExgTransId { get; set; }
    }

    /// <summary>An order of a batch (file) order, as OrderStatus hands it on.</summary>
    public class FileOrderInfo
    {
        public bool isExgUpdation;
        public FileOrderDetails SetGetFileOrderInfo { get; set; } = new FileOrderDetails();
    }

    /// <summary>
    /// Counts of the batch (file) orders the exchange has answered: SetCount records the reply of
    /// one order under its internal id; a reply with an error code other than 0 counts as rejected.
    /// </summary>
    public static class BatchOrder
    {
        private static readonly Dictionary<string, FileOrderInfo> replies = new Dictionary<string, FileOrderInfo>();

        public static int ExchangeUpdatedCount { get; private set; }
        public static int RejectedCount { get; private set; }

        public static void SetCount(FileOrderInfo order)
        {
            lock (replies)
            {
                string id = order.SetGetFileOrderInfo.SetGetInternalId ?? "";
                FileOrderInfo earlier;
                if (replies.TryGetValue(id, out earlier))
                {
                    if (Rejected(earlier)) RejectedCount--;
                }
                else if (order.isExgUpdation) ExchangeUpdatedCount++;
                replies[id] = order;
                if (Rejected(order)) RejectedCount++;
            }
        }

        private static bool Rejected(FileOrderInfo order)
        {
            string code = order.SetGetFileOrderInfo.SetGetExgErrorCode;
            return !string.IsNullOrEmpty(code) && code.Trim() != "0";
        }
    }
}
