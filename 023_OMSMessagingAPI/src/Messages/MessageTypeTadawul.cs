/*
 * Numbers message types 1 to 11 covering session, security, portfolio, order status and statement
 * requests, their responses and rejections.
 */
namespace OMSMessagingAPI.Messages
{
    public enum MessageTypeTadawul {

        TradeSessionStatusRequest = 1, TradeSessionStatusResponse = 2, SecurityStatusRequest = 3, PortfolioInquiryRequest = 4,
        PortfolioInquiryResponse = 5, PortfolioInquiryReject = 6, SecurityStatusResponse = 7, OrderStatusRequest = 8,
        OrderStatusResponse = 9, MsgRejection = 10, AccountStatementRequest = 11
    }
}
