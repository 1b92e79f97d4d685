namespace FEAPI
{

    enum MDSRequestType
    {
        REQUEST_REPLAY = 1,
        SUBSCRIBE = 2,
        UNSUBSCRIBE = 3,
        /// <summary>
        /// Shares value 2 with SUBSCRIBE, so both names compare equal and parsing or printing 2
        /// cannot tell them apart.
        /// </summary>
        SUBUNSUB = 2,
        PUBLISH = 4,
        /// <summary>
        /// Stream and close requests go out with the values of SUBSCRIBE and UNSUBSCRIBE.
        /// </summary>
        REQUEST_STREAM = 2,
        REQUEST_CLOSE = 3,
    }

    public enum SubscriptionReqType
    {
        SingleSubscribe = 1,
        SingleUnsubscribe = 2,
        BatchSubscribe = 3,
        BatchUnsubscribe = 4,
        SubcribeUnsubscribe = 5,
        RequestReply = 6,
        /// <summary>
        /// Value 7 is skipped; casting 7 gives an undefined member.
        /// </summary>
        Resubscribe = 8
    }

    public enum MessagePublishingThreadType
    {

        FrameworkPool = 1,
        SingleThreaded = 2,
        FeedConnectionThread = 3
    }
}
