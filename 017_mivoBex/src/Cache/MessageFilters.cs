using System;

namespace mivoBex.Cache
{
    /// <summary>A comment a user keeps on a scrip in a workspace (Message.UpdateclientComments).</summary>
    public struct CommentsStruct
    {
        public string UserCode;
        public string Venuecode;
        public string SecurityCode;
        public string VenueScripCode;
        public string Series;
        public string strComments;
        public DateTime CommentDate;
        public string WorkspaceName;
    }

    /// <summary>A research message from the research workspace (Message.InsertReserachMessage).</summary>
    public struct ResearchWorkspaceStruct
    {
        public string UserCode;
        public string Venuecode;
        public string SecurityCode;
        public string Message;
        public string VenueScripCode;
        public string InstrumentType;
        public string StrikePrice;
        public DateTime LastUpdatedOn;
        public DateTime ValidUpto;
        public string BuyOrSell;
        public long SequenceNo;
        public string Trend;
        public string MarketPointer;
    }

    /// <summary>
    /// The filter of the messages screen: each text filter is left out of the query when empty;
    /// SetGetTotalRecords above 0 keeps only that many newest rows.
    /// </summary>
    public class OrderFilterClass
    {
        public string SetGetMessageType { get; set; } = "";
        public string SetGetExchange { get; set; } = "";
        public string SetGetUserCode { get; set; } = "";
        public string SetGetDealerCode { get; set; } = "";
        public string SetGetBuySell { get; set; } = "";
        public string SetGetProductType { get; set; } = "";
        public string SetGetSymbol { get; set; } = "";
        public string SetGetScripCode { get; set; } = "";
        public string SetGetSeries { get; set; } = "";
        public string SetGetExpdate { get; set; } = "";
        public string SetGetStrikePrice { get; set; } = "";
        public string SetGetOptType { get; set; } = "";
        public int SetGetTotalRecords { get; set; }
    }
}
